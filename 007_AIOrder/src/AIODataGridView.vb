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
End Class
