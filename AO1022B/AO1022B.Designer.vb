<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AO1022B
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
        Me.lblKbnCode = New System.Windows.Forms.Label()
        Me.dgvNameValueList = New AIOrder.AIODataGridView()
        Me.NameCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NameValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ddlKbnCode = New System.Windows.Forms.ComboBox()
        CType(Me.dgvNameValueList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblKbnCode
        '
        Me.lblKbnCode.AutoSize = True
        Me.lblKbnCode.Location = New System.Drawing.Point(12, 93)
        Me.lblKbnCode.Name = "lblKbnCode"
        Me.lblKbnCode.Size = New System.Drawing.Size(85, 23)
        Me.lblKbnCode.TabIndex = 1
        Me.lblKbnCode.Text = "区分コード"
        '
        'dgvNameValueList
        '
        Me.dgvNameValueList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvNameValueList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvNameValueList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvNameValueList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NameCode, Me.NameValue, Me.Value1, Me.Value2, Me.Value3, Me.Value4, Me.Value5, Me.Value6, Me.Value7, Me.Value8, Me.Value9, Me.Value10})
        Me.dgvNameValueList.Location = New System.Drawing.Point(12, 140)
        Me.dgvNameValueList.Name = "dgvNameValueList"
        Me.dgvNameValueList.RowTemplate.Height = 30
        Me.dgvNameValueList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNameValueList.Size = New System.Drawing.Size(776, 242)
        Me.dgvNameValueList.TabIndex = 3
        '
        'NameCode
        '
        Me.NameCode.DataPropertyName = "name_code"
        Me.NameCode.HeaderText = "名称コード"
        Me.NameCode.Name = "NameCode"
        Me.NameCode.Width = 110
        '
        'NameValue
        '
        Me.NameValue.DataPropertyName = "name"
        Me.NameValue.HeaderText = "名称"
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Width = 65
        '
        'Value1
        '
        Me.Value1.DataPropertyName = "value1"
        Me.Value1.HeaderText = "値1"
        Me.Value1.Name = "Value1"
        Me.Value1.Width = 59
        '
        'Value2
        '
        Me.Value2.DataPropertyName = "value2"
        Me.Value2.HeaderText = "値2"
        Me.Value2.Name = "Value2"
        Me.Value2.Width = 59
        '
        'Value3
        '
        Me.Value3.DataPropertyName = "value3"
        Me.Value3.HeaderText = "値3"
        Me.Value3.Name = "Value3"
        Me.Value3.Width = 59
        '
        'Value4
        '
        Me.Value4.DataPropertyName = "value4"
        Me.Value4.HeaderText = "値4"
        Me.Value4.Name = "Value4"
        Me.Value4.Width = 59
        '
        'Value5
        '
        Me.Value5.DataPropertyName = "value5"
        Me.Value5.HeaderText = "値5"
        Me.Value5.Name = "Value5"
        Me.Value5.Width = 59
        '
        'Value6
        '
        Me.Value6.DataPropertyName = "value6"
        Me.Value6.HeaderText = "値6"
        Me.Value6.Name = "Value6"
        Me.Value6.Width = 59
        '
        'Value7
        '
        Me.Value7.DataPropertyName = "value7"
        Me.Value7.HeaderText = "値7"
        Me.Value7.Name = "Value7"
        Me.Value7.Width = 59
        '
        'Value8
        '
        Me.Value8.DataPropertyName = "value8"
        Me.Value8.HeaderText = "値8"
        Me.Value8.Name = "Value8"
        Me.Value8.Width = 59
        '
        'Value9
        '
        Me.Value9.DataPropertyName = "value9"
        Me.Value9.HeaderText = "値9"
        Me.Value9.Name = "Value9"
        Me.Value9.Width = 59
        '
        'Value10
        '
        Me.Value10.DataPropertyName = "value10"
        Me.Value10.HeaderText = "値10"
        Me.Value10.Name = "Value10"
        Me.Value10.Width = 68
        '
        'ddlKbnCode
        '
        Me.ddlKbnCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlKbnCode.FormattingEnabled = True
        Me.ddlKbnCode.Location = New System.Drawing.Point(112, 90)
        Me.ddlKbnCode.Name = "ddlKbnCode"
        Me.ddlKbnCode.Size = New System.Drawing.Size(676, 31)
        Me.ddlKbnCode.TabIndex = 2
        '
        'AO1022B
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.ddlKbnCode)
        Me.Controls.Add(Me.dgvNameValueList)
        Me.Controls.Add(Me.lblKbnCode)
        Me.FunctionGuideVisible = True
        Me.Name = "AO1022B"
        Me.ProgramTitle = "区分名称マスタメンテナンス"
        Me.Text = "Form1"
        Me.TitleVisible = True
        Me.Controls.SetChildIndex(Me.lblKbnCode, 0)
        Me.Controls.SetChildIndex(Me.dgvNameValueList, 0)
        Me.Controls.SetChildIndex(Me.ddlKbnCode, 0)
        CType(Me.dgvNameValueList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblKbnCode As Label
    Friend WithEvents dgvNameValueList As AIODataGridView
    Friend WithEvents ddlKbnCode As ComboBox
    Friend WithEvents NameCode As DataGridViewTextBoxColumn
    Friend WithEvents NameValue As DataGridViewTextBoxColumn
    Friend WithEvents Value1 As DataGridViewTextBoxColumn
    Friend WithEvents Value2 As DataGridViewTextBoxColumn
    Friend WithEvents Value3 As DataGridViewTextBoxColumn
    Friend WithEvents Value4 As DataGridViewTextBoxColumn
    Friend WithEvents Value5 As DataGridViewTextBoxColumn
    Friend WithEvents Value6 As DataGridViewTextBoxColumn
    Friend WithEvents Value7 As DataGridViewTextBoxColumn
    Friend WithEvents Value8 As DataGridViewTextBoxColumn
    Friend WithEvents Value9 As DataGridViewTextBoxColumn
    Friend WithEvents Value10 As DataGridViewTextBoxColumn
End Class
