<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AO1011T2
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
        Me.lblArriveDate = New System.Windows.Forms.Label()
        Me.lnkFilter = New System.Windows.Forms.LinkLabel()
        Me.lblOrderDate = New System.Windows.Forms.Label()
        Me.lblBumon = New System.Windows.Forms.Label()
        Me.psgOrderList = New Cyrilor.PsGridView()
        Me.SuspendLayout()
        '
        'lblArriveDate
        '
        Me.lblArriveDate.AutoSize = True
        Me.lblArriveDate.Location = New System.Drawing.Point(204, 66)
        Me.lblArriveDate.Name = "lblArriveDate"
        Me.lblArriveDate.Size = New System.Drawing.Size(216, 23)
        Me.lblArriveDate.TabIndex = 11
        Me.lblArriveDate.Text = "入荷予定日: 2020/08/31 (月)"
        '
        'lnkFilter
        '
        Me.lnkFilter.AutoSize = True
        Me.lnkFilter.Location = New System.Drawing.Point(131, 89)
        Me.lnkFilter.Name = "lnkFilter"
        Me.lnkFilter.Size = New System.Drawing.Size(85, 23)
        Me.lnkFilter.TabIndex = 8
        Me.lnkFilter.TabStop = True
        Me.lnkFilter.Text = "その他条件"
        '
        'lblOrderDate
        '
        Me.lblOrderDate.AutoSize = True
        Me.lblOrderDate.Location = New System.Drawing.Point(12, 66)
        Me.lblOrderDate.Name = "lblOrderDate"
        Me.lblOrderDate.Size = New System.Drawing.Size(186, 23)
        Me.lblOrderDate.TabIndex = 10
        Me.lblOrderDate.Text = "発注日: 2020/08/31 (月)"
        '
        'lblBumon
        '
        Me.lblBumon.AutoSize = True
        Me.lblBumon.Location = New System.Drawing.Point(12, 89)
        Me.lblBumon.Name = "lblBumon"
        Me.lblBumon.Size = New System.Drawing.Size(113, 23)
        Me.lblBumon.TabIndex = 12
        Me.lblBumon.Text = "部門: 051 日配"
        '
        'psgOrderList
        '
        Me.psgOrderList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.psgOrderList.DataSource = Nothing
        Me.psgOrderList.EnterMoveDirection = Cyrilor.PsGridView.MoveDirection.Horizontal
        Me.psgOrderList.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.psgOrderList.HeaderDataSource = Nothing
        Me.psgOrderList.Location = New System.Drawing.Point(12, 115)
        Me.psgOrderList.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.psgOrderList.Name = "psgOrderList"
        Me.psgOrderList.Size = New System.Drawing.Size(775, 267)
        Me.psgOrderList.TabIndex = 9
        '
        'AO1011T2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.lblBumon)
        Me.Controls.Add(Me.lblArriveDate)
        Me.Controls.Add(Me.lnkFilter)
        Me.Controls.Add(Me.lblOrderDate)
        Me.Controls.Add(Me.psgOrderList)
        Me.Name = "AO1011T2"
        Me.ProgramTitle = "AI発注入力"
        Me.Text = "AO1011T2"
        Me.Controls.SetChildIndex(Me.psgOrderList, 0)
        Me.Controls.SetChildIndex(Me.lblOrderDate, 0)
        Me.Controls.SetChildIndex(Me.lnkFilter, 0)
        Me.Controls.SetChildIndex(Me.lblArriveDate, 0)
        Me.Controls.SetChildIndex(Me.lblBumon, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblArriveDate As Label
    Friend WithEvents lnkFilter As LinkLabel
    Friend WithEvents lblOrderDate As Label
    Friend WithEvents lblBumon As Label
    Friend WithEvents psgOrderList As Cyrilor.PsGridView
End Class
