Imports System.IO
Imports Cyrilor

''' <summary>
''' Purchase-order entry screen. Grid field columns are: 0 row captions; 1-7 past week (data suffix
''' 8-14); 8-10 item columns; 11 captions; 12-18 order week (suffix 15-21); 19 blank. The handlers
''' convert between grid column and data suffix by fixed offsets, so adding or removing a column
''' shifts every one of those mappings.
''' </summary>
Public Class AO1011T
    Inherits BaseForm

    ''' <summary>
    ''' The department code is set once by the constructor. It picks the department label on load
    ''' and becomes placeholder {49} in CreateTableDataSQL, so only items whose bumon_code matches
    ''' it are loaded into _tableData.
    ''' </summary>
    Private _bumonCode As String
    ''' <summary>
    ''' An empty seller code leaves every seller visible. Otherwise it becomes the seller_code
    ''' condition of _tableView.RowFilter, both on each load and as the first condition whenever
    ''' lnkFilter rebuilds the filter, so the filter dialog cannot widen the list to other sellers.
    ''' </summary>
    Private _sellerCode As String
    ''' <summary>
    ''' The arrive date minus the order date gives the lead days used to place arrivals relative to
    ''' orders.
    ''' </summary>
    Private _orderDate As Date
    ''' <summary>
    ''' Besides giving the lead days, this is the base of the arrive_date written to t_order.
    ''' SaveChanges pairs order day _orderDate + i with arrive day _arriveDate + i, so every day of
    ''' the order week keeps the same lead.
    ''' </summary>
    Private _arriveDate As Date
    ''' <summary>
    ''' This is placeholder {48} in CreateTableDataSQL and part of every t_order key in SaveChanges,
    ''' so orders saved here are read back under the same kbn value.
    ''' </summary>
    Private _orderKbn As Integer

    ''' <summary>
    ''' This table holds one row per item, as returned by CreateTableDataSQL. Cell edits, note
    ''' choices and calculated orders and arrivals are all written into these rows, and SaveChanges
    ''' reads them from here. The grid handlers index it with sourceRow, so its row order must stay
    ''' fixed while the form is open.
    ''' </summary>
    Private _tableData As DataTable
    ''' <summary>
    ''' The grid is bound to this view. Sorting (F1) and filtering (seller code, lnkFilter) are set
    ''' on the view and not on _tableData, so row positions in _tableData stay stable while the
    ''' visible order changes. OrderAutoInput and ClearOrderQuantity walk a ToTable copy of it so
    ''' they reach only visible rows.
    ''' </summary>
    Private _tableView As DataView
    ''' <summary>
    ''' This holds all t_memo rows and is bound as the grid's HeaderDataSource. Each memo header
    ''' finds its text by matching KeyMember memo_date against its own DisplayKey, so moving the
    ''' past week needs new DisplayKeys but no new memo query.
    ''' </summary>
    Private _memoData As DataTable
    ''' <summary>
    ''' This holds all t_weather rows. It is loaded with the rest of the data and searched by date
    ''' on each header paint, so a change of the past-week base needs no weather reload because the
    ''' paint handler recomputes each day from _prevBaseDate.
    ''' </summary>
    Private _weatherData As DataTable
    ''' <summary>
    ''' 0 = last-sales order, 1 = item-name order. The value must stay in step with
    ''' FunctionGuide(FunctionKey.F1).
    ''' </summary>
    Private _sortMode As Integer

    ''' <summary>
    ''' This is the first day of the past-week block. It defaults to order date minus 7, is changed
    ''' by F6/F7, and is reset by CancelInput. CreateTableDataSQL reads it, so it must be set before
    ''' any reload.
    ''' </summary>
    Private _prevBaseDate As Date

    ''' <summary>
    ''' These are the five text conditions of the last accepted filter dialog. They are handed back
    ''' to the dialog so the previous input reappears, replaced only on OK, and emptied by
    ''' LoadTableData so the remembered conditions match the seller-only filter applied after a
    ''' reload.
    ''' </summary>
    Private _filterData As FilterCondition.FilterItems

    ''' <summary>
    ''' Date.MinValue when opstart.txt is absent.
    ''' </summary>
    Private _operationStart As Date

    ''' <summary>
    ''' _orderKbn is always 0 in this class, and every t_order read and write filters on it.
    ''' </summary>
    Public Sub New(ByVal bumonCode As String, ByVal sellerCode As String, ByVal orderDate As Date, ByVal arriveDate As Date)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _bumonCode = bumonCode
        _sellerCode = sellerCode
        ' _orderDate anchors the order-week block. Header columns 12-18 and data suffixes 15-21
        ' are this date plus 0 to 6 days, and the default past-week base, the F6 year-ago base and
        ' the t_adjust lookups are all derived from it.
        _orderDate = orderDate
        _arriveDate = arriveDate
        _orderKbn = 0
    End Sub

    ''' <summary>
    ''' Headers and fields are all built before LoadTableData binds data, because the grid's column
    ''' layout must exist first.
    ''' </summary>
    Private Sub AO1011T_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The EnabledFunctions and FunctionGuide index equals the F-key number. ToggleSortMode and
        ' ToggleMoveDirection later overwrite guides 1 and 3.
        EnabledFunctions(FunctionKey.F1) = True
        FunctionGuide(FunctionKey.F1) = "売上日順"
        EnabledFunctions(FunctionKey.F3) = True
        ' F3's text names the current Enter movement and starts as horizontal. ToggleMoveDirection
        ' flips the direction and the text together, so the two agree as long as nothing else sets
        ' EnterMoveDirection.
        FunctionGuide(FunctionKey.F3) = "横移動"
        ' F6 to F12 are dispatched by AO1011T_FunctionKeyDown: F6 shows last year's matching week,
        ' F7 picks a base date from a calendar, F9 saves, F10 clears the order-date quantities,
        ' F11 discards input and F12 closes the form.
        EnabledFunctions(FunctionKey.F6) = True
        FunctionGuide(FunctionKey.F6) = "前年同月"
        EnabledFunctions(FunctionKey.F7) = True
        FunctionGuide(FunctionKey.F7) = "ｶﾚﾝﾀﾞｰ"
        EnabledFunctions(FunctionKey.F9) = True
        FunctionGuide(FunctionKey.F9) = "入力完了"
        EnabledFunctions(FunctionKey.F10) = True
        FunctionGuide(FunctionKey.F10) = "発注ｸﾘｱ"
        EnabledFunctions(FunctionKey.F11) = True
        FunctionGuide(FunctionKey.F11) = "入力取消"
        EnabledFunctions(FunctionKey.F12) = True
        FunctionGuide(FunctionKey.F12) = "終了"

        ' The relative path resolves against the current directory. The first line must be
        ' yyyyMMdd, or ParseExact throws and the load stops.
        If (File.Exists("opstart.txt")) Then
            ' The Using block closes the reader even when ParseExact throws, so the file is not
            ' left open.
            Using sr As New StreamReader("opstart.txt")
                ' Only the first line is read, and any later lines are ignored. An empty file
                ' yields a null line, which ParseExact also rejects. The parsed date becomes the
                ' lower bound for the stock snapshot join and for the running sums in
                ' CreateTableDataSQL.
                _operationStart = Date.ParseExact(sr.ReadLine, "yyyyMMdd", Nothing)
            End Using
        Else
            ' MinValue formats as 00010101 and 0001-01-01, so the stock join and the sum lower
            ' bounds accept any date.
            _operationStart = Date.MinValue
        End If

        ' The label is read from the shared m_kbn_name code table, selected by the
        ' order-department kbn code together with this form's department code.
        Dim bumon As DataTable = DBUtil.ExecuteQuery(String.Format("select name_code, name from m_kbn_name where kbn_code = {0} and name_code = {1}", DBUtil.Q(Constants.KbnCodeOrderBumonMaster), DBUtil.Q(_bumonCode)))
        ' When no department row is found, the label keeps its designer text.
        If bumon.Rows.Count > 0 Then
            ' If several rows match, only the first is used, and its code is shown before its
            ' name.
            lblBumon.Text = String.Format("部門: {0} {1}", bumon.Rows(0)("name_code"), bumon.Rows(0)("name"))
        End If

        ' The array is indexed by DayOfWeek, where Sunday is 0.
        Dim wdays() As String = {"日", "月", "火", "水", "木", "金", "土"}
        ' In a .NET custom format the slash stands for the culture's date separator, so the
        ' printed separator follows the current culture. The weekday in parentheses is looked up
        ' in wdays.
        lblOrderDate.Text = String.Format("発注日: {0} ({1})", _orderDate.ToString("yyyy/MM/dd"), wdays(_orderDate.DayOfWeek))

        ' By default, the past-week block is the seven days before the order date, so both blocks
        ' start on the same weekday.
        _prevBaseDate = _orderDate.AddDays(-7)

        ' Every header column has five tiers. This caption column merges them into one cell with
        ' RowSpan 5.
        Dim hdc = New Cyrilor.HeaderColumn
        hdc.Width = 100
        Dim hd = New Cyrilor.Header
        hd.RowSpan = 5
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        ' The four headers under the RowSpan 5 cell are still added, so column 0 lists five
        ' headers like every other column.
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        ' Header columns are indexed in the order they are added, so this is column 0. ShowWeek
        ' and the paint handler address the date columns by these positions, which is why the
        ' order of the blocks below must not change.
        psgOrderList.HeaderColumns.Add(hdc)

        ' Past-week header columns 1-7. Tier 0 spans all seven, tier 1 holds the date, tier 2
        ' (white, RowSpan 2) is painted with weather by TableHeaderPaint, and tier 4 shows the
        ' memo for that day.
        For i As Integer = 0 To 6
            ' Each pass adds one header column, so iteration i becomes header column i + 1, the
            ' index ShowWeek uses when it rewrites these headers.
            hdc = New Cyrilor.HeaderColumn
            hdc.Width = 100
            hd = New Cyrilor.Header
            If i = 0 Then
                hd.Text = "過去結果"
                hd.ColSpan = 7
            End If
            hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
            hdc.Headers.Add(hd)
            hd = New Cyrilor.Header
            ' The date comes from _prevBaseDate and the weekday from _orderDate. The two agree
            ' whenever the base falls on the order date's weekday, as both the default and
            ' ShowLastYear ensure.
            hd.Text = String.Format("{0} ({1})", _prevBaseDate.AddDays(i).ToString("M/dd"), wdays(_orderDate.AddDays(i).DayOfWeek))
            hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
            hdc.Headers.Add(hd)
            hd = New Cyrilor.Header
            ' The white weather cell spans tiers 2 and 3, which gives the paint handler room for
            ' the icon and two lines of text.
            hd.RowSpan = 2
            hd.BackgroundColor = Color.White
            hdc.Headers.Add(hd)
            ' Tier 3 lies under the RowSpan 2 weather cell but is still added, so the memo header
            ' is Headers.Item(4), the index ShowWeek writes to.
            hd = New Cyrilor.Header
            hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
            hdc.Headers.Add(hd)
            hd = New Cyrilor.Header
            ' The memo row shows the t_memo entry whose memo_date equals DisplayKey. LoadTableData
            ' selects date(memo_date), so this key has to stay in yyyy-MM-dd.
            hd.KeyMember = "memo_date"
            hd.DisplayKey = _prevBaseDate.AddDays(i).ToString("yyyy-MM-dd")
            hd.DisplayMember = "memo"
            hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
            hdc.Headers.Add(hd)
            psgOrderList.HeaderColumns.Add(hdc)
        Next

        ' Header column 8 stacks four labels over the item fields, one per field tier: JAN, EOS,
        ' display kbn and seller code. Its bottom header spans columns 8 to 10.
        hdc = New Cyrilor.HeaderColumn
        hdc.Width = 150
        hd = New Cyrilor.Header
        hd.Text = "JANコード"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.Text = "EOSコード"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.Text = "表示区分"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.Text = "取引先コード"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        ' The bottom tier spans this column and the next two.
        hd.ColSpan = 3
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        psgOrderList.HeaderColumns.Add(hdc)

        ' Header column 9 is the wide item-name column. Its blank second tier sits over the empty
        ' second field of field column 9.
        hdc = New Cyrilor.HeaderColumn
        hdc.Width = 320
        hd = New Cyrilor.Header
        hd.Text = "商品名"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.Text = "発注単位"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.Text = "取引先名"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        psgOrderList.HeaderColumns.Add(hdc)

        ' Header column 10 labels the item's stock settings. 必要在庫日数 sits over require_stock, which
        ' OrderQuantityAutoCalc uses as a number of days of average sales.
        hdc = New Cyrilor.HeaderColumn
        hdc.Width = 100
        hd = New Cyrilor.Header
        hd.Text = "棚最大数"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.Text = "箱入数"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.Text = "入数"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.Text = "必要在庫日数"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        psgOrderList.HeaderColumns.Add(hdc)

        ' Header column 11 mirrors column 0 for the order week: one merged blank cell above the
        ' field caption column that labels the order-week tiers.
        hdc = New Cyrilor.HeaderColumn
        hdc.Width = 100
        hd = New Cyrilor.Header
        hd.RowSpan = 5
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        psgOrderList.HeaderColumns.Add(hdc)

        ' Order-week header columns 12-18 have the same five-tier layout as the past week, keyed
        ' on _orderDate.
        For i As Integer = 0 To 6
            hdc = New Cyrilor.HeaderColumn
            hdc.Width = 100
            hd = New Cyrilor.Header
            If i = 0 Then
                hd.Text = "発注入力"
                hd.ColSpan = 7
            End If
            hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
            hdc.Headers.Add(hd)
            hd = New Cyrilor.Header
            ' Here both the date and the weekday come from _orderDate, so the order-week headers
            ' always show matching weekdays.
            hd.Text = String.Format("{0} ({1})", _orderDate.AddDays(i).ToString("M/dd"), wdays(_orderDate.AddDays(i).DayOfWeek))
            hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
            hdc.Headers.Add(hd)
            hd = New Cyrilor.Header
            hd.RowSpan = 2
            hd.BackgroundColor = Color.White
            hdc.Headers.Add(hd)
            hd = New Cyrilor.Header
            hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
            hdc.Headers.Add(hd)
            hd = New Cyrilor.Header
            hd.KeyMember = "memo_date"
            ' The memo key for each order day follows _orderDate. Unlike the past-week keys, it is
            ' never rewritten after load.
            hd.DisplayKey = _orderDate.AddDays(i).ToString("yyyy-MM-dd")
            hd.DisplayMember = "memo"
            hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
            hdc.Headers.Add(hd)
            psgOrderList.HeaderColumns.Add(hdc)
        Next

        hdc = New Cyrilor.HeaderColumn
        hdc.Width = 110
        hd = New Cyrilor.Header
        hd.Text = "最大発注数"
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        ' RowSpan 4 merges tiers 1 to 4 of header column 19 into one blank cell. The three headers
        ' after it are added only to fill the five-entry list.
        hd = New Cyrilor.Header
        hd.RowSpan = 4
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        hd = New Cyrilor.Header
        hd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        hdc.Headers.Add(hd)
        psgOrderList.HeaderColumns.Add(hdc)

        ' The caption column labels the four tiers of each day: sales, arrivals, orders and
        ' average price.
        Dim fdc = New Cyrilor.FieldColumn
        ' Field column 0 is the caption column. Field tiers are numbered from 0 in this order, and
        ' psgOrderList_Click and EditBoxKeyDown test tiers 0, 1 and 2 against it. Tier 3 is the
        ' average price in the past week and the post-arrival total in the order week.
        Dim fd = New Cyrilor.Field
        fd.Text = "売上数"
        fd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        fd.Alignment = StringAlignment.Center
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.Text = "入荷数"
        fd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        fd.Alignment = StringAlignment.Center
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.Text = "発注数"
        fd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        fd.Alignment = StringAlignment.Center
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.Text = "平均売価"
        fd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        fd.Alignment = StringAlignment.Center
        fdc.Fields.Add(fd)
        psgOrderList.FieldColumns.Add(fdc)

        ' Past-week fields bind suffixes 8-14. The color members come from the diary lookups, so
        ' choosing a day note recolors the cell, and a null color falls back to the default.
        For i As Integer = 8 To 14
            ' The loop value is the data suffix, and the column created is field column i - 7. For
            ' example, suffix 8 lands in grid column 1, and the click handler reverses this with
            ' column + 7.
            fdc = New Cyrilor.FieldColumn
            fd = New Cyrilor.Field
            fd.DisplayMember = String.Format("sell_quantity{0}", i.ToString)
            fd.Alignment = Drawing.StringAlignment.Center
            fd.BackColorMember = String.Format("sell_quantity_diary{0}_back_color", i.ToString)
            fd.ForeColorMember = String.Format("sell_quantity_diary{0}_fore_color", i.ToString)
            fdc.Fields.Add(fd)
            fd = New Cyrilor.Field
            fd.DisplayMember = String.Format("arrive_quantity{0}", i.ToString)
            fd.Alignment = Drawing.StringAlignment.Center
            fd.BackColorMember = String.Format("arrive_quantity_diary{0}_back_color", i.ToString)
            fd.ForeColorMember = String.Format("arrive_quantity_diary{0}_fore_color", i.ToString)
            fdc.Fields.Add(fd)
            fd = New Cyrilor.Field
            fd.DisplayMember = String.Format("order_quantity{0}", i.ToString)
            fd.Alignment = Drawing.StringAlignment.Center
            fd.BackColorMember = String.Format("order_quantity_diary{0}_back_color", i.ToString)
            fd.ForeColorMember = String.Format("order_quantity_diary{0}_fore_color", i.ToString)
            fdc.Fields.Add(fd)
            fd = New Cyrilor.Field
            fd.DisplayMember = String.Format("avg_price{0}", i.ToString)
            fd.Alignment = Drawing.StringAlignment.Center
            ' The price tier has a format string but no color members, so notes never recolor it,
            ' and the click handler has no branch for tier 3.
            fd.Format = "0.0"
            fdc.Fields.Add(fd)
            psgOrderList.FieldColumns.Add(fdc)
        Next

        fdc = New Cyrilor.FieldColumn
        fd = New Cyrilor.Field
        fd.DisplayMember = "jan_code"
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.DisplayMember = "eos_code"
        fdc.Fields.Add(fd)
        ' The third tier under 表示区分 has no DisplayMember, so it stays blank.
        fd = New Cyrilor.Field
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.DisplayMember = "seller_code"
        ' seller_code and the order-week order quantities are the only editable fields.
        fd.Editable = True
        fdc.Fields.Add(fd)
        psgOrderList.FieldColumns.Add(fdc)

        fdc = New Cyrilor.FieldColumn
        fd = New Cyrilor.Field
        fd.DisplayMember = "item_name"
        fdc.Fields.Add(fd)
        ' The second tier of the name column is empty, matching the blank header above it.
        fd = New Cyrilor.Field
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.DisplayMember = "order_unit"
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.DisplayMember = "seller_name"
        fdc.Fields.Add(fd)
        psgOrderList.FieldColumns.Add(fdc)

        fdc = New Cyrilor.FieldColumn
        fd = New Cyrilor.Field
        fd.DisplayMember = "shelf_max_quantity"
        fd.Alignment = StringAlignment.Far
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.DisplayMember = "quantity_in_box"
        fd.Alignment = StringAlignment.Far
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.DisplayMember = "quantity_per_order_unit"
        fd.Alignment = StringAlignment.Far
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        ' require_stock comes from the item, or from the department's code-table row when the item
        ' has none. A null here skips the required-stock branch of the automatic calculation.
        fd.DisplayMember = "require_stock"
        fd.Alignment = StringAlignment.Far
        fdc.Fields.Add(fd)
        psgOrderList.FieldColumns.Add(fdc)

        ' Field column 11 holds the captions for the order week. Its tier order (plan, arrival,
        ' order, post-arrival total) must match the field loop below.
        fdc = New Cyrilor.FieldColumn
        fd = New Cyrilor.Field
        fd.Text = "売上予定数"
        fd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        fd.Alignment = StringAlignment.Center
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.Text = "入荷予定数"
        fd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        fd.Alignment = StringAlignment.Center
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.Text = "発注数"
        fd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        fd.Alignment = StringAlignment.Center
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fd.Text = "入荷後売計"
        fd.BackgroundColor = Color.FromArgb(255, 175, 238, 238)
        fd.Alignment = StringAlignment.Center
        fdc.Fields.Add(fd)
        psgOrderList.FieldColumns.Add(fdc)

        ' Order-week fields bind suffixes 15-21. Sales here are the plan from t_sales_plan_item,
        ' and only the order tier accepts input.
        For i As Integer = 15 To 21
            fdc = New Cyrilor.FieldColumn
            fd = New Cyrilor.Field
            fd.DisplayMember = String.Format("sell_quantity{0}", i.ToString)
            fd.Alignment = StringAlignment.Center
            fdc.Fields.Add(fd)
            fd = New Cyrilor.Field
            fd.DisplayMember = String.Format("arrive_quantity{0}", i.ToString)
            fd.Alignment = StringAlignment.Center
            fdc.Fields.Add(fd)
            fd = New Cyrilor.Field
            fd.DisplayMember = String.Format("order_quantity{0}", i.ToString)
            fd.Alignment = StringAlignment.Center
            fd.Editable = True
            fdc.Fields.Add(fd)
            fd = New Cyrilor.Field
            ' The query builds this value as actual sales from the latest t_order arrival on or
            ' before this day up to the last past-week day, plus planned sales from that arrival
            ' up to this order day.
            fd.DisplayMember = String.Format("sell_quantity_from_prev_arrive{0}", i.ToString)
            fd.Alignment = StringAlignment.Center
            fdc.Fields.Add(fd)
            psgOrderList.FieldColumns.Add(fdc)
        Next

        ' The empty column under 最大発注数 keeps the field columns one-to-one with the twenty header
        ' columns.
        fdc = New Cyrilor.FieldColumn
        fd = New Cyrilor.Field
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fdc.Fields.Add(fd)
        fd = New Cyrilor.Field
        fdc.Fields.Add(fd)
        psgOrderList.FieldColumns.Add(fdc)

        ' LoadTableData runs last, after every header and field column exists and after
        ' _prevBaseDate has been set above.
        LoadTableData()
    End Sub

    ''' <summary>
    ''' This reloads memos, weather and items, then resets sort and filter. Both Load and
    ''' CancelInput call it.
    ''' </summary>
    Private Sub LoadTableData()
        Dim sql As String

        ' Every memo is loaded with no date bound, and the headers choose among them by
        ' DisplayKey.
        sql = "select date(memo_date) memo_date, memo from t_memo"
        _memoData = DBUtil.ExecuteQuery(sql)
        psgOrderList.HeaderDataSource = _memoData

        sql = "select date(weather_date) weather_date, weather_no, high_temp, low_temp from t_weather"
        ' weather_date is selected through date() so TableHeaderPaint can match it with a
        ' yyyy-MM-dd string.
        _weatherData = DBUtil.ExecuteQuery(sql)

        ' Replacing _tableData drops every unsaved edit, note choice and calculated order held in
        ' the old rows.
        sql = CreateTableDataSQL()
        _tableData = DBUtil.ExecuteQuery(sql)
        ' A new view is created on every load, so earlier sort and filter settings are discarded
        ' and set again just below.
        _tableView = New DataView(_tableData)
        ' This sort string must match case 1 of ToggleSortMode so F1 returns to the same order.
        _tableView.Sort = "last_sell_date desc, last_sell_quantity desc, jan_code"
        ' An empty seller code shows every seller. lnkFilter rebuilds the same condition whenever
        ' the filter changes.
        If _sellerCode <> String.Empty Then
            ' This is the same condition lnkFilter starts from, so a reload ends in the state the
            ' filter dialog would produce with all its fields empty.
            _tableView.RowFilter = String.Format("seller_code = {0}", DBUtil.Q(_sellerCode))
        End If
        psgOrderList.DataSource = _tableView
        ' ChangeData makes the grid redraw from the newly bound view.
        psgOrderList.ChangeData()
        ' The guide and _sortMode are reset together so the next F1 switches to item-name order.
        FunctionGuide(FunctionKey.F1) = "売上日順"
        _sortMode = 0

        '絞込み条件の初期化
        _filterData.itemName = String.Empty
        _filterData.shelfNo = String.Empty
        _filterData.classCode = String.Empty
        _filterData.janCode = String.Empty
        _filterData.eosCode = String.Empty
    End Sub

    ''' <summary>
    ''' This paints weather into tier 2 of the date columns only. Other columns and tiers are left
    ''' to the grid.
    ''' </summary>
    Private Sub psgOrderList_TableHeaderPaint(ByVal sender As Object, ByVal e As PaintEventArgs, ByVal column As Integer, ByVal tier As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) Handles psgOrderList.TableHeaderPaint
        ' One StringFormat is made per alignment. The weather name and slash are centered, the
        ' high temperature is right-aligned and the low is left-aligned, so the two temperatures
        ' sit on either side of the slash.
        Dim leftAlign = New StringFormat
        leftAlign.Alignment = StringAlignment.Near
        Dim rightAlign = New StringFormat
        rightAlign.Alignment = StringAlignment.Far
        Dim centerAlign = New StringFormat
        centerAlign.Alignment = StringAlignment.Center

        ' Tier 2 is the white cell that spans tiers 2 and 3 of the date columns. In every other
        ' column this handler draws nothing.
        If tier = 2 Then
            Dim targetDay As Date

            ' Columns 1-7 map to _prevBaseDate + 0..6 and columns 12-18 to _orderDate + 0..6.
            If column >= 1 AndAlso column <= 7 Then
                ' For example, column 3 gives _prevBaseDate plus 2 days, so after F6 or F7 the
                ' weather follows the new week without a reload.
                targetDay = _prevBaseDate.AddDays(column - 1)
            ElseIf column >= 12 AndAlso column <= 18 Then
                ' For example, column 12 is the order date itself and column 18 is six days later.
                targetDay = _orderDate.AddDays(column - 12)
            Else
                Exit Sub
            End If

            Dim dr() As DataRow
            ' When several weather rows share a date, only the first is drawn.
            dr = _weatherData.Select(String.Format("weather_date = {0}", DBUtil.Q(targetDay.ToString("yyyy-MM-dd"))))

            ' If there is no weather row for the day, the white cell is left empty.
            If dr.Count > 0 Then

                ' The first matching row's weather number picks both the icon and the name drawn
                ' below it.
                Dim image = GetWeatherImage(dr(0)("weather_no"))

                ' An unknown weather number yields no image, and the name and temperatures are
                ' still drawn.
                If Not image Is Nothing Then
                    ' The offsets assume the 100 px date columns. The 45 px icon at x+27 centers
                    ' near x+50, the high temperature is right-aligned to x+40, the slash is
                    ' centered at x+50, and the low temperature starts at x+60.
                    e.Graphics.DrawImage(image, x + 27, y + 3, 45, 27)
                End If

                ' The vertical layout puts the icon at y+3 to y+30, starts the weather name at
                ' y+30, and places both temperatures on the line at y+42.
                e.Graphics.DrawString(GetWeatherName(dr(0)("weather_no")), New Font("メイリオ", 9), Brushes.Black, New PointF(x + 50, y + 30), centerAlign)
                e.Graphics.DrawString(dr(0)("high_temp"), New Font("メイリオ", 9), Brushes.Red, New PointF(x + 40, y + 42), rightAlign)
                e.Graphics.DrawString("/", New Font("メイリオ", 9), Brushes.Black, New PointF(x + 50, y + 42), centerAlign)
                e.Graphics.DrawString(dr(0)("low_temp"), New Font("メイリオ", 9), Brushes.DodgerBlue, New PointF(x + 60, y + 42), leftAlign)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking a past-week cell opens a note picker per tier: 0 sales "007", 1 arrivals "008", 2
    ''' orders "009". The same code reads the name and colors from m_kbn_name. Changes stay in
    ''' _tableData until F9.
    ''' </summary>
    Private Sub psgOrderList_Click(ByVal sender As Object, ByVal e As EventArgs, ByVal sourceRow As Integer, ByVal row As Integer, ByVal column As Integer, ByVal tier As Integer) Handles psgOrderList.Click
        ' Only past-week columns respond to a click. Clicks anywhere else are ignored, including
        ' the order-week cells, which are edited through the edit box.
        If column >= 1 AndAlso column <= 7 Then
            ' sourceRow indexes _tableData, not the filtered and sorted view. Columns 1-7 show the
            ' diary suffixes 8-14.
            Dim dr As DataRow = _tableData.Rows(sourceRow)
            Dim tmp As DataTable

            ' Tier 0 is the sales tier. Tier 3, the average price, has no branch, so clicking it
            ' does nothing.
            If tier = 0 Then '売上の場合

                ' The dialog is given the kbn code of the sales notes, and the same code is used
                ' below to look up the chosen note's name and colors.
                Dim dlg = New ChoiceDiary(Constants.KbnCodeSalesQuantityDiaryMaster)
                ' An existing note code is passed in so the dialog opens on the current choice. A
                ' null code leaves the dialog's key as it was created.
                If dr(String.Format("sell_quantity_diary{0}_code", column + 7)) IsNot DBNull.Value Then
                    dlg.DiaryContentKey = dr(String.Format("sell_quantity_diary{0}_code", column + 7))
                End If
                ' Cancel leaves the row untouched, and only OK writes the choice.
                If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' An empty key clears all four fields, so the cell returns to default colors.
                    If dlg.DiaryContentKey = String.Empty Then
                        dr(String.Format("sell_quantity_diary{0}_code", column + 7)) = DBNull.Value
                        dr(String.Format("sell_quantity_diary{0}_name", column + 7)) = DBNull.Value
                        dr(String.Format("sell_quantity_diary{0}_back_color", column + 7)) = DBNull.Value
                        dr(String.Format("sell_quantity_diary{0}_fore_color", column + 7)) = DBNull.Value
                    Else
                        ' The chosen code is written before the lookup, so it is kept even when
                        ' the lookup returns no row.
                        dr(String.Format("sell_quantity_diary{0}_code", column + 7)) = dlg.DiaryContentKey
                        tmp = DBUtil.ExecuteQuery(String.Format("select name, value1, value2 from m_kbn_name where kbn_code = {0} and name_code = {1}", DBUtil.Q(Constants.KbnCodeSalesQuantityDiaryMaster), DBUtil.Q(dlg.DiaryContentKey)))
                        ' If the code has no master row, the code is stored and the previous name
                        ' and colors are kept.
                        If tmp.Rows.Count > 0 Then
                            dr(String.Format("sell_quantity_diary{0}_name", column + 7)) = tmp.Rows(0)("name")
                            ' value1 and value2 of the note's master row become the back and fore
                            ' colors that the field's BackColorMember and ForeColorMember read.
                            dr(String.Format("sell_quantity_diary{0}_back_color", column + 7)) = tmp.Rows(0)("value1")
                            dr(String.Format("sell_quantity_diary{0}_fore_color", column + 7)) = tmp.Rows(0)("value2")
                        End If
                    End If
                    ' ChangeData redraws the grid so the new colors appear at once. Nothing is
                    ' written to t_diary until SaveChanges.
                    psgOrderList.ChangeData()
                End If

            ElseIf tier = 1 Then '入荷の場合

                ' The arrival tier repeats the sales flow, using the arrival note kbn code and the
                ' arrive_quantity_diary columns.
                Dim dlg = New ChoiceDiary(Constants.KbnCodeArriveQuantityDiaryMaster)
                If dr(String.Format("arrive_quantity_diary{0}_code", column + 7)) IsNot DBNull.Value Then
                    dlg.DiaryContentKey = dr(String.Format("arrive_quantity_diary{0}_code", column + 7))
                End If
                If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If dlg.DiaryContentKey = String.Empty Then
                        dr(String.Format("arrive_quantity_diary{0}_code", column + 7)) = DBNull.Value
                        dr(String.Format("arrive_quantity_diary{0}_name", column + 7)) = DBNull.Value
                        dr(String.Format("arrive_quantity_diary{0}_back_color", column + 7)) = DBNull.Value
                        dr(String.Format("arrive_quantity_diary{0}_fore_color", column + 7)) = DBNull.Value
                    Else
                        dr(String.Format("arrive_quantity_diary{0}_code", column + 7)) = dlg.DiaryContentKey
                        tmp = DBUtil.ExecuteQuery(String.Format("select name, value1, value2 from m_kbn_name where kbn_code = {0} and name_code = {1}", DBUtil.Q(Constants.KbnCodeArriveQuantityDiaryMaster), DBUtil.Q(dlg.DiaryContentKey)))
                        If tmp.Rows.Count > 0 Then
                            dr(String.Format("arrive_quantity_diary{0}_name", column + 7)) = tmp.Rows(0)("name")
                            dr(String.Format("arrive_quantity_diary{0}_back_color", column + 7)) = tmp.Rows(0)("value1")
                            dr(String.Format("arrive_quantity_diary{0}_fore_color", column + 7)) = tmp.Rows(0)("value2")
                        End If
                    End If
                    psgOrderList.ChangeData()
                End If

            ElseIf tier = 2 Then '発注の場合

                ' The order tier repeats the same flow, using the order note kbn code and the
                ' order_quantity_diary columns.
                Dim dlg = New ChoiceDiary(Constants.KbnCodeOrderQuantityDiaryMaster)
                If dr(String.Format("order_quantity_diary{0}_code", column + 7)) IsNot DBNull.Value Then
                    dlg.DiaryContentKey = dr(String.Format("order_quantity_diary{0}_code", column + 7))
                End If
                If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If dlg.DiaryContentKey = String.Empty Then
                        dr(String.Format("order_quantity_diary{0}_code", column + 7)) = DBNull.Value
                        dr(String.Format("order_quantity_diary{0}_name", column + 7)) = DBNull.Value
                        dr(String.Format("order_quantity_diary{0}_back_color", column + 7)) = DBNull.Value
                        dr(String.Format("order_quantity_diary{0}_fore_color", column + 7)) = DBNull.Value
                    Else
                        dr(String.Format("order_quantity_diary{0}_code", column + 7)) = dlg.DiaryContentKey
                        tmp = DBUtil.ExecuteQuery(String.Format("select name, value1, value2 from m_kbn_name where kbn_code = {0} and name_code = {1}", DBUtil.Q(Constants.KbnCodeOrderQuantityDiaryMaster), DBUtil.Q(dlg.DiaryContentKey)))
                        If tmp.Rows.Count > 0 Then
                            dr(String.Format("order_quantity_diary{0}_name", column + 7)) = tmp.Rows(0)("name")
                            dr(String.Format("order_quantity_diary{0}_back_color", column + 7)) = tmp.Rows(0)("value1")
                            dr(String.Format("order_quantity_diary{0}_fore_color", column + 7)) = tmp.Rows(0)("value2")
                        End If
                    End If
                    psgOrderList.ChangeData()
                End If
            End If
        End If
    End Sub

    Private Sub psgOrderList_EditBoxKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs, ByVal sourceRow As Integer, ByVal row As Integer, ByVal column As Integer, ByVal tier As Integer) Handles psgOrderList.EditBoxKeyDown
        ' Enter copies a typed order into the arrival tier. The keypad plus key instead computes
        ' the order automatically.
        If e.KeyCode = Keys.Enter Then
            ' Only the order tier of the order-week columns is handled, and Enter anywhere else
            ' does nothing here.
            If column >= 12 AndAlso column <= 18 AndAlso tier = 2 Then
                ' The grid column plus 3 gives the suffix, e.g. column 12 gives 15.
                Dim col As Integer = column + 3
                Dim arriveCol As Integer
                Dim dr As DataRow = _tableData.Rows(sourceRow)
                ' The cell value is read through DBUtil.NullToZero before it is multiplied into
                ' the arrival quantity.
                Dim orderQuantity As Integer = DBUtil.NullToZero(dr(String.Format("order_quantity{0}", col)))
                ' The query already returns 1 when the item's quantity_per_order_unit is null.
                Dim quantityPerOrderUnit As Integer = dr("quantity_per_order_unit")
                ' Lead days are the arrive date minus the order date. For example, ordering Monday
                ' for a Wednesday arrival gives 2, so the arrival is written two suffixes later.
                Dim cnt As Integer = _arriveDate.Subtract(_orderDate).Days
                ' For example, grid column 12 with a lead of 2 gives suffix 17, which is the
                ' arrival tier of grid column 14.
                arriveCol = col + cnt
                ' Arrival suffixes above 21 are not written here.
                If arriveCol <= 21 Then
                    ' The arrival is counted in pieces. For example, 3 order units of 6 pieces
                    ' write 18.
                    dr(String.Format("arrive_quantity{0}", arriveCol)) = orderQuantity * quantityPerOrderUnit
                    ' ChangeData runs only when an arrival was written. An arrival beyond the
                    ' shown week leaves the grid unchanged.
                    psgOrderList.ChangeData()
                End If
            End If
        ElseIf e.KeyCode = Keys.Add Then
            ' The keypad plus key auto-calculates the current order cell.
            If column >= 12 AndAlso column <= 18 AndAlso tier = 2 Then
                ' The edit is cancelled before OrderQuantityAutoCalc writes the row, and editing
                ' then resumes one row down in the same column, unless this is the last view row.
                psgOrderList.CancelEdit()
                ' The grid column is passed, not the suffix, because OrderQuantityAutoCalc adds
                ' the offset itself.
                OrderQuantityAutoCalc(column, sourceRow)
                ' row is a position in the filtered and sorted view, so the next row is the next
                ' one on screen. DataSource.Count counts only those visible rows.
                If row < psgOrderList.DataSource.Count - 1 Then
                    ' Editing restarts in the same column and tier, so repeated presses fill one
                    ' day down the visible list.
                    psgOrderList.EnterEdit(row + 1, column, tier)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' On OK, the whole RowFilter is rebuilt from the dialog. Cancel keeps the previous filter.
    ''' </summary>
    Private Sub lnkFilter_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkFilter.LinkClicked
        ' A new dialog is created per click and filled from _filterData, so it opens with the last
        ' accepted conditions.
        Dim dlg = New FilterCondition()
        dlg.FilterData = _filterData
        If dlg.ShowDialog() = DialogResult.OK Then
            ' The dialog's result replaces the remembered conditions before the filter is built
            ' from them.
            _filterData = dlg.FilterData

            Dim filterText As String = String.Empty
            ' operatorAnd stays empty until the first condition is added, so the filter never
            ' starts with " and ".
            Dim operatorAnd As String = String.Empty

            ' The seller condition goes in first so every later word is joined with " and ".
            If _sellerCode <> String.Empty Then
                filterText = String.Format("seller_code = {0}", DBUtil.Q(_sellerCode))
                operatorAnd = " and "
            End If

            If _filterData.itemName <> String.Empty Then
                Dim words As String() = _filterData.itemName.Replace("　", " ").Split(" "c)

                For Each word As String In words
                    ' Each word becomes a contains-match. An empty word from doubled spaces
                    ' becomes '%%', which matches any non-null value.
                    filterText += operatorAnd + String.Format("item_name like {0}", DBUtil.Q(String.Format("%{0}%", word)))
                    operatorAnd = " and "
                Next
            End If
            ' The shelf, class, JAN and EOS conditions follow the item-name pattern: each
            ' space-separated word must appear somewhere in that column, and all conditions across
            ' fields are joined with " and ".
            If _filterData.shelfNo <> String.Empty Then
                Dim words As String() = _filterData.shelfNo.Replace("　", " ").Split(" "c)

                For Each word As String In words
                    filterText += operatorAnd + String.Format("shelf_no like {0}", DBUtil.Q(String.Format("%{0}%", word)))
                    operatorAnd = " and "
                Next
            End If
            If _filterData.classCode <> String.Empty Then
                Dim words As String() = _filterData.classCode.Replace("　", " ").Split(" "c)

                For Each word As String In words
                    filterText += operatorAnd + String.Format("class_code like {0}", DBUtil.Q(String.Format("%{0}%", word)))
                    operatorAnd = " and "
                Next
            End If
            If _filterData.janCode <> String.Empty Then
                Dim words As String() = _filterData.janCode.Replace("　", " ").Split(" "c)

                For Each word As String In words
                    filterText += operatorAnd + String.Format("jan_code like {0}", DBUtil.Q(String.Format("%{0}%", word)))
                    operatorAnd = " and "
                Next
            End If
            If _filterData.eosCode <> String.Empty Then
                Dim words As String() = _filterData.eosCode.Replace("　", " ").Split(" "c)

                For Each word As String In words
                    filterText += operatorAnd + String.Format("eos_code like {0}", DBUtil.Q(String.Format("%{0}%", word)))
                    operatorAnd = " and "
                Next
            End If

            ' An empty string removes the filter and shows all rows.
            _tableView.RowFilter = filterText
            ' ChangeData redraws the grid with the new filter.
            psgOrderList.ChangeData()
        End If
    End Sub

    Private Sub AO1011T_FunctionKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.FunctionKeyDown
        ' Each listed F-key goes to one handler. F2, F4 and F5 have no branch here and do nothing.
        If e.KeyCode = Keys.F1 Then
            ToggleSortMode()
        ElseIf e.KeyCode = Keys.F3 Then
            ToggleMoveDirection()
        ElseIf e.KeyCode = Keys.F6 Then
            ShowLastYear()
        ElseIf e.KeyCode = Keys.F7 Then
            ShowCalendar()
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 fills orders automatically for the visible rows whose order-date cell is empty.
            OrderAutoInput()
        ElseIf e.KeyCode = Keys.F9 Then
            SaveChanges()
        ElseIf e.KeyCode = Keys.F10 Then
            ClearOrderQuantity()
        ElseIf e.KeyCode = Keys.F11 Then
            CancelInput()
        ElseIf e.KeyCode = Keys.F12 Then
            Close()
        End If
    End Sub

    ''' <summary>
    ''' This is a two-state toggle, and the guide text names the order now in effect.
    ''' </summary>
    Private Sub ToggleSortMode()
        Select Case _sortMode
            Case 0
                ' Item-name order uses item_name as its only sort key.
                _tableView.Sort = "item_name"
                psgOrderList.ChangeData()
                FunctionGuide(FunctionKey.F1) = "品名順"
                _sortMode = 1
            Case 1
                ' This returns to the load-time order: most recent sale first, then higher sales
                ' since the last arrival, with the JAN code breaking ties.
                _tableView.Sort = "last_sell_date desc, last_sell_quantity desc, jan_code"
                psgOrderList.ChangeData()
                FunctionGuide(FunctionKey.F1) = "売上日順"
                _sortMode = 0
        End Select
    End Sub

    Private Sub ToggleMoveDirection()
        ' If the direction is neither horizontal nor vertical, no branch runs and the guide text
        ' is left as it was.
        If psgOrderList.EnterMoveDirection = PsGridView.MoveDirection.Horizontal Then
            psgOrderList.EnterMoveDirection = PsGridView.MoveDirection.Vertical
            FunctionGuide(FunctionKey.F3) = "縦移動"
        ElseIf psgOrderList.EnterMoveDirection = PsGridView.MoveDirection.Vertical Then
            psgOrderList.EnterMoveDirection = PsGridView.MoveDirection.Horizontal
            FunctionGuide(FunctionKey.F3) = "横移動"
        End If
    End Sub

    ''' <summary>
    ''' AddYears(-1) on 29 February gives 28 February, and the weekday shift then starts from that
    ''' date.
    ''' </summary>
    Private Sub ShowLastYear()
        ' The year-ago date is shifted to the order date's weekday. For example, if the order date
        ' is a Monday (1) and the same date a year earlier is a Saturday (6), diff is -5 and the
        ' base moves back five days to a Monday.
        Dim diff As Integer = _orderDate.DayOfWeek - _orderDate.AddYears(-1).DayOfWeek
        ' Unlike the default of order date minus 7, this base is the year-ago order date itself,
        ' so the past block shows last year's matching week.
        ChangePrevBaseDate(_orderDate.AddYears(-1).AddDays(diff))
    End Sub

    Private Sub ShowCalendar()
        ' The calendar opens on the current past-week base.
        Dim dlg = New AO9002C
        dlg.Value = _prevBaseDate
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Any date can be chosen, whatever its weekday. Cancel leaves the past week unchanged.
            ChangePrevBaseDate(dlg.Value)
        End If
    End Sub

    ''' <summary>
    ''' This moves the past-week block to a new first day. It rewrites the date headers of grid
    ''' columns 1-7 and reloads those seven days' figures and notes.
    ''' </summary>
    Private Sub ChangePrevBaseDate(value As Date)
        ' ShowWeek runs first because it sets _prevBaseDate, which CreateTableDataSQL reads on the
        ' next line.
        ShowWeek(value)

        ' The whole item query runs again, but only its past-week columns are used below.
        Dim tmp As DataTable = DBUtil.ExecuteQuery(CreateTableDataSQL)

        ' Rows are matched by position, so this relies on the new query returning the same items
        ' in the same order and count as _tableData.
        For i As Integer = 0 To tmp.Rows.Count - 1
            Dim dr As DataRow = _tableData.Rows(i)
            ' Only the past-week suffixes 8-14 are copied, so unsaved order-week entries in 15-21
            ' and the sort and filter survive the base-date change.
            For j As Integer = 8 To 14
                ' The figures, notes and note colors for each past-week suffix are overwritten
                ' from the new query. Any note chosen but not yet saved for the old week is
                ' replaced.
                dr(String.Format("sell_quantity{0}", j)) = tmp.Rows(i)(String.Format("sell_quantity{0}", j))
                dr(String.Format("arrive_quantity{0}", j)) = tmp.Rows(i)(String.Format("arrive_quantity{0}", j))
                dr(String.Format("order_quantity{0}", j)) = tmp.Rows(i)(String.Format("order_quantity{0}", j))
                dr(String.Format("avg_price{0}", j)) = tmp.Rows(i)(String.Format("avg_price{0}", j))
                dr(String.Format("sell_quantity_diary{0}_code", j)) = tmp.Rows(i)(String.Format("sell_quantity_diary{0}_code", j))
                dr(String.Format("sell_quantity_diary{0}_name", j)) = tmp.Rows(i)(String.Format("sell_quantity_diary{0}_name", j))
                dr(String.Format("sell_quantity_diary{0}_back_color", j)) = tmp.Rows(i)(String.Format("sell_quantity_diary{0}_back_color", j))
                dr(String.Format("sell_quantity_diary{0}_fore_color", j)) = tmp.Rows(i)(String.Format("sell_quantity_diary{0}_fore_color", j))
                dr(String.Format("arrive_quantity_diary{0}_code", j)) = tmp.Rows(i)(String.Format("arrive_quantity_diary{0}_code", j))
                dr(String.Format("arrive_quantity_diary{0}_name", j)) = tmp.Rows(i)(String.Format("arrive_quantity_diary{0}_name", j))
                dr(String.Format("arrive_quantity_diary{0}_back_color", j)) = tmp.Rows(i)(String.Format("arrive_quantity_diary{0}_back_color", j))
                dr(String.Format("arrive_quantity_diary{0}_fore_color", j)) = tmp.Rows(i)(String.Format("arrive_quantity_diary{0}_fore_color", j))
                dr(String.Format("order_quantity_diary{0}_code", j)) = tmp.Rows(i)(String.Format("order_quantity_diary{0}_code", j))
                dr(String.Format("order_quantity_diary{0}_name", j)) = tmp.Rows(i)(String.Format("order_quantity_diary{0}_name", j))
                dr(String.Format("order_quantity_diary{0}_back_color", j)) = tmp.Rows(i)(String.Format("order_quantity_diary{0}_back_color", j))
                dr(String.Format("order_quantity_diary{0}_fore_color", j)) = tmp.Rows(i)(String.Format("order_quantity_diary{0}_fore_color", j))
            Next
        Next
        ' One ChangeData after the loop redraws all the copied rows together.
        psgOrderList.ChangeData()
    End Sub

    ''' <summary>Sets _prevBaseDate and writes its days into the past-week headers.</summary>
    Private Sub ShowWeek(value As Date)
        ' Setting the field here makes the paint handler, the diary dates in SaveChanges and the
        ' next query all follow the new base.
        _prevBaseDate = value

        Dim wdays() As String = {"日", "月", "火", "水", "木", "金", "土"}

        For i As Integer = 0 To 6
            ' Headers.Item(1) is the date tier of each past-week column and Headers.Item(4) its
            ' memo; tier 2 weather follows _prevBaseDate through the paint handler.
            psgOrderList.HeaderColumns.Item(i + 1).Headers.Item(1).Text = String.Format("{0} ({1})", _prevBaseDate.AddDays(i).ToString("M/dd"), wdays(_orderDate.AddDays(i).DayOfWeek))
            ' Changing DisplayKey is enough for the memo tier, because _memoData already holds
            ' every memo.
            psgOrderList.HeaderColumns.Item(i + 1).Headers.Item(4).DisplayKey = _prevBaseDate.AddDays(i).ToString("yyyy-MM-dd")
        Next
    End Sub

    ''' <summary>
    ''' This auto-fills orders for the rows currently visible through the filter.
    ''' </summary>
    Private Sub OrderAutoInput()
        ' DefaultButton2 makes No the default button, so pressing Enter on the prompt cancels.
        If MsgBox("発注数を自動入力します。" + vbCrLf +
                  "既に発注数が入力されている商品には反映されません。" + vbCrLf + vbCrLf +
                  "処理を続行しますか?" _
            , MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2 _
            , "AI 発注システム") = MsgBoxResult.Yes Then

            ' The progress dialog is shown modeless, so the loop below keeps running while it is
            ' open.
            Dim progressDlg = New ProgressCounter
            ' ToTable takes a copy of the filtered and sorted view, so rows hidden by the filter
            ' are not touched.
            progressDlg.Max = _tableView.ToTable.Rows.Count
            progressDlg.Show()

            Dim cnt As Integer = 0
            ' The loop reads a copy, and OrderQuantityAutoCalc writes to _tableData, so the writes
            ' never touch the rows being iterated.
            For Each drv As DataRow In _tableView.ToTable.Rows
                ' Rows that already have a value in order_quantity15 are skipped.
                If drv("order_quantity15") Is DBNull.Value Then
                    ' 12 is the first order column. "@@rownum" minus 1 is used as the index into
                    ' _tableData, so that column is treated as 1-based.
                    OrderQuantityAutoCalc(12, drv("@@rownum") - 1)
                End If

                cnt += 1
                ' The counter also advances for skipped rows, so it ends at the visible row count.
                progressDlg.Value = cnt
                ' DoEvents lets the progress dialog repaint during the loop.
                Application.DoEvents()
            Next

            progressDlg.Close()
        End If
    End Sub

    ''' <summary>
    ''' 発注数自動計算
    ''' </summary>
    ''' <param name="column">発注列位置(12-18)</param>
    Private Sub OrderQuantityAutoCalc(ByVal column As Integer, ByVal sourceRow As Integer)
        ' The offset turns a grid order column into a data suffix, e.g. column 12 becomes suffix
        ' 15 and column 18 becomes suffix 21.
        Dim colOffset As Integer = 3 '列補正数
        Dim col As Integer = column + colOffset
        Dim arriveCol As Integer

        Dim dr As DataRow = _tableData.Rows(sourceRow)

        ' This is the template for the day's adjustment row. {0} is filled below with the target
        ' date as yyyy-MM-dd.
        Dim sql = "select pause_order_flg, order_adjust_rate from t_adjust where adjust_date = {0}"

        '発注休止フラグ、発注調整率
        Dim pauseOrderFlg As Integer
        Dim OrderAdjustRate As Double

        ' The adjustment is looked up for the calendar day of this column, e.g. column 14 is
        ' _orderDate plus 2 days.
        Dim targetDate As Date = _orderDate.AddDays(column - 12)

        Dim tmp As DataTable = DBUtil.ExecuteQuery(String.Format(sql, DBUtil.Q(targetDate.ToString("yyyy-MM-dd"))))

        '発注調整をセット
        If tmp.Rows.Count > 0 Then
            ' A nonzero pause flag for that date stops the calculation below. Only the first
            ' t_adjust row for the date is read.
            pauseOrderFlg = tmp.Rows(0)("pause_order_flg")
            ' The rate multiplies the final unit count. For example, 1.5 turns 4 units into 6.
            If tmp.Rows(0)("order_adjust_rate") IsNot DBNull.Value Then
                OrderAdjustRate = tmp.Rows(0)("order_adjust_rate")
            Else
                ' A null rate on an existing row counts as no adjustment, the same as having no
                ' row at all.
                OrderAdjustRate = 1
            End If
        Else
            ' Without a t_adjust row, the day is neither paused nor adjusted.
            pauseOrderFlg = 0
            OrderAdjustRate = 1
        End If

        Dim stockPrevDay As Integer
        Dim averageSellQuantity As Double
        Dim cnt As Integer

        ' Stock at the start of the target day is the snapshot moved forward by the sums. For
        ' example, stock 20 - waste 1 - transfer 2 + arrivals 12 - sales 15 gives 14.
        If dr("prev_stock_quantity") IsNot DBNull.Value Then
            ' The sums for suffix col run from the stock snapshot time, or from the operation
            ' start when the snapshot has no time, up to but not including that order-week day.
            ' The result is the estimated stock when that day begins.
            stockPrevDay = dr("prev_stock_quantity") - dr("haiki_sum" & col) - dr("transfer_sum" & col) + dr("arrive_sum" & col) - dr("sell_sum" & col)
        Else
            ' -1 marks an item with no stock snapshot, and it later stops the order through the
            ' negative-stock check.
            stockPrevDay = -1
        End If

        cnt = 0
        ' The count covers the days 8-14 that have a non-null sales value, the days that
        ' period_total sums. For example, period_total 21 with 7 counted days gives an average of
        ' 3.0.
        For i As Integer = 8 To 14
            If dr("sell_quantity" & i) IsNot DBNull.Value Then
                cnt += 1
            End If
        Next

        If cnt > 0 Then
            averageSellQuantity = dr("period_total") / cnt
        Else
            ' With no sales on any of the seven days, the average is 0 rather than a division
            ' by zero.
            averageSellQuantity = 0
        End If

        ' True means an order is still to be calculated. Every check below can only set it to
        ' False, so their order does not change the outcome.
        Dim calculate As Boolean = True
        ' calculatedQuantity stays 0 when the calculation is skipped, and that 0 is what clears
        ' the arrival cell at the end.
        Dim calculatedQuantity As Integer = 0

        ' The unit comes from the query, which already replaces a null unit with 1.
        Dim quantityPerOrderUnit As Integer = dr("quantity_per_order_unit")
        Dim janCode As String = dr("jan_code")
        ' A unit of 0 is treated as 1 so the divisions below never divide by zero.
        If quantityPerOrderUnit = 0 Then
            quantityPerOrderUnit = 1
        End If

        Dim arriveQuantity As Integer
        ' The arrival already recorded for this column's day counts as stock on hand. It comes
        ' from t_order_history or from an earlier Enter or automatic calculation.
        If dr("arrive_quantity" & col) IsNot DBNull.Value Then
            arriveQuantity = dr("arrive_quantity" & col)
        Else
            arriveQuantity = 0
        End If

        ' A pause for the date in t_adjust overrides every item setting.
        If pauseOrderFlg <> 0 Then
            calculate = False
        End If

        ' A null or zero stop_order_flg lets the calculation continue. Any positive value stops it
        ' for this item.
        If calculate AndAlso dr("stop_order_flg") IsNot DBNull.Value AndAlso dr("stop_order_flg") > 0 Then
            calculate = False
        End If

        If calculate Then
            ' For interval type 1, the item is skipped while fewer than interval_value days have
            ' passed since last_order_date. For example, with an interval of 3 and a last order 2
            ' days ago, the item is skipped.
            If dr("interval_type") = 1 Then
                If dr("last_order_date") IsNot DBNull.Value Then
                    ' last_order_date is the query's max(order_date) text, and ParseExact accepts
                    ' it only in exactly yyyy-MM-dd form.
                    Dim lastOrderDate As Date = Date.ParseExact(dr("last_order_date"), "yyyy-MM-dd", Nothing)
                    If _orderDate.Subtract(lastOrderDate).TotalDays < dr("interval_value") Then
                        calculate = False
                    End If
                End If
            ElseIf dr("interval_type") = 2 AndAlso (dr("interval_value") And 2 ^ _orderDate.DayOfWeek) = 0 Then
                ' For interval type 2, interval_value is a weekday bitmask with bit 2^DayOfWeek,
                ' where Sunday is 1. For example, 18 = 2 + 16 allows Monday and Thursday, and an
                ' order date on any other weekday is skipped.
                calculate = False
            End If
        End If

        ' The coverage check below only applies when stock plus arrivals exceeds 1 and covers at
        ' least one day's rounded average. Lower stock goes straight to the quantity calculation.
        If calculate AndAlso
           stockPrevDay + arriveQuantity > 1 AndAlso
           stockPrevDay + arriveQuantity >= Util.CeilingZero(averageSellQuantity) Then

            ' checkDays is the number of days until the next allowed order, so stock only has to
            ' last that long. It stays 1 when no interval rule applies.
            Dim checkDays As Integer = 1
            ' When last_order_date is null, interval type 1 keeps checkDays at 1.
            If dr("interval_type") = 1 Then
                If dr("last_order_date") IsNot DBNull.Value Then
                    Dim lastOrderDate As Date = Date.ParseExact(dr("last_order_date"), "yyyy-MM-dd", Nothing)
                    ' For example, a last order 2 days ago with interval 5 gives 5 - 2 = 3 days.
                    checkDays = lastOrderDate.AddDays(dr("interval_value")).Subtract(_orderDate).TotalDays
                End If
            ElseIf dr("interval_type") = 2 And Not dr("interval_value") = 0 Then
                Dim w As DayOfWeek
                ' w starts at tomorrow's weekday, and Saturday wraps to Sunday.
                If _orderDate.DayOfWeek <> DayOfWeek.Saturday Then
                    w = _orderDate.DayOfWeek + 1
                Else
                    w = DayOfWeek.Sunday
                End If
                checkDays = 1
                ' The loop walks forward from tomorrow to the next weekday whose bit is set,
                ' wrapping from Saturday to Sunday. For example, bitmask 18 on a Monday passes
                ' Tuesday and Wednesday and stops on Thursday with checkDays 3. The interval_value
                ' = 0 exclusion above is what keeps this loop finite.
                Do Until Not (dr("interval_value") And 2 ^ w) = 0
                    If w <> DayOfWeek.Saturday Then
                        w += 1
                    Else
                        w = DayOfWeek.Sunday
                    End If
                    checkDays += 1
                Loop
            End If

            ' If current stock already covers the rounded average times checkDays, no order is
            ' placed. For example, coverage 10 against an average of 3 over 3 days (9) is skipped.
            If stockPrevDay + arriveQuantity >= Util.CeilingZero(averageSellQuantity) * checkDays Then
                calculate = False
            End If
        End If

        ' Any negative estimated stock stops the order, including the -1 marker for a missing
        ' snapshot, even when the earlier checks passed.
        If stockPrevDay < 0 Then
            calculate = False
        End If

        If calculate Then
            ' Targets are tried in a fixed order: shelf maximum, then required stock days, then
            ' the order interval. Only the first one present is used.
            If dr("shelf_max_quantity") IsNot DBNull.Value Then
                ' For example, shelf max 24, stock 5, arrivals 3 and unit 6 give 16 / 6 ≈ 2.67
                ' before Util.CeilingZero.
                calculatedQuantity = Util.CeilingZero((dr("shelf_max_quantity") - stockPrevDay - arriveQuantity) / quantityPerOrderUnit)
            ElseIf dr("require_stock") IsNot DBNull.Value Then
                ' require_stock is a number of days of average sales to hold. For example, average
                ' 3 × 4 days = 12 target pieces before subtracting stock.
                calculatedQuantity = Util.CeilingZero((averageSellQuantity * dr("require_stock") - stockPrevDay - arriveQuantity) / quantityPerOrderUnit)
            ElseIf dr("interval_type") = 1 Then
                ' Interval type 1 targets average sales over interval_value days. For example, an
                ' average of 3 over a 4-day interval, with stock 5 and no arrival, gives (12 - 5)
                ' divided by the unit.
                calculatedQuantity = Util.CeilingZero((averageSellQuantity * dr("interval_value") - stockPrevDay - arriveQuantity) / quantityPerOrderUnit)
            ElseIf dr("interval_type") = 2 Then
                ' Each allowed weekday is added twice, in this week and next, so the gap that
                ' wraps from Saturday back to the first allowed day is also measured.
                Dim orderDays As New SortedSet(Of Integer)
                ' Bit 2^i is tested for each weekday, starting with Sunday at i = 0.
                For i As Integer = 0 To 6
                    If Not (dr("interval_value") And 2 ^ i) = 0 Then
                        orderDays.Add(i)
                        orderDays.Add(i + 7)
                    End If
                Next

                Dim maxGap As Integer = 0
                ' A prevDay of -1 means there is no earlier day yet, so the first entry in the set
                ' only starts the gap measurement.
                Dim prevDay As Integer = -1
                ' maxGap is the widest gap between allowed order days. For example, Monday and
                ' Thursday give the set {1, 4, 8, 11} with gaps 3, 4 and 3, so maxGap is 4. A
                ' single weekday gives 7.
                For Each d As Integer In orderDays
                    ' The SortedSet enumerates in ascending order, so each gap is the difference
                    ' between neighbouring allowed days.
                    If prevDay >= 0 AndAlso d - prevDay > maxGap Then
                        maxGap = d - prevDay
                    End If
                    prevDay = d
                Next

                ' With no bit set, maxGap stays 0 and no quantity is produced.
                If maxGap > 0 Then
                    ' For example, an average of 2 with a maxGap of 4 gives a target of 8 pieces
                    ' before stock and arrivals are subtracted.
                    calculatedQuantity = Util.CeilingZero((averageSellQuantity * maxGap - stockPrevDay - arriveQuantity) / quantityPerOrderUnit)
                End If
            End If

            ' Assigning the Double product to an Integer rounds half to even. For example, 3 × 1.5
            ' = 4.5 becomes 4, while 5 × 1.5 = 7.5 becomes 8.
            calculatedQuantity = calculatedQuantity * OrderAdjustRate

            ' A zero or negative result leaves the order cell unchanged, so an earlier value stays
            ' in place.
            If calculatedQuantity > 0 Then
                ' Without a box size, the calculated units are stored as they are.
                If dr("quantity_in_box") Is DBNull.Value Then
                    dr("order_quantity" & col) = calculatedQuantity
                ElseIf calculatedQuantity > dr("quantity_in_box") Then
                    ' Above one box, the unit count is divided by the box size, rounded by
                    ' Util.RoundZero and multiplied back, so the stored order is a whole number of
                    ' boxes.
                    dr("order_quantity" & col) = Util.RoundZero(calculatedQuantity / dr("quantity_in_box")) * dr("quantity_in_box")
                Else
                    ' A quantity up to one box becomes exactly one box. For example, 2 with a box
                    ' of 6 orders 6.
                    dr("order_quantity" & col) = dr("quantity_in_box")
                End If
            End If
        End If

        ' These are the same lead days as in the Enter handler, so a manual order and an automatic
        ' order put their arrival in the same cell.
        Dim leadDays As Integer = _arriveDate.Subtract(_orderDate).Days
        arriveCol = col + leadDays
        If arriveCol <= 21 Then
            If calculatedQuantity > 0 Then
                ' The arrival in pieces is calculatedQuantity times the pieces per order unit. It
                ' is written to the arrival tier, lead days after the order day.
                dr("arrive_quantity" & arriveCol) = calculatedQuantity * quantityPerOrderUnit
                psgOrderList.ChangeData()
            Else
                ' A zero result clears that arrival cell.
                dr("arrive_quantity" & arriveCol) = DBNull.Value
                psgOrderList.ChangeData()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every row of _tableData is written, including rows hidden by the current filter. Diaries and
    ''' orders for all rows share one transaction, and the commit happens only after the last row.
    ''' </summary>
    Private Sub SaveChanges()
        Dim sql As String

        ' An exception inside the block leaves it before CommitTransaction is reached, so nothing
        ' from this save is committed.
        Using db As DBUtil = New DBUtil
            db.BeginTransaction()

            ' dr is declared as Object, so its fields are read through late-bound Item calls.
            For Each dr As Object In _tableData.Rows
                Dim janCode As String = dr.Item("jan_code")
                ' i counts both the past-week day for notes (_prevBaseDate + i) and the order-week
                ' day for orders (_orderDate + i), so one pass saves both blocks.
                For i As Integer = 0 To 6

                    ' For each day, three diary tiers are written: 1 = sales, 2 = arrivals, 3 =
                    ' orders. A code is upserted by checking for the row first, and a null code
                    ' deletes the row, so a note cleared on screen is removed from t_diary.
                    If dr.Item(String.Format("sell_quantity_diary{0}_code", i + 8)) IsNot DBNull.Value Then

                        'テーブルにデータがあればUpdate、なければInsertする。
                        sql = String.Format("select 'X' from t_diary where jan_code = {0} and eos_code = {1} and diary_date = {2} and tier = 1",
                                        DBUtil.Q(dr.Item("jan_code")),
                                        DBUtil.Q(dr.Item("eos_code")),
                                        DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd"))
                                        )

                        If db.TransExecuteQuery(sql).Rows.Count = 0 Then
                            ' The insert lists values by position, so it depends on t_diary's
                            ' column order: jan, eos, date, tier, value.
                            sql = String.Format("insert into t_diary values ({0}, {1}, {2}, 1, {3})",
                                       DBUtil.Q(dr.Item("jan_code")),
                                       DBUtil.Q(dr.Item("eos_code")),
                                       DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd")),
                                       DBUtil.Q(dr.Item(String.Format("sell_quantity_diary{0}_code", i + 8)))
                                       )
                            db.TransExecuteNonQuery(sql)
                        Else
                            sql = String.Format("update t_diary set value = {3} where jan_code = {0} and eos_code = {1} and diary_date = {2} and tier = 1",
                                       DBUtil.Q(dr.Item("jan_code")),
                                       DBUtil.Q(dr.Item("eos_code")),
                                       DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd")),
                                       DBUtil.Q(dr.Item(String.Format("sell_quantity_diary{0}_code", i + 8)))
                                       )
                            db.TransExecuteNonQuery(sql)
                        End If
                    Else
                        ' Notes are stored under the dates of the week now shown. After F6 or F7,
                        ' the save writes notes for that week and leaves notes on other dates in
                        ' t_diary untouched.
                        sql = String.Format("delete from t_diary where jan_code = {0} and eos_code = {1} and diary_date = {2} and tier = 1",
                                            DBUtil.Q(dr.Item("jan_code")),
                                            DBUtil.Q(dr.Item("eos_code")),
                                            DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd"))
                                            )
                        db.TransExecuteNonQuery(sql)
                    End If

                    ' The arrival note follows the sales-note pattern with tier 2.
                    If dr.Item(String.Format("arrive_quantity_diary{0}_code", i + 8)) IsNot DBNull.Value Then

                        'テーブルにデータがあればUpdate、なければInsertする。
                        sql = String.Format("select 'X' from t_diary where jan_code = {0} and eos_code = {1} and diary_date = {2} and tier = 2",
                                        DBUtil.Q(dr.Item("jan_code")),
                                        DBUtil.Q(dr.Item("eos_code")),
                                        DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd"))
                                        )

                        If db.TransExecuteQuery(sql).Rows.Count = 0 Then
                            sql = String.Format("insert into t_diary values ({0}, {1}, {2}, 2, {3})",
                                       DBUtil.Q(dr.Item("jan_code")),
                                       DBUtil.Q(dr.Item("eos_code")),
                                       DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd")),
                                       DBUtil.Q(dr.Item(String.Format("arrive_quantity_diary{0}_code", i + 8)))
                                       )
                            db.TransExecuteNonQuery(sql)
                        Else
                            sql = String.Format("update t_diary set value = {3} where jan_code = {0} and eos_code = {1} and diary_date = {2} and tier = 2",
                                       DBUtil.Q(dr.Item("jan_code")),
                                       DBUtil.Q(dr.Item("eos_code")),
                                       DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd")),
                                       DBUtil.Q(dr.Item(String.Format("arrive_quantity_diary{0}_code", i + 8)))
                                       )
                            db.TransExecuteNonQuery(sql)
                        End If
                    Else
                        sql = String.Format("delete from t_diary where jan_code = {0} and eos_code = {1} and diary_date = {2} and tier = 2",
                                            DBUtil.Q(dr.Item("jan_code")),
                                            DBUtil.Q(dr.Item("eos_code")),
                                            DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd"))
                                            )
                        db.TransExecuteNonQuery(sql)
                    End If

                    ' The order note follows the same pattern with tier 3.
                    If dr.Item(String.Format("order_quantity_diary{0}_code", i + 8)) IsNot DBNull.Value Then

                        'テーブルにデータがあればUpdate、なければInsertする。
                        sql = String.Format("select 'X' from t_diary where jan_code = {0} and eos_code = {1} and diary_date = {2} and tier = 3",
                                        DBUtil.Q(dr.Item("jan_code")),
                                        DBUtil.Q(dr.Item("eos_code")),
                                        DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd"))
                                        )

                        If db.TransExecuteQuery(sql).Rows.Count = 0 Then
                            sql = String.Format("insert into t_diary values ({0}, {1}, {2}, 3, {3})",
                                       DBUtil.Q(dr.Item("jan_code")),
                                       DBUtil.Q(dr.Item("eos_code")),
                                       DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd")),
                                       DBUtil.Q(dr.Item(String.Format("order_quantity_diary{0}_code", i + 8)))
                                       )
                            db.TransExecuteNonQuery(sql)
                        Else
                            sql = String.Format("update t_diary set value = {3} where jan_code = {0} and eos_code = {1} and diary_date = {2} and tier = 3",
                                       DBUtil.Q(dr.Item("jan_code")),
                                       DBUtil.Q(dr.Item("eos_code")),
                                       DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd")),
                                       DBUtil.Q(dr.Item(String.Format("order_quantity_diary{0}_code", i + 8)))
                                       )
                            db.TransExecuteNonQuery(sql)
                        End If
                    Else
                        sql = String.Format("delete from t_diary where jan_code = {0} and eos_code = {1} and diary_date = {2} and tier = 3",
                                            DBUtil.Q(dr.Item("jan_code")),
                                            DBUtil.Q(dr.Item("eos_code")),
                                            DBUtil.Q(_prevBaseDate.AddDays(i).ToString("yyyy-MM-dd"))
                                            )
                        db.TransExecuteNonQuery(sql)
                    End If

                    '発注データをテーブルに書き込む
                    sql = String.Format("select 'X' from t_order where jan_code = {0} and eos_code = {1} and order_date = {2} and arrive_date = {3} and order_kbn = {4}",
                                        DBUtil.Q(dr.Item("jan_code")),
                                        DBUtil.Q(dr.Item("eos_code")),
                                        DBUtil.Q(_orderDate.AddDays(i).ToString("yyyy-MM-dd")),
                                        DBUtil.Q(_arriveDate.AddDays(i).ToString("yyyy-MM-dd")),
                                        DBUtil.Q(_orderKbn)
                                        )

                    ' t_order is keyed by jan, eos, order date, arrive date and order kbn. A null
                    ' quantity never creates a row, and an existing row with a null quantity is
                    ' deleted.
                    If db.TransExecuteQuery(sql).Rows.Count = 0 Then
                        ' For example, i = 2 stores order day _orderDate + 2 with arrival
                        ' _arriveDate + 2 and the quantity from suffix 17.
                        If dr.Item(String.Format("order_quantity{0}", i + 15)) IsNot DBNull.Value Then
                            ' The insert is positional, so it depends on t_order's column order:
                            ' jan, eos, order date, arrive date, kbn, quantity.
                            sql = String.Format("insert into t_order values ({0}, {1}, {2}, {3}, {4}, {5})",
                                                DBUtil.Q(dr.Item("jan_code")),
                                                DBUtil.Q(dr.Item("eos_code")),
                                                DBUtil.Q(_orderDate.AddDays(i).ToString("yyyy-MM-dd")),
                                                DBUtil.Q(_arriveDate.AddDays(i).ToString("yyyy-MM-dd")),
                                                DBUtil.Q(_orderKbn),
                                                DBUtil.Q(dr.Item(String.Format("order_quantity{0}", i + 15)))
                                               )
                            db.TransExecuteNonQuery(sql)
                        End If
                    Else 'テーブルにデータがあればUpdate、なければDeleteする
                        ' The update writes the quantity shown on screen, including values written
                        ' by the automatic calculation.
                        If dr.Item(String.Format("order_quantity{0}", i + 15)) IsNot DBNull.Value Then
                            sql = String.Format("update t_order set order_quantity = {5} where jan_code = {0} and eos_code = {1} and order_date = {2} and arrive_date = {3} and order_kbn = {4}",
                                                DBUtil.Q(dr.Item("jan_code")),
                                                DBUtil.Q(dr.Item("eos_code")),
                                                DBUtil.Q(_orderDate.AddDays(i).ToString("yyyy-MM-dd")),
                                                DBUtil.Q(_arriveDate.AddDays(i).ToString("yyyy-MM-dd")),
                                                DBUtil.Q(_orderKbn),
                                                DBUtil.Q(dr.Item(String.Format("order_quantity{0}", i + 15)))
                                               )
                            db.TransExecuteNonQuery(sql)
                        Else
                            sql = String.Format("delete from t_order where jan_code = {0} and eos_code = {1} and order_date = {2} and arrive_date = {3} and order_kbn = {4}",
                                                DBUtil.Q(dr.Item("jan_code")),
                                                DBUtil.Q(dr.Item("eos_code")),
                                                DBUtil.Q(_orderDate.AddDays(i).ToString("yyyy-MM-dd")),
                                                DBUtil.Q(_arriveDate.AddDays(i).ToString("yyyy-MM-dd")),
                                                DBUtil.Q(_orderKbn)
                                               )
                            db.TransExecuteNonQuery(sql)
                        End If
                    End If
                Next
            Next

            ' Nothing written above is committed until this line runs.
            db.CommitTransaction()
        End Using

        ' The confirmation appears only after the using block ends without an exception.
        MsgBox("入力された内容を保存しました。", MsgBoxStyle.Information, "AI 発注システム")
    End Sub

    ''' <summary>
    ''' This clears order_quantity15 and the matching arrival cell for visible rows only.
    ''' </summary>
    Private Sub ClearOrderQuantity()
        ' Changes stay in _tableData until F9 saves them, and F11 can still discard them.
        If MsgBox("発注数をクリアします。" + vbCrLf + "よろしいですか?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "AI 発注システム") = MsgBoxResult.Yes Then

            Dim interval As TimeSpan = _arriveDate.Subtract(_orderDate)
            ' The lead is converted to whole days. For example, dates two days apart give 2.
            Dim intervalDays As Integer = interval.TotalDays

            Dim progressDlg = New ProgressCounter
            ' The progress maximum is the number of rows visible through the filter.
            progressDlg.Max = _tableView.ToTable.Rows.Count
            progressDlg.Show()

            Dim cnt As Integer = 0
            For Each drv As DataRow In _tableView.ToTable.Rows
                ' Rows are mapped the same way as in OrderAutoInput.
                Dim dr As DataRow = _tableData.Rows(drv("@@rownum") - 1)
                ' Only the order-date column is cleared, so orders typed in the later order-week
                ' columns stay.
                dr("order_quantity15") = DBNull.Value
                ' The arrival cell is suffix 15 plus the lead days, e.g. a lead of 2 clears
                ' arrive_quantity17. Leads of 7 or more clear nothing.
                If intervalDays < 7 Then
                    dr(String.Format("arrive_quantity{0}", 15 + intervalDays)) = DBNull.Value
                End If

                cnt += 1
                progressDlg.Value = cnt
                ' DoEvents lets the progress dialog repaint during the loop.
                Application.DoEvents()
            Next

            progressDlg.Close()
            ' One ChangeData after the loop redraws every cleared row.
            psgOrderList.ChangeData()
        End If
    End Sub

    ''' <summary>
    ''' Nothing is reset unless the user answers Yes.
    ''' </summary>
    Private Sub CancelInput()
        ' Unsaved edits are discarded. The base date is reset before the reload because the query
        ' reads it.
        If MsgBox("現在の入力内容を取り消します。" + vbCrLf + "よろしいですか?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "AI 発注システム") = MsgBoxResult.Yes Then
            ' ShowWeek restores the default base seven days before the order date and rewrites the
            ' past-week headers.
            ShowWeek(_orderDate.AddDays(-7))
            ' The reload also resets the sort, the filter and the F1 guide. The F3 movement
            ' direction is left as it is.
            LoadTableData()
        End If
    End Sub

    ''' <summary>
    ''' This builds one row per item of _bumonCode, using _prevBaseDate, _orderDate, _orderKbn and
    ''' _operationStart as they stand at the call.
    ''' </summary>
    Private Function CreateTableDataSQL() As String
        ' Past-week days read actual data: sales from t_sell, and arrivals and orders from
        ' t_order_history. Order-week days read planned sales from t_sales_plan_item and orders
        ' from t_order. Arrival quantities are ordered units times quantity_per_order_unit, with 1
        ' used when the unit is null or not positive. The t_haiki, t_transfer and t_order_history
        ' running sums compare a jan_code left-padded with zeros to 13 characters, so 4901234
        ' becomes 0000004901234. Each note column joins m_kbn_name on the code saved in t_diary
        ' for that day and tier.
        Dim sql As String

        ' Placeholder map: {0}-{13} are the fourteen days from _prevBaseDate-7 to _prevBaseDate+6
        ' as yyyy-MM-dd. {14}-{20} are the seven order days from _orderDate as yyyy-MM-dd.
        ' {21}-{41} are the same twenty-one days as yyyyMMdd. {42}-{47} are kbn codes, {48} is
        ' _orderKbn, {49} is _bumonCode, and {50}/{51} are _operationStart as yyyyMMdd and
        ' yyyy-MM-dd.
        sql = String.Format("select i.jan_code, i.eos_code, i.class_code, i.item_name, i.item_std, i.item_origin, ifnull(i.seller_code, ifnull(kn4.value1, kn5.value1)) seller_code, ifnull(kn1.name, ifnull(kn12.name, kn13.name)) seller_name" &
            ", i.buy_unit_price, i.sell_unit_price, i.order_unit, ifnull(i.quantity_per_order_unit, 1) quantity_per_order_unit, i.quantity_in_box, i.stop_order_flg, i.shelf_max_quantity, i.shelf_no" &
            ", ifnull(i.interval_type, ifnull(cast(kn4.value2 as int), ifnull(cast(kn5.value2 as int), 1))) interval_type, ifnull(i.interval_value, ifnull(cast(kn4.value3 as int), ifnull(cast(kn5.value3 as int), 1))) interval_value" &
            ", s.quantity prev_stock_quantity" &
            ", ifnull((select sum(quantity) from t_haiki where jan_code = substr('000000000000'||i.jan_code,-13,13) and insert_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and insert_date < {35}), 0) haiki_sum15" &
            ", ifnull((select sum(quantity) from t_transfer where jan_code = substr('000000000000'||i.jan_code,-13,13) and transfer_datetime >= ifnull(strftime('%Y%m%d', s.insert_datetime), {51}) and transfer_datetime < {14}), 0) transfer_sum15" &
            ", ifnull((select sum(ifnull(i.quantity_per_order_unit, 1) * order_quantity) from t_order_history where jan_code = substr('000000000000'||i.jan_code,-13,13) and arrive_plan_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and arrive_plan_date < {35}), 0) arrive_sum15" &
            ", ifnull((select sum(quantity) from t_sell where jan_code = i.jan_code and strftime('%Y%m%d', sell_date) >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and sell_date < {14}), 0) sell_sum15" &
            ", ifnull((select sum(quantity) from t_haiki where jan_code = substr('000000000000'||i.jan_code,-13,13) and insert_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and insert_date < {36}), 0) haiki_sum16" &
            ", ifnull((select sum(quantity) from t_transfer where jan_code = substr('000000000000'||i.jan_code,-13,13) and transfer_datetime >= ifnull(strftime('%Y%m%d', s.insert_datetime), {51}) and transfer_datetime < {15}), 0) transfer_sum16" &
            ", ifnull((select sum(ifnull(i.quantity_per_order_unit, 1) * order_quantity) from t_order_history where jan_code = substr('000000000000'||i.jan_code,-13,13) and arrive_plan_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and arrive_plan_date < {36}), 0) arrive_sum16" &
            ", ifnull((select sum(quantity) from t_sell where jan_code = i.jan_code and strftime('%Y%m%d', sell_date) >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and sell_date < {15}), 0) sell_sum16" &
            ", ifnull((select sum(quantity) from t_haiki where jan_code = substr('000000000000'||i.jan_code,-13,13) and insert_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and insert_date < {37}), 0) haiki_sum17" &
            ", ifnull((select sum(quantity) from t_transfer where jan_code = substr('000000000000'||i.jan_code,-13,13) and transfer_datetime >= ifnull(strftime('%Y%m%d', s.insert_datetime), {51}) and transfer_datetime < {16}), 0) transfer_sum17" &
            ", ifnull((select sum(ifnull(i.quantity_per_order_unit, 1) * order_quantity) from t_order_history where jan_code = substr('000000000000'||i.jan_code,-13,13) and arrive_plan_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and arrive_plan_date < {37}), 0) arrive_sum17" &
            ", ifnull((select sum(quantity) from t_sell where jan_code = i.jan_code and strftime('%Y%m%d', sell_date) >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and sell_date < {16}), 0) sell_sum17" &
            ", ifnull((select sum(quantity) from t_haiki where jan_code = substr('000000000000'||i.jan_code,-13,13) and insert_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and insert_date < {38}), 0) haiki_sum18" &
            ", ifnull((select sum(quantity) from t_transfer where jan_code = substr('000000000000'||i.jan_code,-13,13) and transfer_datetime >= ifnull(strftime('%Y%m%d', s.insert_datetime), {51}) and transfer_datetime < {17}), 0) transfer_sum18" &
            ", ifnull((select sum(ifnull(i.quantity_per_order_unit, 1) * order_quantity) from t_order_history where jan_code = substr('000000000000'||i.jan_code,-13,13) and arrive_plan_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and arrive_plan_date < {38}), 0) arrive_sum18" &
            ", ifnull((select sum(quantity) from t_sell where jan_code = i.jan_code and strftime('%Y%m%d', sell_date) >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and sell_date < {17}), 0) sell_sum18" &
            ", ifnull((select sum(quantity) from t_haiki where jan_code = substr('000000000000'||i.jan_code,-13,13) and insert_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and insert_date < {39}), 0) haiki_sum19" &
            ", ifnull((select sum(quantity) from t_transfer where jan_code = substr('000000000000'||i.jan_code,-13,13) and transfer_datetime >= ifnull(strftime('%Y%m%d', s.insert_datetime), {51}) and transfer_datetime < {18}), 0) transfer_sum19" &
            ", ifnull((select sum(ifnull(i.quantity_per_order_unit, 1) * order_quantity) from t_order_history where jan_code = substr('000000000000'||i.jan_code,-13,13) and arrive_plan_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and arrive_plan_date < {39}), 0) arrive_sum19" &
            ", ifnull((select sum(quantity) from t_sell where jan_code = i.jan_code and strftime('%Y%m%d', sell_date) >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and sell_date < {18}), 0) sell_sum19" &
            ", ifnull((select sum(quantity) from t_haiki where jan_code = substr('000000000000'||i.jan_code,-13,13) and insert_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and insert_date < {40}), 0) haiki_sum20" &
            ", ifnull((select sum(quantity) from t_transfer where jan_code = substr('000000000000'||i.jan_code,-13,13) and transfer_datetime >= ifnull(strftime('%Y%m%d', s.insert_datetime), {51}) and transfer_datetime < {19}), 0) transfer_sum20" &
            ", ifnull((select sum(ifnull(i.quantity_per_order_unit, 1) * order_quantity) from t_order_history where jan_code = substr('000000000000'||i.jan_code,-13,13) and arrive_plan_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and arrive_plan_date < {40}), 0) arrive_sum20" &
            ", ifnull((select sum(quantity) from t_sell where jan_code = i.jan_code and strftime('%Y%m%d', sell_date) >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and sell_date < {19}), 0) sell_sum20" &
            ", ifnull((select sum(quantity) from t_haiki where jan_code = substr('000000000000'||i.jan_code,-13,13) and insert_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and insert_date < {41}), 0) haiki_sum21" &
            ", ifnull((select sum(quantity) from t_transfer where jan_code = substr('000000000000'||i.jan_code,-13,13) and transfer_datetime >= ifnull(strftime('%Y%m%d', s.insert_datetime), {51}) and transfer_datetime < {20}), 0) transfer_sum21" &
            ", ifnull((select sum(ifnull(i.quantity_per_order_unit, 1) * order_quantity) from t_order_history where jan_code = substr('000000000000'||i.jan_code,-13,13) and arrive_plan_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and arrive_plan_date < {41}), 0) arrive_sum21" &
            ", ifnull((select sum(quantity) from t_sell where jan_code = i.jan_code and strftime('%Y%m%d', sell_date) >= ifnull(strftime('%Y%m%d', s.insert_datetime), {50}) and sell_date < {20}), 0) sell_sum21" &
            ", ifnull(i.require_stock, cast(kn4.value6 as real)) require_stock" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {0}) sell_quantity1" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {1}) sell_quantity2" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {2}) sell_quantity3" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {3}) sell_quantity4" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {4}) sell_quantity5" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {5}) sell_quantity6" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {6}) sell_quantity7" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {7}) sell_quantity8" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {8}) sell_quantity9" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {9}) sell_quantity10" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {10}) sell_quantity11" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {11}) sell_quantity12" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {12}) sell_quantity13" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {13}) sell_quantity14" &
            ", (select sales_quantity from t_sales_plan_item where jan_code = i.jan_code and eos_code = i.eos_code and sales_date = {14}) sell_quantity15" &
            ", (select sales_quantity from t_sales_plan_item where jan_code = i.jan_code and eos_code = i.eos_code and sales_date = {15}) sell_quantity16" &
            ", (select sales_quantity from t_sales_plan_item where jan_code = i.jan_code and eos_code = i.eos_code and sales_date = {16}) sell_quantity17" &
            ", (select sales_quantity from t_sales_plan_item where jan_code = i.jan_code and eos_code = i.eos_code and sales_date = {17}) sell_quantity18" &
            ", (select sales_quantity from t_sales_plan_item where jan_code = i.jan_code and eos_code = i.eos_code and sales_date = {18}) sell_quantity19" &
            ", (select sales_quantity from t_sales_plan_item where jan_code = i.jan_code and eos_code = i.eos_code and sales_date = {19}) sell_quantity20" &
            ", (select sales_quantity from t_sales_plan_item where jan_code = i.jan_code and eos_code = i.eos_code and sales_date = {20}) sell_quantity21" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {21}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1)  arrive_quantity1" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {22}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1)  arrive_quantity2" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {23}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1)  arrive_quantity3" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {24}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1)  arrive_quantity4" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {25}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1)  arrive_quantity5" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {26}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1)  arrive_quantity6" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {27}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1)  arrive_quantity7" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {28}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1)  arrive_quantity8" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {29}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1)  arrive_quantity9" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {30}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity10" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {31}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity11" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {32}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity12" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {33}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity13" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {34}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity14" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {35}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity15" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {36}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity16" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {37}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity17" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {38}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity18" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {39}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity19" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {40}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity20" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {41}) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) arrive_quantity21" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {21})  order_quantity1" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {22})  order_quantity2" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {23})  order_quantity3" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {24})  order_quantity4" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {25})  order_quantity5" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {26})  order_quantity6" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {27})  order_quantity7" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {28})  order_quantity8" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {29})  order_quantity9" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {30}) order_quantity10" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {31}) order_quantity11" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {32}) order_quantity12" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {33}) order_quantity13" &
            ", (select sum(order_quantity) from t_order_history where jan_code = i.jan_code and order_date = {34}) order_quantity14" &
            ", (select sum(order_quantity) from t_order where jan_code = i.jan_code and order_date = {14} and order_kbn = {48}) order_quantity15" &
            ", (select sum(order_quantity) from t_order where jan_code = i.jan_code and order_date = {15} and order_kbn = {48}) order_quantity16" &
            ", (select sum(order_quantity) from t_order where jan_code = i.jan_code and order_date = {16} and order_kbn = {48}) order_quantity17" &
            ", (select sum(order_quantity) from t_order where jan_code = i.jan_code and order_date = {17} and order_kbn = {48}) order_quantity18" &
            ", (select sum(order_quantity) from t_order where jan_code = i.jan_code and order_date = {18} and order_kbn = {48}) order_quantity19" &
            ", (select sum(order_quantity) from t_order where jan_code = i.jan_code and order_date = {19} and order_kbn = {48}) order_quantity20" &
            ", (select sum(order_quantity) from t_order where jan_code = i.jan_code and order_date = {20} and order_kbn = {48}) order_quantity21" &
            ", (select avg(sell_price / quantity) from t_sell where jan_code = i.jan_code and sell_date = {7}) avg_price8" &
            ", (select avg(sell_price / quantity) from t_sell where jan_code = i.jan_code and sell_date = {8}) avg_price9" &
            ", (select avg(sell_price / quantity) from t_sell where jan_code = i.jan_code and sell_date = {9}) avg_price10" &
            ", (select avg(sell_price / quantity) from t_sell where jan_code = i.jan_code and sell_date = {10}) avg_price11" &
            ", (select avg(sell_price / quantity) from t_sell where jan_code = i.jan_code and sell_date = {11}) avg_price12" &
            ", (select avg(sell_price / quantity) from t_sell where jan_code = i.jan_code and sell_date = {12}) avg_price13" &
            ", (select avg(sell_price / quantity) from t_sell where jan_code = i.jan_code and sell_date = {13}) avg_price14" &
            ", (select ifnull(sum(quantity), 0) from t_sell where jan_code = i.jan_code and sell_date >= (select max(arrive_date) from t_order where jan_code = t_sell.jan_code and arrive_date <= {14} and order_kbn = {48}) and sell_date <= {13})" &
            " + (select ifnull(sum(sales_quantity), 0) from t_sales_plan_item where jan_code = i.jan_code and sales_date >= (select max(arrive_date) from t_order where jan_code = t_sales_plan_item.jan_code and arrive_date <= {14} and order_kbn = {48}) and sales_date <= {14}) sell_quantity_from_prev_arrive15" &
            ", (select ifnull(sum(quantity), 0) from t_sell where jan_code = i.jan_code and sell_date >= (select max(arrive_date) from t_order where jan_code = t_sell.jan_code and arrive_date <= {15} and order_kbn = {48}) and sell_date <= {13})" &
            " + (select ifnull(sum(sales_quantity), 0) from t_sales_plan_item where jan_code = i.jan_code and sales_date >= (select max(arrive_date) from t_order where jan_code = t_sales_plan_item.jan_code and arrive_date <= {15} and order_kbn = {48}) and sales_date <= {15}) sell_quantity_from_prev_arrive16" &
            ", (select ifnull(sum(quantity), 0) from t_sell where jan_code = i.jan_code and sell_date >= (select max(arrive_date) from t_order where jan_code = t_sell.jan_code and arrive_date <= {16} and order_kbn = {48}) and sell_date <= {13})" &
            " + (select ifnull(sum(sales_quantity), 0) from t_sales_plan_item where jan_code = i.jan_code and sales_date >= (select max(arrive_date) from t_order where jan_code = t_sales_plan_item.jan_code and arrive_date <= {16} and order_kbn = {48}) and sales_date <= {16}) sell_quantity_from_prev_arrive17" &
            ", (select ifnull(sum(quantity), 0) from t_sell where jan_code = i.jan_code and sell_date >= (select max(arrive_date) from t_order where jan_code = t_sell.jan_code and arrive_date <= {17} and order_kbn = {48}) and sell_date <= {13})" &
            " + (select ifnull(sum(sales_quantity), 0) from t_sales_plan_item where jan_code = i.jan_code and sales_date >= (select max(arrive_date) from t_order where jan_code = t_sales_plan_item.jan_code and arrive_date <= {17} and order_kbn = {48}) and sales_date <= {17}) sell_quantity_from_prev_arrive18" &
            ", (select ifnull(sum(quantity), 0) from t_sell where jan_code = i.jan_code and sell_date >= (select max(arrive_date) from t_order where jan_code = t_sell.jan_code and arrive_date <= {18} and order_kbn = {48}) and sell_date <= {13})" &
            " + (select ifnull(sum(sales_quantity), 0) from t_sales_plan_item where jan_code = i.jan_code and sales_date >= (select max(arrive_date) from t_order where jan_code = t_sales_plan_item.jan_code and arrive_date <= {18} and order_kbn = {48}) and sales_date <= {18}) sell_quantity_from_prev_arrive19" &
            ", (select ifnull(sum(quantity), 0) from t_sell where jan_code = i.jan_code and sell_date >= (select max(arrive_date) from t_order where jan_code = t_sell.jan_code and arrive_date <= {19} and order_kbn = {48}) and sell_date <= {13})" &
            " + (select ifnull(sum(sales_quantity), 0) from t_sales_plan_item where jan_code = i.jan_code and sales_date >= (select max(arrive_date) from t_order where jan_code = t_sales_plan_item.jan_code and arrive_date <= {19} and order_kbn = {48}) and sales_date <= {19}) sell_quantity_from_prev_arrive20" &
            ", (select ifnull(sum(quantity), 0) from t_sell where jan_code = i.jan_code and sell_date >= (select max(arrive_date) from t_order where jan_code = t_sell.jan_code and arrive_date <= {20} and order_kbn = {48}) and sell_date <= {13})" &
            " + (select ifnull(sum(sales_quantity), 0) from t_sales_plan_item where jan_code = i.jan_code and sales_date >= (select max(arrive_date) from t_order where jan_code = t_sales_plan_item.jan_code and arrive_date <= {20} and order_kbn = {48}) and sales_date <= {20}) sell_quantity_from_prev_arrive21" &
            ", sell_quantity_diary8.name_code sell_quantity_diary8_code, sell_quantity_diary8.name sell_quantity_diary8_name, sell_quantity_diary8.value1 sell_quantity_diary8_back_color, sell_quantity_diary8.value2 sell_quantity_diary8_fore_color" &
            ", sell_quantity_diary9.name_code sell_quantity_diary9_code, sell_quantity_diary9.name sell_quantity_diary9_name, sell_quantity_diary9.value1 sell_quantity_diary9_back_color, sell_quantity_diary9.value2 sell_quantity_diary9_fore_color" &
            ", sell_quantity_diary10.name_code sell_quantity_diary10_code, sell_quantity_diary10.name sell_quantity_diary10_name, sell_quantity_diary10.value1 sell_quantity_diary10_back_color, sell_quantity_diary10.value2 sell_quantity_diary10_fore_color" &
            ", sell_quantity_diary11.name_code sell_quantity_diary11_code, sell_quantity_diary11.name sell_quantity_diary11_name, sell_quantity_diary11.value1 sell_quantity_diary11_back_color, sell_quantity_diary11.value2 sell_quantity_diary11_fore_color" &
            ", sell_quantity_diary12.name_code sell_quantity_diary12_code, sell_quantity_diary12.name sell_quantity_diary12_name, sell_quantity_diary12.value1 sell_quantity_diary12_back_color, sell_quantity_diary12.value2 sell_quantity_diary12_fore_color" &
            ", sell_quantity_diary13.name_code sell_quantity_diary13_code, sell_quantity_diary13.name sell_quantity_diary13_name, sell_quantity_diary13.value1 sell_quantity_diary13_back_color, sell_quantity_diary13.value2 sell_quantity_diary13_fore_color" &
            ", sell_quantity_diary14.name_code sell_quantity_diary14_code, sell_quantity_diary14.name sell_quantity_diary14_name, sell_quantity_diary14.value1 sell_quantity_diary14_back_color, sell_quantity_diary14.value2 sell_quantity_diary14_fore_color" &
            ", arrive_quantity_diary8.name_code arrive_quantity_diary8_code, arrive_quantity_diary8.name arrive_quantity_diary8_name, arrive_quantity_diary8.value1 arrive_quantity_diary8_back_color, arrive_quantity_diary8.value2 arrive_quantity_diary8_fore_color" &
            ", arrive_quantity_diary9.name_code arrive_quantity_diary9_code, arrive_quantity_diary9.name arrive_quantity_diary9_name, arrive_quantity_diary9.value1 arrive_quantity_diary9_back_color, arrive_quantity_diary9.value2 arrive_quantity_diary9_fore_color" &
            ", arrive_quantity_diary10.name_code arrive_quantity_diary10_code, arrive_quantity_diary10.name arrive_quantity_diary10_name, arrive_quantity_diary10.value1 arrive_quantity_diary10_back_color, arrive_quantity_diary10.value2 arrive_quantity_diary10_fore_color" &
            ", arrive_quantity_diary11.name_code arrive_quantity_diary11_code, arrive_quantity_diary11.name arrive_quantity_diary11_name, arrive_quantity_diary11.value1 arrive_quantity_diary11_back_color, arrive_quantity_diary11.value2 arrive_quantity_diary11_fore_color" &
            ", arrive_quantity_diary12.name_code arrive_quantity_diary12_code, arrive_quantity_diary12.name arrive_quantity_diary12_name, arrive_quantity_diary12.value1 arrive_quantity_diary12_back_color, arrive_quantity_diary12.value2 arrive_quantity_diary12_fore_color" &
            ", arrive_quantity_diary13.name_code arrive_quantity_diary13_code, arrive_quantity_diary13.name arrive_quantity_diary13_name, arrive_quantity_diary13.value1 arrive_quantity_diary13_back_color, arrive_quantity_diary13.value2 arrive_quantity_diary13_fore_color" &
            ", arrive_quantity_diary14.name_code arrive_quantity_diary14_code, arrive_quantity_diary14.name arrive_quantity_diary14_name, arrive_quantity_diary14.value1 arrive_quantity_diary14_back_color, arrive_quantity_diary14.value2 arrive_quantity_diary14_fore_color" &
            ", order_quantity_diary8.name_code order_quantity_diary8_code, order_quantity_diary8.name order_quantity_diary8_name, order_quantity_diary8.value1 order_quantity_diary8_back_color, order_quantity_diary8.value2 order_quantity_diary8_fore_color" &
            ", order_quantity_diary9.name_code order_quantity_diary9_code, order_quantity_diary9.name order_quantity_diary9_name, order_quantity_diary9.value1 order_quantity_diary9_back_color, order_quantity_diary9.value2 order_quantity_diary9_fore_color" &
            ", order_quantity_diary10.name_code order_quantity_diary10_code, order_quantity_diary10.name order_quantity_diary10_name, order_quantity_diary10.value1 order_quantity_diary10_back_color, order_quantity_diary10.value2 order_quantity_diary10_fore_color" &
            ", order_quantity_diary11.name_code order_quantity_diary11_code, order_quantity_diary11.name order_quantity_diary11_name, order_quantity_diary11.value1 order_quantity_diary11_back_color, order_quantity_diary11.value2 order_quantity_diary11_fore_color" &
            ", order_quantity_diary12.name_code order_quantity_diary12_code, order_quantity_diary12.name order_quantity_diary12_name, order_quantity_diary12.value1 order_quantity_diary12_back_color, order_quantity_diary12.value2 order_quantity_diary12_fore_color" &
            ", order_quantity_diary13.name_code order_quantity_diary13_code, order_quantity_diary13.name order_quantity_diary13_name, order_quantity_diary13.value1 order_quantity_diary13_back_color, order_quantity_diary13.value2 order_quantity_diary13_fore_color" &
            ", order_quantity_diary14.name_code order_quantity_diary14_code, order_quantity_diary14.name order_quantity_diary14_name, order_quantity_diary14.value1 order_quantity_diary14_back_color, order_quantity_diary14.value2 order_quantity_diary14_fore_color" &
            ", ifnull((select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date >= {7} and sell_date <= {13}), 0) period_total" &
            ", (select max(sell_date) from t_sell where jan_code = i.jan_code and sell_date <= {13}) last_sell_date" &
            ", (select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date >= (select max(arrive_date) from t_order where jan_code = t_sell.jan_code and arrive_date <= {14} and order_kbn = {48}) and sell_date <= {14}) last_sell_quantity" &
            ", ifnull((select sum(order_quantity) from t_order where jan_code = i.jan_code and order_kbn = {48}), 0) * ifnull(case when ifnull(i.quantity_per_order_unit, 1) > 0 then i.quantity_per_order_unit else 1 end, 1) - ifnull((select sum(quantity) from t_sell s where s.jan_code = i.jan_code), 0) display_quantity" &
            ", (select max(order_date) from t_order where jan_code = i.jan_code and order_date <= {13}) last_order_date" &
            " from m_item i" &
            " left join m_kbn_name kn1 on kn1.kbn_code = {42} and kn1.name_code = i.seller_code" &
            " left join m_kbn_name kn4 on kn4.kbn_code = {43} and kn4.value1 = i.bumon_code" &
            " left join m_kbn_name kn12 on kn12.kbn_code = {42} and kn12.name_code = kn4.value1" &
            " left join m_kbn_name kn5 on kn5.kbn_code = {44} and kn5.name_code = i.class_code" &
            " left join m_kbn_name kn13 on kn13.kbn_code = {42} and kn13.name_code = kn5.value1" &
            " left join t_stock s on s.jan_code = i.jan_code and strftime('%Y%m%d', s.insert_datetime) >= {50}" &
            " left join m_kbn_name sell_quantity_diary8 on sell_quantity_diary8.kbn_code = {45} and sell_quantity_diary8.name_code = (select d1.value from t_diary d1 where d1.jan_code = i.jan_code and d1.eos_code = i.eos_code and d1.diary_date = {7} and d1.tier = 1 )" &
            " left join m_kbn_name sell_quantity_diary9 on sell_quantity_diary9.kbn_code = {45} and sell_quantity_diary9.name_code = (select d2.value from t_diary d2 where d2.jan_code = i.jan_code and d2.eos_code = i.eos_code and d2.diary_date = {8} and d2.tier = 1 )" &
            " left join m_kbn_name sell_quantity_diary10 on sell_quantity_diary10.kbn_code = {45} and sell_quantity_diary10.name_code = (select d3.value from t_diary d3 where d3.jan_code = i.jan_code and d3.eos_code = i.eos_code and d3.diary_date = {9} and d3.tier = 1 )" &
            " left join m_kbn_name sell_quantity_diary11 on sell_quantity_diary11.kbn_code = {45} and sell_quantity_diary11.name_code = (select d4.value from t_diary d4 where d4.jan_code = i.jan_code and d4.eos_code = i.eos_code and d4.diary_date = {10} and d4.tier = 1 )" &
            " left join m_kbn_name sell_quantity_diary12 on sell_quantity_diary12.kbn_code = {45} and sell_quantity_diary12.name_code = (select d5.value from t_diary d5 where d5.jan_code = i.jan_code and d5.eos_code = i.eos_code and d5.diary_date = {11} and d5.tier = 1 )" &
            " left join m_kbn_name sell_quantity_diary13 on sell_quantity_diary13.kbn_code = {45} and sell_quantity_diary13.name_code = (select d6.value from t_diary d6 where d6.jan_code = i.jan_code and d6.eos_code = i.eos_code and d6.diary_date = {12} and d6.tier = 1 )" &
            " left join m_kbn_name sell_quantity_diary14 on sell_quantity_diary14.kbn_code = {45} and sell_quantity_diary14.name_code = (select d7.value from t_diary d7 where d7.jan_code = i.jan_code and d7.eos_code = i.eos_code and d7.diary_date = {13} and d7.tier = 1 )" &
            " left join m_kbn_name arrive_quantity_diary8 on arrive_quantity_diary8.kbn_code = {46} and arrive_quantity_diary8.name_code = (select d8.value from t_diary d8 where d8.jan_code = i.jan_code and d8.eos_code = i.eos_code and d8.diary_date = {7} and d8.tier = 2 )" &
            " left join m_kbn_name arrive_quantity_diary9 on arrive_quantity_diary9.kbn_code = {46} and arrive_quantity_diary9.name_code = (select d9.value from t_diary d9 where d9.jan_code = i.jan_code and d9.eos_code = i.eos_code and d9.diary_date = {8} and d9.tier = 2 )" &
            " left join m_kbn_name arrive_quantity_diary10 on arrive_quantity_diary10.kbn_code = {46} and arrive_quantity_diary10.name_code = (select d10.value from t_diary d10 where d10.jan_code = i.jan_code and d10.eos_code = i.eos_code and d10.diary_date = {9} and d10.tier = 2 )" &
            " left join m_kbn_name arrive_quantity_diary11 on arrive_quantity_diary11.kbn_code = {46} and arrive_quantity_diary11.name_code = (select d11.value from t_diary d11 where d11.jan_code = i.jan_code and d11.eos_code = i.eos_code and d11.diary_date = {10} and d11.tier = 2 )" &
            " left join m_kbn_name arrive_quantity_diary12 on arrive_quantity_diary12.kbn_code = {46} and arrive_quantity_diary12.name_code = (select d12.value from t_diary d12 where d12.jan_code = i.jan_code and d12.eos_code = i.eos_code and d12.diary_date = {11} and d12.tier = 2 )" &
            " left join m_kbn_name arrive_quantity_diary13 on arrive_quantity_diary13.kbn_code = {46} and arrive_quantity_diary13.name_code = (select d13.value from t_diary d13 where d13.jan_code = i.jan_code and d13.eos_code = i.eos_code and d13.diary_date = {12} and d13.tier = 2 )" &
            " left join m_kbn_name arrive_quantity_diary14 on arrive_quantity_diary14.kbn_code = {46} and arrive_quantity_diary14.name_code = (select d14.value from t_diary d14 where d14.jan_code = i.jan_code and d14.eos_code = i.eos_code and d14.diary_date = {13} and d14.tier = 2 )" &
            " left join m_kbn_name order_quantity_diary8 on order_quantity_diary8.kbn_code = {47} and order_quantity_diary8.name_code = (select d15.value from t_diary d15 where d15.jan_code = i.jan_code and d15.eos_code = i.eos_code and d15.diary_date = {7} and d15.tier = 3 )" &
            " left join m_kbn_name order_quantity_diary9 on order_quantity_diary9.kbn_code = {47} and order_quantity_diary9.name_code = (select d16.value from t_diary d16 where d16.jan_code = i.jan_code and d16.eos_code = i.eos_code and d16.diary_date = {8} and d16.tier = 3 )" &
            " left join m_kbn_name order_quantity_diary10 on order_quantity_diary10.kbn_code = {47} and order_quantity_diary10.name_code = (select d17.value from t_diary d17 where d17.jan_code = i.jan_code and d17.eos_code = i.eos_code and d17.diary_date = {9} and d17.tier = 3 )" &
            " left join m_kbn_name order_quantity_diary11 on order_quantity_diary11.kbn_code = {47} and order_quantity_diary11.name_code = (select d18.value from t_diary d18 where d18.jan_code = i.jan_code and d18.eos_code = i.eos_code and d18.diary_date = {10} and d18.tier = 3 )" &
            " left join m_kbn_name order_quantity_diary12 on order_quantity_diary12.kbn_code = {47} and order_quantity_diary12.name_code = (select d19.value from t_diary d19 where d19.jan_code = i.jan_code and d19.eos_code = i.eos_code and d19.diary_date = {11} and d19.tier = 3 )" &
            " left join m_kbn_name order_quantity_diary13 on order_quantity_diary13.kbn_code = {47} and order_quantity_diary13.name_code = (select d20.value from t_diary d20 where d20.jan_code = i.jan_code and d20.eos_code = i.eos_code and d20.diary_date = {12} and d20.tier = 3 )" &
            " left join m_kbn_name order_quantity_diary14 on order_quantity_diary14.kbn_code = {47} and order_quantity_diary14.name_code = (select d21.value from t_diary d21 where d21.jan_code = i.jan_code and d21.eos_code = i.eos_code and d21.diary_date = {13} and d21.tier = 3 )" &
            " where period_total is not null and i.bumon_code = {49}" &
            " order by i.jan_code, i.eos_code, i.seller_code " _
                           , DBUtil.Q(_prevBaseDate.AddDays(-7).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-6).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-5).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-4).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-3).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-2).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-1).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(0).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+1).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+2).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+3).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+4).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+5).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+6).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_orderDate.AddDays(0).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_orderDate.AddDays(+1).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_orderDate.AddDays(+2).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_orderDate.AddDays(+3).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_orderDate.AddDays(+4).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_orderDate.AddDays(+5).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_orderDate.AddDays(+6).ToString("yyyy-MM-dd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-7).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-6).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-5).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-4).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-3).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-2).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(-1).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(0).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+1).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+2).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+3).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+4).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+5).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_prevBaseDate.AddDays(+6).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_orderDate.AddDays(0).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_orderDate.AddDays(+1).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_orderDate.AddDays(+2).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_orderDate.AddDays(+3).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_orderDate.AddDays(+4).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_orderDate.AddDays(+5).ToString("yyyyMMdd")) _
                           , DBUtil.Q(_orderDate.AddDays(+6).ToString("yyyyMMdd")) _
                           , DBUtil.Q(Constants.KbnCodeCustomerMaster) _
                           , DBUtil.Q(Constants.KbnCodeOrderBumonMaster) _
                           , DBUtil.Q(Constants.KbnCodeOrderClassMaster) _
                           , DBUtil.Q(Constants.KbnCodeSalesQuantityDiaryMaster) _
                           , DBUtil.Q(Constants.KbnCodeArriveQuantityDiaryMaster) _
                           , DBUtil.Q(Constants.KbnCodeOrderQuantityDiaryMaster) _
                           , DBUtil.Q(_orderKbn) _
                           , DBUtil.Q(_bumonCode) _
                           , DBUtil.Q(_operationStart.ToString("yyyyMMdd")) _
                           , DBUtil.Q(_operationStart.ToString("yyyy-MM-dd")) _
                           )

        ' last_sell_date and last_sell_quantity feed the default sort. period_total, the sales sum
        ' over the past-week days, is the numerator of the average in OrderQuantityAutoCalc.
        ' interval_type and interval_value fall back from the item to the department row, then the
        ' class row, then 1.
        Return sql
    End Function

    ''' <summary>
    ''' Numbers are grouped by tens: 1-10 晴, 11-20 曇, 21-30 雨, 31-40 雪. The 一時 and 時々 variants share
    ''' one image, e.g. 5 and 8. Any other number returns Nothing.
    ''' </summary>
    Private Function GetWeatherImage(ByVal weatherNo As Integer) As Image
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
            ' Numbers outside 1 to 40, including 0, reach this branch.
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Within each ten, +0 is the plain condition, +1..+3 are のち, +4..+6 are 一時 and +7..+9 are 時々.
    ''' Unknown numbers return an empty string, which is drawn as blank.
    ''' </summary>
    Private Function GetWeatherName(ByVal weatherNo As Integer) As String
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
            ' Numbers outside 1 to 40 reach this branch and return an empty string.
            Case Else
                Return String.Empty
        End Select
    End Function

End Class
