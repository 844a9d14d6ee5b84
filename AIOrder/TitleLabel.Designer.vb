<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TitleLabel
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.lblProgramTitle = New System.Windows.Forms.Label()
        Me.lblProgramID = New System.Windows.Forms.Label()
        Me.lblProgramVersion = New System.Windows.Forms.Label()
        Me.picUnderbar = New System.Windows.Forms.PictureBox()
        CType(Me.picUnderbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblProgramTitle
        '
        Me.lblProgramTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgramTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblProgramTitle.Font = New System.Drawing.Font("メイリオ", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblProgramTitle.Location = New System.Drawing.Point(4, 0)
        Me.lblProgramTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProgramTitle.Name = "lblProgramTitle"
        Me.lblProgramTitle.Size = New System.Drawing.Size(693, 60)
        Me.lblProgramTitle.TabIndex = 0
        Me.lblProgramTitle.Text = "画面名"
        Me.lblProgramTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProgramID
        '
        Me.lblProgramID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgramID.BackColor = System.Drawing.Color.Transparent
        Me.lblProgramID.Location = New System.Drawing.Point(577, 12)
        Me.lblProgramID.Name = "lblProgramID"
        Me.lblProgramID.Size = New System.Drawing.Size(120, 23)
        Me.lblProgramID.TabIndex = 1
        Me.lblProgramID.Text = "IV0000B"
        Me.lblProgramID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblProgramVersion
        '
        Me.lblProgramVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgramVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblProgramVersion.Location = New System.Drawing.Point(577, 35)
        Me.lblProgramVersion.Name = "lblProgramVersion"
        Me.lblProgramVersion.Size = New System.Drawing.Size(120, 23)
        Me.lblProgramVersion.TabIndex = 2
        Me.lblProgramVersion.Text = "Ver. 1.0.0"
        Me.lblProgramVersion.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picUnderbar
        '
        Me.picUnderbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picUnderbar.BackColor = System.Drawing.Color.Black
        Me.picUnderbar.Location = New System.Drawing.Point(0, 58)
        Me.picUnderbar.Name = "picUnderbar"
        Me.picUnderbar.Size = New System.Drawing.Size(700, 2)
        Me.picUnderbar.TabIndex = 3
        Me.picUnderbar.TabStop = False
        '
        'TitleLabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Wheat
        Me.Controls.Add(Me.picUnderbar)
        Me.Controls.Add(Me.lblProgramVersion)
        Me.Controls.Add(Me.lblProgramID)
        Me.Controls.Add(Me.lblProgramTitle)
        Me.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.Name = "TitleLabel"
        Me.Size = New System.Drawing.Size(700, 60)
        CType(Me.picUnderbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblProgramTitle As Label
    Friend WithEvents lblProgramID As Label
    Friend WithEvents lblProgramVersion As Label
    Friend WithEvents picUnderbar As PictureBox
End Class
