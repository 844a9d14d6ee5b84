Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel


''' <summary>
''' A column whose cells are radio buttons. Radio columns with the same GroupName form one group per
''' row, so checking a cell clears the other cells of that group in the same row.
''' </summary>
Public Class DataGridViewRadioButtonColumn
    Inherits DataGridViewColumn
    Public Sub New()
        MyBase.New(New DataGridViewRadioButtonCell())
    End Sub

    Public Overrides Function Clone() As Object
        Dim clonedColumn As DataGridViewRadioButtonColumn
        clonedColumn = CType(MyBase.Clone(), DataGridViewRadioButtonColumn)
        ' GroupName is copied onto the clone explicitly so a copied column stays in the same
        ' group.
        clonedColumn.GroupName = Me.GroupName
        Return clonedColumn
    End Function

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Non-matching cell templates are rejected with InvalidCastException; Nothing is
            ' passed on to the base class.
            If value IsNot Nothing AndAlso Not value.[GetType]().IsAssignableFrom(GetType(DataGridViewRadioButtonCell)) Then
                Throw New InvalidCastException("Must be a DataGridViewRadioButtonCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

    ''' <summary>
    ''' Every radio column starts in defaultGroup, so columns left at the default all act as one
    ''' group; the DefaultValue attribute matches this initial value.
    ''' </summary>
    Private _groupName As String = "defaultGroup"

    <Browsable(True), DefaultValue(GetType(String), "defaultGroup")> _
    Public Property GroupName() As String
        Get
            Return _groupName
        End Get
        Set(ByVal value As String)
            _groupName = value
        End Set
    End Property
End Class

''' <summary>
''' A Boolean cell painted as a radio button; clicking it or pressing space checks it through
''' UpdateValues.
''' </summary>
Public Class DataGridViewRadioButtonCell
    Inherits DataGridViewCell

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function Clone() As Object
        '基クラスのメンバをコピー
        Dim clonedCell As DataGridViewRadioButtonCell
        clonedCell = CType(MyBase.Clone(), DataGridViewRadioButtonCell)
        Return clonedCell
    End Function

    Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As TypeConverter, ByVal formattedValueTypeConverter As TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
        ' The formatted value is the same Boolean that IsChecked gives for painting, matching
        ' FormattedValueType.
        Return IsChecked(value)
    End Function

    ''' <summary>
    ''' DBNull, Nothing and values Convert.ToBoolean cannot handle, such as the text abc, count as
    ''' unchecked. True, the text true and nonzero numbers count as checked.
    ''' </summary>
    Private Shared Function IsChecked(ByVal v As Object) As Boolean
        Try
            Return Not IsDBNull(v) AndAlso Not IsNothing(v) AndAlso Convert.ToBoolean(v)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Side length in pixels of the radio glyph; a cell narrower or shorter than this gets
    ''' background and border only.
    ''' </summary>
    Private Const RADIO_SIZE As Integer = 16

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)

        If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
            ' Draw the cell background, if specified.
            Dim cellBackground As New SolidBrush(If(((elementState And DataGridViewElementStates.Selected) <> 0), cellStyle.SelectionBackColor, cellStyle.BackColor))
            graphics.FillRectangle(cellBackground, cellBounds)
            cellBackground.Dispose()
        End If

        If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
            ' Draw the cell borders, if specified.
            PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
        End If

        If cellBounds.Width >= RADIO_SIZE AndAlso cellBounds.Height >= RADIO_SIZE Then
            ' Centres the glyph. The half-offset is a Double that CInt rounds to the nearest even
            ' integer, so a cell 25 wide at left 0 gives (25 - 16) / 2 = 4.5, placed at x 4.
            Dim r As New Rectangle(New Point(CInt(cellBounds.Left + (cellBounds.Width - RADIO_SIZE) / 2), _
                                             CInt(cellBounds.Top + (cellBounds.Height - RADIO_SIZE) / 2)), _
                                   New Size(RADIO_SIZE, RADIO_SIZE))
            ' Unchecked buttons use ButtonState.Inactive, which draws them greyed.
            ControlPaint.DrawRadioButton(graphics, r, If(IsChecked(value), ButtonState.Checked, ButtonState.Inactive))
        End If
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs, ByVal rowIndex As Integer)
        MyBase.OnKeyPress(e, rowIndex)

        ' Space uses the grid's current column, since this handler receives only the row index.
        If Not Me.ReadOnly AndAlso e.KeyChar = " "c Then
            UpdateValues(Me.DataGridView.CurrentCell.ColumnIndex, rowIndex)
        End If
    End Sub

    Protected Overrides Sub OnClick(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnClick(e)

        If Not Me.ReadOnly Then
            UpdateValues(e.ColumnIndex, e.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Walks every column. For each radio column in the clicked column's group, the clicked
    ''' column's cell in this row becomes True and the others False. Only cells whose state differs
    ''' are written, and each written cell raises CellValueChanged, is repainted and marks the
    ''' current cell dirty. Clicking an already checked cell therefore changes nothing.
    ''' </summary>
    Private Sub UpdateValues(ByVal columnIndex As Integer, ByVal rowIndex As Integer)
        Dim clickedColumn As DataGridViewRadioButtonColumn = TryCast(Me.DataGridView.Columns(columnIndex), DataGridViewRadioButtonColumn)

        For Each col As DataGridViewColumn In Me.DataGridView.Columns
            If TypeOf col Is DataGridViewRadioButtonColumn Then
                Dim radioColumn As DataGridViewRadioButtonColumn = TryCast(col, DataGridViewRadioButtonColumn)
                If radioColumn.GroupName = clickedColumn.GroupName Then
                    Dim cell As DataGridViewCell = Me.DataGridView.Rows(rowIndex).Cells(col.Index)
                    Dim isClickedColumn As Boolean = radioColumn.Index = clickedColumn.Index
                    If IsChecked(cell.Value) <> isClickedColumn Then
                        cell.Value = isClickedColumn
                        Me.RaiseCellValueChanged(New DataGridViewCellEventArgs(col.Index, rowIndex))
                        Me.DataGridView.InvalidateCell(cell)
                        Me.DataGridView.NotifyCurrentCellDirty(True)
                    End If
                End If
            End If
        Next
    End Sub

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' This property indicates the value a cell has in a new row.
            ' Radio buttons are not threestate cells so false is returned.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Fixed to Boolean; assigning another type throws InvalidOperationException.
    ''' </summary>
    Public Overrides Property ValueType() As System.Type
        Get
            Return GetType(Boolean)
        End Get
        Set(ByVal value As Type)
            Throw New InvalidOperationException()
        End Set
    End Property

    Public Overrides ReadOnly Property FormattedValueType() As Type
        Get
            Return GetType(Boolean)
        End Get
    End Property
End Class
