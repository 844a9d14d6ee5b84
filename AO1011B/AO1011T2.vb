''' <summary>
''' Order-entry screen for one department, order date and arrival date. It lists the qualifying
''' items with stock, AI and manual order quantities, fourteen days of daily sales with weather in
''' the headers, and item settings, and writes edits back to t_order, t_stock and m_item. Load
''' builds the three-tier grid headers and field columns from one ordered list of definitions, then
''' LoadTableData fills the rows from CreateTableDataSQL and binds them through a DataView that
''' sorting and filtering act on. The sales-window start date _prevBaseDate is shared by that SQL,
''' the header texts and the weather painting, so ShowWeek must update it before rows are requeried.
''' Function keys drive sorting, Enter-move direction, moving the window, saving, clearing and
''' cancelling; saving commits every row in one transaction and then reloads, which resets sort and
''' filter.
''' </summary>
Public Class AO1011T2
    Private _bumonCode As String
    Private _sellerCode As String
    Private _orderDate As Date
    Private _arriveDate As Date
    ''' <summary>
    ''' Order kind key used in every t_order lookup, insert, update and delete; the constructor
    ''' fixes it at 0 and nothing else changes it.
    ''' </summary>
    Private _orderKbn As Integer
    Private _lastOrderDateFrom As Date
    Private _lastOrderDateTo As Date
    ''' <summary>
    ''' Rows for the grid, edited in place by the grid, by ClearOrderQuantity and by
    ''' ChangePrevBaseDate; SaveChanges compares each editable column with its *_db twin from the
    ''' query to find changes.
    ''' </summary>
    Private _tableData As DataTable
    ''' <summary>
    ''' View over _tableData that the grid is bound to; its Sort and RowFilter carry the current
    ''' ordering and filter, and LoadTableData replaces it, so both revert to defaults after every
    ''' reload.
    ''' </summary>
    Private _tableView As DataView
    ''' <summary>
    ''' Whole t_weather table with dates cut to yyyy-MM-dd, searched by date when a sales header
    ''' cell is painted.
    ''' </summary>
    Private _weatherData As DataTable
    ''' <summary>
    ''' 0 means the last-sale-date order, 1 means item-name order; ToggleSortMode flips between
    ''' them.
    ''' </summary>
    Private _sortMode As Integer
    ''' <summary>
    ''' First day of the fourteen-day sales window. Day i (0 to 13) feeds sell_quantity(i+1), the
    ''' header of grid column i+13 for days 0 to 6 and i+15 for days 7 to 13, and the weather drawn
    ''' in that column.
    ''' </summary>
    Private _prevBaseDate As Date
    ''' <summary>
    ''' Last filter chosen in the dialog, reopened with these values next time; LoadTableData clears
    ''' all five text parts.
    ''' </summary>
    Private _filterData As FilterCondition.FilterItems
    ''' <summary>
    ''' Date from opstart.txt, or Date.MinValue when that file is missing; the query only counts
    ''' stock rows inserted on or after it.
    ''' </summary>
    Private _operationStart As Date
    ''' <summary>
    ''' Nonzero means ordering is paused for the order date: AI quantities are blanked on load and
    ''' the order date label is marked.
    ''' </summary>
    Private _pauseOrderFlg As Integer
    ''' <summary>
    ''' Multiplier from t_adjust applied to each AI order quantity on load; 1 means no change, and
    ''' it is only shown on the label when ordering is not paused.
    ''' </summary>
    Private _orderAdjustRate As Double

    ''' <summary>
    ''' Takes the department, seller (empty string means all sellers), order and arrival dates, and
    ''' the last-order-date range that limits which items the query returns.
    ''' </summary>
    Public Sub New(bumonCode As String, sellerCode As String, orderDate As Date, arriveDate As Date, lastOrderDateFrom As Date, lastOrderDateTo As Date)
        InitializeComponent()
        _bumonCode = bumonCode
        _sellerCode = sellerCode
        _orderDate = orderDate
        _arriveDate = arriveDate
        _orderKbn = 0
        _lastOrderDateFrom = lastOrderDateFrom
        _lastOrderDateTo = lastOrderDateTo
    End Sub

    ''' <summary>
    ''' Sets up the function-key guides, reads the day's adjust settings, writes the header labels,
    ''' builds the grid columns and finally loads the rows; the grid must have all its columns
    ''' before LoadTableData binds data to it.
    ''' </summary>
    Private Sub AO1011T2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.EnabledFunctions(FunctionKey.F1) = True
        Me.FunctionGuide(FunctionKey.F1) = "売上日順"
        Me.EnabledFunctions(FunctionKey.F3) = True
        Me.FunctionGuide(FunctionKey.F3) = "横移動"
        Me.EnabledFunctions(FunctionKey.F6) = True
        Me.FunctionGuide(FunctionKey.F6) = "前年同月"
        Me.EnabledFunctions(FunctionKey.F7) = True
        Me.FunctionGuide(FunctionKey.F7) = "ｶﾚﾝﾀﾞｰ"
        Me.EnabledFunctions(FunctionKey.F9) = True
        Me.FunctionGuide(FunctionKey.F9) = "入力完了"
        Me.EnabledFunctions(FunctionKey.F10) = True
        Me.FunctionGuide(FunctionKey.F10) = "発注ｸﾘｱ"
        Me.EnabledFunctions(FunctionKey.F11) = True
        Me.FunctionGuide(FunctionKey.F11) = "入力取消"
        Me.EnabledFunctions(FunctionKey.F12) = True
        Me.FunctionGuide(FunctionKey.F12) = "終了"

        ' Only the first line is read and must be exactly yyyyMMdd, or ParseExact throws. With no
        ' file, MinValue formats as 00010101, so the stock date condition in the query matches
        ' every stock row.
        If IO.File.Exists("opstart.txt") Then
            Using r As New IO.StreamReader("opstart.txt")
                _operationStart = Date.ParseExact(r.ReadLine(), "yyyyMMdd", Nothing)
            End Using
        Else
            _operationStart = Date.MinValue
        End If

        Dim data As DataTable
        ' At most one row is expected per date. A missing row gives no pause and rate 1; a NULL
        ' rate alone also falls back to 1, while a NULL pause flag is not checked here.
        data = DBUtil.ExecuteQuery(String.Format("select pause_order_flg, order_adjust_rate from t_adjust where adjust_date = {0}",
                                                 DBUtil.Q(_orderDate.ToString("yyyy-MM-dd"))))
        If data.Rows.Count > 0 Then
            _pauseOrderFlg = data.Rows(0)!pause_order_flg
            If Not (data.Rows(0)!order_adjust_rate Is DBNull.Value) Then
                _orderAdjustRate = data.Rows(0)!order_adjust_rate
            Else
                _orderAdjustRate = 1
            End If
        Else
            _pauseOrderFlg = 0
            _orderAdjustRate = 1
        End If

        ' If the department has no name entry the label and the filter link keep their designer
        ' text and position.
        data = DBUtil.ExecuteQuery(String.Format("select name_code, name from m_kbn_name where kbn_code = {0} and name_code = {1}",
                                                 DBUtil.Q(Constants.KbnCodeOrderBumonMaster), DBUtil.Q(_bumonCode)))
        If data.Rows.Count > 0 Then
            Me.lblBumon.Text = String.Format("部門: {0} {1}",
                                                 data.Rows(0)!name_code,
                                                 data.Rows(0)!name)

            ' Puts the filter link 6 pixels right of the department label, whose width must
            ' already reflect the new text.
            Me.lnkFilter.Left = lblBumon.Left + lblBumon.Width + 6
        End If
        Dim weekNames() As String = New String() {"日", "月", "火", "水", "木", "金", "土"}
        Me.lblOrderDate.Text = String.Format("発注日: {0} ({1})",
                                             _orderDate.ToString("yyyy/MM/dd"),
                                             weekNames(_orderDate.DayOfWeek))
        ' Pause takes priority over the rate, so with both set only the pause mark is shown.
        ' Either mark widens the label, so the arrival date label is moved to stay 6 pixels after
        ' it.
        If _pauseOrderFlg > 0 Then
            Me.lblOrderDate.Text &= "【発注中止】"
            Me.lblArriveDate.Left = lblOrderDate.Left + lblOrderDate.Width + 6
        ElseIf _orderAdjustRate <> 1 Then
            ' A rate of 1.5 shows as 1.5, and a rate of 1.25 is rounded to one decimal place for
            ' display only; the full value is still used in LoadTableData.
            Me.lblOrderDate.Text &= String.Format("【発注数増減: {0} 倍】",
                                                  _orderAdjustRate.ToString("0.0"))
            Me.lblArriveDate.Left = lblOrderDate.Left + lblOrderDate.Width + 6
        End If

        Me.lblArriveDate.Text = String.Format("入荷予定日: {0} ({1})",
                                              _arriveDate.ToString("yyyy/MM/dd"),
                                              weekNames(_arriveDate.DayOfWeek))
        ' The sales window defaults to the fourteen days ending the day before the order date, so
        ' the order date itself is never shown.
        _prevBaseDate = _orderDate.AddDays(-14)

        ' The list order is the grid column order. ShowWeek and the header paint handler address
        ' sales columns by fixed positions (13 to 19 and 22 to 28), so inserting or removing a
        ' definition before them shifts those positions and both places must be changed with it.
        Dim columnDefs As New List(Of FieldDefine)
        columnDefs.Add(New FieldDefine("JANコード", 140, "jan_code"))
        columnDefs.Add(New FieldDefine("EOSコード", 100, "eos_code"))
        columnDefs.Add(New FieldDefine("品名", 350, "item_name"))

        ' The fifth argument marks a column editable. The editable columns are stock, manual order
        ' quantity, quantity in box, stop-order flag and required stock days, which are exactly
        ' the ones SaveChanges compares with their *_db values.
        columnDefs.Add(New FieldDefine("帳簿在庫（前日）", 150, "stock_quantity", String.Empty, StringAlignment.Far, True))
        columnDefs.Add(New FieldDefine("入荷予定数", 120, "arrive_planned", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("AI当日売上予定", 150, "ai_planned_sales", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("AI発注数", 100, "ai_order_quantity", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("手動発注数", 120, "manual_order_quantity", String.Empty, StringAlignment.Far, True))
        columnDefs.Add(New FieldDefine("箱入数", 100, "quantity_in_box", String.Empty, StringAlignment.Far, True))
        columnDefs.Add(New FieldDefine("発注休止", 100, "stop_order_flg", String.Empty, StringAlignment.Far, True))
        columnDefs.Add(New FieldDefine("入数", 100, "quantity_per_order_unit", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("単位", 100, "order_unit"))
        columnDefs.Add(New FieldDefine("品名", 350, "item_name"))

        ' Columns 13 to 19 show days 0 to 6 of the window; passing the day as the last argument
        ' marks them as date columns, which changes their header tiers and enables weather
        ' painting.
        For i As Integer = 0 To 6
            Dim d As Date = _prevBaseDate.AddDays(i)
            columnDefs.Add(New FieldDefine($"{d.ToString("M/dd")} ({weekNames(d.DayOfWeek)})", 100, $"sell_quantity{(i + 1).ToString()}", String.Empty, StringAlignment.Far, False, String.Empty, d))
        Next
        columnDefs.Add(New FieldDefine("小計", 100, "first_half_subtotal", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("品名", 350, "item_name"))
        ' Columns 22 to 28 show days 7 to 13, placed after the first subtotal (20) and a repeated
        ' item name (21); the field names continue at sell_quantity8.
        For i As Integer = 7 To 13
            Dim d As Date = _prevBaseDate.AddDays(i)
            columnDefs.Add(New FieldDefine($"{d.ToString("M/dd")} ({weekNames(d.DayOfWeek)})", 100, $"sell_quantity{(i + 1).ToString()}", String.Empty, StringAlignment.Far, False, String.Empty, d))
        Next
        columnDefs.Add(New FieldDefine("小計", 100, "second_half_subtotal", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("合計", 100, "period_total", String.Empty, StringAlignment.Far))

        columnDefs.Add(New FieldDefine("品名", 350, "item_name"))
        columnDefs.Add(New FieldDefine("帳簿在庫（前日）", 150, "stock_quantity", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("最終発注日", 150, "last_order_date", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("入荷予定数", 120, "arrive_planned", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("AI発注数", 100, "ai_order_quantity", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("売上日数", 100, "sales_days", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("売上日平均", 120, "sales_days_avg", String.Empty, StringAlignment.Far, False, "0.00"))
        columnDefs.Add(New FieldDefine("期間合計", 100, "period_total", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("期間平均", 100, "period_avg", String.Empty, StringAlignment.Far, False, "0.00"))

        columnDefs.Add(New FieldDefine("品名", 350, "item_name"))
        columnDefs.Add(New FieldDefine("発注間隔/指定曜日", 250, "order_interval"))
        columnDefs.Add(New FieldDefine("必要在庫日数", 140, "require_stock", String.Empty, StringAlignment.Far, True, "0.0"))
        columnDefs.Add(New FieldDefine("AI対象データ区分", 140, "ai_data_kbn", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("ロス率", 100, "loss_ratio", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("天気予報率", 120, "weather_ratio", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("売上見込率", 120, "plan_ratio", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("売価", 100, "sell_unit_price", String.Empty, StringAlignment.Far))
        columnDefs.Add(New FieldDefine("仕入単価", 100, "buy_unit_price", String.Empty, StringAlignment.Far))

        ' Each column gets three header tiers. Plain columns let tier 0 span all three; date
        ' columns keep tier 0 for the day text and give tier 1 a white two-row span, where
        ' psgOrderList_TableHeaderPaint draws the weather.
        For Each d As FieldDefine In columnDefs
            Dim hc As New Cyrilor.HeaderColumn
            hc.Width = d.Width
            Dim h As Cyrilor.Header

            h = New Cyrilor.Header
            If d.ColumnDate = Date.MinValue Then
                h.RowSpan = 3
            End If
            h.Text = d.HeaderText
            h.BackgroundColor = Color.FromArgb(175, 238, 238)
            hc.Headers.Add(h)

            h = New Cyrilor.Header
            If d.ColumnDate <> Date.MinValue Then
                h.RowSpan = 2
                h.BackgroundColor = Color.White
            End If
            hc.Headers.Add(h)

            h = New Cyrilor.Header
            hc.Headers.Add(h)
            Me.psgOrderList.HeaderColumns.Add(hc)
        Next

        ' One single-field column per definition, in the same order as the headers, so header i
        ' and field i describe the same data column.
        For Each def As FieldDefine In columnDefs
            Dim fc As New Cyrilor.FieldColumn
            Dim f As New Cyrilor.Field
            f.Editable = def.Editable
            f.DisplayMember = def.DisplayMember
            f.BackgroundColor = Color.White
            f.Alignment = def.TextAlignment
            f.Format = def.Format
            fc.Fields.Add(f)
            Me.psgOrderList.FieldColumns.Add(fc)
        Next

        ' The rows are loaded last because the query uses _prevBaseDate and _operationStart, which
        ' are set above.
        LoadTableData()
    End Sub

    ''' <summary>
    ''' Reloads weather and item rows, fills the derived order_interval text, applies pause and rate
    ''' to AI quantities, hides manual quantities equal to the AI value, then binds a fresh view
    ''' with the default sort and seller filter and resets the sort mode and filter fields to match.
    ''' </summary>
    Private Sub LoadTableData()
        Dim sql As String

        sql = "select date(weather_date) weather_date, weather_no, high_temp, low_temp from t_weather"
        _weatherData = DBUtil.ExecuteQuery(sql)

        sql = CreateTableDataSQL()
        _tableData = DBUtil.ExecuteQuery(sql)
        ' Every row is rewritten here before binding, so the values shown and compared by
        ' SaveChanges already include the pause and rate adjustments.
        For Each dr As DataRow In _tableData.Rows
            ' interval_type 1 means every N days; a NULL type or value, or type 1 with value 1, is
            ' shown as daily.
            If dr!interval_type Is DBNull.Value OrElse dr!interval_value Is DBNull.Value Then
                dr!order_interval = "毎日"
            ElseIf dr!interval_type = 1 Then
                If dr!interval_value = 1 Then
                    dr!order_interval = "毎日"
                Else
                    dr!order_interval = $"{dr!interval_value}日ごと"
                End If
            ElseIf dr!interval_type = 2 Then
                ' interval_type 2 treats interval_value as a weekday bit mask where bit wno
                ' selects position wno of Constants.weekdayShortString. For example, 5 has bits 0
                ' and 2 set, so positions 0 and 2 are joined with the Japanese comma; a mask with
                ' none of the low seven bits set gets the invalid-setting text.
                Dim weekdayNames As New List(Of String)
                For wno As Integer = 0 To 6
                    If Not ((dr!interval_value And Math.Pow(2, wno)) = 0) Then
                        weekdayNames.Add(Constants.weekdayShortString.Substring(wno, 1))
                    End If
                Next
                If weekdayNames.Count > 0 Then
                    dr!order_interval = String.Join("、", weekdayNames)
                Else
                    dr!order_interval = "無効な設定"
                End If
            Else
                dr!order_interval = "無効な設定"
            End If

            ' The pause flag is used as a Boolean here, so any nonzero value blanks the AI
            ' quantity and the rate step below is then skipped for the row.
            If _pauseOrderFlg Then
                dr!ai_order_quantity = DBNull.Value
            End If
            If _orderAdjustRate <> 1 AndAlso dr!ai_order_quantity IsNot DBNull.Value Then
                ' Example: an AI quantity of 7 with rate 1.5 gives 10.5, which is passed to
                ' Util.CeilingZero to get the stored value.
                dr!ai_order_quantity = Util.CeilingZero(dr!ai_order_quantity * _orderAdjustRate)
            End If

            ' A manual quantity equal to the (adjusted) AI quantity is cleared so only real
            ' overrides show. Because manual_order_quantity_db keeps the old value, SaveChanges
            ' sees such a row as changed and saves the AI quantity for it.
            If dr!ai_order_quantity IsNot DBNull.Value AndAlso dr!manual_order_quantity IsNot DBNull.Value Then
                If dr!ai_order_quantity = dr!manual_order_quantity Then
                    dr!manual_order_quantity = DBNull.Value
                End If
            End If
        Next

        _tableView = New DataView(_tableData)
        ' Default order: most recent sale date first, then larger last-sale quantity, then JAN
        ' code as a tiebreaker.
        _tableView.Sort = "last_sell_date desc, last_sell_quantity desc, jan_code"
        If _sellerCode <> String.Empty Then
            _tableView.RowFilter = $"seller_code = {DBUtil.Q(_sellerCode)}"
        End If
        Me.psgOrderList.DataSource = _tableView
        Me.psgOrderList.ChangeData()
        Me.FunctionGuide(FunctionKey.F1) = "売上日順"
        _sortMode = 0
        ' The filter dialog is reset along with the view, since the new view carries only the
        ' seller condition.
        _filterData.itemName = String.Empty
        _filterData.shelfNo = String.Empty
        _filterData.classCode = String.Empty
        _filterData.janCode = String.Empty
        _filterData.eosCode = String.Empty
    End Sub

    ''' <summary>
    ''' Rebuilds the whole RowFilter from the dialog values, starting with the seller condition, and
    ''' ANDs each part. Each text is split on spaces, full-width ones included, and each term must
    ''' appear somewhere in its column; for example, item name "ab cd" gives item_name like '%ab%'
    ''' and item_name like '%cd%'. Two spaces in a row give an empty term, which becomes like '%%'.
    ''' </summary>
    Private Sub lnkFilter_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkFilter.LinkClicked
        Dim f As New FilterCondition
        f.FilterData = _filterData
        If f.ShowDialog() = DialogResult.OK Then
            _filterData = f.FilterData
            Dim filterText As String = String.Empty
            Dim operatorAnd As String = String.Empty
            If _sellerCode <> String.Empty Then
                filterText = $"seller_code = {DBUtil.Q(_sellerCode)}"
                operatorAnd = " and "
            End If
            If _filterData.itemName <> String.Empty Then
                For Each name As String In _filterData.itemName.Replace("　", " ").Split(" "c)
                    filterText &= operatorAnd & $"item_name like {DBUtil.Q($"%{name}%")}"
                    operatorAnd = " and "
                Next
            End If
            If _filterData.shelfNo <> String.Empty Then
                For Each name As String In _filterData.shelfNo.Replace("　", " ").Split(" "c)
                    filterText &= operatorAnd & $"shelf_no like {DBUtil.Q($"%{name}%")}"
                    operatorAnd = " and "
                Next
            End If
            If _filterData.classCode <> String.Empty Then
                For Each name As String In _filterData.classCode.Replace("　", " ").Split(" "c)
                    filterText &= operatorAnd & $"class_code like {DBUtil.Q($"%{name}%")}"
                    operatorAnd = " and "
                Next
            End If
            If _filterData.janCode <> String.Empty Then
                For Each name As String In _filterData.janCode.Replace("　", " ").Split(" "c)
                    filterText &= operatorAnd & $"jan_code like {DBUtil.Q($"%{name}%")}"
                    operatorAnd = " and "
                Next
            End If
            If _filterData.eosCode <> String.Empty Then
                For Each name As String In _filterData.eosCode.Replace("　", " ").Split(" "c)
                    filterText &= operatorAnd & $"eos_code like {DBUtil.Q($"%{name}%")}"
                    operatorAnd = " and "
                Next
            End If
            ' Cancelling the dialog leaves both the filter and _filterData unchanged.
            _tableView.RowFilter = filterText
            Me.psgOrderList.ChangeData()
        End If
    End Sub

    ''' <summary>
    ''' Dispatches the function keys enabled in Load; other keys are ignored.
    ''' </summary>
    Private Sub AO1011T2_FunctionKeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.FunctionKeyDown
        If e.KeyCode = Keys.F1 Then
            ToggleSortMode()
        ElseIf e.KeyCode = Keys.F3 Then
            ToggleMoveDirection()
        ElseIf e.KeyCode = Keys.F6 Then
            ShowLastYear()
        ElseIf e.KeyCode = Keys.F7 Then
            ShowCalendar()
        ElseIf e.KeyCode = Keys.F9 Then
            SaveChanges()
        ElseIf e.KeyCode = Keys.F10 Then
            ClearOrderQuantity()
        ElseIf e.KeyCode = Keys.F11 Then
            CancelInput()
        ElseIf e.KeyCode = Keys.F12 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Switches between the two sort orders and updates the F1 guide to name the order now in
    ''' effect; the filter is not touched.
    ''' </summary>
    Private Sub ToggleSortMode()
        Select Case _sortMode
            Case 0
                _tableView.Sort = "item_name"
                Me.psgOrderList.ChangeData()
                Me.FunctionGuide(FunctionKey.F1) = "品名順"
                _sortMode = 1
            Case 1
                _tableView.Sort = "last_sell_date desc, last_sell_quantity desc, jan_code"
                Me.psgOrderList.ChangeData()
                Me.FunctionGuide(FunctionKey.F1) = "売上日順"
                _sortMode = 0
        End Select
    End Sub

    ''' <summary>
    ''' Flips which way Enter moves in the grid and updates the F3 guide to match; any other
    ''' direction value is left as it is.
    ''' </summary>
    Private Sub ToggleMoveDirection()
        If Me.psgOrderList.EnterMoveDirection = Cyrilor.PsGridView.MoveDirection.Horizontal Then
            Me.psgOrderList.EnterMoveDirection = Cyrilor.PsGridView.MoveDirection.Vertical
            Me.FunctionGuide(FunctionKey.F3) = "縦移動"
        ElseIf Me.psgOrderList.EnterMoveDirection = Cyrilor.PsGridView.MoveDirection.Vertical Then
            Me.psgOrderList.EnterMoveDirection = Cyrilor.PsGridView.MoveDirection.Horizontal
            Me.FunctionGuide(FunctionKey.F3) = "横移動"
        End If
    End Sub

    ''' <summary>
    ''' Moves the window to start on the same weekday as the order date, one year earlier. Example:
    ''' if the order date is a Wednesday (3) and the same date a year earlier is a Tuesday (2), the
    ''' offset is 1 and the window starts the Wednesday after that date; the offset can range from
    ''' -6 to 6.
    ''' </summary>
    Private Sub ShowLastYear()
        Dim offset As Integer
        offset = _orderDate.DayOfWeek - _orderDate.AddYears(-1).DayOfWeek
        ChangePrevBaseDate(_orderDate.AddYears(-1).AddDays(offset))
    End Sub

    ''' <summary>
    ''' Opens the calendar at the current window start and moves the window to the chosen date only
    ''' when OK is returned.
    ''' </summary>
    Private Sub ShowCalendar()
        Dim f As New AO9002C
        f.Value = _prevBaseDate
        If f.ShowDialog() = DialogResult.OK Then
            ChangePrevBaseDate(f.Value)
        End If
    End Sub

    ''' <summary>
    ''' Updates the window and headers first, because the requery reads _prevBaseDate, then copies
    ''' only the fourteen daily sales columns into the existing rows, so edits in other columns are
    ''' kept. Row i of the new result is written into row i of _tableData, so this relies on the
    ''' query returning the same rows in the same order as at load.
    ''' </summary>
    Private Sub ChangePrevBaseDate(value As Date)
        ShowWeek(value)

        Dim refData As DataTable
        refData = DBUtil.ExecuteQuery(CreateTableDataSQL())
        For i As Integer = 0 To refData.Rows.Count - 1
            Dim dr As DataRow
            dr = _tableData.Rows(i)
            For j As Integer = 1 To 14
                dr($"sell_quantity{j}") = refData.Rows(i)($"sell_quantity{j}")
            Next
        Next
        Me.psgOrderList.ChangeData()
    End Sub

    ''' <summary>Sets _prevBaseDate and writes its fourteen days into the sales headers.</summary>
    Private Sub ShowWeek(value As Date)
        ' Same weekday names as in Load, indexed by DayOfWeek where Sunday is 0.
        Dim weekNames As String() = {"日", "月", "火", "水", "木", "金", "土"}

        _prevBaseDate = value
        For i As Integer = 0 To 6
            ' Columns 13 to 19 hold days 0 to 6 and columns 22 to 28 hold days 7 to 13, matching
            ' the positions built in Load.
            Me.psgOrderList.HeaderColumns(i + 13).Headers(0).Text =
                $"{_prevBaseDate.AddDays(i).ToString("M/dd")} ({weekNames(_prevBaseDate.AddDays(i).DayOfWeek)})"
        Next
        For i As Integer = 7 To 13
            Me.psgOrderList.HeaderColumns(i + 15).Headers(0).Text =
                $"{_prevBaseDate.AddDays(i).ToString("M/dd")} ({weekNames(_prevBaseDate.AddDays(i).DayOfWeek)})"
        Next
    End Sub

    ''' <summary>
    ''' Writes every row's changes in one transaction. An order change means stock, required stock
    ''' or manual quantity differs from its _db value; the order row is then deleted when no
    ''' quantity remains, otherwise inserted or updated with the manual quantity taken before the AI
    ''' one. Stock changes upsert or delete t_stock, item setting changes update m_item, and any
    ''' stock or item change recalculates the AI order for the item inside the same transaction.
    ''' </summary>
    Private Sub SaveChanges()
        Dim sql As String
        Using tx As DBUtil = New DBUtil
            tx.BeginTransaction()
            For Each row As Object In _tableData.Rows
                Dim recalculate As Boolean
                Dim itemSets As String
                Dim separator As String
                ' Equals is used rather than = so two DBNull values count as equal and a NULL
                ' against a number counts as different.
                If row.Item("stock_quantity").Equals(row.Item("stock_quantity_db")) AndAlso row.Item("require_stock").Equals(row.Item("require_stock_db")) AndAlso row.item("manual_order_quantity").Equals(row.item("manual_order_quantity_db")) Then
                    ' 注文数、要求在庫日数、手動発注数が変わっていない場合、発注データを更新する必要なし
                Else
                    ' Both quantities empty means nothing remains to order, so any saved order for
                    ' these keys is removed.
                    If row.item("ai_order_quantity") Is DBNull.Value AndAlso row.item("manual_order_quantity") Is DBNull.Value Then
                        '手動発注数も自動発注数もない場合、発注データを削除する
                        sql = $"delete from t_order where jan_code = {DBUtil.Q(row.item("jan_code"))} and eos_code = {DBUtil.Q(row.item("eos_code"))} and order_date = {DBUtil.Q(_orderDate.ToString("yyyy-MM-dd"))} and arrive_date = {DBUtil.Q(_arriveDate.ToString("yyyy-MM-dd"))} and order_kbn = {DBUtil.Q(_orderKbn)}"
                        tx.TransExecuteNonQuery(sql)
                    Else
                        Dim orderQuantity As Integer
                        If row.item("manual_order_quantity") IsNot DBNull.Value Then
                            orderQuantity = row.item("manual_order_quantity")
                        Else
                            orderQuantity = row.item("ai_order_quantity")
                        End If
                        ' The existence check picks insert or update for the row identified by
                        ' JAN, EOS, order date, arrival date and order kind.
                        sql = $"select 'X' from t_order where jan_code = {DBUtil.Q(row.item("jan_code"))} and eos_code = {DBUtil.Q(row.item("eos_code"))} and order_date = {DBUtil.Q(_orderDate.ToString("yyyy-MM-dd"))} and arrive_date = {DBUtil.Q(_arriveDate.ToString("yyyy-MM-dd"))} and order_kbn = {DBUtil.Q(_orderKbn)}"
                        Dim data As DataTable
                        data = tx.TransExecuteQuery(sql)
                        If data.Rows.Count = 0 Then
                            '発注データがない場合、新規追加する
                            sql = $"insert into t_order values ({DBUtil.Q(row.item("jan_code"))}, {DBUtil.Q(row.item("eos_code"))}, {DBUtil.Q(_orderDate.ToString("yyyy-MM-dd"))}, {DBUtil.Q(_arriveDate.ToString("yyyy-MM-dd"))}, {DBUtil.Q(_orderKbn)}, {DBUtil.Q(orderQuantity)})"
                            tx.TransExecuteNonQuery(sql)
                        Else
                            '発注データがある場合、更新する
                            sql = $"update t_order set order_quantity = {DBUtil.Q(orderQuantity)} where jan_code = {DBUtil.Q(row.item("jan_code"))} and eos_code = {DBUtil.Q(row.item("eos_code"))} and order_date = {DBUtil.Q(_orderDate.ToString("yyyy-MM-dd"))} and arrive_date = {DBUtil.Q(_arriveDate.ToString("yyyy-MM-dd"))} and order_kbn = {DBUtil.Q(_orderKbn)}"
                            tx.TransExecuteNonQuery(sql)
                        End If
                    End If
                End If
                recalculate = False

                ' Stock is stamped with the order date as its insert time, which keeps it on or
                ' after the opstart date the query filters on when the order date is later.
                If Not row.Item("stock_quantity").Equals(row.Item("stock_quantity_db")) Then
                    '在庫数が変わっていた場合
                    If row.item("stock_quantity") IsNot DBNull.Value Then
                        sql = $"select 'X' from t_stock where jan_code = {DBUtil.Q(row.item("jan_code"))} and eos_code = {DBUtil.Q(row.item("eos_code"))}"
                        Dim data As DataTable
                        data = tx.TransExecuteQuery(sql)
                        If data.Rows.Count > 0 Then
                            '在庫テーブルにレコードがある場合、在庫数を更新する
                            sql = $"update t_stock set quantity = {DBUtil.Q(row.item("stock_quantity"))}, insert_datetime = {DBUtil.Q(_orderDate)} where jan_code = {DBUtil.Q(row.item("jan_code"))} and eos_code = {DBUtil.Q(row.item("eos_code"))}"
                            tx.TransExecuteNonQuery(sql)
                        Else
                            '在庫テーブルにレコードがない場合、レコードを追加する
                            sql = $"insert into t_stock (jan_code, eos_code, quantity, insert_datetime) values ({DBUtil.Q(row.item("jan_code"))}, {DBUtil.Q(row.item("eos_code"))}, {DBUtil.Q(row.item("stock_quantity"))}, {DBUtil.Q(_orderDate)})"
                            tx.TransExecuteNonQuery(sql)
                        End If
                    Else
                        '在庫数が空欄にされていた場合
                        sql = $"delete from t_stock where jan_code = {DBUtil.Q(row.item("jan_code"))} and eos_code = {DBUtil.Q(row.item("eos_code"))}"
                        tx.TransExecuteNonQuery(sql)
                    End If
                    recalculate = True
                End If

                ' Changed item settings are collected into one comma-separated SET list; for
                ' example, changed box quantity and stop flag give "quantity_in_box = ...,
                ' stop_order_flg = ...", and a cleared cell writes NULL.
                itemSets = String.Empty
                separator = String.Empty
                If Not row.Item("quantity_in_box").Equals(row.Item("quantity_in_box_db")) Then
                    '入数が変わっていた場合
                    If row.Item("quantity_in_box") IsNot DBNull.Value Then
                        itemSets = itemSets & $"{separator}quantity_in_box = {DBUtil.Q(row.Item("quantity_in_box"))}"
                    Else
                        itemSets = itemSets & $"{separator}quantity_in_box = {"NULL"}"
                    End If
                    separator = ", "
                    recalculate = True
                End If
                If Not row.Item("stop_order_flg").Equals(row.Item("stop_order_flg_db")) Then
                    '発注休止が変わっていた場合
                    If row.Item("stop_order_flg") IsNot DBNull.Value Then
                        itemSets = itemSets & $"{separator}stop_order_flg = {DBUtil.Q(row.Item("stop_order_flg"))}"
                    Else
                        itemSets = itemSets & $"{separator}stop_order_flg = {"NULL"}"
                    End If
                    separator = ", "
                    recalculate = True
                End If
                ' Required stock days is also one of the order-change conditions above, so a
                ' change here both rewrites the order row and updates m_item.
                If Not row.Item("require_stock").Equals(row.Item("require_stock_db")) Then
                    '必要在庫日数が変わっていた場合
                    If row.Item("require_stock") IsNot DBNull.Value Then
                        itemSets = itemSets & $"{separator}require_stock = {DBUtil.Q(row.Item("require_stock"))}"
                    Else
                        itemSets = itemSets & $"{separator}require_stock = {"NULL"}"
                    End If
                    separator = ", "
                    recalculate = True
                End If
                If itemSets <> String.Empty Then
                    sql = $"update m_item set {itemSets} where jan_code = {DBUtil.Q(row.item("jan_code"))} and eos_code = {DBUtil.Q(row.item("eos_code"))}"
                    tx.TransExecuteNonQuery(sql)
                End If
                If recalculate Then
                    ' Recalculation runs on the open transaction, so it sees the stock and item
                    ' changes written above for this row.
                    AIOrderUtil.CalcAIOrder(tx, _orderDate, row.item("jan_code"))
                End If
            Next
            ' Commit is reached only when every row succeeded; an exception leaves the loop before
            ' it.
            tx.CommitTransaction()
        End Using
        ' The reload re-reads the saved values so the *_db columns match again, and it resets sort
        ' and filter.
        LoadTableData()
        MsgBox("入力された内容を保存しました。", MsgBoxStyle.Information, "AI 発注システム")
    End Sub

    ''' <summary>
    ''' After confirmation, blanks the manual quantity of each row currently visible through the
    ''' filter, showing progress per row. Nothing is saved until F9.
    ''' </summary>
    Private Sub ClearOrderQuantity()
        If MsgBox("発注数をクリアします。" & vbCrLf & "よろしいですか?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "AI 発注システム") = MsgBoxResult.Yes Then
            Dim pc As New ProgressCounter
            pc.Max = _tableView.ToTable().Rows.Count
            pc.Show()
            Dim c As Integer
            c = 0
            For Each dr As DataRow In _tableView.ToTable().Rows
                ' Each visible row is mapped back to _tableData through its @@rownum value minus
                ' one, so the change lands on the underlying row rather than on the detached copy
                ' from ToTable.
                _tableData.Rows(dr("@@rownum") - 1)("manual_order_quantity") = DBNull.Value
                c = c + 1
                pc.Value = c
                Application.DoEvents()
            Next
            pc.Close()
            Me.psgOrderList.ChangeData()
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, returns the window to the default fourteen days and reloads all rows
    ''' from the database, dropping unsaved edits.
    ''' </summary>
    Private Sub CancelInput()
        If MsgBox("現在の入力内容を取り消します。" & vbCrLf & "よろしいですか?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "AI 発注システム") = MsgBoxResult.Yes Then
            ShowWeek(_orderDate.AddDays(-14))
            LoadTableData()
        End If
    End Sub

    ''' <summary>
    ''' Builds the item query for the grid. Settings missing on the item fall back to the class
    ''' entry (kbn 005) and then the department entry (kbn 004), for example seller code, interval
    ''' type and value defaulting finally to 1. The *_db columns duplicate editable values as
    ''' baselines for SaveChanges, NULL columns are placeholders filled on the client, and each
    ''' sell_quantity is a subquery summing one window day. Rows must belong to the department, not
    ''' appear in m_item_set, have stock since the opstart date unless their AI data kind resolves
    ''' to NULL, and have a last AI order date inside the given range; items without an AI order row
    ''' fail that range test.
    ''' </summary>
    Private Function CreateTableDataSQL() As String
        Return $"select
i.jan_code,
i.eos_code,
i.item_name,
ifnull(i.seller_code, ifnull(kn5.value1, kn4.value1)) seller_code,
ifnull(kn1.name, ifnull(kn12.name, kn13.name)) seller_name,
i.sell_unit_price,
i.buy_unit_price,
i.order_unit,
ifnull(i.quantity_per_order_unit, 1) quantity_per_order_unit,
i.quantity_in_box,
i.quantity_in_box quantity_in_box_db,
i.stop_order_flg,
i.stop_order_flg stop_order_flg_db,
i.shelf_max_quantity,
null order_kbn,
ifnull(i.interval_type, ifnull(cast(kn5.value2 as int), ifnull(cast(kn4.value2 as int), 1))) interval_type,
ifnull(i.interval_value, ifnull(cast(kn5.value3 as int), ifnull(cast(kn4.value3 as int), 1))) interval_value,
null order_interval,
aio.haiki_sum,
aio.transfer_sum,
aio.arrive_sum,
aio.sell_sum,
aio.stock_quantity stock_quantity_db,
aio.stock_quantity,
ifnull(i.require_stock, cast(kn4.value6 as real)) require_stock,
ifnull(i.require_stock, cast(kn4.value6 as real)) require_stock_db,
null ai_planned_sales,
aio.arrive_planned,
aio.today_arrive_planned,
aio.ai_order_quantity,
o.order_quantity manual_order_quantity,
o.order_quantity manual_order_quantity_db,
ifnull(i.ai_data_kbn, ifnull(cast(kn5.value7 as int), cast(kn4.value7 as int))) ai_data_kbn,
ifnull(i.loss_ratio, cast(kn4.value8 as int)) loss_ratio,
null weather_ratio,
null plan_ratio,
aio.sales_days,
aio.sales_days_avg,
aio.period_total,
aio.period_avg,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(0).ToString("yyyy-MM-dd"))}) sell_quantity1,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(1).ToString("yyyy-MM-dd"))}) sell_quantity2,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(2).ToString("yyyy-MM-dd"))}) sell_quantity3,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(3).ToString("yyyy-MM-dd"))}) sell_quantity4,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(4).ToString("yyyy-MM-dd"))}) sell_quantity5,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(5).ToString("yyyy-MM-dd"))}) sell_quantity6,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(6).ToString("yyyy-MM-dd"))}) sell_quantity7,
aio.first_half_subtotal,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(7).ToString("yyyy-MM-dd"))}) sell_quantity8,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(8).ToString("yyyy-MM-dd"))}) sell_quantity9,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(9).ToString("yyyy-MM-dd"))}) sell_quantity10,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(10).ToString("yyyy-MM-dd"))}) sell_quantity11,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(11).ToString("yyyy-MM-dd"))}) sell_quantity12,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(12).ToString("yyyy-MM-dd"))}) sell_quantity13,
(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {DBUtil.Q(_prevBaseDate.AddDays(13).ToString("yyyy-MM-dd"))}) sell_quantity14,
aio.second_half_subtotal,
date(aio.last_sell_date) last_sell_date,
aio.last_sell_quantity,
date(aio.last_order_date) last_order_date,
ifnull(i.order_calc_kbn, 0) order_calc_kbn,
ifnull(i.shelf_no, '') shelf_no,
ifnull(i.class_code, '') class_code
from m_item i left join t_order o
on o.jan_code = i.jan_code and o.eos_code = i.eos_code and o.order_date = {DBUtil.Q(_orderDate.ToString("yyyy-MM-dd"))} and o.arrive_date = {DBUtil.Q(_arriveDate.ToString("yyyy-MM-dd"))}
left join t_ai_order aio
on aio.order_date = {DBUtil.Q(_orderDate.ToString("yyyy-MM-dd"))} and aio.jan_code = i.jan_code and aio.eos_code = i.eos_code
left join m_kbn_name kn1 on kn1.kbn_code = {DBUtil.Q("001")} and kn1.name_code = i.seller_code
left join m_kbn_name kn4 on kn4.kbn_code = {DBUtil.Q("004")} and kn4.name_code = i.bumon_code
left join m_kbn_name kn12 on kn12.kbn_code = {DBUtil.Q("001")} and kn12.name_code = kn4.value1
left join m_kbn_name kn5 on kn5.kbn_code = {DBUtil.Q("005")} and kn5.name_code = i.class_code
left join m_kbn_name kn13 on kn13.kbn_code = {DBUtil.Q("001")} and kn13.name_code = kn5.value1
left join t_stock s on s.jan_code = i.jan_code and strftime('%Y%m%d', s.insert_datetime) >= {DBUtil.Q(_operationStart.ToString("yyyyMMdd"))}
where i.bumon_code = {DBUtil.Q(_bumonCode)}
and i.jan_code not in (select jan_code from m_item_set)
and (s.quantity is not null or ifnull(i.ai_data_kbn, ifnull(cast(kn5.value7 as int), cast(kn4.value7 as int))) is null)
and date(aio.last_order_date) >= {DBUtil.Q(_lastOrderDateFrom.ToString("yyyy-MM-dd"))} and date(aio.last_order_date) <= {DBUtil.Q(_lastOrderDateTo.ToString("yyyy-MM-dd"))} "
    End Function

    ''' <summary>
    ''' Draws weather only in tier 1 of the sales date columns: the column is turned back into a
    ''' window day, the weather row for that date is looked up, and the icon, weather name, high
    ''' temperature in red and low temperature in blue are drawn at fixed offsets. Days without a
    ''' weather row stay blank.
    ''' </summary>
    Private Sub psgOrderList_TableHeaderPaint(sender As Object, e As PaintEventArgs, column As Integer, tier As Integer, x As Integer, y As Integer, width As Integer, height As Integer) Handles psgOrderList.TableHeaderPaint
        Dim leftAlign As New StringFormat
        leftAlign.Alignment = StringAlignment.Near
        Dim rightAlign As New StringFormat
        rightAlign.Alignment = StringAlignment.Far
        Dim centerAlign As New StringFormat
        centerAlign.Alignment = StringAlignment.Center
        If tier = 1 Then
            Dim d As Date
            If column >= 13 And column <= 19 Then
                d = _prevBaseDate.AddDays(column - 13)
            ElseIf column >= 22 And column <= 28 Then
                ' Example: column 22 gives day 22 - 15 = 7, the first day of the second week.
                d = _prevBaseDate.AddDays(column - 15)
            Else
                Exit Sub
            End If
            Dim weatherRecord() As DataRow
            weatherRecord = _weatherData.Select($"weather_date = {DBUtil.Q(d.ToString("yyyy-MM-dd"))}")
            If weatherRecord.Count > 0 Then
                Dim img As Image
                img = GetWeatherImage(weatherRecord(0)!weather_no)
                ' Codes with no image still get their name and temperatures drawn.
                If Not img Is Nothing Then
                    e.Graphics.DrawImage(img, x + 27, y + 3, 45, 27)
                End If
                e.Graphics.DrawString(GetWeatherName(weatherRecord(0)!weather_no), New Font("メイリオ", 9), Brushes.Black, New PointF(x + 50, y + 30), centerAlign)
                e.Graphics.DrawString(weatherRecord(0)!high_temp, New Font("メイリオ", 9), Brushes.Red, New PointF(x + 40, y + 42), rightAlign)
                e.Graphics.DrawString("/", New Font("メイリオ", 9), Brushes.Black, New PointF(x + 50, y + 42), centerAlign)
                e.Graphics.DrawString(weatherRecord(0)!low_temp, New Font("メイリオ", 9), Brushes.DodgerBlue, New PointF(x + 60, y + 42), leftAlign)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Codes 1 to 40 map to icons, with some pairs sharing one icon, such as 5 and 8 or 15 and 18;
    ''' any other code returns Nothing.
    ''' </summary>
    Private Function GetWeatherImage(weatherNo As Integer) As Image
        Select Case weatherNo
            Case 1
                Return My.Resources.weather_1
            Case 2
                Return My.Resources.weather_2
            Case 3
                Return My.Resources.weather_3
            Case 4
                Return My.Resources.weather_4
            Case 5, 8
                Return My.Resources.weather_5
            Case 6, 9
                Return My.Resources.weather_6
            Case 7, 10
                Return My.Resources.weather_7
            Case 11
                Return My.Resources.weather_11
            Case 12
                Return My.Resources.weather_12
            Case 13
                Return My.Resources.weather_13
            Case 14
                Return My.Resources.weather_14
            Case 15, 18
                Return My.Resources.weather_15
            Case 16, 19
                Return My.Resources.weather_16
            Case 17, 20
                Return My.Resources.weather_17
            Case 21
                Return My.Resources.weather_21
            Case 22
                Return My.Resources.weather_22
            Case 23
                Return My.Resources.weather_23
            Case 24
                Return My.Resources.weather_24
            Case 25, 28
                Return My.Resources.weather_25
            Case 26, 29
                Return My.Resources.weather_26
            Case 27, 30
                Return My.Resources.weather_27
            Case 31
                Return My.Resources.weather_31
            Case 32
                Return My.Resources.weather_32
            Case 33
                Return My.Resources.weather_33
            Case 34
                Return My.Resources.weather_34
            Case 35, 38
                Return My.Resources.weather_35
            Case 36, 39
                Return My.Resources.weather_36
            Case 37, 40
                Return My.Resources.weather_37
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns the display text for weather codes 1 to 40 and an empty string for any other code,
    ''' so unknown codes draw no name.
    ''' </summary>
    Private Function GetWeatherName(weatherNo As Integer) As String
        Select Case weatherNo
            Case 1
                Return "晴"
            Case 2
                Return "晴のち曇"
            Case 3
                Return "晴のち雨"
            Case 4
                Return "晴のち雪"
            Case 5
                Return "晴一時曇"
            Case 6
                Return "晴一時雨"
            Case 7
                Return "晴一時雪"
            Case 8
                Return "晴時々曇"
            Case 9
                Return "晴時々雨"
            Case 10
                Return "晴時々雪"
            Case 11
                Return "曇"
            Case 12
                Return "曇のち晴"
            Case 13
                Return "曇のち雨"
            Case 14
                Return "曇のち雪"
            Case 15
                Return "曇一時晴"
            Case 16
                Return "曇一時雨"
            Case 17
                Return "曇一時雪"
            Case 18
                Return "曇時々晴"
            Case 19
                Return "曇時々雨"
            Case 20
                Return "曇時々雪"
            Case 21
                Return "雨"
            Case 22
                Return "雨のち晴"
            Case 23
                Return "雨のち曇"
            Case 24
                Return "雨のち雪"
            Case 25
                Return "雨一時晴"
            Case 26
                Return "雨一時曇"
            Case 27
                Return "雨一時雪"
            Case 28
                Return "雨時々晴"
            Case 29
                Return "雨時々曇"
            Case 30
                Return "雨時々雪"
            Case 31
                Return "雪"
            Case 32
                Return "雪のち晴"
            Case 33
                Return "雪のち曇"
            Case 34
                Return "雪のち雨"
            Case 35
                Return "雪一時晴"
            Case 36
                Return "雪一時止む"
            Case 37
                Return "雪一時雨"
            Case 38
                Return "雪時々晴"
            Case 39
                Return "雪時々止む"
            Case 40
                Return "雪時々雨"
            Case Else
                Return String.Empty
        End Select
    End Function
End Class
