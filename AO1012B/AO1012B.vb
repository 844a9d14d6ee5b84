' A form that gathers order-request criteria (dates, seller, department codes, order type, barcode
' type and sort order) and either prints or previews the pages that PrintCore builds from them. F9
' prints through a printer dialog, F10 opens a modal PrintPreview and F12 closes the form. Print
' and the PrintPage handler share _pc and _printingPage, so Print must set both before pd.Print
' starts raising pages. Validating the seller code looks it up in m_kbn_name and may overwrite the
' arrival date and department text.
Imports System.Drawing.Printing

Public Class AO1012B

    ''' <summary>
    ''' Next page to render; Print sets the start page and pd_PrintPage advances it after each page.
    ''' </summary>
    Private _printingPage As Integer
    ''' <summary>
    ''' Page source built in Print and read by every pd_PrintPage call of that print job.
    ''' </summary>
    Private _pc As PrintCore ' 印刷

#Region "FORM_LOAD"
    'Form load時のLogic
    Private Sub AO1012B_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.EnabledFunctions(FunctionKey.F9) = True
        Me.FunctionGuide(FunctionKey.F9) = "印刷"
        Me.EnabledFunctions(FunctionKey.F10) = True
        Me.FunctionGuide(FunctionKey.F10) = "ﾌﾟﾚﾋﾞｭｰ"
        Me.EnabledFunctions(FunctionKey.F12) = True
        Me.FunctionGuide(FunctionKey.F12) = "終了"

        Me.dtpOrderDate.Value = Today
        ' The default arrival is the next day; seller validation may replace it with the seller's
        ' own lead time.
        Me.dtpArriveDate.Value = Today.AddDays(1)
        ddlOrderKbn.SelectedIndex = 0
        ddlBarcodeType.SelectedIndex = 0
        ddlSortOrder.SelectedIndex = 0

    End Sub

    Private Sub AO1012B_FunctionKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.FunctionKeyDown
        If e.KeyCode = Keys.F9 Then
            Print()
        ElseIf e.KeyCode = Keys.F10 Then
            ShowPrintPreview()
        ElseIf e.KeyCode = Keys.F12 Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "EXECUTE DBM"
    Private Sub Print()
        Dim pdi As New System.Windows.Forms.PrintDialog

        If pdi.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim pd As New System.Drawing.Printing.PrintDocument

            pd.PrinterSettings = pdi.PrinterSettings
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            _pc = New PrintCore(dtpOrderDate.Value, dtpArriveDate.Value,
                                txtSellerCode.Text, txtBumonCode.Text, txtDepartment.Text, txtOrdererName.Text,
                                ddlOrderKbn.SelectedIndex, ddlBarcodeType.SelectedIndex, ddlSortOrder.SelectedIndex)
            ' MaxPage 0 means there is no data, so the job ends before pd.Print and the handler
            ' never runs.
            If _pc.MaxPage = 0 Then
                MsgBox("印刷できるデータがありません。", vbExclamation, "AI 発注システム")
                Exit Sub
            End If
            ' FromPage is 0 when no range was chosen, so printing starts at page 1; FromPage 3
            ' starts at page 3. ToPage is not read, so printing runs on to MaxPage.
            If pd.PrinterSettings.FromPage = 0 Then
                _printingPage = 1
            Else
                _printingPage = pd.PrinterSettings.FromPage
            End If

            pd.Print()
        End If

    End Sub

    Private Sub pd_PrintPage(sender As Object,
        e As PrintPageEventArgs)

        PrintPreview.PrintPage(_pc, e, _printingPage)
        ' Ends the job at MaxPage; for example, with MaxPage 4 and a start at page 1, the handler
        ' runs four times and sets HasMorePages on the first three.
        If _printingPage = _pc.MaxPage Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
            _printingPage += 1
        End If

    End Sub

    Private Sub ShowPrintPreview()
        ' The preview builds its own PrintCore from the same inputs and leaves _pc and
        ' _printingPage untouched.
        Dim pc As New PrintCore(dtpOrderDate.Value, dtpArriveDate.Value,
        txtSellerCode.Text, txtBumonCode.Text, txtDepartment.Text, txtOrdererName.Text,
        ddlOrderKbn.SelectedIndex, ddlBarcodeType.SelectedIndex, ddlSortOrder.SelectedIndex)

        Dim preview As New PrintPreview(pc)
        preview.DocumentTitle = "発注申請書"
        ' The form stays hidden while the modal preview is open and reappears only after the
        ' preview is disposed.
        Me.Hide()
        preview.ShowDialog()
        preview.Dispose()
        Me.Show()
    End Sub
