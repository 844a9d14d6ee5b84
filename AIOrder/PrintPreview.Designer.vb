<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintPreview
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnPrintAll = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ddlMagnification = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnGoFirst = New System.Windows.Forms.ToolStripButton()
        Me.btnGoPrevious = New System.Windows.Forms.ToolStripButton()
        Me.txtPage = New System.Windows.Forms.ToolStripTextBox()
        Me.btnGoNext = New System.Windows.Forms.ToolStripButton()
        Me.btnGoLast = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExit = New System.Windows.Forms.ToolStripButton()
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1.SuspendLayout()
        Me.pnlPreview.SuspendLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPrintAll, Me.ToolStripSeparator1, Me.ddlMagnification, Me.ToolStripSeparator2, Me.btnGoFirst, Me.btnGoPrevious, Me.txtPage, Me.btnGoNext, Me.btnGoLast, Me.ToolStripSeparator3, Me.btnExit})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(800, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnPrintAll
        '
        Me.btnPrintAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrintAll.Image = My.Resources.Resources.btnPrintAll_Image
        Me.btnPrintAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrintAll.Name = "btnPrintAll"
        Me.btnPrintAll.Size = New System.Drawing.Size(23, 22)
        Me.btnPrintAll.Text = "印刷"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ddlMagnification
        '
        Me.ddlMagnification.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlMagnification.Name = "ddlMagnification"
        Me.ddlMagnification.Size = New System.Drawing.Size(75, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnGoFirst
        '
        Me.btnGoFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGoFirst.Image = My.Resources.Resources.btnGoFirst_Image
        Me.btnGoFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGoFirst.Name = "btnGoFirst"
        Me.btnGoFirst.Size = New System.Drawing.Size(23, 22)
        Me.btnGoFirst.Text = "最初"
        '
        'btnGoPrevious
        '
        Me.btnGoPrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGoPrevious.Image = My.Resources.Resources.btnGoPrevious_Image
        Me.btnGoPrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGoPrevious.Name = "btnGoPrevious"
        Me.btnGoPrevious.Size = New System.Drawing.Size(23, 22)
        Me.btnGoPrevious.Text = "前"
        '
        'txtPage
        '
        Me.txtPage.Name = "txtPage"
        Me.txtPage.Size = New System.Drawing.Size(43, 25)
        Me.txtPage.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnGoNext
        '
        Me.btnGoNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGoNext.Image = My.Resources.Resources.btnGoNext_Image
        Me.btnGoNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGoNext.Name = "btnGoNext"
        Me.btnGoNext.Size = New System.Drawing.Size(23, 22)
        Me.btnGoNext.Text = "次"
        '
        'btnGoLast
        '
        Me.btnGoLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGoLast.Image = My.Resources.Resources.btnGoLast_Image
        Me.btnGoLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGoLast.Name = "btnGoLast"
        Me.btnGoLast.Size = New System.Drawing.Size(23, 22)
        Me.btnGoLast.Text = "最後"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnExit
        '
        Me.btnExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExit.Image = My.Resources.Resources.btnExit_Image
        Me.btnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(23, 22)
        Me.btnExit.Text = "閉じる"
        '
        'pnlPreview
        '
        Me.pnlPreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlPreview.AutoScroll = True
        Me.pnlPreview.Controls.Add(Me.picPreview)
        Me.pnlPreview.Location = New System.Drawing.Point(0, 27)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(800, 423)
        Me.pnlPreview.TabIndex = 1
        '
        'picPreview
        '
        Me.picPreview.Location = New System.Drawing.Point(0, 0)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(100, 50)
        Me.picPreview.TabIndex = 0
        Me.picPreview.TabStop = False
        '
        'PrintPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.pnlPreview)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "PrintPreview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "印刷プレビュー"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlPreview.ResumeLayout(False)
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents pnlPreview As Panel
    Friend WithEvents btnPrintAll As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ddlMagnification As ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents btnGoFirst As ToolStripButton
    Friend WithEvents btnGoPrevious As ToolStripButton
    Friend WithEvents txtPage As ToolStripTextBox
    Friend WithEvents btnGoNext As ToolStripButton
    Friend WithEvents btnGoLast As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents btnExit As ToolStripButton
    Friend WithEvents picPreview As PictureBox
End Class
