<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AO1011B
    Inherits BaseForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblOrderDate = New System.Windows.Forms.Label()
        Me.lblBumon = New System.Windows.Forms.Label()
        Me.dtpOrderDate = New System.Windows.Forms.DateTimePicker()
        Me.ddlBumonList = New System.Windows.Forms.ComboBox()
        Me.lblArriveDate = New System.Windows.Forms.Label()
        Me.dtpArriveDate = New System.Windows.Forms.DateTimePicker()
        Me.lblSeller = New System.Windows.Forms.Label()
        Me.txtSellerCode = New System.Windows.Forms.TextBox()
        Me.lblSellerName = New System.Windows.Forms.Label()
        Me.btnSearchSeller = New System.Windows.Forms.Button()
        Me.lblOrderAdjustRateUnit = New System.Windows.Forms.Label()
        Me.lblOrderAdjustRateTitle = New System.Windows.Forms.Label()
        Me.txtOrderAdjustRate = New System.Windows.Forms.TextBox()
        Me.chkPauseOrder = New System.Windows.Forms.CheckBox()
        Me.lblLowTemperatureTitle = New System.Windows.Forms.Label()
        Me.lblHighTemperatureTitle = New System.Windows.Forms.Label()
        Me.lblTemperatureSlash = New System.Windows.Forms.Label()
        Me.lblTemperatureTitle = New System.Windows.Forms.Label()
        Me.ddlWeather = New System.Windows.Forms.ComboBox()
        Me.lblWeatherTitle = New System.Windows.Forms.Label()
        Me.txtLowTemperature = New System.Windows.Forms.TextBox()
        Me.txtHighTemperature = New System.Windows.Forms.TextBox()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.lblMemoTitle = New System.Windows.Forms.Label()
        Me.lblLastOrderDate = New System.Windows.Forms.Label()
        Me.dtpLastOrderDateFrom = New System.Windows.Forms.DateTimePicker()
        Me.lblLastOrderDateThrough = New System.Windows.Forms.Label()
        Me.dtpLastOrderDateTo = New System.Windows.Forms.DateTimePicker()
        Me.SuspendLayout()
        '
        'lblOrderDate
        '
        Me.lblOrderDate.AutoSize = True
        Me.lblOrderDate.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOrderDate.Location = New System.Drawing.Point(100, 93)
        Me.lblOrderDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOrderDate.Name = "lblOrderDate"
        Me.lblOrderDate.Size = New System.Drawing.Size(55, 23)
        Me.lblOrderDate.TabIndex = 1
        Me.lblOrderDate.Text = "発注日"
        '
        'lblBumon
        '
        Me.lblBumon.AutoSize = True
        Me.lblBumon.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBumon.Location = New System.Drawing.Point(100, 143)
        Me.lblBumon.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBumon.Name = "lblBumon"
        Me.lblBumon.Size = New System.Drawing.Size(40, 23)
        Me.lblBumon.TabIndex = 3
        Me.lblBumon.Text = "部門"
        '
        'dtpOrderDate
        '
        Me.dtpOrderDate.Location = New System.Drawing.Point(200, 87)
        Me.dtpOrderDate.Name = "dtpOrderDate"
        Me.dtpOrderDate.Size = New System.Drawing.Size(162, 30)
        Me.dtpOrderDate.TabIndex = 2
        '
        'ddlBumonList
        '
        Me.ddlBumonList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlBumonList.FormattingEnabled = True
        Me.ddlBumonList.Items.AddRange(New Object() {"051 日配"})
        Me.ddlBumonList.Location = New System.Drawing.Point(200, 140)
        Me.ddlBumonList.Name = "ddlBumonList"
        Me.ddlBumonList.Size = New System.Drawing.Size(155, 31)
        Me.ddlBumonList.TabIndex = 4
        '
        'lblArriveDate
        '
        Me.lblArriveDate.AutoSize = True
        Me.lblArriveDate.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblArriveDate.Location = New System.Drawing.Point(100, 293)
        Me.lblArriveDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblArriveDate.Name = "lblArriveDate"
        Me.lblArriveDate.Size = New System.Drawing.Size(55, 23)
        Me.lblArriveDate.TabIndex = 9
        Me.lblArriveDate.Text = "入荷日"
        '
        'dtpArriveDate
        '
        Me.dtpArriveDate.Location = New System.Drawing.Point(200, 287)
        Me.dtpArriveDate.Name = "dtpArriveDate"
        Me.dtpArriveDate.Size = New System.Drawing.Size(162, 30)
        Me.dtpArriveDate.TabIndex = 10
        '
        'lblSeller
        '
        Me.lblSeller.AutoSize = True
        Me.lblSeller.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSeller.Location = New System.Drawing.Point(100, 193)
        Me.lblSeller.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSeller.Name = "lblSeller"
        Me.lblSeller.Size = New System.Drawing.Size(55, 23)
        Me.lblSeller.TabIndex = 5
        Me.lblSeller.Text = "取引先"
        '
        'txtSellerCode
        '
        Me.txtSellerCode.Location = New System.Drawing.Point(200, 190)
        Me.txtSellerCode.Name = "txtSellerCode"
        Me.txtSellerCode.Size = New System.Drawing.Size(123, 30)
        Me.txtSellerCode.TabIndex = 6
        '
        'lblSellerName
        '
        Me.lblSellerName.AutoSize = True
        Me.lblSellerName.Location = New System.Drawing.Point(196, 223)
        Me.lblSellerName.Name = "lblSellerName"
        Me.lblSellerName.Size = New System.Drawing.Size(0, 23)
        Me.lblSellerName.TabIndex = 7
        '
        'btnSearchSeller
        '
        Me.btnSearchSeller.Location = New System.Drawing.Point(329, 188)
        Me.btnSearchSeller.Name = "btnSearchSeller"
        Me.btnSearchSeller.Size = New System.Drawing.Size(85, 32)
        Me.btnSearchSeller.TabIndex = 8
        Me.btnSearchSeller.Text = "検索"
        Me.btnSearchSeller.UseVisualStyleBackColor = True
        '
        'lblOrderAdjustRateUnit
        '
        Me.lblOrderAdjustRateUnit.Location = New System.Drawing.Point(592, 263)
        Me.lblOrderAdjustRateUnit.Name = "lblOrderAdjustRateUnit"
        Me.lblOrderAdjustRateUnit.Size = New System.Drawing.Size(30, 23)
        Me.lblOrderAdjustRateUnit.TabIndex = 25
        Me.lblOrderAdjustRateUnit.Text = "倍"
        Me.lblOrderAdjustRateUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOrderAdjustRateTitle
        '
        Me.lblOrderAdjustRateTitle.Location = New System.Drawing.Point(424, 263)
        Me.lblOrderAdjustRateTitle.Name = "lblOrderAdjustRateTitle"
        Me.lblOrderAdjustRateTitle.Size = New System.Drawing.Size(106, 23)
        Me.lblOrderAdjustRateTitle.TabIndex = 24
        Me.lblOrderAdjustRateTitle.Text = "発注数増減"
        Me.lblOrderAdjustRateTitle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOrderAdjustRate
        '
        Me.txtOrderAdjustRate.Location = New System.Drawing.Point(536, 260)
        Me.txtOrderAdjustRate.Name = "txtOrderAdjustRate"
        Me.txtOrderAdjustRate.Size = New System.Drawing.Size(50, 30)
        Me.txtOrderAdjustRate.TabIndex = 20
        '
        'chkPauseOrder
        '
        Me.chkPauseOrder.AutoSize = True
        Me.chkPauseOrder.Location = New System.Drawing.Point(536, 217)
        Me.chkPauseOrder.Name = "chkPauseOrder"
        Me.chkPauseOrder.Size = New System.Drawing.Size(89, 27)
        Me.chkPauseOrder.TabIndex = 21
        Me.chkPauseOrder.Text = "発注中止"
        Me.chkPauseOrder.UseVisualStyleBackColor = True
        '
        'lblLowTemperatureTitle
        '
        Me.lblLowTemperatureTitle.AutoSize = True
        Me.lblLowTemperatureTitle.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLowTemperatureTitle.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblLowTemperatureTitle.Location = New System.Drawing.Point(618, 124)
        Me.lblLowTemperatureTitle.Name = "lblLowTemperatureTitle"
        Me.lblLowTemperatureTitle.Size = New System.Drawing.Size(32, 18)
        Me.lblLowTemperatureTitle.TabIndex = 23
        Me.lblLowTemperatureTitle.Text = "最低"
        '
        'lblHighTemperatureTitle
        '
        Me.lblHighTemperatureTitle.AutoSize = True
        Me.lblHighTemperatureTitle.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHighTemperatureTitle.ForeColor = System.Drawing.Color.Red
        Me.lblHighTemperatureTitle.Location = New System.Drawing.Point(533, 124)
        Me.lblHighTemperatureTitle.Name = "lblHighTemperatureTitle"
        Me.lblHighTemperatureTitle.Size = New System.Drawing.Size(32, 18)
        Me.lblHighTemperatureTitle.TabIndex = 22
        Me.lblHighTemperatureTitle.Text = "最高"
        '
        'lblTemperatureSlash
        '
        Me.lblTemperatureSlash.AutoSize = True
        Me.lblTemperatureSlash.Location = New System.Drawing.Point(598, 148)
        Me.lblTemperatureSlash.Name = "lblTemperatureSlash"
        Me.lblTemperatureSlash.Size = New System.Drawing.Size(17, 23)
        Me.lblTemperatureSlash.TabIndex = 30
        Me.lblTemperatureSlash.Text = "/"
        '
        'lblTemperatureTitle
        '
        Me.lblTemperatureTitle.AutoSize = True
        Me.lblTemperatureTitle.Location = New System.Drawing.Point(490, 148)
        Me.lblTemperatureTitle.Name = "lblTemperatureTitle"
        Me.lblTemperatureTitle.Size = New System.Drawing.Size(40, 23)
        Me.lblTemperatureTitle.TabIndex = 28
        Me.lblTemperatureTitle.Text = "気温"
        '
        'ddlWeather
        '
        Me.ddlWeather.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlWeather.FormattingEnabled = True
        Me.ddlWeather.Items.AddRange(New Object() {"晴", "晴のち曇", "晴のち雨", "晴のち雪", "晴一時曇", "晴一時雨", "晴一時雪", "晴時々曇", "晴時々雨", "晴時々雪", "曇", "曇のち晴", "曇のち雨", "曇のち雪", "曇一時晴", "曇一時雨", "曇一時雪", "曇時々晴", "曇時々雨", "曇時々雪", "雨", "雨のち晴", "雨のち曇", "雨のち雪", "雨一時晴", "雨一時曇", "雨一時雪", "雨時々晴", "雨時々曇", "雨時々雪", "雪", "雪のち晴", "雪のち曇", "雪のち雨", "雪一時晴", "雪一時止む", "雪一時雨", "雪時々晴", "雪時々止む", "雪時々雨"})
        Me.ddlWeather.Location = New System.Drawing.Point(536, 90)
        Me.ddlWeather.Name = "ddlWeather"
        Me.ddlWeather.Size = New System.Drawing.Size(141, 31)
        Me.ddlWeather.TabIndex = 27
        '
        'lblWeatherTitle
        '
        Me.lblWeatherTitle.AutoSize = True
        Me.lblWeatherTitle.Location = New System.Drawing.Point(490, 93)
        Me.lblWeatherTitle.Name = "lblWeatherTitle"
        Me.lblWeatherTitle.Size = New System.Drawing.Size(40, 23)
        Me.lblWeatherTitle.TabIndex = 26
        Me.lblWeatherTitle.Text = "天気"
        '
        'txtLowTemperature
        '
        Me.txtLowTemperature.Location = New System.Drawing.Point(621, 145)
        Me.txtLowTemperature.Name = "txtLowTemperature"
        Me.txtLowTemperature.Size = New System.Drawing.Size(56, 30)
        Me.txtLowTemperature.TabIndex = 31
        '
        'txtHighTemperature
        '
        Me.txtHighTemperature.Location = New System.Drawing.Point(536, 145)
        Me.txtHighTemperature.Name = "txtHighTemperature"
        Me.txtHighTemperature.Size = New System.Drawing.Size(56, 30)
        Me.txtHighTemperature.TabIndex = 29
        '
        'txtMemo
        '
        Me.txtMemo.Location = New System.Drawing.Point(536, 181)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(141, 30)
        Me.txtMemo.TabIndex = 33
        '
        'lblMemoTitle
        '
        Me.lblMemoTitle.AutoSize = True
        Me.lblMemoTitle.Location = New System.Drawing.Point(490, 184)
        Me.lblMemoTitle.Name = "lblMemoTitle"
        Me.lblMemoTitle.Size = New System.Drawing.Size(40, 23)
        Me.lblMemoTitle.TabIndex = 32
        Me.lblMemoTitle.Text = "備考"
        '
        'lblLastOrderDate
        '
        Me.lblLastOrderDate.AutoSize = True
        Me.lblLastOrderDate.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLastOrderDate.Location = New System.Drawing.Point(100, 343)
        Me.lblLastOrderDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLastOrderDate.Name = "lblLastOrderDate"
        Me.lblLastOrderDate.Size = New System.Drawing.Size(85, 23)
        Me.lblLastOrderDate.TabIndex = 10
        Me.lblLastOrderDate.Text = "最終発注日"
        '
        'dtpLastOrderDateFrom
        '
        Me.dtpLastOrderDateFrom.Location = New System.Drawing.Point(200, 337)
        Me.dtpLastOrderDateFrom.Name = "dtpLastOrderDateFrom"
        Me.dtpLastOrderDateFrom.Size = New System.Drawing.Size(162, 30)
        Me.dtpLastOrderDateFrom.TabIndex = 11
        '
        'lblLastOrderDateThrough
        '
        Me.lblLastOrderDateThrough.AutoSize = True
        Me.lblLastOrderDateThrough.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLastOrderDateThrough.Location = New System.Drawing.Point(369, 343)
        Me.lblLastOrderDateThrough.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLastOrderDateThrough.Name = "lblLastOrderDateThrough"
        Me.lblLastOrderDateThrough.Size = New System.Drawing.Size(25, 23)
        Me.lblLastOrderDateThrough.TabIndex = 11
        Me.lblLastOrderDateThrough.Text = "～"
        '
        'dtpLastOrderDateTo
        '
        Me.dtpLastOrderDateTo.Location = New System.Drawing.Point(401, 337)
        Me.dtpLastOrderDateTo.Name = "dtpLastOrderDateTo"
        Me.dtpLastOrderDateTo.Size = New System.Drawing.Size(162, 30)
        Me.dtpLastOrderDateTo.TabIndex = 12
        '
        'AO1011B
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.dtpLastOrderDateTo)
        Me.Controls.Add(Me.lblLastOrderDateThrough)
        Me.Controls.Add(Me.dtpLastOrderDateFrom)
        Me.Controls.Add(Me.lblLastOrderDate)
        Me.Controls.Add(Me.lblOrderAdjustRateUnit)
        Me.Controls.Add(Me.lblOrderAdjustRateTitle)
        Me.Controls.Add(Me.txtOrderAdjustRate)
        Me.Controls.Add(Me.chkPauseOrder)
        Me.Controls.Add(Me.lblLowTemperatureTitle)
        Me.Controls.Add(Me.lblHighTemperatureTitle)
        Me.Controls.Add(Me.lblTemperatureSlash)
        Me.Controls.Add(Me.lblTemperatureTitle)
        Me.Controls.Add(Me.ddlWeather)
        Me.Controls.Add(Me.lblWeatherTitle)
        Me.Controls.Add(Me.txtLowTemperature)
        Me.Controls.Add(Me.txtHighTemperature)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.lblMemoTitle)
        Me.Controls.Add(Me.btnSearchSeller)
        Me.Controls.Add(Me.lblSellerName)
        Me.Controls.Add(Me.txtSellerCode)
        Me.Controls.Add(Me.lblSeller)
        Me.Controls.Add(Me.dtpArriveDate)
        Me.Controls.Add(Me.ddlBumonList)
        Me.Controls.Add(Me.dtpOrderDate)
        Me.Controls.Add(Me.lblBumon)
        Me.Controls.Add(Me.lblOrderDate)
        Me.Controls.Add(Me.lblArriveDate)
        Me.Name = "AO1011B"
        Me.ProgramTitle = "発注入力"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.lblArriveDate, 0)
        Me.Controls.SetChildIndex(Me.lblOrderDate, 0)
        Me.Controls.SetChildIndex(Me.lblBumon, 0)
        Me.Controls.SetChildIndex(Me.dtpOrderDate, 0)
        Me.Controls.SetChildIndex(Me.ddlBumonList, 0)
        Me.Controls.SetChildIndex(Me.dtpArriveDate, 0)
        Me.Controls.SetChildIndex(Me.lblSeller, 0)
        Me.Controls.SetChildIndex(Me.txtSellerCode, 0)
        Me.Controls.SetChildIndex(Me.lblSellerName, 0)
        Me.Controls.SetChildIndex(Me.btnSearchSeller, 0)
        Me.Controls.SetChildIndex(Me.lblMemoTitle, 0)
        Me.Controls.SetChildIndex(Me.txtMemo, 0)
        Me.Controls.SetChildIndex(Me.txtHighTemperature, 0)
        Me.Controls.SetChildIndex(Me.txtLowTemperature, 0)
        Me.Controls.SetChildIndex(Me.lblWeatherTitle, 0)
        Me.Controls.SetChildIndex(Me.ddlWeather, 0)
        Me.Controls.SetChildIndex(Me.lblTemperatureTitle, 0)
        Me.Controls.SetChildIndex(Me.lblTemperatureSlash, 0)
        Me.Controls.SetChildIndex(Me.lblHighTemperatureTitle, 0)
        Me.Controls.SetChildIndex(Me.lblLowTemperatureTitle, 0)
        Me.Controls.SetChildIndex(Me.chkPauseOrder, 0)
        Me.Controls.SetChildIndex(Me.txtOrderAdjustRate, 0)
        Me.Controls.SetChildIndex(Me.lblOrderAdjustRateTitle, 0)
        Me.Controls.SetChildIndex(Me.lblOrderAdjustRateUnit, 0)
        Me.Controls.SetChildIndex(Me.lblLastOrderDate, 0)
        Me.Controls.SetChildIndex(Me.dtpLastOrderDateFrom, 0)
        Me.Controls.SetChildIndex(Me.lblLastOrderDateThrough, 0)
        Me.Controls.SetChildIndex(Me.dtpLastOrderDateTo, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents lblOrderDate As Label
    Private WithEvents lblBumon As Label
    Friend WithEvents dtpOrderDate As DateTimePicker
    Friend WithEvents ddlBumonList As ComboBox
    Private WithEvents lblArriveDate As Label
    Friend WithEvents dtpArriveDate As DateTimePicker
    Private WithEvents lblSeller As Label
    Friend WithEvents txtSellerCode As TextBox
    Friend WithEvents lblSellerName As Label
    Friend WithEvents btnSearchSeller As Button
    Friend WithEvents lblOrderAdjustRateUnit As Label
    Friend WithEvents lblOrderAdjustRateTitle As Label
    Friend WithEvents txtOrderAdjustRate As TextBox
    Friend WithEvents chkPauseOrder As CheckBox
    Friend WithEvents lblLowTemperatureTitle As Label
    Friend WithEvents lblHighTemperatureTitle As Label
    Friend WithEvents lblTemperatureSlash As Label
    Friend WithEvents lblTemperatureTitle As Label
    Friend WithEvents ddlWeather As ComboBox
    Friend WithEvents lblWeatherTitle As Label
    Friend WithEvents txtLowTemperature As TextBox
    Friend WithEvents txtHighTemperature As TextBox
    Friend WithEvents txtMemo As TextBox
    Friend WithEvents lblMemoTitle As Label
    Private WithEvents lblLastOrderDate As Label
    Friend WithEvents dtpLastOrderDateFrom As DateTimePicker
    Private WithEvents lblLastOrderDateThrough As Label
    Friend WithEvents dtpLastOrderDateTo As DateTimePicker
End Class
