<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Menu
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
        Me.btnMenu1 = New System.Windows.Forms.Button()
        Me.lblMenuTitle = New System.Windows.Forms.Label()
        Me.btnMenu2 = New System.Windows.Forms.Button()
        Me.btnMenu3 = New System.Windows.Forms.Button()
        Me.btnMenu4 = New System.Windows.Forms.Button()
        Me.btnMenu5 = New System.Windows.Forms.Button()
        Me.btnMenu6 = New System.Windows.Forms.Button()
        Me.btnMenu7 = New System.Windows.Forms.Button()
        Me.btnMenu8 = New System.Windows.Forms.Button()
        Me.btnMenu9 = New System.Windows.Forms.Button()
        Me.btnMenu10 = New System.Windows.Forms.Button()
        Me.btnMenu11 = New System.Windows.Forms.Button()
        Me.btnMenu12 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnMenu1
        '
        Me.btnMenu1.Location = New System.Drawing.Point(12, 75)
        Me.btnMenu1.Name = "btnMenu1"
        Me.btnMenu1.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu1.TabIndex = 1
        Me.btnMenu1.Text = "Menu1"
        Me.btnMenu1.UseVisualStyleBackColor = True
        '
        'lblMenuTitle
        '
        Me.lblMenuTitle.Font = New System.Drawing.Font("メイリオ", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenuTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblMenuTitle.Name = "lblMenuTitle"
        Me.lblMenuTitle.Size = New System.Drawing.Size(776, 40)
        Me.lblMenuTitle.TabIndex = 0
        Me.lblMenuTitle.Text = "メニュー タイトル"
        Me.lblMenuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnMenu2
        '
        Me.btnMenu2.Location = New System.Drawing.Point(300, 75)
        Me.btnMenu2.Name = "btnMenu2"
        Me.btnMenu2.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu2.TabIndex = 2
        Me.btnMenu2.Text = "Menu2"
        Me.btnMenu2.UseVisualStyleBackColor = True
        '
        'btnMenu3
        '
        Me.btnMenu3.Location = New System.Drawing.Point(588, 75)
        Me.btnMenu3.Name = "btnMenu3"
        Me.btnMenu3.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu3.TabIndex = 3
        Me.btnMenu3.Text = "Menu3"
        Me.btnMenu3.UseVisualStyleBackColor = True
        '
        'btnMenu4
        '
        Me.btnMenu4.Location = New System.Drawing.Point(12, 175)
        Me.btnMenu4.Name = "btnMenu4"
        Me.btnMenu4.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu4.TabIndex = 4
        Me.btnMenu4.Text = "Menu4"
        Me.btnMenu4.UseVisualStyleBackColor = True
        '
        'btnMenu5
        '
        Me.btnMenu5.Location = New System.Drawing.Point(300, 175)
        Me.btnMenu5.Name = "btnMenu5"
        Me.btnMenu5.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu5.TabIndex = 5
        Me.btnMenu5.Text = "Menu5"
        Me.btnMenu5.UseVisualStyleBackColor = True
        '
        'btnMenu6
        '
        Me.btnMenu6.Location = New System.Drawing.Point(588, 175)
        Me.btnMenu6.Name = "btnMenu6"
        Me.btnMenu6.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu6.TabIndex = 6
        Me.btnMenu6.Text = "Menu6"
        Me.btnMenu6.UseVisualStyleBackColor = True
        '
        'btnMenu7
        '
        Me.btnMenu7.Location = New System.Drawing.Point(12, 275)
        Me.btnMenu7.Name = "btnMenu7"
        Me.btnMenu7.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu7.TabIndex = 7
        Me.btnMenu7.Text = "Menu7"
        Me.btnMenu7.UseVisualStyleBackColor = True
        '
        'btnMenu8
        '
        Me.btnMenu8.Location = New System.Drawing.Point(300, 275)
        Me.btnMenu8.Name = "btnMenu8"
        Me.btnMenu8.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu8.TabIndex = 8
        Me.btnMenu8.Text = "Menu8"
        Me.btnMenu8.UseVisualStyleBackColor = True
        '
        'btnMenu9
        '
        Me.btnMenu9.Location = New System.Drawing.Point(588, 275)
        Me.btnMenu9.Name = "btnMenu9"
        Me.btnMenu9.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu9.TabIndex = 9
        Me.btnMenu9.Text = "Menu9"
        Me.btnMenu9.UseVisualStyleBackColor = True
        '
        'btnMenu10
        '
        Me.btnMenu10.Location = New System.Drawing.Point(12, 375)
        Me.btnMenu10.Name = "btnMenu10"
        Me.btnMenu10.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu10.TabIndex = 10
        Me.btnMenu10.Text = "Menu10"
        Me.btnMenu10.UseVisualStyleBackColor = True
        '
        'btnMenu11
        '
        Me.btnMenu11.Location = New System.Drawing.Point(300, 375)
        Me.btnMenu11.Name = "btnMenu11"
        Me.btnMenu11.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu11.TabIndex = 11
        Me.btnMenu11.Text = "Menu11"
        Me.btnMenu11.UseVisualStyleBackColor = True
        '
        'btnMenu12
        '
        Me.btnMenu12.Location = New System.Drawing.Point(588, 375)
        Me.btnMenu12.Name = "btnMenu12"
        Me.btnMenu12.Size = New System.Drawing.Size(200, 60)
        Me.btnMenu12.TabIndex = 12
        Me.btnMenu12.Text = "Menu12"
        Me.btnMenu12.UseVisualStyleBackColor = True
        '
        'Menu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.lblMenuTitle)
        Me.Controls.Add(Me.btnMenu12)
        Me.Controls.Add(Me.btnMenu9)
        Me.Controls.Add(Me.btnMenu11)
        Me.Controls.Add(Me.btnMenu8)
        Me.Controls.Add(Me.btnMenu6)
        Me.Controls.Add(Me.btnMenu5)
        Me.Controls.Add(Me.btnMenu10)
        Me.Controls.Add(Me.btnMenu7)
        Me.Controls.Add(Me.btnMenu3)
        Me.Controls.Add(Me.btnMenu4)
        Me.Controls.Add(Me.btnMenu2)
        Me.Controls.Add(Me.btnMenu1)
        Me.FunctionGuideVisible = False
        Me.Name = "Menu"
        Me.ProgramTitle = ""
        Me.Text = "請求書管理システム"
        Me.TitleVisible = False
        Me.Controls.SetChildIndex(Me.btnMenu1, 0)
        Me.Controls.SetChildIndex(Me.btnMenu2, 0)
        Me.Controls.SetChildIndex(Me.btnMenu4, 0)
        Me.Controls.SetChildIndex(Me.btnMenu3, 0)
        Me.Controls.SetChildIndex(Me.btnMenu7, 0)
        Me.Controls.SetChildIndex(Me.btnMenu10, 0)
        Me.Controls.SetChildIndex(Me.btnMenu5, 0)
        Me.Controls.SetChildIndex(Me.btnMenu6, 0)
        Me.Controls.SetChildIndex(Me.btnMenu8, 0)
        Me.Controls.SetChildIndex(Me.btnMenu11, 0)
        Me.Controls.SetChildIndex(Me.btnMenu9, 0)
        Me.Controls.SetChildIndex(Me.btnMenu12, 0)
        Me.Controls.SetChildIndex(Me.lblMenuTitle, 0)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnMenu1 As Button
    Friend WithEvents lblMenuTitle As Label
    Friend WithEvents btnMenu2 As Button
    Friend WithEvents btnMenu3 As Button
    Friend WithEvents btnMenu4 As Button
    Friend WithEvents btnMenu5 As Button
    Friend WithEvents btnMenu6 As Button
    Friend WithEvents btnMenu7 As Button
    Friend WithEvents btnMenu8 As Button
    Friend WithEvents btnMenu9 As Button
    Friend WithEvents btnMenu10 As Button
    Friend WithEvents btnMenu11 As Button
    Friend WithEvents btnMenu12 As Button
End Class
