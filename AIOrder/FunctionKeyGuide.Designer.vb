<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FunctionKeyGuide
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
        Me.btnF2 = New System.Windows.Forms.Button()
        Me.btnF3 = New System.Windows.Forms.Button()
        Me.btnF4 = New System.Windows.Forms.Button()
        Me.btnF5 = New System.Windows.Forms.Button()
        Me.btnF7 = New System.Windows.Forms.Button()
        Me.btnF6 = New System.Windows.Forms.Button()
        Me.btnF8 = New System.Windows.Forms.Button()
        Me.btnF9 = New System.Windows.Forms.Button()
        Me.btnF11 = New System.Windows.Forms.Button()
        Me.btnF10 = New System.Windows.Forms.Button()
        Me.btnF12 = New System.Windows.Forms.Button()
        Me.lblF1 = New System.Windows.Forms.Label()
        Me.lblF2 = New System.Windows.Forms.Label()
        Me.lblF3 = New System.Windows.Forms.Label()
        Me.lblF4 = New System.Windows.Forms.Label()
        Me.lblF5 = New System.Windows.Forms.Label()
        Me.lblF7 = New System.Windows.Forms.Label()
        Me.lblF6 = New System.Windows.Forms.Label()
        Me.lblF8 = New System.Windows.Forms.Label()
        Me.lblF9 = New System.Windows.Forms.Label()
        Me.lblF11 = New System.Windows.Forms.Label()
        Me.lblF10 = New System.Windows.Forms.Label()
        Me.lblF12 = New System.Windows.Forms.Label()
        Me.tlpFunctions = New System.Windows.Forms.TableLayoutPanel()
        Me.btnF1 = New System.Windows.Forms.Button()
        Me.tlpFunctions.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnF2
        '
        Me.btnF2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF2.Enabled = False
        Me.btnF2.Location = New System.Drawing.Point(61, 2)
        Me.btnF2.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF2.Name = "btnF2"
        Me.btnF2.Size = New System.Drawing.Size(55, 23)
        Me.btnF2.TabIndex = 1
        Me.btnF2.Text = "F2"
        Me.btnF2.UseVisualStyleBackColor = True
        '
        'btnF3
        '
        Me.btnF3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF3.Enabled = False
        Me.btnF3.Location = New System.Drawing.Point(120, 2)
        Me.btnF3.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF3.Name = "btnF3"
        Me.btnF3.Size = New System.Drawing.Size(55, 23)
        Me.btnF3.TabIndex = 2
        Me.btnF3.Text = "F3"
        Me.btnF3.UseVisualStyleBackColor = True
        '
        'btnF4
        '
        Me.btnF4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF4.Enabled = False
        Me.btnF4.Location = New System.Drawing.Point(179, 2)
        Me.btnF4.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF4.Name = "btnF4"
        Me.btnF4.Size = New System.Drawing.Size(55, 23)
        Me.btnF4.TabIndex = 3
        Me.btnF4.Text = "F4"
        Me.btnF4.UseVisualStyleBackColor = True
        '
        'btnF5
        '
        Me.btnF5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF5.Enabled = False
        Me.btnF5.Location = New System.Drawing.Point(238, 2)
        Me.btnF5.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF5.Name = "btnF5"
        Me.btnF5.Size = New System.Drawing.Size(55, 23)
        Me.btnF5.TabIndex = 4
        Me.btnF5.Text = "F5"
        Me.btnF5.UseVisualStyleBackColor = True
        '
        'btnF7
        '
        Me.btnF7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF7.Enabled = False
        Me.btnF7.Location = New System.Drawing.Point(356, 2)
        Me.btnF7.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF7.Name = "btnF7"
        Me.btnF7.Size = New System.Drawing.Size(55, 23)
        Me.btnF7.TabIndex = 6
        Me.btnF7.Text = "F7"
        Me.btnF7.UseVisualStyleBackColor = True
        '
        'btnF6
        '
        Me.btnF6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF6.Enabled = False
        Me.btnF6.Location = New System.Drawing.Point(297, 2)
        Me.btnF6.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF6.Name = "btnF6"
        Me.btnF6.Size = New System.Drawing.Size(55, 23)
        Me.btnF6.TabIndex = 5
        Me.btnF6.Text = "F6"
        Me.btnF6.UseVisualStyleBackColor = True
        '
        'btnF8
        '
        Me.btnF8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF8.Enabled = False
        Me.btnF8.Location = New System.Drawing.Point(415, 2)
        Me.btnF8.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF8.Name = "btnF8"
        Me.btnF8.Size = New System.Drawing.Size(55, 23)
        Me.btnF8.TabIndex = 7
        Me.btnF8.Text = "F8"
        Me.btnF8.UseVisualStyleBackColor = True
        '
        'btnF9
        '
        Me.btnF9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF9.Enabled = False
        Me.btnF9.Location = New System.Drawing.Point(474, 2)
        Me.btnF9.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF9.Name = "btnF9"
        Me.btnF9.Size = New System.Drawing.Size(55, 23)
        Me.btnF9.TabIndex = 8
        Me.btnF9.Text = "F9"
        Me.btnF9.UseVisualStyleBackColor = True
        '
        'btnF11
        '
        Me.btnF11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF11.Enabled = False
        Me.btnF11.Location = New System.Drawing.Point(592, 2)
        Me.btnF11.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF11.Name = "btnF11"
        Me.btnF11.Size = New System.Drawing.Size(55, 23)
        Me.btnF11.TabIndex = 10
        Me.btnF11.Text = "F11"
        Me.btnF11.UseVisualStyleBackColor = True
        '
        'btnF10
        '
        Me.btnF10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF10.Enabled = False
        Me.btnF10.Location = New System.Drawing.Point(533, 2)
        Me.btnF10.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF10.Name = "btnF10"
        Me.btnF10.Size = New System.Drawing.Size(55, 23)
        Me.btnF10.TabIndex = 9
        Me.btnF10.Text = "F10"
        Me.btnF10.UseVisualStyleBackColor = True
        '
        'btnF12
        '
        Me.btnF12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF12.Enabled = False
        Me.btnF12.Location = New System.Drawing.Point(651, 2)
        Me.btnF12.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF12.Name = "btnF12"
        Me.btnF12.Size = New System.Drawing.Size(56, 23)
        Me.btnF12.TabIndex = 11
        Me.btnF12.Text = "F12"
        Me.btnF12.UseVisualStyleBackColor = True
        '
        'lblF1
        '
        Me.lblF1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF1.Enabled = False
        Me.lblF1.Location = New System.Drawing.Point(2, 27)
        Me.lblF1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF1.Name = "lblF1"
        Me.lblF1.Size = New System.Drawing.Size(55, 18)
        Me.lblF1.TabIndex = 12
        Me.lblF1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblF2
        '
        Me.lblF2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF2.Enabled = False
        Me.lblF2.Location = New System.Drawing.Point(61, 27)
        Me.lblF2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF2.Name = "lblF2"
        Me.lblF2.Size = New System.Drawing.Size(55, 18)
        Me.lblF2.TabIndex = 13
        Me.lblF2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblF3
        '
        Me.lblF3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF3.Enabled = False
        Me.lblF3.Location = New System.Drawing.Point(120, 27)
        Me.lblF3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF3.Name = "lblF3"
        Me.lblF3.Size = New System.Drawing.Size(55, 18)
        Me.lblF3.TabIndex = 14
        Me.lblF3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblF4
        '
        Me.lblF4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF4.Enabled = False
        Me.lblF4.Location = New System.Drawing.Point(179, 27)
        Me.lblF4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF4.Name = "lblF4"
        Me.lblF4.Size = New System.Drawing.Size(55, 18)
        Me.lblF4.TabIndex = 15
        Me.lblF4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblF5
        '
        Me.lblF5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF5.Enabled = False
        Me.lblF5.Location = New System.Drawing.Point(238, 27)
        Me.lblF5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF5.Name = "lblF5"
        Me.lblF5.Size = New System.Drawing.Size(55, 18)
        Me.lblF5.TabIndex = 16
        Me.lblF5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblF7
        '
        Me.lblF7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF7.Enabled = False
        Me.lblF7.Location = New System.Drawing.Point(356, 27)
        Me.lblF7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF7.Name = "lblF7"
        Me.lblF7.Size = New System.Drawing.Size(55, 18)
        Me.lblF7.TabIndex = 18
        Me.lblF7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblF6
        '
        Me.lblF6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF6.Enabled = False
        Me.lblF6.Location = New System.Drawing.Point(297, 27)
        Me.lblF6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF6.Name = "lblF6"
        Me.lblF6.Size = New System.Drawing.Size(55, 18)
        Me.lblF6.TabIndex = 17
        Me.lblF6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblF8
        '
        Me.lblF8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF8.Enabled = False
        Me.lblF8.Location = New System.Drawing.Point(415, 27)
        Me.lblF8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF8.Name = "lblF8"
        Me.lblF8.Size = New System.Drawing.Size(55, 18)
        Me.lblF8.TabIndex = 19
        Me.lblF8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblF9
        '
        Me.lblF9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF9.Enabled = False
        Me.lblF9.Location = New System.Drawing.Point(474, 27)
        Me.lblF9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF9.Name = "lblF9"
        Me.lblF9.Size = New System.Drawing.Size(55, 18)
        Me.lblF9.TabIndex = 20
        Me.lblF9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblF11
        '
        Me.lblF11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF11.Enabled = False
        Me.lblF11.Location = New System.Drawing.Point(592, 27)
        Me.lblF11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF11.Name = "lblF11"
        Me.lblF11.Size = New System.Drawing.Size(55, 18)
        Me.lblF11.TabIndex = 22
        Me.lblF11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblF10
        '
        Me.lblF10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF10.Enabled = False
        Me.lblF10.Location = New System.Drawing.Point(533, 27)
        Me.lblF10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF10.Name = "lblF10"
        Me.lblF10.Size = New System.Drawing.Size(55, 18)
        Me.lblF10.TabIndex = 21
        Me.lblF10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblF12
        '
        Me.lblF12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblF12.Enabled = False
        Me.lblF12.Location = New System.Drawing.Point(651, 27)
        Me.lblF12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblF12.Name = "lblF12"
        Me.lblF12.Size = New System.Drawing.Size(56, 18)
        Me.lblF12.TabIndex = 23
        Me.lblF12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tlpFunctions
        '
        Me.tlpFunctions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpFunctions.ColumnCount = 12
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.tlpFunctions.Controls.Add(Me.btnF1, 0, 0)
        Me.tlpFunctions.Controls.Add(Me.lblF12, 11, 1)
        Me.tlpFunctions.Controls.Add(Me.btnF2, 1, 0)
        Me.tlpFunctions.Controls.Add(Me.lblF11, 10, 1)
        Me.tlpFunctions.Controls.Add(Me.lblF10, 9, 1)
        Me.tlpFunctions.Controls.Add(Me.lblF8, 7, 1)
        Me.tlpFunctions.Controls.Add(Me.lblF1, 0, 1)
        Me.tlpFunctions.Controls.Add(Me.lblF9, 8, 1)
        Me.tlpFunctions.Controls.Add(Me.lblF4, 3, 1)
        Me.tlpFunctions.Controls.Add(Me.lblF6, 5, 1)
        Me.tlpFunctions.Controls.Add(Me.lblF7, 6, 1)
        Me.tlpFunctions.Controls.Add(Me.btnF3, 2, 0)
        Me.tlpFunctions.Controls.Add(Me.btnF4, 3, 0)
        Me.tlpFunctions.Controls.Add(Me.btnF5, 4, 0)
        Me.tlpFunctions.Controls.Add(Me.lblF2, 1, 1)
        Me.tlpFunctions.Controls.Add(Me.lblF5, 4, 1)
        Me.tlpFunctions.Controls.Add(Me.btnF6, 5, 0)
        Me.tlpFunctions.Controls.Add(Me.lblF3, 2, 1)
        Me.tlpFunctions.Controls.Add(Me.btnF7, 6, 0)
        Me.tlpFunctions.Controls.Add(Me.btnF8, 7, 0)
        Me.tlpFunctions.Controls.Add(Me.btnF9, 8, 0)
        Me.tlpFunctions.Controls.Add(Me.btnF10, 9, 0)
        Me.tlpFunctions.Controls.Add(Me.btnF11, 10, 0)
        Me.tlpFunctions.Controls.Add(Me.btnF12, 11, 0)
        Me.tlpFunctions.Location = New System.Drawing.Point(0, 0)
        Me.tlpFunctions.Name = "tlpFunctions"
        Me.tlpFunctions.RowCount = 2
        Me.tlpFunctions.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFunctions.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpFunctions.Size = New System.Drawing.Size(709, 60)
        Me.tlpFunctions.TabIndex = 0
        '
        'btnF1
        '
        Me.btnF1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF1.Enabled = False
        Me.btnF1.Location = New System.Drawing.Point(2, 2)
        Me.btnF1.Margin = New System.Windows.Forms.Padding(2)
        Me.btnF1.Name = "btnF1"
        Me.btnF1.Size = New System.Drawing.Size(55, 23)
        Me.btnF1.TabIndex = 0
        Me.btnF1.Text = "F1"
        Me.btnF1.UseVisualStyleBackColor = True
        '
        'FunctionKeyGuide
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Controls.Add(Me.tlpFunctions)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Name = "FunctionKeyGuide"
        Me.Size = New System.Drawing.Size(709, 60)
        Me.tlpFunctions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnF2 As Button
    Friend WithEvents btnF3 As Button
    Friend WithEvents btnF4 As Button
    Friend WithEvents btnF5 As Button
    Friend WithEvents btnF7 As Button
    Friend WithEvents btnF6 As Button
    Friend WithEvents btnF8 As Button
    Friend WithEvents btnF9 As Button
    Friend WithEvents btnF11 As Button
    Friend WithEvents btnF10 As Button
    Friend WithEvents btnF12 As Button
    Friend WithEvents lblF1 As Label
    Friend WithEvents lblF2 As Label
    Friend WithEvents lblF3 As Label
    Friend WithEvents lblF4 As Label
    Friend WithEvents lblF5 As Label
    Friend WithEvents lblF7 As Label
    Friend WithEvents lblF6 As Label
    Friend WithEvents lblF8 As Label
    Friend WithEvents lblF9 As Label
    Friend WithEvents lblF11 As Label
    Friend WithEvents lblF10 As Label
    Friend WithEvents lblF12 As Label
    Friend WithEvents tlpFunctions As TableLayoutPanel
    Friend WithEvents btnF1 As Button
End Class
