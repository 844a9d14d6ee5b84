<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PsGridView
    Inherits System.Windows.Forms.UserControl

    'UserControl の dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picTableData = New System.Windows.Forms.PictureBox()
        Me.vsbTableData = New System.Windows.Forms.VScrollBar()
        Me.hsbTableData = New System.Windows.Forms.HScrollBar()
        CType(Me.picTableData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTableData
        '
        Me.picTableData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picTableData.Location = New System.Drawing.Point(0, 0)
        Me.picTableData.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.picTableData.Name = "picTableData"
        Me.picTableData.Size = New System.Drawing.Size(183, 183)
        Me.picTableData.TabIndex = 4
        Me.picTableData.TabStop = False
        '
        'vsbTableData
        '
        Me.vsbTableData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsbTableData.LargeChange = 150
        Me.vsbTableData.Location = New System.Drawing.Point(183, 0)
        Me.vsbTableData.Maximum = 300
        Me.vsbTableData.Name = "vsbTableData"
        Me.vsbTableData.Size = New System.Drawing.Size(17, 183)
        Me.vsbTableData.SmallChange = 150
        Me.vsbTableData.TabIndex = 5
        '
        'hsbTableData
        '
        Me.hsbTableData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hsbTableData.Location = New System.Drawing.Point(0, 183)
        Me.hsbTableData.Name = "hsbTableData"
        Me.hsbTableData.Size = New System.Drawing.Size(183, 17)
        Me.hsbTableData.SmallChange = 10
        Me.hsbTableData.TabIndex = 6
        '
        'PsGridView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.hsbTableData)
        Me.Controls.Add(Me.vsbTableData)
        Me.Controls.Add(Me.picTableData)
        Me.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.Name = "PsGridView"
        Me.Size = New System.Drawing.Size(200, 200)
        CType(Me.picTableData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picTableData As PictureBox
    Friend WithEvents vsbTableData As VScrollBar
    Friend WithEvents hsbTableData As HScrollBar
End Class