#End Region

#Region "SHOW MASTER"
    Private Sub btnSearchSeller_Click(sender As Object, e As EventArgs) Handles btnSearchSeller.Click
        Dim frm As New AO9001C()
        frm.CustomerCd = txtSellerCode.Text
        ' Cancelling the search leaves the seller code as it was.
        If frm.ShowDialog <> DialogResult.OK Then
            frm.Dispose()
            Exit Sub
        End If
        txtSellerCode.Text = frm.CustomerCd
        frm.Dispose()
        ' Setting Text in code does not raise Validated, so it is called directly to refresh the
        ' name, arrival date and department.
        txtSellerCode_Validated(txtSellerCode, EventArgs.Empty)
    End Sub
#End Region

#Region "TEXTBOX VALIDATED"
    Private Sub txtSellerCode_Validated(sender As Object, e As EventArgs) Handles txtSellerCode.Validated

        ' 発注先名称取得
        Dim sql = String.Format("select name, value5, value6 from m_kbn_name where kbn_code = {0} and name_code = {1}",
                                DBUtil.Q(Constants.KbnCodeCustomerMaster), DBUtil.Q(txtSellerCode.Text))
        Dim dt As DataTable = DBUtil.ExecuteQuery(sql)

        If dt.Rows.Count > 0 Then
            lblSellerName.Text = dt.Rows(0)("name")
            If dt.Rows(0)("value5") IsNot DBNull.Value Then
                ' value5 holds a day count added to the current order date; with order date day 10
                ' and value5 of 3, the arrival date becomes day 13.
                dtpArriveDate.Value = dtpOrderDate.Value.AddDays(dt.Rows(0)("value5"))
            End If
            ' The department is overwritten only when value6 is non-blank; otherwise the user's
            ' text is kept.
            If (dt.Rows(0)("value6") IsNot DBNull.Value) AndAlso Not (dt.Rows(0)("value6") = String.Empty) Then
                txtDepartment.Text = dt.Rows(0)("value6")
            End If
        Else
            ' An unknown code clears only the name; the arrival date and department keep their
            ' values.
            lblSellerName.Text = String.Empty
        End If

    End Sub

    Private Sub txtBumonCode_Validated(sender As Object, e As EventArgs) Handles txtBumonCode.Validated
        ' A blank code skips the lookup and leaves lblBumonName unchanged.
        If Not (txtBumonCode.Text = String.Empty) Then
            ' Codes shorter than three characters are zero-padded before the lookup, so "7"
            ' becomes "007"; longer codes pass through unchanged.
            If txtBumonCode.Text.Length < 3 Then
                txtBumonCode.Text = txtBumonCode.Text.PadLeft(3, "0")
            End If
            Dim sql = String.Format("select name from m_kbn_name where kbn_code = {0} and name_code = {1}",
                                    DBUtil.Q(Constants.KbnCodeOrderBumonMaster), DBUtil.Q(txtBumonCode.Text))
            Dim dt As DataTable = DBUtil.ExecuteQuery(sql)

            If dt.Rows.Count > 0 Then
                lblBumonName.Text = dt.Rows(0)("name")
            Else
                lblBumonName.Text = String.Empty
            End If
        End If
    End Sub

#End Region

End Class
