<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AO1012B
    Inherits AIOrder.BaseForm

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
        Me.dtpOrderDate = New System.Windows.Forms.DateTimePicker()
        Me.btnSearchSeller = New System.Windows.Forms.Button()
        Me.lblSellerName = New System.Windows.Forms.Label()
        Me.txtSellerCode = New System.Windows.Forms.TextBox()
        Me.lblSeller = New System.Windows.Forms.Label()
        Me.lblOrderDate = New System.Windows.Forms.Label()
        Me.lblDepartment = New System.Windows.Forms.Label()
        Me.txtDepartment = New System.Windows.Forms.TextBox()
        Me.lblOrdererName = New System.Windows.Forms.Label()
        Me.txtOrdererName = New System.Windows.Forms.TextBox()
        Me.lblArriveDate = New System.Windows.Forms.Label()
        Me.dtpArriveDate = New System.Windows.Forms.DateTimePicker()
        Me.lblOrderKbn = New System.Windows.Forms.Label()
        Me.lblBarcodeType = New System.Windows.Forms.Label()
        Me.ddlBarcodeType = New System.Windows.Forms.ComboBox()
        Me.ddlOrderKbn = New System.Windows.Forms.ComboBox()
        Me.lblBumon = New System.Windows.Forms.Label()
        Me.txtBumonCode = New System.Windows.Forms.TextBox()
        Me.lblBumonName = New System.Windows.Forms.Label()
        Me.ddlSortOrder = New System.Windows.Forms.ComboBox()
        Me.lblSortOrder = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'dtpOrderDate
        '
        Me.dtpOrderDate.Location = New System.Drawing.Point(200, 90)
        Me.dtpOrderDate.Name = "dtpOrderDate"
        Me.dtpOrderDate.Size = New System.Drawing.Size(162, 30)
        Me.dtpOrderDate.TabIndex = 2
        '
        'btnSearchSeller
        '
        Me.btnSearchSeller.Font = New System.Drawing.Font("メイリオ", 11.25!)
        Me.btnSearchSeller.Location = New System.Drawing.Point(364, 187)
        Me.btnSearchSeller.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.btnSearchSeller.Name = "btnSearchSeller"
        Me.btnSearchSeller.Size = New System.Drawing.Size(115, 35)
        Me.btnSearchSeller.TabIndex = 7
        Me.btnSearchSeller.Text = "検索..."
        Me.btnSearchSeller.UseVisualStyleBackColor = True
        '
        'lblSellerName
        '
        Me.lblSellerName.AutoSize = True
        Me.lblSellerName.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSellerName.Location = New System.Drawing.Point(196, 226)
        Me.lblSellerName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSellerName.Name = "lblSellerName"
        Me.lblSellerName.Size = New System.Drawing.Size(0, 23)
        Me.lblSellerName.TabIndex = 8
        '
        'txtSellerCode
        '
        Me.txtSellerCode.Font = New System.Drawing.Font("メイリオ", 11.25!)
        Me.txtSellerCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtSellerCode.Location = New System.Drawing.Point(200, 190)
        Me.txtSellerCode.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtSellerCode.Name = "txtSellerCode"
        Me.txtSellerCode.Size = New System.Drawing.Size(156, 30)
        Me.txtSellerCode.TabIndex = 6
        '
        'lblSeller
        '
        Me.lblSeller.AutoSize = True
        Me.lblSeller.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSeller.Location = New System.Drawing.Point(90, 193)
        Me.lblSeller.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSeller.Name = "lblSeller"
        Me.lblSeller.Size = New System.Drawing.Size(55, 23)
        Me.lblSeller.TabIndex = 5
        Me.lblSeller.Text = "発注先"
        '
        'lblOrderDate
        '
        Me.lblOrderDate.AutoSize = True
        Me.lblOrderDate.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOrderDate.Location = New System.Drawing.Point(90, 93)
        Me.lblOrderDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOrderDate.Name = "lblOrderDate"
        Me.lblOrderDate.Size = New System.Drawing.Size(55, 23)
        Me.lblOrderDate.TabIndex = 1
        Me.lblOrderDate.Text = "発注日"
        '
        'lblDepartment
        '
        Me.lblDepartment.AutoSize = True
        Me.lblDepartment.Location = New System.Drawing.Point(90, 268)
        Me.lblDepartment.Name = "lblDepartment"
        Me.lblDepartment.Size = New System.Drawing.Size(100, 23)
        Me.lblDepartment.TabIndex = 12
        Me.lblDepartment.Text = "発注先部署名"
        '
        'txtDepartment
        '
        Me.txtDepartment.Location = New System.Drawing.Point(200, 265)
        Me.txtDepartment.Name = "txtDepartment"
        Me.txtDepartment.Size = New System.Drawing.Size(279, 30)
        Me.txtDepartment.TabIndex = 13
        '
        'lblOrdererName
        '
        Me.lblOrdererName.AutoSize = True
        Me.lblOrdererName.Location = New System.Drawing.Point(90, 318)
        Me.lblOrdererName.Name = "lblOrdererName"
        Me.lblOrdererName.Size = New System.Drawing.Size(70, 23)
        Me.lblOrdererName.TabIndex = 14
        Me.lblOrdererName.Text = "発注者名"
        '
        'txtOrdererName
        '
        Me.txtOrdererName.Location = New System.Drawing.Point(200, 315)
        Me.txtOrdererName.Name = "txtOrdererName"
        Me.txtOrdererName.Size = New System.Drawing.Size(279, 30)
        Me.txtOrdererName.TabIndex = 15
        '
        'lblArriveDate
        '
        Me.lblArriveDate.AutoSize = True
        Me.lblArriveDate.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblArriveDate.Location = New System.Drawing.Point(90, 146)
        Me.lblArriveDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblArriveDate.Name = "lblArriveDate"
        Me.lblArriveDate.Size = New System.Drawing.Size(55, 23)
        Me.lblArriveDate.TabIndex = 3
        Me.lblArriveDate.Text = "入荷日"
        '
        'dtpArriveDate
        '
        Me.dtpArriveDate.Location = New System.Drawing.Point(200, 140)
        Me.dtpArriveDate.Name = "dtpArriveDate"
        Me.dtpArriveDate.Size = New System.Drawing.Size(162, 30)
        Me.dtpArriveDate.TabIndex = 4
        '
        'lblOrderKbn
        '
        Me.lblOrderKbn.AutoSize = True
        Me.lblOrderKbn.Location = New System.Drawing.Point(544, 268)
        Me.lblOrderKbn.Name = "lblOrderKbn"
        Me.lblOrderKbn.Size = New System.Drawing.Size(70, 23)
        Me.lblOrderKbn.TabIndex = 16
        Me.lblOrderKbn.Text = "発注区分"
        '
        'lblBarcodeType
        '
        Me.lblBarcodeType.AutoSize = True
        Me.lblBarcodeType.Location = New System.Drawing.Point(544, 318)
        Me.lblBarcodeType.Name = "lblBarcodeType"
        Me.lblBarcodeType.Size = New System.Drawing.Size(85, 23)
        Me.lblBarcodeType.TabIndex = 18
        Me.lblBarcodeType.Text = "バーコード"
        '
        'ddlBarcodeType
        '
        Me.ddlBarcodeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlBarcodeType.FormattingEnabled = True
        Me.ddlBarcodeType.Items.AddRange(New Object() {"JANコード", "EOSコード"})
        Me.ddlBarcodeType.Location = New System.Drawing.Point(635, 315)
        Me.ddlBarcodeType.Name = "ddlBarcodeType"
        Me.ddlBarcodeType.Size = New System.Drawing.Size(153, 31)
        Me.ddlBarcodeType.TabIndex = 19
        '
        'ddlOrderKbn
        '
        Me.ddlOrderKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlOrderKbn.FormattingEnabled = True
        Me.ddlOrderKbn.Items.AddRange(New Object() {"通常発注", "特売発注"})
        Me.ddlOrderKbn.Location = New System.Drawing.Point(635, 265)
        Me.ddlOrderKbn.Name = "ddlOrderKbn"
        Me.ddlOrderKbn.Size = New System.Drawing.Size(153, 31)
        Me.ddlOrderKbn.TabIndex = 17
        '
        'lblBumon
        '
        Me.lblBumon.AutoSize = True
        Me.lblBumon.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBumon.Location = New System.Drawing.Point(544, 193)
        Me.lblBumon.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBumon.Name = "lblBumon"
        Me.lblBumon.Size = New System.Drawing.Size(40, 23)
        Me.lblBumon.TabIndex = 9
        Me.lblBumon.Text = "部門"
        '
        'txtBumonCode
        '
        Me.txtBumonCode.Font = New System.Drawing.Font("メイリオ", 11.25!)
        Me.txtBumonCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBumonCode.Location = New System.Drawing.Point(635, 190)
        Me.txtBumonCode.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtBumonCode.Name = "txtBumonCode"
        Me.txtBumonCode.Size = New System.Drawing.Size(61, 30)
        Me.txtBumonCode.TabIndex = 10
        '
        'lblBumonName
        '
        Me.lblBumonName.AutoSize = True
        Me.lblBumonName.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBumonName.Location = New System.Drawing.Point(631, 226)
        Me.lblBumonName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBumonName.Name = "lblBumonName"
        Me.lblBumonName.Size = New System.Drawing.Size(0, 23)
        Me.lblBumonName.TabIndex = 11
        '
        'ddlSortOrder
        '
        Me.ddlSortOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlSortOrder.FormattingEnabled = True
        Me.ddlSortOrder.Items.AddRange(New Object() {"コード順", "棚No順"})
        Me.ddlSortOrder.Location = New System.Drawing.Point(635, 365)
        Me.ddlSortOrder.Name = "ddlSortOrder"
        Me.ddlSortOrder.Size = New System.Drawing.Size(153, 31)
        Me.ddlSortOrder.TabIndex = 18
        '
        'lblSortOrder
        '
        Me.lblSortOrder.AutoSize = True
        Me.lblSortOrder.Location = New System.Drawing.Point(544, 368)
        Me.lblSortOrder.Name = "lblSortOrder"
        Me.lblSortOrder.Size = New System.Drawing.Size(55, 23)
        Me.lblSortOrder.TabIndex = 17
        Me.lblSortOrder.Text = "並び順"
        '
        'AO1012B
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 474)
        Me.Controls.Add(Me.lblSortOrder)
        Me.Controls.Add(Me.ddlSortOrder)
        Me.Controls.Add(Me.lblBumonName)
        Me.Controls.Add(Me.txtBumonCode)
        Me.Controls.Add(Me.lblBumon)
        Me.Controls.Add(Me.ddlOrderKbn)
        Me.Controls.Add(Me.ddlBarcodeType)
        Me.Controls.Add(Me.dtpArriveDate)
        Me.Controls.Add(Me.lblArriveDate)
        Me.Controls.Add(Me.txtOrdererName)
        Me.Controls.Add(Me.lblBarcodeType)
        Me.Controls.Add(Me.lblOrdererName)
        Me.Controls.Add(Me.txtDepartment)
        Me.Controls.Add(Me.lblOrderKbn)
        Me.Controls.Add(Me.lblDepartment)
        Me.Controls.Add(Me.dtpOrderDate)
        Me.Controls.Add(Me.btnSearchSeller)
        Me.Controls.Add(Me.lblSellerName)
        Me.Controls.Add(Me.txtSellerCode)
        Me.Controls.Add(Me.lblSeller)
        Me.Controls.Add(Me.lblOrderDate)
        Me.Name = "AO1012B"
        Me.ProgramTitle = "発注申請書印刷"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.lblOrderDate, 0)
        Me.Controls.SetChildIndex(Me.lblSeller, 0)
        Me.Controls.SetChildIndex(Me.txtSellerCode, 0)
        Me.Controls.SetChildIndex(Me.lblSellerName, 0)
        Me.Controls.SetChildIndex(Me.btnSearchSeller, 0)
        Me.Controls.SetChildIndex(Me.dtpOrderDate, 0)
        Me.Controls.SetChildIndex(Me.lblDepartment, 0)
        Me.Controls.SetChildIndex(Me.lblOrderKbn, 0)
        Me.Controls.SetChildIndex(Me.txtDepartment, 0)
        Me.Controls.SetChildIndex(Me.lblOrdererName, 0)
        Me.Controls.SetChildIndex(Me.lblBarcodeType, 0)
        Me.Controls.SetChildIndex(Me.txtOrdererName, 0)
        Me.Controls.SetChildIndex(Me.lblArriveDate, 0)
        Me.Controls.SetChildIndex(Me.dtpArriveDate, 0)
        Me.Controls.SetChildIndex(Me.ddlBarcodeType, 0)
        Me.Controls.SetChildIndex(Me.ddlOrderKbn, 0)
        Me.Controls.SetChildIndex(Me.lblBumon, 0)
        Me.Controls.SetChildIndex(Me.txtBumonCode, 0)
        Me.Controls.SetChildIndex(Me.lblBumonName, 0)
        Me.Controls.SetChildIndex(Me.ddlSortOrder, 0)
        Me.Controls.SetChildIndex(Me.lblSortOrder, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dtpOrderDate As DateTimePicker
    Friend WithEvents btnSearchSeller As Button
    Private WithEvents lblSellerName As Label
    Friend WithEvents txtSellerCode As TextBox
    Private WithEvents lblSeller As Label
    Private WithEvents lblOrderDate As Label
    Friend WithEvents lblDepartment As Label
    Friend WithEvents txtDepartment As TextBox
    Friend WithEvents lblOrdererName As Label
    Friend WithEvents txtOrdererName As TextBox
    Private WithEvents lblArriveDate As Label
    Friend WithEvents dtpArriveDate As DateTimePicker
    Friend WithEvents lblOrderKbn As Label
    Friend WithEvents lblBarcodeType As Label
    Friend WithEvents ddlBarcodeType As ComboBox
    Friend WithEvents ddlOrderKbn As ComboBox
    Private WithEvents lblBumon As Label
    Friend WithEvents txtBumonCode As TextBox
    Private WithEvents lblBumonName As Label
    Friend WithEvents ddlSortOrder As ComboBox
    Friend WithEvents lblSortOrder As Label
End Class
