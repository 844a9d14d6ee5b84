''' <summary>
''' A Windows Forms screen that gathers the order conditions for one order date: the department, the
''' seller code, the order and arrival dates, the weather and temperatures, a memo, a pause flag and
''' an adjustment rate. On F9 it saves the weather, memo and adjustment rows keyed by the order
''' date, then opens AO1011T, or AO1011T2 in AI mode, as a modal child. The Load handler and
''' dtpOrderDate_ValueChanged read the same three tables for the date on screen. A first
''' command-line argument of "ai" turns on AI mode. The parameterless constructor gives free entry,
''' and the other constructor presets and locks the department and order date.
''' </summary>
Public Class AO1011B
    ''' <summary>
    ''' Set only in the Load handler from the command line. It decides which child form F9 opens and
    ''' whether the last-order date range is shown.
    ''' </summary>
    Private _aiOrder As Boolean
    ''' <summary>
    ''' An empty value means the department can be chosen freely and the form comes back after the
    ''' child closes. A code that is found in the list locks the combo, and any non-empty value
    ''' makes F9 close the form afterwards.
    ''' </summary>
    Private _bumonCode As String
    Private _sellerCode As String
    ''' <summary>
    ''' Date.MinValue marks "no preset date": Load then uses today and tomorrow, and leaves the
    ''' order date editable.
    ''' </summary>
    Private _orderDate As Date
    Private _arriveDate As Date

    ''' <summary>
    ''' Sets up the mode, the function keys and the department list, applies any preset values, and
    ''' then fills the per-date fields from the database.
    ''' </summary>
    Private Sub AO1011B_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only the first argument is checked, case-insensitively, so "AI" also counts. Any other
        ' value, or no argument, gives normal mode.
        If My.Application.CommandLineArgs.Count > 0 Then
            If My.Application.CommandLineArgs(0).ToLower = "ai" Then
                _aiOrder = True
            Else
                _aiOrder = False
            End If
        Else
            _aiOrder = False
        End If

        Me.EnabledFunctions(FunctionKey.F9) = True
        Me.FunctionGuide(FunctionKey.F9) = "確認"
        Me.EnabledFunctions(FunctionKey.F12) = True
        Me.FunctionGuide(FunctionKey.F12) = "終了"

        'コンボボックスに部門一覧を読み込む
        LoadBumonList()
        ' If the preset code is not in the list, LoadBumonList has already selected the first
        ' item, and the combo stays enabled.
        If _bumonCode <> String.Empty Then
            For Each ddlData As DropDownListData In ddlBumonList.Items
                If ddlData.Key = _bumonCode Then
                    ddlBumonList.SelectedItem = ddlData
                    ddlBumonList.Enabled = False
                    Exit For
                End If
            Next
        End If

        txtSellerCode.Text = _sellerCode
        ' With no preset, the arrival date defaults to one day after the order date. A preset
        ' arrival date is shown but can still be edited.
        If _orderDate = Date.MinValue Then
            dtpOrderDate.Value = Today
            dtpArriveDate.Value = Today.AddDays(1)
        Else
            dtpOrderDate.Value = _orderDate
            dtpOrderDate.Enabled = False
            dtpArriveDate.Value = _arriveDate
        End If

        If _aiOrder Then
            ' The last-order range runs from 14 days before the order date through the order date
            ' itself, so it spans 15 calendar days.
            dtpLastOrderDateFrom.Value = dtpOrderDate.Value.AddDays(-14)
            dtpLastOrderDateTo.Value = dtpOrderDate.Value
        Else
            lblLastOrderDate.Visible = False
            dtpLastOrderDateFrom.Visible = False
            lblLastOrderDateThrough.Visible = False
            dtpLastOrderDateTo.Visible = False
        End If

        Dim dt As DataTable = Nothing
        ' Setting dtpOrderDate.Value above can already raise dtpOrderDate_ValueChanged, which runs
        ' these same reads. Repeating them here fills the fields even when the assignment left the
        ' value unchanged and raised no event.
        dt = DBUtil.ExecuteQuery(String.Format("select weather_no, high_temp, low_temp from t_weather where weather_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd"))))
        If dt.Rows.Count > 0 Then
            ' weather_no is stored 1-based while the combo index is 0-based: weather_no 3 selects
            ' index 2, and saving writes SelectedIndex + 1 back.
            ddlWeather.SelectedIndex = dt.Rows(0)("weather_no") - 1
            txtHighTemperature.Text = CStr(dt.Rows(0)("high_temp"))
            txtLowTemperature.Text = CStr(dt.Rows(0)("low_temp"))
        Else
            ddlWeather.SelectedIndex = -1
            txtHighTemperature.Text = String.Empty
            txtLowTemperature.Text = String.Empty
        End If

        dt = DBUtil.ExecuteQuery(String.Format("select memo from t_memo where memo_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd"))))
        If dt.Rows.Count > 0 Then
            txtMemo.Text = CStr(dt.Rows(0)("memo"))
        Else
            txtMemo.Text = String.Empty
        End If

        dt = DBUtil.ExecuteQuery(String.Format("select pause_order_flg, order_adjust_rate from t_adjust where adjust_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd"))))
        If dt.Rows.Count > 0 Then
            ' Only a stored flag of 1 checks the box; any other value leaves it unchecked.
            If dt.Rows(0)("pause_order_flg") = 1 Then
                chkPauseOrder.Checked = True
            Else
                chkPauseOrder.Checked = False
            End If
            If Not IsDBNull(dt.Rows(0)("order_adjust_rate")) Then
                ' The rate is shown with one decimal, so a stored 5 appears as "5.0". A NULL rate
                ' shows as an empty box.
                txtOrderAdjustRate.Text = Double.Parse(CStr(dt.Rows(0)("order_adjust_rate"))).ToString("0.0")
            Else
                txtOrderAdjustRate.Text = String.Empty
            End If
        Else
            chkPauseOrder.Checked = False
            txtOrderAdjustRate.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' F9 validates the input, saves the per-date rows and opens the order child form; F12 closes
    ''' this form.
    ''' </summary>
    Private Sub AO1011B_FunctionKeyDown(sender As Object, e As KeyEventArgs) Handles Me.FunctionKeyDown
        If e.KeyCode = Keys.F9 Then
            'データチェック
            If ddlWeather.SelectedIndex >= 0 Then
                If txtHighTemperature.Text = String.Empty OrElse txtLowTemperature.Text = String.Empty Then
                    MsgBox("気温を入力してください。", MsgBoxStyle.Exclamation, "AI 発注システム")
                    Return
                End If
                If Not IsNumeric(txtHighTemperature.Text) OrElse Not IsNumeric(txtLowTemperature.Text) Then
                    MsgBox("気温は数値で入力してください。", MsgBoxStyle.Exclamation, "AI 発注システム")
                    Return
                End If
            End If

            ' An empty rate is allowed and means "no rate"; it either clears the adjustment row or
            ' stores the pause flag alone.
            If txtOrderAdjustRate.Text <> String.Empty AndAlso Not IsNumeric(txtOrderAdjustRate.Text) Then
                MsgBox("発注数増減は数値で入力してください。", MsgBoxStyle.Exclamation, "AI 発注システム")
                Return
            End If

            Dim strSql As String
            Dim dt As DataTable

            ' Each table is upserted: a select by date decides between an insert and an update, so
            ' there is at most one row per date written from here.
            If ddlWeather.SelectedIndex >= 0 Then
                strSql = String.Format("select 'X' from t_weather where weather_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")))
                dt = DBUtil.ExecuteQuery(strSql)
                If dt.Rows.Count = 0 Then
                    ' The insert lists no columns, so it depends on t_weather's column order being
                    ' date, weather number, high temperature, low temperature.
                    strSql = String.Format("insert into t_weather values({0}, {1}, {2}, {3})", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")), ddlWeather.SelectedIndex + 1, DBUtil.Q(CDbl(txtHighTemperature.Text)), DBUtil.Q(CDbl(txtLowTemperature.Text)))
                    DBUtil.ExecuteNonQuery(strSql)
                Else
                    strSql = String.Format("update t_weather set weather_no = {1}, high_temp = {2}, low_temp = {3} where weather_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")), ddlWeather.SelectedIndex + 1, DBUtil.Q(CDbl(txtHighTemperature.Text)), DBUtil.Q(CDbl(txtLowTemperature.Text)))
                    DBUtil.ExecuteNonQuery(strSql)
                End If
            End If

            ' Clearing the memo deletes the stored memo for that date instead of saving an empty
            ' one.
            If txtMemo.Text <> String.Empty Then
                strSql = String.Format("select 'X' from t_memo where memo_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")))
                dt = DBUtil.ExecuteQuery(strSql)
                If dt.Rows.Count = 0 Then
                    strSql = String.Format("insert into t_memo values({0}, {1})", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")), DBUtil.Q(txtMemo.Text))
                    DBUtil.ExecuteNonQuery(strSql)
                Else
                    strSql = String.Format("update t_memo set memo = {1} where memo_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")), DBUtil.Q(txtMemo.Text))
                    DBUtil.ExecuteNonQuery(strSql)
                End If
            Else
                strSql = String.Format("delete from t_memo where memo_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")))
                DBUtil.ExecuteNonQuery(strSql)
            End If

            ' The adjustment row is kept only while the pause box is checked or a rate is entered;
            ' when both are empty, any existing row is removed.
            If chkPauseOrder.Checked = False AndAlso txtOrderAdjustRate.Text = String.Empty Then
                strSql = String.Format("delete from t_adjust where adjust_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")))
                DBUtil.ExecuteNonQuery(strSql)
            Else
                strSql = String.Format("select 'X' from t_adjust where adjust_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")))
                dt = DBUtil.ExecuteQuery(strSql)
                If dt.Rows.Count = 0 Then
                    If txtOrderAdjustRate.Text <> String.Empty Then
                        strSql = String.Format("insert into t_adjust values({0}, {1}, {2})", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")), DBUtil.Q(IIf(chkPauseOrder.Checked, 1, 0)), DBUtil.Q(Double.Parse(txtOrderAdjustRate.Text)))
                    Else
                        ' Without a rate, the rate column is filled from DBUtil.Q(String.Empty)
                        ' and no number is written.
                        strSql = String.Format("insert into t_adjust values({0}, {1}, {2})", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")), DBUtil.Q(IIf(chkPauseOrder.Checked, 1, 0)), DBUtil.Q(String.Empty))
                    End If
                    DBUtil.ExecuteNonQuery(strSql)
                Else
                    If txtOrderAdjustRate.Text <> String.Empty Then
                        strSql = String.Format("update t_adjust set pause_order_flg = {1}, order_adjust_rate = {2} where adjust_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")), DBUtil.Q(IIf(chkPauseOrder.Checked, 1, 0)), DBUtil.Q(Double.Parse(txtOrderAdjustRate.Text)))
                    Else
                        strSql = String.Format("update t_adjust set pause_order_flg = {1}, order_adjust_rate = {2} where adjust_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd")), DBUtil.Q(IIf(chkPauseOrder.Checked, 1, 0)), DBUtil.Q(String.Empty))
                    End If
                    DBUtil.ExecuteNonQuery(strSql)
                End If
            End If

            Dim item As DropDownListData = ddlBumonList.SelectedItem
            If _aiOrder = False Then
                Dim form As Form = New AO1011T(item.Key, txtSellerCode.Text, dtpOrderDate.Value, dtpArriveDate.Value)
                ' This form is hidden while the child runs. ShowDialog blocks until the child
                ' closes, and only then is the child disposed and this form shown again or closed.
                Me.Hide()
                form.ShowDialog()
                form.Dispose()
            Else
                Dim form As Form = New AO1011T2(item.Key, txtSellerCode.Text, dtpOrderDate.Value, dtpArriveDate.Value, dtpLastOrderDateFrom.Value, dtpLastOrderDateTo.Value)
                Me.Hide()
                form.ShowDialog()
                form.Dispose()
            End If

            ' Free-entry use returns to this screen for another date; a launch with a preset
            ' department ends when the child closes.
            If _bumonCode = String.Empty Then
                Me.Show()
            Else
                Me.Close()
            End If
        ElseIf e.KeyCode = Keys.F12 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads the departments from m_kbn_name under Constants.KbnCodeOrderBumonMaster, sorted by
    ''' name_code, binds them as the combo's data source, and selects the first one when the list is
    ''' not empty.
    ''' </summary>
    Private Sub LoadBumonList()
        Dim dataList As New DropDownListDataList

        Dim dt As DataTable = Nothing
        dt = DBUtil.ExecuteQuery(String.Format("select name_code, name from m_kbn_name where kbn_code = {0} order by name_code", DBUtil.Q(Constants.KbnCodeOrderBumonMaster)))
        For Each dr As DataRow In dt.Rows
            Dim item As New DropDownListData
            item.Key = dr("name_code")
            item.Value = dr("name")

            dataList.Add(item)
        Next

        ddlBumonList.DataSource = dataList
        If ddlBumonList.Items.Count > 0 Then
            ddlBumonList.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Opens the seller search prefilled with the current code. On OK, it copies the chosen code
    ''' back and calls the Validated handler directly, because setting Text in code does not raise
    ''' Validated.
    ''' </summary>
    Private Sub btnSearchSeller_Click(sender As Object, e As EventArgs) Handles btnSearchSeller.Click
        Dim form As New AO9001C
        form.CustomerCd = txtSellerCode.Text
        Dim ret As DialogResult = form.ShowDialog()
        If ret = DialogResult.OK Then
            txtSellerCode.Text = form.CustomerCd
            txtSellerCode_Validated(txtSellerCode, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the seller in m_kbn_name under the customer master code. value5 is a day offset
    ''' from the order date: a value of 2 sets the arrival date to the order date plus 2 days. An
    ''' unknown code clears the name but keeps the arrival date, and a NULL value5 leaves the
    ''' arrival date unchanged.
    ''' </summary>
    Private Sub txtSellerCode_Validated(sender As Object, e As EventArgs) Handles txtSellerCode.Validated
        Dim dt As DataTable = Nothing
        dt = DBUtil.ExecuteQuery(String.Format("select name, value5 from m_kbn_name where kbn_code = {0} and name_code = {1}", DBUtil.Q(Constants.KbnCodeCustomerMaster), DBUtil.Q(txtSellerCode.Text)))
        If dt.Rows.Count > 0 Then
            lblSellerName.Text = CStr(dt.Rows(0)("name"))
            If Not IsDBNull(dt.Rows(0)("value5")) Then
                dtpArriveDate.Value = dtpOrderDate.Value.AddDays(dt.Rows(0)("value5"))
            End If
        Else
            lblSellerName.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Reloads the weather, memo and adjustment for the newly chosen date. Unsaved edits made for
    ''' the previous date are overwritten without being stored.
    ''' </summary>
    Private Sub dtpOrderDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpOrderDate.ValueChanged
        Dim dt As DataTable = Nothing
        dt = DBUtil.ExecuteQuery(String.Format("select weather_no, high_temp, low_temp from t_weather where weather_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd"))))
        If dt.Rows.Count > 0 Then
            ddlWeather.SelectedIndex = dt.Rows(0)("weather_no") - 1
            txtHighTemperature.Text = CStr(dt.Rows(0)("high_temp"))
            txtLowTemperature.Text = CStr(dt.Rows(0)("low_temp"))
        Else
            ddlWeather.SelectedIndex = -1
            txtHighTemperature.Text = String.Empty
            txtLowTemperature.Text = String.Empty
        End If

        dt = DBUtil.ExecuteQuery(String.Format("select memo from t_memo where memo_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd"))))
        If dt.Rows.Count > 0 Then
            txtMemo.Text = CStr(dt.Rows(0)("memo"))
        Else
            txtMemo.Text = String.Empty
        End If

        dt = DBUtil.ExecuteQuery(String.Format("select pause_order_flg, order_adjust_rate from t_adjust where adjust_date = {0}", DBUtil.Q(dtpOrderDate.Value.ToString("yyyy-MM-dd"))))
        If dt.Rows.Count > 0 Then
            If dt.Rows(0)("pause_order_flg") = 1 Then
                chkPauseOrder.Checked = True
            Else
                chkPauseOrder.Checked = False
            End If
            If Not IsDBNull(dt.Rows(0)("order_adjust_rate")) Then
                txtOrderAdjustRate.Text = Double.Parse(CStr(dt.Rows(0)("order_adjust_rate"))).ToString("0.0")
            Else
                txtOrderAdjustRate.Text = String.Empty
            End If
        Else
            chkPauseOrder.Checked = False
            txtOrderAdjustRate.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Free-entry constructor: the empty strings and Date.MinValue values are the sentinels the
    ''' Load handler and F9 test for.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _bumonCode = String.Empty
        _sellerCode = String.Empty
        _orderDate = Date.MinValue
        _arriveDate = Date.MinValue

    End Sub

    ''' <summary>
    ''' Preset constructor. Passing Date.MinValue as orderDate still gives the default dates, and
    ''' passing an empty bumonCode still gives free department entry and a return to this screen
    ''' after the child.
    ''' </summary>
    Public Sub New(bumonCode As String, sellerCode As String, orderDate As Date, arriveDate As Date)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _bumonCode = bumonCode
        _sellerCode = sellerCode
        _orderDate = orderDate
        _arriveDate = arriveDate

    End Sub

End Class
