<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BaseForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ttlTitle = New AIOrder.TitleLabel()
        Me.fkgFunctionKeyGuide = New AIOrder.FunctionKeyGuide()
        Me.SuspendLayout()
        '
        'ttlTitle
        '
        Me.ttlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.ttlTitle.Location = New System.Drawing.Point(0, 0)
        Me.ttlTitle.Name = "ttlTitle"
        Me.ttlTitle.Size = New System.Drawing.Size(800, 60)
        Me.ttlTitle.TabIndex = 0
        Me.ttlTitle.TabStop = False
        '
        'fkgFunctionKeyGuide
        '
        Me.fkgFunctionKeyGuide.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fkgFunctionKeyGuide.Location = New System.Drawing.Point(0, 390)
        Me.fkgFunctionKeyGuide.Name = "fkgFunctionKeyGuide"
        Me.fkgFunctionKeyGuide.Size = New System.Drawing.Size(800, 60)
        Me.fkgFunctionKeyGuide.TabIndex = 1
        Me.fkgFunctionKeyGuide.TabStop = False
        '
        'BaseForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.ttlTitle)
        Me.Controls.Add(Me.fkgFunctionKeyGuide)
        Me.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.Name = "BaseForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AI 発注システム"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ttlTitle As AIOrder.TitleLabel
    Friend WithEvents fkgFunctionKeyGuide As AIOrder.FunctionKeyGuide
End Class
