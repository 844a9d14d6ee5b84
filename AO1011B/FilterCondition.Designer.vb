<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterCondition
    Inherits System.Windows.Forms.Form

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
        Me.lblJanCode = New System.Windows.Forms.Label()
        Me.lblEosCode = New System.Windows.Forms.Label()
        Me.lblItemName = New System.Windows.Forms.Label()
        Me.lblShelfNo = New System.Windows.Forms.Label()
        Me.lblClassCode = New System.Windows.Forms.Label()
        Me.txtEosCode = New System.Windows.Forms.TextBox()
        Me.txtJanCode = New System.Windows.Forms.TextBox()
        Me.txtClassCode = New System.Windows.Forms.TextBox()
        Me.txtShelfNo = New System.Windows.Forms.TextBox()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnApplication = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblJanCode
        '
        Me.lblJanCode.AutoSize = True
        Me.lblJanCode.Location = New System.Drawing.Point(12, 123)
        Me.lblJanCode.Name = "lblJanCode"
        Me.lblJanCode.Size = New System.Drawing.Size(83, 23)
        Me.lblJanCode.TabIndex = 6
        Me.lblJanCode.Text = "JANコード"
        '
        'lblEosCode
        '
        Me.lblEosCode.AutoSize = True
        Me.lblEosCode.Location = New System.Drawing.Point(12, 159)
        Me.lblEosCode.Name = "lblEosCode"
        Me.lblEosCode.Size = New System.Drawing.Size(91, 23)
        Me.lblEosCode.TabIndex = 8
        Me.lblEosCode.Text = "EOSコード"
        '
        'lblItemName
        '
        Me.lblItemName.AutoSize = True
        Me.lblItemName.Location = New System.Drawing.Point(12, 15)
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Size = New System.Drawing.Size(40, 23)
        Me.lblItemName.TabIndex = 0
        Me.lblItemName.Text = "品名"
        '
        'lblShelfNo
        '
        Me.lblShelfNo.AutoSize = True
        Me.lblShelfNo.Location = New System.Drawing.Point(12, 51)
        Me.lblShelfNo.Name = "lblShelfNo"
        Me.lblShelfNo.Size = New System.Drawing.Size(45, 23)
        Me.lblShelfNo.TabIndex = 2
        Me.lblShelfNo.Text = "棚No"
        '
        'lblClassCode
        '
        Me.lblClassCode.AutoSize = True
        Me.lblClassCode.Location = New System.Drawing.Point(12, 87)
        Me.lblClassCode.Name = "lblClassCode"
        Me.lblClassCode.Size = New System.Drawing.Size(85, 23)
        Me.lblClassCode.TabIndex = 4
        Me.lblClassCode.Text = "分類コード"
        '
        'txtEosCode
        '
        Me.txtEosCode.Location = New System.Drawing.Point(109, 156)
        Me.txtEosCode.Name = "txtEosCode"
        Me.txtEosCode.Size = New System.Drawing.Size(244, 30)
        Me.txtEosCode.TabIndex = 9
        '
        'txtJanCode
        '
        Me.txtJanCode.Location = New System.Drawing.Point(109, 120)
        Me.txtJanCode.Name = "txtJanCode"
        Me.txtJanCode.Size = New System.Drawing.Size(244, 30)
        Me.txtJanCode.TabIndex = 7
        '
        'txtClassCode
        '
        Me.txtClassCode.Location = New System.Drawing.Point(109, 84)
        Me.txtClassCode.Name = "txtClassCode"
        Me.txtClassCode.Size = New System.Drawing.Size(244, 30)
        Me.txtClassCode.TabIndex = 5
        '
        'txtShelfNo
        '
        Me.txtShelfNo.Location = New System.Drawing.Point(109, 48)
        Me.txtShelfNo.Name = "txtShelfNo"
        Me.txtShelfNo.Size = New System.Drawing.Size(244, 30)
        Me.txtShelfNo.TabIndex = 3
        '
        'txtItemName
        '
        Me.txtItemName.Location = New System.Drawing.Point(109, 12)
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.Size = New System.Drawing.Size(244, 30)
        Me.txtItemName.TabIndex = 1
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(199, 207)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(85, 30)
        Me.btnClear.TabIndex = 11
        Me.btnClear.Text = "クリア"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnApplication
        '
        Me.btnApplication.Location = New System.Drawing.Point(82, 207)
        Me.btnApplication.Name = "btnApplication"
        Me.btnApplication.Size = New System.Drawing.Size(85, 30)
        Me.btnApplication.TabIndex = 10
        Me.btnApplication.Text = "適用"
        Me.btnApplication.UseVisualStyleBackColor = True
        '
        'FilterCondition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(365, 249)
        Me.Controls.Add(Me.btnApplication)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.txtItemName)
        Me.Controls.Add(Me.txtShelfNo)
        Me.Controls.Add(Me.txtClassCode)
        Me.Controls.Add(Me.txtJanCode)
        Me.Controls.Add(Me.txtEosCode)
        Me.Controls.Add(Me.lblClassCode)
        Me.Controls.Add(Me.lblShelfNo)
        Me.Controls.Add(Me.lblItemName)
        Me.Controls.Add(Me.lblEosCode)
        Me.Controls.Add(Me.lblJanCode)
        Me.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.Name = "FilterCondition"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "絞り込み"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblJanCode As Label
    Friend WithEvents lblEosCode As Label
    Friend WithEvents lblItemName As Label
    Friend WithEvents lblShelfNo As Label
    Friend WithEvents lblClassCode As Label
    Friend WithEvents txtEosCode As TextBox
    Friend WithEvents txtJanCode As TextBox
    Friend WithEvents txtClassCode As TextBox
    Friend WithEvents txtShelfNo As TextBox
    Friend WithEvents txtItemName As TextBox
    Friend WithEvents btnClear As Button
    Friend WithEvents btnApplication As Button
End Class
