''' <summary>
''' The DataGridView of the suite's list screens (AO1022B). Its AutoSizeColumnsMode takes effect
''' once the grid is created, after the designer has added its columns: Mono's grid fails when a
''' column is added to a grid that already sizes its columns to their cells.
''' </summary>
Public Class AIODataGridView
    Inherits DataGridView

    Private _autoSizeColumnsMode As DataGridViewAutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

    Public Shadows Property AutoSizeColumnsMode As DataGridViewAutoSizeColumnsMode
        Get
            Return _autoSizeColumnsMode
        End Get
        Set(value As DataGridViewAutoSizeColumnsMode)
            _autoSizeColumnsMode = value
            If Created Then MyBase.AutoSizeColumnsMode = value
        End Set
    End Property

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        MyBase.AutoSizeColumnsMode = _autoSizeColumnsMode
    End Sub

    ''' <summary>
    ''' Entering the new row first moves the bound list to the row above it. Mono's grid sets the
    ''' list position to the new row's index, which the list clamps to its last row; from any other
    ''' row that moves the current cell away, the DataRowView it adds then lies under the new row,
    ''' and leaving the typed cell fails.
    ''' </summary>
    Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer, setAnchorCellAddress As Boolean, validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
        If rowIndex = NewRowIndex AndAlso rowIndex > 0 AndAlso DataSource IsNot Nothing Then BindingContext(DataSource, DataMember).Position = rowIndex - 1
        Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
    End Function

    ''' <summary>
    ''' Text cells that leave their row alone when the value is unchanged: Mono's grid writes each
    ''' edited cell back when the edit ends, changed or not, and the DataRow then counts as modified.
    ''' </summary>
    Private Class TextBoxCell
        Inherits DataGridViewTextBoxCell

        Protected Overrides Function SetValue(rowIndex As Integer, value As Object) As Boolean
            If Equals(GetValue(rowIndex), value) Then Return False
            Return MyBase.SetValue(rowIndex, value)
        End Function
    End Class

    Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
        If TypeOf e.Column Is DataGridViewTextBoxColumn Then e.Column.CellTemplate = New TextBoxCell
        MyBase.OnColumnAdded(e)
    End Sub
End Class
