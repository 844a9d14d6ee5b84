' Draws a scrollable grid by hand onto the picture box picTableData: a fixed band of header cells
' taken from HeaderColumns, then one block per DataSource row with one 30 pixel tier for each
' entry in FieldColumns(0).Fields, where cells can span columns and tiers. The two scroll bars
' feed DrawTableImage as pixel offsets, and SetScrollBarMaximum sizes them from the same 30 pixel
' layout. A click is mapped back to a view row, column and tier, and EnterEdit lays a borderless
' TextBox over editable cells. SubmitEdit writes the text into the underlying table through the
' hidden @@rownum column, while CancelEdit discards it. The _editBox field and the four _edit*
' fields together hold the open edit, and Integer.MinValue in them means no edit is open.
Imports System.Drawing.Drawing2D

Public Class PsGridView
    Public Event EditBoxKeyDown(sender As Object, e As KeyEventArgs, sourceRow As Integer, row As Integer, column As Integer, tier As Integer)
    ''' <summary>
    ''' Raised after a click on a data cell, once the editor has been opened or closed for it, with
    ''' the same row arguments as EditBoxKeyDown.
    ''' </summary>
    Public Event Click(sender As Object, e As EventArgs, sourceRow As Integer, row As Integer, column As Integer, tier As Integer)
    ''' <summary>
    ''' Raised after each visible header cell is drawn, on the same Graphics, so a handler can paint
    ''' over it. x and y are picture coordinates that already include the horizontal scroll offset.
    ''' </summary>
    Public Event TableHeaderPaint(sender As Object, e As PaintEventArgs, column As Integer, tier As Integer, x As Integer, y As Integer, width As Integer, height As Integer)
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _headerColumns = New List(Of HeaderColumn)
        ' Integer.MinValue in every edit field marks that no editor is open, which is what
        ' SubmitEdit and CancelEdit test for. _enterMoveDirection is left at None, so Enter only
        ' commits until a host sets it.
        _fieldColumns = New List(Of FieldColumn)
        _editBox = Nothing
        _editRow = Integer.MinValue
        _editRawRow = Integer.MinValue
        _editColumn = Integer.MinValue
        _editTier = Integer.MinValue
    End Sub
    ''' <summary>
    ''' The rows to show; their order and filter decide which view position each row gets.
    ''' </summary>
    Private _dataSource As DataView
    ''' <summary>
    ''' Lookup table for header cells that name a KeyMember or DisplayMember; only DrawTableImage
    ''' reads it.
    ''' </summary>
    Private _headerDataSource As DataTable
    Private _headerColumns As List(Of HeaderColumn)
    Private _fieldColumns As List(Of FieldColumn)
    Private _editBox As TextBox
    ''' <summary>
    ''' View position of the edited row, as used by ToTable; it can go stale if the view reorders.
    ''' </summary>
    Private _editRow As Integer
    Private _editRawRow As Integer
    Private _editColumn As Integer
    Private _editTier As Integer
    Private _enterMoveDirection As MoveDirection
    Public Property DataSource As DataView
        Get
            Return _dataSource
        End Get
        Set(value As DataView)
            _dataSource = value
            ' SetScrollBarMaximum reads HeaderColumns(0) and FieldColumns(0) whenever the picture
            ' has a size, so both lists need at least one entry before a data source is assigned.
            SetScrollBarMaximum()
            If _dataSource IsNot Nothing Then
                ' Numbers the table rows 1 to N in table order, not view order, so an edited row
                ' can be found again wherever the view puts it. Assigning a view over the same
                ' table twice throws, since the column name is already taken. Rows added later are
                ' numbered on from N + 1.
                Dim rownumCol As New DataColumn("@@rownum", GetType(Integer))
                _dataSource.Table.Columns.Add(rownumCol)
                Dim rowCount As Integer = _dataSource.Table.Rows.Count
                For i As Integer = 1 To rowCount
                    _dataSource.Table.Rows(i - 1).Item("@@rownum") = i
                Next
                rownumCol.AutoIncrementSeed = rowCount + 1
                rownumCol.AutoIncrement = True
            End If
        End Set
    End Property
    Public Property HeaderDataSource As DataTable
        Get
            Return _headerDataSource
        End Get
        Set(value As DataTable)
            _headerDataSource = value
        End Set
    End Property
    Public ReadOnly Property HeaderColumns As List(Of HeaderColumn)
        Get
            Return _headerColumns
        End Get
    End Property
    Public ReadOnly Property FieldColumns As List(Of FieldColumn)
        Get
            Return _fieldColumns
        End Get
    End Property
    Public Property EnterMoveDirection As MoveDirection
        Get
            Return _enterMoveDirection
        End Get
        Set(value As MoveDirection)
            _enterMoveDirection = value
        End Set
    End Property
    ''' <summary>
    ''' Call after rows are added or removed or the column layout changes, so the scroll ranges are
    ''' recomputed before the repaint.
    ''' </summary>
    Public Sub ChangeData()
        SetScrollBarMaximum()
        picTableData.Refresh()
    End Sub

    Private Sub DrawTableImage(ByVal g As Graphics, scrollX As Integer, scrollY As Integer)
        ' Returns before any font or pen is created, so nothing needs disposing on this path.
        If _headerColumns.Count = 0 OrElse _fieldColumns.Count = 0 OrElse _dataSource Is Nothing Then
            Return
        End If
        Dim fontHeader As New Font("メイリオ", 12)
        Dim penBorder As New Pen(Brushes.Black, 1)
        Dim pen As New Pen(Brushes.Black, 1)
        pen.DashStyle = DashStyle.Dot

        ' X座標
        Dim x As Integer = 0
        ' Y座標（行の高さ*列数）
        Dim baseY As Integer = _headerColumns(0).Headers.Count * 30
        ' 列の高さ=行の高さ
        Dim subtableHeight As Integer = _fieldColumns(0).Fields.Count * 30
        '***************************************
        ' ヘッダー以外の描画
        '***************************************
        Dim lastColumnNumber As Integer = _fieldColumns.Count - 1
        Dim lastTierNumber As Integer = _fieldColumns(0).Fields.Count - 1
        Dim colSpanCount As Dictionary(Of Integer, Integer)
        ' ToTable gives a table in view order, so index i here is the view position used
        ' everywhere else in the control.
        Dim dt As DataTable = DataSource.ToTable
        For i As Integer = 0 To dt.Rows.Count - 1
            x = 0
            '左から右
            colSpanCount = New Dictionary(Of Integer, Integer)
            For m As Integer = 0 To _fieldColumns(0).Fields.Count - 1
                colSpanCount.Add(m, 0)
            Next
            For ColumnIndex As Integer = 0 To lastColumnNumber
                For TierIndex As Integer = 0 To lastTierNumber
                    ' A cell hidden under a span to its left is skipped without drawing and counts
                    ' down the remaining span.
                    If colSpanCount.Item(TierIndex) > 0 Then
                        colSpanCount.Item(TierIndex) -= 1
                        Continue For
                    End If

                    Dim spanColumnWidth As Integer = 0
                    Dim spanTierHeight As Integer = 0
                    ' A ColSpan of 0 or 1 adds no width. Example: ColSpan 3 at column 1 with
                    ' widths 80, 100 and 120 for columns 1 to 3 gives a width of 300 and sets the
                    ' count to 2, so columns 2 and 3 skip this tier.
                    If FieldColumns(ColumnIndex).Fields(TierIndex).ColSpan > 0 Then
                        For spanColumnLoopIndex As Integer = ColumnIndex + 1 To ColumnIndex + FieldColumns(ColumnIndex).Fields(TierIndex).ColSpan - 1
                            spanColumnWidth += HeaderColumns(spanColumnLoopIndex).Width
                        Next
                        colSpanCount.Item(TierIndex) = FieldColumns(ColumnIndex).Fields(TierIndex).ColSpan - 1
                    End If
                    ' Only the extra tiers are added: RowSpan 2 makes the cell 60 pixels high, and
                    ' RowSpan 0 or 1 leaves it at 30.
                    If FieldColumns(ColumnIndex).Fields(TierIndex).RowSpan > 0 Then
                        spanTierHeight = 30 * (FieldColumns(ColumnIndex).Fields(TierIndex).RowSpan - 1)
                    End If

                    ' posX2 and posY2 are the right and bottom edges inclusive. Example: 2 header
                    ' tiers (baseY 60), 3 field tiers (90 per row), view row 2, tier 1 and no
                    ' scroll give posY1 60 + 30 + 180 = 270 and posY2 299.
                    Dim posX1 As Integer = x - scrollX
                    Dim posX2 As Integer = x + HeaderColumns(ColumnIndex).Width + spanColumnWidth - scrollX
                    Dim posY1 As Integer = baseY + 30 * TierIndex + subtableHeight * i - scrollY
                    Dim posY2 As Integer = baseY + 30 * TierIndex + 29 + spanTierHeight + subtableHeight * i - scrollY
                    Dim width As Integer = HeaderColumns(ColumnIndex).Width + spanColumnWidth
                    Dim height As Integer = 30 + spanTierHeight
                    ' Culls cells that lie wholly outside the picture, so only visible rows cost
                    ' drawing time.
                    If posX2 < 0 OrElse posY2 < 0 OrElse posX1 > picTableData.Width OrElse posY1 > picTableData.Height Then
                        ' ピクチャー内の表示範囲外は描画しない
                        Continue For
                    End If
                    ' A colour column holding a number is mapped through GetColorFromNumber, and
                    ' DBNull falls back to the field's fixed BackgroundColor.
                    If _fieldColumns(ColumnIndex).Fields(TierIndex).BackColorMember = String.Empty Then
                        g.FillRectangle(New SolidBrush(_fieldColumns(ColumnIndex).Fields(TierIndex).BackgroundColor), New Rectangle(posX1, posY1, width, height))
                    Else
                        If IsDBNull(dt.Rows(i).Item(FieldColumns(ColumnIndex).Fields(TierIndex).BackColorMember)) Then
                            g.FillRectangle(New SolidBrush(_fieldColumns(ColumnIndex).Fields(TierIndex).BackgroundColor), New Rectangle(posX1, posY1, width, height))
                        Else
                            Dim backColorNumber As Integer = dt.Rows(i).Item(FieldColumns(ColumnIndex).Fields(TierIndex).BackColorMember)
                            g.FillRectangle(New SolidBrush(GetColorFromNumber(backColorNumber)), New Rectangle(posX1, posY1, width, height))
                        End If
                    End If
                    ' The outer edges of each row block (tier 0 top, column 0 left and the last
                    ' column's right) use the solid pen, and the inner grid lines use the dotted
                    ' pen.
                    Dim targetPen As Pen
                    If TierIndex = 0 Then
                        targetPen = penBorder
                    Else
                        targetPen = pen
                    End If
                    g.DrawLine(targetPen, New Point(posX1, posY1), New Point(posX2, posY1))
                    If ColumnIndex = 0 Then
                        targetPen = penBorder
                    Else
                        targetPen = pen
                    End If
                    g.DrawLine(targetPen, New Point(posX1, posY1), New Point(posX1, posY2))
                    If ColumnIndex = lastColumnNumber Then
                        targetPen = penBorder
                    Else
                        targetPen = pen
                    End If
                    g.DrawLine(targetPen, New Point(posX2, posY1), New Point(posX2, posY2))
                    ' A bottom line is drawn one pixel below posY2 only for a cell that reaches
                    ' the last tier, either sitting in it or spanning down to it, so each row
                    ' block gets a solid lower border.
                    If (TierIndex = lastTierNumber AndAlso FieldColumns(ColumnIndex).Fields(TierIndex).RowSpan = 0) OrElse TierIndex + (FieldColumns(ColumnIndex).Fields(TierIndex).RowSpan - 1) = lastTierNumber Then
                        targetPen = penBorder
                        g.DrawLine(targetPen, New Point(posX1, posY2 + 1), New Point(posX2, posY2 + 1))
                    End If
                    Dim displayText As String
                    ' A field bound by DisplayMember shows the row's value, or nothing for DBNull.
                    ' An unbound field shows its fixed Text on every row.
                    If FieldColumns(ColumnIndex).Fields(TierIndex).DisplayMember <> String.Empty Then
                        If Not IsDBNull(dt.Rows(i).Item(FieldColumns(ColumnIndex).Fields(TierIndex).DisplayMember)) Then
                            displayText = dt.Rows(i).Item(FieldColumns(ColumnIndex).Fields(TierIndex).DisplayMember)
                        Else
                            displayText = String.Empty
                        End If
                    Else
                        displayText = FieldColumns(ColumnIndex).Fields(TierIndex).Text
                    End If
                    ' Format is applied only to text that parses as a number; for example "3" with
                    ' Format "0.00" becomes "3.00". Other text is drawn as it is.
                    If FieldColumns(ColumnIndex).Fields(TierIndex).Format <> String.Empty AndAlso IsNumeric(displayText) Then
                        Dim convertedValue As Double
                        If Double.TryParse(displayText, convertedValue) Then
                            displayText = convertedValue.ToString(FieldColumns(ColumnIndex).Fields(TierIndex).Format)
                        End If
                    End If
                    Dim stringFormat As New StringFormat
                    stringFormat.Alignment = FieldColumns(ColumnIndex).Fields(TierIndex).Alignment
                    stringFormat.LineAlignment = FieldColumns(ColumnIndex).Fields(TierIndex).LineAlignment
                    stringFormat.FormatFlags = StringFormatFlags.NoWrap

                    Dim foreBrush As Brush
                    ' The text colour uses the same number-to-colour mapping as the background,
                    ' with black as the default.
                    If _fieldColumns(ColumnIndex).Fields(TierIndex).ForeColorMember = String.Empty Then
                        foreBrush = Brushes.Black
                    Else
                        If IsDBNull(dt.Rows(i).Item(FieldColumns(ColumnIndex).Fields(TierIndex).ForeColorMember)) Then
                            foreBrush = Brushes.Black
                        Else
                            Dim foreColorNumber As Integer = dt.Rows(i).Item(FieldColumns(ColumnIndex).Fields(TierIndex).ForeColorMember)
                            foreBrush = New SolidBrush(GetColorFromNumber(foreColorNumber))
                        End If
                    End If
                    g.DrawString(displayText, fontHeader, foreBrush, New RectangleF(posX1, posY1, width, height), stringFormat)
                    stringFormat.Dispose()
                    ' Skips the tiers covered by this cell's row span. Changing the For variable
                    ' moves the loop on, so the covered tiers in this column are not drawn again.
                    If spanTierHeight > 0 Then
                        TierIndex += (FieldColumns(ColumnIndex).Fields(TierIndex).RowSpan - 1)
                    End If
                Next
                x += HeaderColumns(ColumnIndex).Width
            Next
        Next
        '**************************
        'ヘッダー描画
        '**************************
        ' X座標
        x = 0
        ' The header band is drawn after the body and is not shifted by scrollY, so rows scrolled
        ' up under it are covered by the header fills.
        colSpanCount = New Dictionary(Of Integer, Integer)
        For m As Integer = 0 To _headerColumns(0).Headers.Count - 1
            colSpanCount.Add(m, 0)
        Next
        '左から右
        lastColumnNumber = _headerColumns.Count - 1
        lastTierNumber = _headerColumns(0).Headers.Count - 1
        For ColumnIndex As Integer = 0 To lastColumnNumber
            For TierIndex As Integer = 0 To lastTierNumber
                If colSpanCount.Item(TierIndex) > 0 Then
                    colSpanCount.Item(TierIndex) -= 1
                    Continue For
                End If
                Dim spanColumnWidth As Integer = 0
                Dim spanTierHeight As Integer = 0
                If HeaderColumns(ColumnIndex).Headers(TierIndex).ColSpan > 0 Then
                    For spanColumnLoopIndex As Integer = ColumnIndex + 1 To ColumnIndex + (HeaderColumns(ColumnIndex).Headers(TierIndex).ColSpan) - 1
                        spanColumnWidth += HeaderColumns(spanColumnLoopIndex).Width
                    Next
                    colSpanCount.Item(TierIndex) = HeaderColumns(ColumnIndex).Headers(TierIndex).ColSpan - 1
                End If
                If HeaderColumns(ColumnIndex).Headers(TierIndex).RowSpan > 0 Then
                    spanTierHeight = 30 * (HeaderColumns(ColumnIndex).Headers(TierIndex).RowSpan - 1)
                End If
                Dim posX1 As Integer = x - scrollX
                Dim posX2 As Integer = x + HeaderColumns(ColumnIndex).Width + spanColumnWidth - scrollX
                ' Header tiers start at y = 0 and stay there on vertical scroll, while they still
                ' follow the horizontal offset.
                Dim posY1 As Integer = 30 * TierIndex
                Dim posY2 As Integer = 30 * TierIndex + 29 + spanTierHeight
                Dim width As Integer = HeaderColumns(ColumnIndex).Width + spanColumnWidth
                Dim height As Integer = 30 + spanTierHeight
                If posX2 < 0 OrElse posY2 < 0 OrElse posX1 > picTableData.Width OrElse posY1 > picTableData.Height Then
                    ' ピクチャー内の表示範囲外は描画しない
                    Continue For
                End If
                g.FillRectangle(New SolidBrush(_headerColumns(ColumnIndex).Headers(TierIndex).BackgroundColor), New Rectangle(posX1, posY1, width, height))
                Dim targetPen As Pen
                If TierIndex = 0 Then
                    targetPen = penBorder
                Else
                    targetPen = pen
                End If
                g.DrawLine(targetPen, New Point(posX1, posY1), New Point(posX2, posY1))
                If ColumnIndex = 0 Then
                    targetPen = penBorder
                Else
                    targetPen = pen
                End If
                g.DrawLine(targetPen, New Point(posX1, posY1), New Point(posX1, posY2))
                If ColumnIndex = lastColumnNumber Then
                    targetPen = penBorder
                Else
                    targetPen = pen
                End If
                g.DrawLine(targetPen, New Point(posX2, posY1), New Point(posX2, posY2))
                If (TierIndex = lastTierNumber AndAlso HeaderColumns(ColumnIndex).Headers(TierIndex).RowSpan = 0) OrElse TierIndex + (HeaderColumns(ColumnIndex).Headers(TierIndex).RowSpan - 1) = lastTierNumber Then
                    targetPen = penBorder
                    g.DrawLine(targetPen, New Point(posX1, posY2 + 1), New Point(posX2, posY2 + 1))
                End If
                Dim displayText As String
                ' The cell's DisplayKey, passed through DBUtil.Q, is matched against the KeyMember
                ' column of HeaderDataSource, and the first matching row's DisplayMember is shown.
                ' No match gives empty text.
                If HeaderColumns(ColumnIndex).Headers(TierIndex).DisplayMember <> String.Empty OrElse HeaderColumns(ColumnIndex).Headers(TierIndex).KeyMember <> String.Empty Then
                    Dim dr As DataRow() = _headerDataSource.Select(String.Format("{0} = {1}", HeaderColumns(ColumnIndex).Headers(TierIndex).KeyMember, DBUtil.Q(HeaderColumns(ColumnIndex).Headers(TierIndex).DisplayKey)))
                    If dr.Count > 0 Then
                        displayText = dr(0).Item(HeaderColumns(ColumnIndex).Headers(TierIndex).DisplayMember)
                    Else
                        displayText = String.Empty
                    End If
                Else
                    displayText = HeaderColumns(ColumnIndex).Headers(TierIndex).Text
                End If
                Dim stringFormat As New StringFormat
                stringFormat.Alignment = HeaderColumns(ColumnIndex).Headers(TierIndex).Alignment
                stringFormat.LineAlignment = HeaderColumns(ColumnIndex).Headers(TierIndex).LineAlignment
                stringFormat.FormatFlags = StringFormatFlags.NoWrap
                g.DrawString(displayText, fontHeader, Brushes.Black, New RectangleF(posX1, posY1, width, height), stringFormat)
                stringFormat.Dispose()
                ' The PaintEventArgs wraps the grid's own Graphics with the cell rectangle as its
                ' clip, and is created only for handlers of TableHeaderPaint.
                Dim e As New PaintEventArgs(g, New Rectangle(posX1, posY1, width, height))
                RaiseEvent TableHeaderPaint(Me, e, ColumnIndex, TierIndex, posX1, posY1, width, height)
                If spanTierHeight > 0 Then
                    TierIndex += (HeaderColumns(ColumnIndex).Headers(TierIndex).RowSpan - 1)
                End If
            Next
            x += HeaderColumns(ColumnIndex).Width
        Next
        fontHeader.Dispose()
        penBorder.Dispose()
        pen.Dispose()
    End Sub
    Private Sub picTableData_MouseWheel(sender As Object, e As MouseEventArgs) Handles picTableData.MouseWheel
        ' A negative delta moves down one SmallChange (one full row block) and clamps at Maximum,
        ' and a positive delta moves up and clamps at 0.
        If e.Delta < 0 Then
            '手前へ
            If vsbTableData.Value < vsbTableData.Maximum - vsbTableData.SmallChange Then
                vsbTableData.Value += vsbTableData.SmallChange
            Else
                vsbTableData.Value = vsbTableData.Maximum
            End If
        Else
            '向こう側へ
            If vsbTableData.Value >= vsbTableData.SmallChange Then
                vsbTableData.Value -= vsbTableData.SmallChange
            Else
                vsbTableData.Value = 0
            End If
        End If
    End Sub

    Private Sub vsbTableData_ValueChanged(sender As Object, e As EventArgs) Handles vsbTableData.ValueChanged
        ' The editor is a separate control over the picture, so it is moved before the repaint to
        ' stay over its cell.
        AdjustEditBoxPosition()
        picTableData.Refresh()
    End Sub

    Private Sub hsbTableData_ValueChanged(sender As Object, e As EventArgs) Handles hsbTableData.ValueChanged
        AdjustEditBoxPosition()
        picTableData.Refresh()
    End Sub
    Private Sub AdjustEditBoxPosition()
        If _headerColumns.Count = 0 OrElse _fieldColumns.Count = 0 Then
            Return
        ElseIf _editBox Is Nothing Then
            Return
        End If
        Dim x As Integer = 0
        ' Rebuilds the cell's content position from the stored edit fields. Example: 2 header
        ' tiers, 3 field tiers, row 4 and tier 1 give 60 + (12 + 1) * 30 = 450, before the 2 pixel
        ' inset and the scroll offset.
        Dim y As Integer = _headerColumns(0).Headers.Count * 30 + (_editRow * _fieldColumns(0).Fields.Count + _editTier) * 30
        For columnIndex As Integer = 0 To _editColumn - 1
            x += _headerColumns(columnIndex).Width
        Next
        _editBox.Location = New Point(x + 2 - hsbTableData.Value, y + 2 - vsbTableData.Value)
    End Sub

    Private Sub picTableData_Paint(sender As Object, e As PaintEventArgs) Handles picTableData.Paint
        DrawTableImage(e.Graphics, hsbTableData.Value, vsbTableData.Value)
    End Sub

    Private Sub PsGridView_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        SetScrollBarMaximum()
    End Sub

    Private Sub vsbTableData_SizeChanged(sender As Object, e As EventArgs) Handles vsbTableData.SizeChanged

    End Sub

    Private Sub hsbTableData_SizeChanged(sender As Object, e As EventArgs) Handles hsbTableData.SizeChanged

    End Sub

    Private Sub picTableData_SizeChanged(sender As Object, e As EventArgs) Handles picTableData.SizeChanged
    End Sub

    Private Sub SetScrollBarMaximum()
        ' A zero-sized picture, as can happen before layout, would give meaningless ranges, so
        ' nothing is set until it has a size.
        If DataSource Is Nothing OrElse picTableData.Height <= 0 OrElse picTableData.Width <= 0 Then
            Return
        End If
        Dim headerHeight As Integer = _headerColumns(0).Headers.Count * 30
        Dim rowHeight As Integer = _fieldColumns(0).Fields.Count * 30
        Dim bodyHeight As Integer = DataSource.ToTable.Rows.Count * rowHeight
        If headerHeight + bodyHeight - picTableData.Height > 0 Then
            '縦スクロール必要
            If vsbTableData.Visible = False Then
                vsbTableData.Visible = True
                picTableData.Width -= vsbTableData.Width
            End If
            ' Example: header 60, row height 90, 10 rows and a 300 pixel picture give pageRowCount
            ' 2 and a step of 180. Maximum is then ceil(660 / 180) * 180 + 180 = 900. With
            ' LargeChange 180 the highest reachable value is 721, past the 660 needed to show the
            ' last row.
            Dim pageRowCount As Integer = CInt(Math.Floor((picTableData.Height - headerHeight) / rowHeight))
            If pageRowCount = 0 Then
                pageRowCount = 1
            End If
            Dim value As Integer = pageRowCount * rowHeight
            vsbTableData.Maximum = Math.Ceiling((headerHeight + bodyHeight - picTableData.Height) / value) * value + value
            vsbTableData.LargeChange = value
            vsbTableData.SmallChange = rowHeight
        ElseIf vsbTableData.Visible Then
            vsbTableData.Visible = False
            ' Hiding the bar resets the offset, or the content would stay scrolled with no way
            ' back.
            vsbTableData.Value = 0
            picTableData.Width += vsbTableData.Width
        End If
        ' The vertical bar is handled first, so its width is already taken off the picture when
        ' the table width is compared here.
        Dim tableWidth As Integer = 0
        For Each column As HeaderColumn In HeaderColumns
            tableWidth += column.Width
        Next
        If tableWidth - picTableData.Width > 0 Then
            '横スクロール必要
            If hsbTableData.Visible = False Then
                hsbTableData.Visible = True
                picTableData.Height -= hsbTableData.Height
            End If
            Dim value As Integer
            ' Steps of 100 are used when the overflow is at least 100 pixels, otherwise 10.
            ' Example: a table 950 wide in a 600 picture gives Maximum ceil(3.5) * 100 + 100 =
            ' 500, and with LargeChange 100 the highest reachable value is 401, past the 350
            ' needed.
            If tableWidth - picTableData.Width >= 100 Then
                value = 100
            Else
                value = 10
            End If
            hsbTableData.Maximum = Math.Ceiling((tableWidth - picTableData.Width) / value) * value + value
            hsbTableData.LargeChange = value
        ElseIf hsbTableData.Visible Then
            hsbTableData.Visible = False
            hsbTableData.Value = 0
            picTableData.Height += hsbTableData.Height
        End If
    End Sub


    ''' <summary>
    ''' Maps the click to content coordinates by adding the scroll offsets. Clicks in the header
    ''' band, below the last row or right of the last column, or before the columns and the data
    ''' source are set, raise nothing.
    ''' </summary>
    Private Sub picTableData_MouseDown(sender As Object, e As MouseEventArgs) Handles picTableData.MouseDown
        If _headerColumns.Count = 0 OrElse _fieldColumns.Count = 0 OrElse _dataSource Is Nothing Then
            Return
        End If
        Dim rowIndex As Integer = Integer.MinValue
        Dim columnIndex As Integer = Integer.MinValue
        Dim tierIndex As Integer = Integer.MinValue
        Dim columnLeft As Integer = 0
        Dim rowTop As Integer = _headerColumns(0).Headers.Count * 30
        Dim dt As DataTable = DataSource.ToTable
        For i As Integer = 0 To _headerColumns.Count - 1
            Dim hc As HeaderColumn = _headerColumns(i)
            ' Both bounds are inclusive, so a click exactly on a column border selects the left
            ' column, which is found first.
            If hsbTableData.Value + e.X >= columnLeft AndAlso hsbTableData.Value + e.X <= columnLeft + hc.Width Then
                columnIndex = i
                Exit For
            Else
                columnLeft += hc.Width
            End If
        Next
        For i As Integer = 0 To dt.Rows.Count - 1
            For tier As Integer = 0 To _fieldColumns(0).Fields.Count - 1
                ' rowTop stays at the row's top here. As tier rises the upper bound grows by 30, so
                ' the first match is the tier that contains the click.
                If vsbTableData.Value + e.Y >= rowTop AndAlso vsbTableData.Value + e.Y <= rowTop + (tier * 30) + 30 Then
                    tierIndex = tier
                    rowTop += tier * 30
                    Exit For
                End If
            Next
            If tierIndex > Integer.MinValue Then
                rowIndex = i
                Exit For
            End If
            ' Moves rowTop to the next row block when no tier of this row matched.
            rowTop += _fieldColumns(0).Fields.Count * 30
        Next
        ' EnterEdit runs before Click is raised, so a handler already sees the editor open on an
        ' editable cell, or closed otherwise.
        If columnIndex > Integer.MinValue AndAlso tierIndex > Integer.MinValue Then
            EnterEdit(rowIndex, columnIndex, tierIndex)
            RaiseEvent Click(Me, New EventArgs, dt.Rows(rowIndex).Item("@@rownum") - 1, rowIndex, columnIndex, tierIndex)
        End If
    End Sub

    Public Sub EnterEdit(row As Integer, column As Integer, tier As Integer)

        ' A non-editable cell opens nothing; it only commits any edit that is open.
        If _fieldColumns(column).Fields(tier).Editable Then
            Dim dt As DataTable = DataSource.ToTable
            Dim x As Integer = 0
            Dim y As Integer = _headerColumns(0).Headers.Count * 30
            Dim width As Integer = 0
            Dim height As Integer = 26
            Dim text As String
            For c As Integer = 0 To column - 1
                Dim hc As HeaderColumn = _headerColumns(c)
                x += hc.Width
            Next
            ' Uses the same layout as AdjustEditBoxPosition: the row block offset plus 30 per tier
            ' inside the row.
            y += (_fieldColumns(0).Fields.Count * 30 * row) + tier * 30
            width = _headerColumns(column).Width
            ' The previous edit is written back and its state cleared before the fields are
            ' overwritten for the new cell.
            If _editBox IsNot Nothing Then
                SubmitEdit()
            End If
            ' The editor starts from the same text the cell shows, without the numeric Format
            ' applied.
            If _fieldColumns(column).Fields(tier).DisplayMember <> String.Empty Then
                If Not IsDBNull(dt.Rows(row).Item(_fieldColumns(column).Fields(tier).DisplayMember)) Then
                    text = dt.Rows(row).Item(_fieldColumns(column).Fields(tier).DisplayMember)
                Else
                    text = String.Empty
                End If
            Else
                text = _fieldColumns(column).Fields(tier).Text
            End If
            _editBox = New TextBox
            _editBox.Font = Me.Font
            _editBox.ForeColor = SystemColors.ControlText
            ' The 2 pixel inset and the width minus 4 keep the borderless box inside the cell's
            ' grid lines.
            _editBox.Location = New Point(x + 2 - hsbTableData.Value, y + 2 - vsbTableData.Value)
            _editBox.Margin = New Padding(4, 6, 4, 6)
            _editBox.Name = "txtEditBox"
            _editBox.Size = New Size(width - 4, height)
            _editBox.BorderStyle = BorderStyle.None
            Select Case _fieldColumns(column).Fields(tier).Alignment
                Case StringAlignment.Near
                    _editBox.TextAlign = HorizontalAlignment.Left
                Case StringAlignment.Center
                    _editBox.TextAlign = HorizontalAlignment.Center
                Case StringAlignment.Far
                    _editBox.TextAlign = HorizontalAlignment.Right
            End Select
            _editBox.Text = text
            ' Each new box gets its own handlers; the old box is removed from Controls by
            ' SubmitEdit.
            AddHandler _editBox.KeyDown, New KeyEventHandler(AddressOf txtEditBox_KeyDown)
            AddHandler _editBox.KeyPress, New KeyPressEventHandler(AddressOf txtEditBox_KeyPress)
            ' The editor is added to the control itself rather than to the picture, and
            ' BringToFront keeps it above the picture.
            Me.Controls.Add(_editBox)
            _editBox.BringToFront()
            _editBox.Select()
            _editRow = row
            _editRawRow = dt.Rows(row).Item("@@rownum")
            _editColumn = column
            _editTier = tier
            ' Each scroll change fires ValueChanged, which calls AdjustEditBoxPosition, so these
            ' loops step until the editor lies below the header band and inside the picture.
            Do While _editBox.Top + _editBox.Height < _headerColumns(0).Headers.Count * 30
                vsbTableData.Value -= vsbTableData.SmallChange
            Loop
            Do While _editBox.Top + _editBox.Height > picTableData.Height
                vsbTableData.Value += vsbTableData.SmallChange
            Loop
            Do While _editBox.Left + _editBox.Width < 0
                hsbTableData.Value -= hsbTableData.SmallChange
            Loop
            Do While _editBox.Left + _editBox.Width > picTableData.Width
                hsbTableData.Value += hsbTableData.SmallChange
            Loop
        Else
            If _editBox IsNot Nothing Then
                SubmitEdit()
            End If
        End If

    End Sub
    Public Sub SetEditValue(value As String)
        If _editBox IsNot Nothing Then
            ' Only the editor's text changes; the value reaches the table when SubmitEdit runs.
            _editBox.Text = value
        End If
    End Sub
    Public Sub SubmitEdit()
        If _editBox Is Nothing OrElse
           _editRow = Integer.MinValue OrElse
           _editRawRow = Integer.MinValue OrElse
           _editColumn = Integer.MinValue OrElse
           _editTier = Integer.MinValue Then
            Return
        End If
        ' Only fields bound by DisplayMember write back; text typed into an unbound field is
        ' dropped.
        If _fieldColumns(_editColumn).Fields(_editTier).DisplayMember <> String.Empty Then
            ' Writes to the base table rather than the ToTable copy, locating the row by its
            ' @@rownum, because view positions can shift once the value changes.
            Dim dr As DataRow() = DataSource.Table.Select(String.Format("[@@rownum] = {0}", _editRawRow))
            If dr.Count > 0 Then
                ' An empty editor stores DBNull rather than an empty string.
                If _editBox.Text <> String.Empty Then
                    dr(0).Item(_fieldColumns(_editColumn).Fields(_editTier).DisplayMember) = _editBox.Text
                Else
                    dr(0).Item(_fieldColumns(_editColumn).Fields(_editTier).DisplayMember) = DBNull.Value
                End If
            End If
        End If
        RemoveEditBox()
        _editBox = Nothing
        _editRow = Integer.MinValue
        _editRawRow = Integer.MinValue
        _editColumn = Integer.MinValue
        _editTier = Integer.MinValue
        picTableData.Refresh()
    End Sub
    ''' <summary>
    ''' Under Mono a removed editor keeps the keyboard focus, and the keys after it never reach the
    ''' form, so the grid takes the focus the editor had.
    ''' </summary>
    Private Sub RemoveEditBox()
        Dim editorFocused As Boolean = _editBox.Focused
        Me.Controls.Remove(_editBox)
        If editorFocused Then Me.Focus()
    End Sub
    ''' <summary>
    ''' Same teardown as SubmitEdit, with nothing written to the table.
    ''' </summary>
    Public Sub CancelEdit()
        If _editBox Is Nothing OrElse
           _editRow = Integer.MinValue OrElse
           _editRawRow = Integer.MinValue OrElse
           _editColumn = Integer.MinValue OrElse
           _editTier = Integer.MinValue Then
            Return
        End If
        RemoveEditBox()
        _editBox = Nothing
        _editRow = Integer.MinValue
        _editRawRow = Integer.MinValue
        _editColumn = Integer.MinValue
        _editTier = Integer.MinValue
        picTableData.Refresh()
    End Sub
    Private Sub txtEditBox_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs)
        ' Any exception in this block, including one from an EditBoxKeyDown handler, is shown.
        Try
            Dim dt As DataTable = DataSource.ToTable
            ' Captured first because SubmitEdit resets the edit fields to Integer.MinValue below,
            ' and the move and the event still need the cell that was being edited.
            Dim row As Integer = _editRow
            Dim column As Integer = _editColumn
            Dim tier As Integer = _editTier

            If e.KeyCode = Keys.Enter Then
                ' Enter always commits, and only then opens the next cell; with direction None
                ' nothing else happens.
                SubmitEdit()

                If EnterMoveDirection = MoveDirection.Horizontal Then
                    Dim cn As Integer = column + 1
                    Dim tn As Integer = tier
                    Dim editable As Boolean = False
                    ' Moving stays inside the same data row: forward goes to the next column in
                    ' the tier, wrapping to column 0 of the next tier.
                    If Not e.Shift Then
                        If column < _fieldColumns.Count - 1 Then
                            cn = column + 1
                            tn = tier
                        Else
                            cn = 0
                            tn = tier + 1

                        End If
                        ' Scans tiers from tn down the grid and columns from cn across each tier,
                        ' and stops at the first Editable field. Example: 3 columns, editing
                        ' column 2 tier 0 starts the scan at column 0 of tier 1.
                        For tn = tn To (_fieldColumns(0).Fields.Count - 1)
                            For cn = cn To (_fieldColumns.Count - 1)
                                If _fieldColumns(cn).Fields(tn).Editable Then
                                    editable = True
                                    Exit For
                                End If
                            Next
                            If editable Then
                                Exit For
                            End If
                            ' Later tiers are scanned from their first column, not from the
                            ' starting column.
                            cn = 0
                        Next
                    Else
                        ' Shift+Enter mirrors the search backwards, wrapping to the last column of
                        ' the previous tier. From column 0 tier 0 the start tier is -1, so the
                        ' loop does not run and no editor opens.
                        If column > 0 Then
                            cn = column - 1
                            tn = tier
                        Else
                            cn = _fieldColumns.Count - 1
                            tn = tier - 1
                        End If
                        For tn = tn To 0 Step -1
                            For cn = cn To 0 Step -1
                                If _fieldColumns(cn).Fields(tn).Editable Then
                                    editable = True
                                    Exit For
                                End If
                            Next
                            If editable Then
                                Exit For
                            End If
                            cn = _fieldColumns.Count - 1
                        Next
                    End If
                    ' When no editable field remains in the row, the editor stays closed after the
                    ' commit.
                    If editable Then
                        EnterEdit(row, cn, tn)
                    End If
                ElseIf EnterMoveDirection = MoveDirection.Vertical Then
                    If Not e.Shift Then
                        If row < dt.Rows.Count - 1 Then
                            EnterEdit(row + 1, column, tier)
                        End If
                    Else
                        If row > 0 Then
                            EnterEdit(row - 1, column, tier)
                        End If
                    End If
                End If
            End If
            ' Uses the snapshot and the row captured before the commit, so the event names the
            ' cell that was being edited even after Enter moved the editor.
            RaiseEvent EditBoxKeyDown(Me, e, dt.Rows(row).Item("@@rownum") - 1, row, column, tier)
        Catch ex As Exception
            Util.ShowCriticalMessage(ex)
        End Try
    End Sub
    Private Sub txtEditBox_KeyPress(ByVal sender As System.Object, ByVal e As KeyPressEventArgs)
        Dim c As Char = e.KeyChar
        ' Enter and Escape characters are marked handled so the text box does not process them;
        ' Escape does nothing more here, and CancelEdit is the public way to discard an edit.
        If c = Chr(Keys.Enter) OrElse c = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    Private Sub PsGridView_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        ' Commits any open edit when focus leaves the whole control.
        If _editBox IsNot Nothing Then
            SubmitEdit()
        End If
    End Sub
    Private Function GetColorFromNumber(colorNumber As Integer) As Color
        ' Numbers 1 to 56 map to fixed colours. 0 and any other number give Transparent, and a
        ' fill with it leaves the picture's background showing.
        Select Case colorNumber
            Case 0
                Return Color.Transparent
            Case 1
                Return Color.Black
            Case 2
                Return Color.White
            Case 3
                Return Color.Red
            Case 4
                Return Color.Green
            Case 5
                Return Color.Blue
            Case 6
                Return Color.Yellow
            Case 7
                Return Color.FromArgb(255, 255, 0, 255)
            Case 8
                Return Color.FromArgb(255, 0, 255, 255)
            Case 9
                Return Color.FromArgb(255, 128, 0, 0)
            Case 10
                Return Color.FromArgb(255, 0, 128, 0)
            Case 11
                Return Color.FromArgb(255, 0, 0, 128)
            Case 12
                Return Color.FromArgb(255, 128, 128, 0)
            Case 13
                Return Color.FromArgb(255, 128, 0, 128)
            Case 14
                Return Color.FromArgb(255, 0, 128, 128)
            Case 15
                Return Color.FromArgb(255, 192, 192, 192)
            Case 16
                Return Color.FromArgb(255, 128, 128, 128)
            Case 17
                Return Color.FromArgb(255, 153, 153, 255)
            Case 18
                Return Color.FromArgb(255, 153, 51, 102)
            Case 19
                Return Color.FromArgb(255, 255, 255, 204)
            Case 20
                Return Color.FromArgb(255, 204, 255, 255)
            Case 21
                Return Color.FromArgb(255, 102, 0, 102)
            Case 22
                Return Color.FromArgb(255, 255, 128, 128)
            Case 23
                Return Color.FromArgb(255, 0, 102, 204)
            Case 24
                Return Color.FromArgb(255, 204, 204, 255)
            Case 25
                Return Color.FromArgb(255, 0, 0, 128)
            Case 26
                Return Color.FromArgb(255, 255, 0, 255)
            Case 27
                Return Color.FromArgb(255, 255, 255, 0)
            Case 28
                Return Color.FromArgb(255, 0, 255, 255)
            Case 29
                Return Color.FromArgb(255, 128, 0, 128)
            Case 30
                Return Color.FromArgb(255, 128, 0, 0)
            Case 31
                Return Color.FromArgb(255, 0, 128, 128)
            Case 32
                Return Color.FromArgb(255, 0, 0, 255)
            Case 33
                Return Color.FromArgb(255, 0, 204, 255)
            Case 34
                Return Color.FromArgb(255, 204, 255, 255)
            Case 35
                Return Color.FromArgb(255, 204, 255, 204)
            Case 36
                Return Color.FromArgb(255, 255, 255, 153)
            Case 37
                Return Color.FromArgb(255, 153, 204, 255)
            Case 38
                Return Color.FromArgb(255, 255, 153, 204)
            Case 39
                Return Color.FromArgb(255, 204, 153, 255)
            Case 40
                Return Color.FromArgb(255, 255, 204, 153)
            Case 41
                Return Color.FromArgb(255, 51, 102, 255)
            Case 42
                Return Color.FromArgb(255, 51, 204, 204)
            Case 43
                Return Color.FromArgb(255, 153, 204, 0)
            Case 44
                Return Color.FromArgb(255, 255, 204, 0)
            Case 45
                Return Color.FromArgb(255, 255, 153, 0)
            Case 46
                Return Color.FromArgb(255, 255, 102, 0)
            Case 47
                Return Color.FromArgb(255, 102, 102, 153)
            Case 48
                Return Color.FromArgb(255, 150, 150, 150)
            Case 49
                Return Color.FromArgb(255, 0, 51, 102)
            Case 50
                Return Color.FromArgb(255, 51, 153, 102)
            Case 51
                Return Color.FromArgb(255, 0, 51, 0)
            Case 52
                Return Color.FromArgb(255, 51, 51, 0)
            Case 53
                Return Color.FromArgb(255, 153, 51, 0)
            Case 54
                Return Color.FromArgb(255, 153, 51, 102)
            Case 55
                Return Color.FromArgb(255, 51, 51, 153)
            Case 56
                Return Color.FromArgb(255, 51, 51, 51)
            Case Else
                Return Color.Transparent
        End Select
    End Function
    ''' <summary>
    ''' Chosen by EnterMoveDirection to set where Enter moves the editor after a commit; None only
    ''' commits.
    ''' </summary>
    Public Enum MoveDirection
        None
        Horizontal
        Vertical
    End Enum
End Class
