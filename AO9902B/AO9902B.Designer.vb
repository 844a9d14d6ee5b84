<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AO9902B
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
        Me.txtFTPServer = New System.Windows.Forms.TextBox()
        Me.lblFTPServer = New System.Windows.Forms.Label()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtRemoteFolder = New System.Windows.Forms.TextBox()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblRemoteFolder = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblFileNameDescription = New System.Windows.Forms.Label()
        Me.txtLocalFolder = New System.Windows.Forms.TextBox()
        Me.lblLocalFolder = New System.Windows.Forms.Label()
        Me.btnReferFolder = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtFTPServer
        '
        Me.txtFTPServer.Font = New System.Drawing.Font("メイリオ", 11.25!)
        Me.txtFTPServer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtFTPServer.Location = New System.Drawing.Point(200, 90)
        Me.txtFTPServer.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtFTPServer.Name = "txtFTPServer"
        Me.txtFTPServer.Size = New System.Drawing.Size(150, 30)
        Me.txtFTPServer.TabIndex = 2
        '
        'lblFTPServer
        '
        Me.lblFTPServer.AutoSize = True
        Me.lblFTPServer.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFTPServer.Location = New System.Drawing.Point(90, 93)
        Me.lblFTPServer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFTPServer.Name = "lblFTPServer"
        Me.lblFTPServer.Size = New System.Drawing.Size(98, 23)
        Me.lblFTPServer.TabIndex = 1
        Me.lblFTPServer.Text = "FTPサーバー"
        '
        'txtUserID
        '
        Me.txtUserID.Font = New System.Drawing.Font("メイリオ", 11.25!)
        Me.txtUserID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtUserID.Location = New System.Drawing.Point(200, 132)
        Me.txtUserID.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(150, 30)
        Me.txtUserID.TabIndex = 4
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("メイリオ", 11.25!)
        Me.txtPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtPassword.Location = New System.Drawing.Point(200, 174)
        Me.txtPassword.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(150, 30)
        Me.txtPassword.TabIndex = 6
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'txtRemoteFolder
        '
        Me.txtRemoteFolder.Font = New System.Drawing.Font("メイリオ", 11.25!)
        Me.txtRemoteFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtRemoteFolder.Location = New System.Drawing.Point(200, 216)
        Me.txtRemoteFolder.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtRemoteFolder.Name = "txtRemoteFolder"
        Me.txtRemoteFolder.Size = New System.Drawing.Size(400, 30)
        Me.txtRemoteFolder.TabIndex = 8
        '
        'lblUserID
        '
        Me.lblUserID.AutoSize = True
        Me.lblUserID.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUserID.Location = New System.Drawing.Point(90, 135)
        Me.lblUserID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(87, 23)
        Me.lblUserID.TabIndex = 3
        Me.lblUserID.Text = "ユーザーID"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(90, 177)
        Me.lblPassword.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(85, 23)
        Me.lblPassword.TabIndex = 5
        Me.lblPassword.Text = "パスワード"
        '
        'lblRemoteFolder
        '
        Me.lblRemoteFolder.AutoSize = True
        Me.lblRemoteFolder.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRemoteFolder.Location = New System.Drawing.Point(90, 219)
        Me.lblRemoteFolder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRemoteFolder.Name = "lblRemoteFolder"
        Me.lblRemoteFolder.Size = New System.Drawing.Size(85, 23)
        Me.lblRemoteFolder.TabIndex = 7
        Me.lblRemoteFolder.Text = "フォルダー"
        '
        'txtFileName
        '
        Me.txtFileName.Font = New System.Drawing.Font("メイリオ", 11.25!)
        Me.txtFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtFileName.Location = New System.Drawing.Point(200, 258)
        Me.txtFileName.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(400, 30)
        Me.txtFileName.TabIndex = 10
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(90, 261)
        Me.lblFileName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(85, 23)
        Me.lblFileName.TabIndex = 9
        Me.lblFileName.Text = "ファイル名"
        '
        'lblFileNameDescription
        '
        Me.lblFileNameDescription.AutoSize = True
        Me.lblFileNameDescription.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileNameDescription.Location = New System.Drawing.Point(197, 294)
        Me.lblFileNameDescription.Name = "lblFileNameDescription"
        Me.lblFileNameDescription.Size = New System.Drawing.Size(408, 17)
        Me.lblFileNameDescription.TabIndex = 11
        Me.lblFileNameDescription.Text = "日付部分を「yymmdd」にしてください。処理日前日の値と置き換えられます。"
        '
        'txtLocalFolder
        '
        Me.txtLocalFolder.Font = New System.Drawing.Font("メイリオ", 11.25!)
        Me.txtLocalFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtLocalFolder.Location = New System.Drawing.Point(200, 330)
        Me.txtLocalFolder.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.txtLocalFolder.Name = "txtLocalFolder"
        Me.txtLocalFolder.Size = New System.Drawing.Size(400, 30)
        Me.txtLocalFolder.TabIndex = 11
        '
        'lblLocalFolder
        '
        Me.lblLocalFolder.AutoSize = True
        Me.lblLocalFolder.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLocalFolder.Location = New System.Drawing.Point(90, 333)
        Me.lblLocalFolder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLocalFolder.Name = "lblLocalFolder"
        Me.lblLocalFolder.Size = New System.Drawing.Size(55, 23)
        Me.lblLocalFolder.TabIndex = 10
        Me.lblLocalFolder.Text = "受信先"
        '
        'btnReferFolder
        '
        Me.btnReferFolder.Font = New System.Drawing.Font("メイリオ", 11.25!)
        Me.btnReferFolder.Location = New System.Drawing.Point(608, 327)
        Me.btnReferFolder.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.btnReferFolder.Name = "btnReferFolder"
        Me.btnReferFolder.Size = New System.Drawing.Size(115, 35)
        Me.btnReferFolder.TabIndex = 10
        Me.btnReferFolder.Text = "参照..."
        Me.btnReferFolder.UseVisualStyleBackColor = True
        '
        'AO9902B
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.btnReferFolder)
        Me.Controls.Add(Me.lblLocalFolder)
        Me.Controls.Add(Me.txtLocalFolder)
        Me.Controls.Add(Me.lblFileNameDescription)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.lblRemoteFolder)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.txtRemoteFolder)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUserID)
        Me.Controls.Add(Me.txtFTPServer)
        Me.Controls.Add(Me.lblFTPServer)
        Me.Name = "AO9902B"
        Me.ProgramTitle = "POSデータ受信設定"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.lblFTPServer, 0)
        Me.Controls.SetChildIndex(Me.txtFTPServer, 0)
        Me.Controls.SetChildIndex(Me.txtUserID, 0)
        Me.Controls.SetChildIndex(Me.txtPassword, 0)
        Me.Controls.SetChildIndex(Me.txtRemoteFolder, 0)
        Me.Controls.SetChildIndex(Me.lblUserID, 0)
        Me.Controls.SetChildIndex(Me.lblPassword, 0)
        Me.Controls.SetChildIndex(Me.lblRemoteFolder, 0)
        Me.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.Controls.SetChildIndex(Me.lblFileName, 0)
        Me.Controls.SetChildIndex(Me.lblFileNameDescription, 0)
        Me.Controls.SetChildIndex(Me.txtLocalFolder, 0)
        Me.Controls.SetChildIndex(Me.lblLocalFolder, 0)
        Me.Controls.SetChildIndex(Me.btnReferFolder, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtFTPServer As System.Windows.Forms.TextBox
    Private WithEvents lblFTPServer As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtRemoteFolder As System.Windows.Forms.TextBox
    Private WithEvents lblUserID As System.Windows.Forms.Label
    Private WithEvents lblPassword As System.Windows.Forms.Label
    Private WithEvents lblRemoteFolder As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Private WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblFileNameDescription As System.Windows.Forms.Label
    Friend WithEvents txtLocalFolder As System.Windows.Forms.TextBox
    Private WithEvents lblLocalFolder As System.Windows.Forms.Label
    Friend WithEvents btnReferFolder As System.Windows.Forms.Button
End Class
