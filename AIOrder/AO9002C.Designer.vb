<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AO9002C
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
        Me.lblPrevMonth = New System.Windows.Forms.Label()
        Me.lblYearMonth = New System.Windows.Forms.Label()
        Me.lblNextMonth = New System.Windows.Forms.Label()
        Me.lblSunday = New System.Windows.Forms.Label()
        Me.lblMonday = New System.Windows.Forms.Label()
        Me.lblTuesday = New System.Windows.Forms.Label()
        Me.lblWednesday = New System.Windows.Forms.Label()
        Me.lblThursday = New System.Windows.Forms.Label()
        Me.lblFriday = New System.Windows.Forms.Label()
        Me.lblSaturday = New System.Windows.Forms.Label()
        Me.lblDay1 = New System.Windows.Forms.Label()
        Me.lblDay2 = New System.Windows.Forms.Label()
        Me.lblDay3 = New System.Windows.Forms.Label()
        Me.lblDay4 = New System.Windows.Forms.Label()
        Me.lblDay5 = New System.Windows.Forms.Label()
        Me.lblDay6 = New System.Windows.Forms.Label()
        Me.lblDay7 = New System.Windows.Forms.Label()
        Me.lblDay8 = New System.Windows.Forms.Label()
        Me.lblDay9 = New System.Windows.Forms.Label()
        Me.lblDay10 = New System.Windows.Forms.Label()
        Me.lblDay11 = New System.Windows.Forms.Label()
        Me.lblDay12 = New System.Windows.Forms.Label()
        Me.lblDay13 = New System.Windows.Forms.Label()
        Me.lblDay14 = New System.Windows.Forms.Label()
        Me.lblDay15 = New System.Windows.Forms.Label()
        Me.lblDay16 = New System.Windows.Forms.Label()
        Me.lblDay17 = New System.Windows.Forms.Label()
        Me.lblDay18 = New System.Windows.Forms.Label()
        Me.lblDay19 = New System.Windows.Forms.Label()
        Me.lblDay20 = New System.Windows.Forms.Label()
        Me.lblDay21 = New System.Windows.Forms.Label()
        Me.lblDay22 = New System.Windows.Forms.Label()
        Me.lblDay23 = New System.Windows.Forms.Label()
        Me.lblDay24 = New System.Windows.Forms.Label()
        Me.lblDay25 = New System.Windows.Forms.Label()
        Me.lblDay26 = New System.Windows.Forms.Label()
        Me.lblDay27 = New System.Windows.Forms.Label()
        Me.lblDay28 = New System.Windows.Forms.Label()
        Me.lblDay35 = New System.Windows.Forms.Label()
        Me.lblDay34 = New System.Windows.Forms.Label()
        Me.lblDay33 = New System.Windows.Forms.Label()
        Me.lblDay32 = New System.Windows.Forms.Label()
        Me.lblDay31 = New System.Windows.Forms.Label()
        Me.lblDay30 = New System.Windows.Forms.Label()
        Me.lblDay29 = New System.Windows.Forms.Label()
        Me.dtpYearMonth = New System.Windows.Forms.DateTimePicker()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblDay36 = New System.Windows.Forms.Label()
        Me.lblDay37 = New System.Windows.Forms.Label()
        Me.lblDay38 = New System.Windows.Forms.Label()
        Me.lblDay39 = New System.Windows.Forms.Label()
        Me.lblDay40 = New System.Windows.Forms.Label()
        Me.lblDay41 = New System.Windows.Forms.Label()
        Me.lblDay42 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblPrevMonth
        '
        Me.lblPrevMonth.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPrevMonth.Location = New System.Drawing.Point(12, 15)
        Me.lblPrevMonth.Name = "lblPrevMonth"
        Me.lblPrevMonth.Size = New System.Drawing.Size(28, 23)
        Me.lblPrevMonth.TabIndex = 0
        Me.lblPrevMonth.Text = "＜"
        Me.lblPrevMonth.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblYearMonth
        '
        Me.lblYearMonth.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblYearMonth.Location = New System.Drawing.Point(68, 15)
        Me.lblYearMonth.Name = "lblYearMonth"
        Me.lblYearMonth.Size = New System.Drawing.Size(120, 23)
        Me.lblYearMonth.TabIndex = 1
        Me.lblYearMonth.Text = "9999年 12月"
        Me.lblYearMonth.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblNextMonth
        '
        Me.lblNextMonth.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblNextMonth.Location = New System.Drawing.Point(216, 15)
        Me.lblNextMonth.Name = "lblNextMonth"
        Me.lblNextMonth.Size = New System.Drawing.Size(28, 23)
        Me.lblNextMonth.TabIndex = 2
        Me.lblNextMonth.Text = "＞"
        Me.lblNextMonth.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSunday
        '
        Me.lblSunday.ForeColor = System.Drawing.Color.Red
        Me.lblSunday.Location = New System.Drawing.Point(12, 45)
        Me.lblSunday.Name = "lblSunday"
        Me.lblSunday.Size = New System.Drawing.Size(28, 23)
        Me.lblSunday.TabIndex = 3
        Me.lblSunday.Text = "日"
        Me.lblSunday.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMonday
        '
        Me.lblMonday.Location = New System.Drawing.Point(46, 45)
        Me.lblMonday.Name = "lblMonday"
        Me.lblMonday.Size = New System.Drawing.Size(28, 23)
        Me.lblMonday.TabIndex = 3
        Me.lblMonday.Text = "月"
        Me.lblMonday.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTuesday
        '
        Me.lblTuesday.Location = New System.Drawing.Point(80, 45)
        Me.lblTuesday.Name = "lblTuesday"
        Me.lblTuesday.Size = New System.Drawing.Size(28, 23)
        Me.lblTuesday.TabIndex = 3
        Me.lblTuesday.Text = "火"
        Me.lblTuesday.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblWednesday
        '
        Me.lblWednesday.Location = New System.Drawing.Point(114, 45)
        Me.lblWednesday.Name = "lblWednesday"
        Me.lblWednesday.Size = New System.Drawing.Size(28, 23)
        Me.lblWednesday.TabIndex = 3
        Me.lblWednesday.Text = "水"
        Me.lblWednesday.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblThursday
        '
        Me.lblThursday.Location = New System.Drawing.Point(148, 45)
        Me.lblThursday.Name = "lblThursday"
        Me.lblThursday.Size = New System.Drawing.Size(28, 23)
        Me.lblThursday.TabIndex = 3
        Me.lblThursday.Text = "木"
        Me.lblThursday.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblFriday
        '
        Me.lblFriday.Location = New System.Drawing.Point(182, 45)
        Me.lblFriday.Name = "lblFriday"
        Me.lblFriday.Size = New System.Drawing.Size(28, 23)
        Me.lblFriday.TabIndex = 3
        Me.lblFriday.Text = "金"
        Me.lblFriday.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSaturday
        '
        Me.lblSaturday.ForeColor = System.Drawing.Color.Blue
        Me.lblSaturday.Location = New System.Drawing.Point(216, 45)
        Me.lblSaturday.Name = "lblSaturday"
        Me.lblSaturday.Size = New System.Drawing.Size(28, 23)
        Me.lblSaturday.TabIndex = 3
        Me.lblSaturday.Text = "土"
        Me.lblSaturday.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay1
        '
        Me.lblDay1.ForeColor = System.Drawing.Color.Red
        Me.lblDay1.Location = New System.Drawing.Point(12, 75)
        Me.lblDay1.Name = "lblDay1"
        Me.lblDay1.Size = New System.Drawing.Size(28, 23)
        Me.lblDay1.TabIndex = 3
        Me.lblDay1.Text = "99"
        Me.lblDay1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay2
        '
        Me.lblDay2.Location = New System.Drawing.Point(46, 75)
        Me.lblDay2.Name = "lblDay2"
        Me.lblDay2.Size = New System.Drawing.Size(28, 23)
        Me.lblDay2.TabIndex = 3
        Me.lblDay2.Text = "99"
        Me.lblDay2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay3
        '
        Me.lblDay3.Location = New System.Drawing.Point(80, 75)
        Me.lblDay3.Name = "lblDay3"
        Me.lblDay3.Size = New System.Drawing.Size(28, 23)
        Me.lblDay3.TabIndex = 3
        Me.lblDay3.Text = "99"
        Me.lblDay3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay4
        '
        Me.lblDay4.Location = New System.Drawing.Point(114, 75)
        Me.lblDay4.Name = "lblDay4"
        Me.lblDay4.Size = New System.Drawing.Size(28, 23)
        Me.lblDay4.TabIndex = 3
        Me.lblDay4.Text = "99"
        Me.lblDay4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay5
        '
        Me.lblDay5.Location = New System.Drawing.Point(148, 75)
        Me.lblDay5.Name = "lblDay5"
        Me.lblDay5.Size = New System.Drawing.Size(28, 23)
        Me.lblDay5.TabIndex = 3
        Me.lblDay5.Text = "99"
        Me.lblDay5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay6
        '
        Me.lblDay6.Location = New System.Drawing.Point(182, 75)
        Me.lblDay6.Name = "lblDay6"
        Me.lblDay6.Size = New System.Drawing.Size(28, 23)
        Me.lblDay6.TabIndex = 3
        Me.lblDay6.Text = "99"
        Me.lblDay6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay7
        '
        Me.lblDay7.ForeColor = System.Drawing.Color.Blue
        Me.lblDay7.Location = New System.Drawing.Point(216, 75)
        Me.lblDay7.Name = "lblDay7"
        Me.lblDay7.Size = New System.Drawing.Size(28, 23)
        Me.lblDay7.TabIndex = 3
        Me.lblDay7.Text = "99"
        Me.lblDay7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay8
        '
        Me.lblDay8.ForeColor = System.Drawing.Color.Red
        Me.lblDay8.Location = New System.Drawing.Point(12, 105)
        Me.lblDay8.Name = "lblDay8"
        Me.lblDay8.Size = New System.Drawing.Size(28, 23)
        Me.lblDay8.TabIndex = 3
        Me.lblDay8.Text = "99"
        Me.lblDay8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay9
        '
        Me.lblDay9.Location = New System.Drawing.Point(46, 105)
        Me.lblDay9.Name = "lblDay9"
        Me.lblDay9.Size = New System.Drawing.Size(28, 23)
        Me.lblDay9.TabIndex = 3
        Me.lblDay9.Text = "99"
        Me.lblDay9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay10
        '
        Me.lblDay10.Location = New System.Drawing.Point(80, 105)
        Me.lblDay10.Name = "lblDay10"
        Me.lblDay10.Size = New System.Drawing.Size(28, 23)
        Me.lblDay10.TabIndex = 3
        Me.lblDay10.Text = "99"
        Me.lblDay10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay11
        '
        Me.lblDay11.Location = New System.Drawing.Point(114, 105)
        Me.lblDay11.Name = "lblDay11"
        Me.lblDay11.Size = New System.Drawing.Size(28, 23)
        Me.lblDay11.TabIndex = 3
        Me.lblDay11.Text = "99"
        Me.lblDay11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay12
        '
        Me.lblDay12.Location = New System.Drawing.Point(148, 105)
        Me.lblDay12.Name = "lblDay12"
        Me.lblDay12.Size = New System.Drawing.Size(28, 23)
        Me.lblDay12.TabIndex = 3
        Me.lblDay12.Text = "99"
        Me.lblDay12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay13
        '
        Me.lblDay13.Location = New System.Drawing.Point(182, 105)
        Me.lblDay13.Name = "lblDay13"
        Me.lblDay13.Size = New System.Drawing.Size(28, 23)
        Me.lblDay13.TabIndex = 3
        Me.lblDay13.Text = "99"
        Me.lblDay13.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay14
        '
        Me.lblDay14.ForeColor = System.Drawing.Color.Blue
        Me.lblDay14.Location = New System.Drawing.Point(216, 105)
        Me.lblDay14.Name = "lblDay14"
        Me.lblDay14.Size = New System.Drawing.Size(28, 23)
        Me.lblDay14.TabIndex = 3
        Me.lblDay14.Text = "99"
        Me.lblDay14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay15
        '
        Me.lblDay15.ForeColor = System.Drawing.Color.Red
        Me.lblDay15.Location = New System.Drawing.Point(12, 135)
        Me.lblDay15.Name = "lblDay15"
        Me.lblDay15.Size = New System.Drawing.Size(28, 23)
        Me.lblDay15.TabIndex = 3
        Me.lblDay15.Text = "99"
        Me.lblDay15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay16
        '
        Me.lblDay16.Location = New System.Drawing.Point(46, 135)
        Me.lblDay16.Name = "lblDay16"
        Me.lblDay16.Size = New System.Drawing.Size(28, 23)
        Me.lblDay16.TabIndex = 3
        Me.lblDay16.Text = "99"
        Me.lblDay16.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay17
        '
        Me.lblDay17.Location = New System.Drawing.Point(80, 135)
        Me.lblDay17.Name = "lblDay17"
        Me.lblDay17.Size = New System.Drawing.Size(28, 23)
        Me.lblDay17.TabIndex = 3
        Me.lblDay17.Text = "99"
        Me.lblDay17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay18
        '
        Me.lblDay18.Location = New System.Drawing.Point(114, 135)
        Me.lblDay18.Name = "lblDay18"
        Me.lblDay18.Size = New System.Drawing.Size(28, 23)
        Me.lblDay18.TabIndex = 3
        Me.lblDay18.Text = "99"
        Me.lblDay18.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay19
        '
        Me.lblDay19.Location = New System.Drawing.Point(148, 135)
        Me.lblDay19.Name = "lblDay19"
        Me.lblDay19.Size = New System.Drawing.Size(28, 23)
        Me.lblDay19.TabIndex = 3
        Me.lblDay19.Text = "99"
        Me.lblDay19.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay20
        '
        Me.lblDay20.Location = New System.Drawing.Point(182, 135)
        Me.lblDay20.Name = "lblDay20"
        Me.lblDay20.Size = New System.Drawing.Size(28, 23)
        Me.lblDay20.TabIndex = 3
        Me.lblDay20.Text = "99"
        Me.lblDay20.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay21
        '
        Me.lblDay21.ForeColor = System.Drawing.Color.Blue
        Me.lblDay21.Location = New System.Drawing.Point(216, 135)
        Me.lblDay21.Name = "lblDay21"
        Me.lblDay21.Size = New System.Drawing.Size(28, 23)
        Me.lblDay21.TabIndex = 3
        Me.lblDay21.Text = "99"
        Me.lblDay21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay22
        '
        Me.lblDay22.ForeColor = System.Drawing.Color.Red
        Me.lblDay22.Location = New System.Drawing.Point(12, 165)
        Me.lblDay22.Name = "lblDay22"
        Me.lblDay22.Size = New System.Drawing.Size(28, 23)
        Me.lblDay22.TabIndex = 3
        Me.lblDay22.Text = "99"
        Me.lblDay22.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay23
        '
        Me.lblDay23.Location = New System.Drawing.Point(46, 165)
        Me.lblDay23.Name = "lblDay23"
        Me.lblDay23.Size = New System.Drawing.Size(28, 23)
        Me.lblDay23.TabIndex = 3
        Me.lblDay23.Text = "99"
        Me.lblDay23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay24
        '
        Me.lblDay24.Location = New System.Drawing.Point(80, 165)
        Me.lblDay24.Name = "lblDay24"
        Me.lblDay24.Size = New System.Drawing.Size(28, 23)
        Me.lblDay24.TabIndex = 3
        Me.lblDay24.Text = "99"
        Me.lblDay24.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay25
        '
        Me.lblDay25.Location = New System.Drawing.Point(114, 165)
        Me.lblDay25.Name = "lblDay25"
        Me.lblDay25.Size = New System.Drawing.Size(28, 23)
        Me.lblDay25.TabIndex = 3
        Me.lblDay25.Text = "99"
        Me.lblDay25.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay26
        '
        Me.lblDay26.Location = New System.Drawing.Point(148, 165)
        Me.lblDay26.Name = "lblDay26"
        Me.lblDay26.Size = New System.Drawing.Size(28, 23)
        Me.lblDay26.TabIndex = 3
        Me.lblDay26.Text = "99"
        Me.lblDay26.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay27
        '
        Me.lblDay27.Location = New System.Drawing.Point(182, 165)
        Me.lblDay27.Name = "lblDay27"
        Me.lblDay27.Size = New System.Drawing.Size(28, 23)
        Me.lblDay27.TabIndex = 3
        Me.lblDay27.Text = "99"
        Me.lblDay27.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay28
        '
        Me.lblDay28.ForeColor = System.Drawing.Color.Blue
        Me.lblDay28.Location = New System.Drawing.Point(216, 165)
        Me.lblDay28.Name = "lblDay28"
        Me.lblDay28.Size = New System.Drawing.Size(28, 23)
        Me.lblDay28.TabIndex = 3
        Me.lblDay28.Text = "99"
        Me.lblDay28.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay35
        '
        Me.lblDay35.ForeColor = System.Drawing.Color.Blue
        Me.lblDay35.Location = New System.Drawing.Point(216, 195)
        Me.lblDay35.Name = "lblDay35"
        Me.lblDay35.Size = New System.Drawing.Size(28, 23)
        Me.lblDay35.TabIndex = 4
        Me.lblDay35.Text = "99"
        Me.lblDay35.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay34
        '
        Me.lblDay34.Location = New System.Drawing.Point(182, 195)
        Me.lblDay34.Name = "lblDay34"
        Me.lblDay34.Size = New System.Drawing.Size(28, 23)
        Me.lblDay34.TabIndex = 5
        Me.lblDay34.Text = "99"
        Me.lblDay34.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay33
        '
        Me.lblDay33.Location = New System.Drawing.Point(148, 195)
        Me.lblDay33.Name = "lblDay33"
        Me.lblDay33.Size = New System.Drawing.Size(28, 23)
        Me.lblDay33.TabIndex = 6
        Me.lblDay33.Text = "99"
        Me.lblDay33.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay32
        '
        Me.lblDay32.Location = New System.Drawing.Point(114, 195)
        Me.lblDay32.Name = "lblDay32"
        Me.lblDay32.Size = New System.Drawing.Size(28, 23)
        Me.lblDay32.TabIndex = 7
        Me.lblDay32.Text = "99"
        Me.lblDay32.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay31
        '
        Me.lblDay31.Location = New System.Drawing.Point(80, 195)
        Me.lblDay31.Name = "lblDay31"
        Me.lblDay31.Size = New System.Drawing.Size(28, 23)
        Me.lblDay31.TabIndex = 8
        Me.lblDay31.Text = "99"
        Me.lblDay31.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay30
        '
        Me.lblDay30.Location = New System.Drawing.Point(46, 195)
        Me.lblDay30.Name = "lblDay30"
        Me.lblDay30.Size = New System.Drawing.Size(28, 23)
        Me.lblDay30.TabIndex = 9
        Me.lblDay30.Text = "99"
        Me.lblDay30.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay29
        '
        Me.lblDay29.ForeColor = System.Drawing.Color.Red
        Me.lblDay29.Location = New System.Drawing.Point(12, 195)
        Me.lblDay29.Name = "lblDay29"
        Me.lblDay29.Size = New System.Drawing.Size(28, 23)
        Me.lblDay29.TabIndex = 10
        Me.lblDay29.Text = "99"
        Me.lblDay29.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'dtpYearMonth
        '
        Me.dtpYearMonth.CustomFormat = "yyyy年 MM月"
        Me.dtpYearMonth.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpYearMonth.Location = New System.Drawing.Point(68, 9)
        Me.dtpYearMonth.Name = "dtpYearMonth"
        Me.dtpYearMonth.ShowUpDown = True
        Me.dtpYearMonth.Size = New System.Drawing.Size(120, 30)
        Me.dtpYearMonth.TabIndex = 11
        Me.dtpYearMonth.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(12, 255)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(110, 30)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(134, 255)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(110, 30)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblDay36
        '
        Me.lblDay36.ForeColor = System.Drawing.Color.Red
        Me.lblDay36.Location = New System.Drawing.Point(12, 225)
        Me.lblDay36.Name = "lblDay36"
        Me.lblDay36.Size = New System.Drawing.Size(28, 23)
        Me.lblDay36.TabIndex = 10
        Me.lblDay36.Text = "99"
        Me.lblDay36.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay37
        '
        Me.lblDay37.Location = New System.Drawing.Point(46, 225)
        Me.lblDay37.Name = "lblDay37"
        Me.lblDay37.Size = New System.Drawing.Size(28, 23)
        Me.lblDay37.TabIndex = 9
        Me.lblDay37.Text = "99"
        Me.lblDay37.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay38
        '
        Me.lblDay38.Location = New System.Drawing.Point(80, 225)
        Me.lblDay38.Name = "lblDay38"
        Me.lblDay38.Size = New System.Drawing.Size(28, 23)
        Me.lblDay38.TabIndex = 8
        Me.lblDay38.Text = "99"
        Me.lblDay38.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay39
        '
        Me.lblDay39.Location = New System.Drawing.Point(114, 225)
        Me.lblDay39.Name = "lblDay39"
        Me.lblDay39.Size = New System.Drawing.Size(28, 23)
        Me.lblDay39.TabIndex = 7
        Me.lblDay39.Text = "99"
        Me.lblDay39.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay40
        '
        Me.lblDay40.Location = New System.Drawing.Point(148, 225)
        Me.lblDay40.Name = "lblDay40"
        Me.lblDay40.Size = New System.Drawing.Size(28, 23)
        Me.lblDay40.TabIndex = 6
        Me.lblDay40.Text = "99"
        Me.lblDay40.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay41
        '
        Me.lblDay41.Location = New System.Drawing.Point(182, 225)
        Me.lblDay41.Name = "lblDay41"
        Me.lblDay41.Size = New System.Drawing.Size(28, 23)
        Me.lblDay41.TabIndex = 5
        Me.lblDay41.Text = "99"
        Me.lblDay41.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDay42
        '
        Me.lblDay42.ForeColor = System.Drawing.Color.Blue
        Me.lblDay42.Location = New System.Drawing.Point(216, 225)
        Me.lblDay42.Name = "lblDay42"
        Me.lblDay42.Size = New System.Drawing.Size(28, 23)
        Me.lblDay42.TabIndex = 4
        Me.lblDay42.Text = "99"
        Me.lblDay42.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'AO9002C
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(256, 297)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblDay42)
        Me.Controls.Add(Me.lblDay35)
        Me.Controls.Add(Me.lblDay41)
        Me.Controls.Add(Me.lblDay34)
        Me.Controls.Add(Me.lblDay40)
        Me.Controls.Add(Me.lblDay33)
        Me.Controls.Add(Me.lblDay39)
        Me.Controls.Add(Me.lblDay32)
        Me.Controls.Add(Me.lblDay38)
        Me.Controls.Add(Me.lblDay31)
        Me.Controls.Add(Me.lblDay37)
        Me.Controls.Add(Me.lblDay30)
        Me.Controls.Add(Me.lblDay36)
        Me.Controls.Add(Me.lblDay29)
        Me.Controls.Add(Me.lblDay28)
        Me.Controls.Add(Me.lblDay21)
        Me.Controls.Add(Me.lblDay14)
        Me.Controls.Add(Me.lblDay7)
        Me.Controls.Add(Me.lblSaturday)
        Me.Controls.Add(Me.lblDay27)
        Me.Controls.Add(Me.lblDay20)
        Me.Controls.Add(Me.lblDay13)
        Me.Controls.Add(Me.lblDay6)
        Me.Controls.Add(Me.lblFriday)
        Me.Controls.Add(Me.lblDay26)
        Me.Controls.Add(Me.lblDay19)
        Me.Controls.Add(Me.lblDay12)
        Me.Controls.Add(Me.lblDay5)
        Me.Controls.Add(Me.lblThursday)
        Me.Controls.Add(Me.lblDay25)
        Me.Controls.Add(Me.lblDay18)
        Me.Controls.Add(Me.lblDay11)
        Me.Controls.Add(Me.lblDay4)
        Me.Controls.Add(Me.lblWednesday)
        Me.Controls.Add(Me.lblDay24)
        Me.Controls.Add(Me.lblDay17)
        Me.Controls.Add(Me.lblDay10)
        Me.Controls.Add(Me.lblDay3)
        Me.Controls.Add(Me.lblTuesday)
        Me.Controls.Add(Me.lblDay23)
        Me.Controls.Add(Me.lblDay16)
        Me.Controls.Add(Me.lblDay9)
        Me.Controls.Add(Me.lblDay2)
        Me.Controls.Add(Me.lblMonday)
        Me.Controls.Add(Me.lblDay22)
        Me.Controls.Add(Me.lblDay15)
        Me.Controls.Add(Me.lblDay8)
        Me.Controls.Add(Me.lblDay1)
        Me.Controls.Add(Me.lblSunday)
        Me.Controls.Add(Me.lblNextMonth)
        Me.Controls.Add(Me.lblYearMonth)
        Me.Controls.Add(Me.lblPrevMonth)
        Me.Controls.Add(Me.dtpYearMonth)
        Me.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 6, 4, 6)
        Me.Name = "AO9002C"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "カレンダー入力"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPrevMonth As Label
    Friend WithEvents lblYearMonth As Label
    Friend WithEvents lblNextMonth As Label
    Friend WithEvents lblSunday As Label
    Friend WithEvents lblMonday As Label
    Friend WithEvents lblTuesday As Label
    Friend WithEvents lblWednesday As Label
    Friend WithEvents lblThursday As Label
    Friend WithEvents lblFriday As Label
    Friend WithEvents lblSaturday As Label
    Friend WithEvents lblDay1 As Label
    Friend WithEvents lblDay2 As Label
    Friend WithEvents lblDay3 As Label
    Friend WithEvents lblDay4 As Label
    Friend WithEvents lblDay5 As Label
    Friend WithEvents lblDay6 As Label
    Friend WithEvents lblDay7 As Label
    Friend WithEvents lblDay8 As Label
    Friend WithEvents lblDay9 As Label
    Friend WithEvents lblDay10 As Label
    Friend WithEvents lblDay11 As Label
    Friend WithEvents lblDay12 As Label
    Friend WithEvents lblDay13 As Label
    Friend WithEvents lblDay14 As Label
    Friend WithEvents lblDay15 As Label
    Friend WithEvents lblDay16 As Label
    Friend WithEvents lblDay17 As Label
    Friend WithEvents lblDay18 As Label
    Friend WithEvents lblDay19 As Label
    Friend WithEvents lblDay20 As Label
    Friend WithEvents lblDay21 As Label
    Friend WithEvents lblDay22 As Label
    Friend WithEvents lblDay23 As Label
    Friend WithEvents lblDay24 As Label
    Friend WithEvents lblDay25 As Label
    Friend WithEvents lblDay26 As Label
    Friend WithEvents lblDay27 As Label
    Friend WithEvents lblDay28 As Label
    Friend WithEvents lblDay35 As Label
    Friend WithEvents lblDay34 As Label
    Friend WithEvents lblDay33 As Label
    Friend WithEvents lblDay32 As Label
    Friend WithEvents lblDay31 As Label
    Friend WithEvents lblDay30 As Label
    Friend WithEvents lblDay29 As Label
    Friend WithEvents dtpYearMonth As DateTimePicker
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblDay36 As System.Windows.Forms.Label
    Friend WithEvents lblDay37 As System.Windows.Forms.Label
    Friend WithEvents lblDay38 As System.Windows.Forms.Label
    Friend WithEvents lblDay39 As System.Windows.Forms.Label
    Friend WithEvents lblDay40 As System.Windows.Forms.Label
    Friend WithEvents lblDay41 As System.Windows.Forms.Label
    Friend WithEvents lblDay42 As System.Windows.Forms.Label
    Friend WithEvents btnOK As Button
End Class
