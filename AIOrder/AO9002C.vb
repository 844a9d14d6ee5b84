''' <summary>
''' Pops up a month calendar for picking a single date, backed by the private field _value that the
''' public Value property reads and writes. The form loads by syncing a hidden date picker to _value
''' and drawing a 42-cell grid. Month arrows, the picker and day-label clicks each change _value and
''' then redraw or re-highlight. The year-month caption and the picker take turns on screen through
''' ShowYearMonthPicker, and most clicks put the caption back. OK and Cancel close the form with the
''' matching DialogResult, while _value keeps whatever was last chosen.
''' </summary>
Public Class AO9002C
    ''' <summary>
    ''' The setter only stores the date and does not redraw, so a value set before the form is shown
    ''' takes effect when Load builds the grid.
    ''' </summary>
    Public Property Value As Date
        Get
            Return _value
        End Get
        Set(value As Date)
            _value = value
        End Set
    End Property

    Private _value As Date
    ''' <summary>
    ''' Holds 42 cells, six weeks of seven days, laid out row by row, so index Mod 7 gives the
    ''' column (0 = Sunday, 6 = Saturday).
    ''' </summary>
    Private _lblDay(41) As Label
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加
        _value = Today
        ' Fills the array in grid order, which lets SetCalendar and HighlightSelectedDay work on
        ' cells by index instead of by name.
        _lblDay(0) = lblDay1
        _lblDay(1) = lblDay2
        _lblDay(2) = lblDay3
        _lblDay(3) = lblDay4
        _lblDay(4) = lblDay5
        _lblDay(5) = lblDay6
        _lblDay(6) = lblDay7
        _lblDay(7) = lblDay8
        _lblDay(8) = lblDay9
        _lblDay(9) = lblDay10
        _lblDay(10) = lblDay11
        _lblDay(11) = lblDay12
        _lblDay(12) = lblDay13
        _lblDay(13) = lblDay14
        _lblDay(14) = lblDay15
        _lblDay(15) = lblDay16
        _lblDay(16) = lblDay17
        _lblDay(17) = lblDay18
        _lblDay(18) = lblDay19
        _lblDay(19) = lblDay20
        _lblDay(20) = lblDay21
        _lblDay(21) = lblDay22
        _lblDay(22) = lblDay23
        _lblDay(23) = lblDay24
        _lblDay(24) = lblDay25
        _lblDay(25) = lblDay26
        _lblDay(26) = lblDay27
        _lblDay(27) = lblDay28
        _lblDay(28) = lblDay29
        _lblDay(29) = lblDay30
        _lblDay(30) = lblDay31
        _lblDay(31) = lblDay32
        _lblDay(32) = lblDay33
        _lblDay(33) = lblDay34
        _lblDay(34) = lblDay35
        _lblDay(35) = lblDay36
        _lblDay(36) = lblDay37
        _lblDay(37) = lblDay38
        _lblDay(38) = lblDay39
        _lblDay(39) = lblDay40
        _lblDay(40) = lblDay41
        _lblDay(41) = lblDay42

        ' The weekday headers and day cells share handlers because the code wires them here at run
        ' time rather than with Handles clauses.
        AddHandler lblSunday.Click, AddressOf lblWeekday_Click
        AddHandler lblMonday.Click, AddressOf lblWeekday_Click
        AddHandler lblTuesday.Click, AddressOf lblWeekday_Click
        AddHandler lblWednesday.Click, AddressOf lblWeekday_Click
        AddHandler lblThursday.Click, AddressOf lblWeekday_Click
        AddHandler lblFriday.Click, AddressOf lblWeekday_Click
        AddHandler lblSaturday.Click, AddressOf lblWeekday_Click
        AddHandler lblDay1.Click, AddressOf lblDay_Click
        AddHandler lblDay2.Click, AddressOf lblDay_Click
        AddHandler lblDay3.Click, AddressOf lblDay_Click
        AddHandler lblDay4.Click, AddressOf lblDay_Click
        AddHandler lblDay5.Click, AddressOf lblDay_Click
        AddHandler lblDay6.Click, AddressOf lblDay_Click
        AddHandler lblDay7.Click, AddressOf lblDay_Click
        AddHandler lblDay8.Click, AddressOf lblDay_Click
        AddHandler lblDay9.Click, AddressOf lblDay_Click
        AddHandler lblDay10.Click, AddressOf lblDay_Click
        AddHandler lblDay11.Click, AddressOf lblDay_Click
        AddHandler lblDay12.Click, AddressOf lblDay_Click
        AddHandler lblDay13.Click, AddressOf lblDay_Click
        AddHandler lblDay14.Click, AddressOf lblDay_Click
        AddHandler lblDay15.Click, AddressOf lblDay_Click
        AddHandler lblDay16.Click, AddressOf lblDay_Click
        AddHandler lblDay17.Click, AddressOf lblDay_Click
        AddHandler lblDay18.Click, AddressOf lblDay_Click
        AddHandler lblDay19.Click, AddressOf lblDay_Click
        AddHandler lblDay20.Click, AddressOf lblDay_Click
        AddHandler lblDay21.Click, AddressOf lblDay_Click
        AddHandler lblDay22.Click, AddressOf lblDay_Click
        AddHandler lblDay23.Click, AddressOf lblDay_Click
        AddHandler lblDay24.Click, AddressOf lblDay_Click
        AddHandler lblDay25.Click, AddressOf lblDay_Click
        AddHandler lblDay26.Click, AddressOf lblDay_Click
        AddHandler lblDay27.Click, AddressOf lblDay_Click
        AddHandler lblDay28.Click, AddressOf lblDay_Click
        AddHandler lblDay29.Click, AddressOf lblDay_Click
        AddHandler lblDay30.Click, AddressOf lblDay_Click
        AddHandler lblDay31.Click, AddressOf lblDay_Click
        AddHandler lblDay32.Click, AddressOf lblDay_Click
        AddHandler lblDay33.Click, AddressOf lblDay_Click
        AddHandler lblDay34.Click, AddressOf lblDay_Click
        AddHandler lblDay35.Click, AddressOf lblDay_Click
        AddHandler lblDay36.Click, AddressOf lblDay_Click
        AddHandler lblDay37.Click, AddressOf lblDay_Click
        AddHandler lblDay38.Click, AddressOf lblDay_Click
        AddHandler lblDay39.Click, AddressOf lblDay_Click
        AddHandler lblDay40.Click, AddressOf lblDay_Click
        AddHandler lblDay41.Click, AddressOf lblDay_Click
    End Sub

    Private Sub AO9002C_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Giving the picker a new value can raise ValueChanged, which already calls SetCalendar,
        ' so the grid may be drawn twice on load.
        dtpYearMonth.Value = _value
        dtpYearMonth.Visible = False
        SetCalendar()
    End Sub

    Private Sub SetCalendar()
        ' Blank cells are placed before day 1 according to its DayOfWeek, where Sunday is 0. For a
        ' month that starts on Wednesday (3), cells 0 to 2 stay empty, cell 3 shows 1, and a
        ' 31-day month ends at cell 33.
        Dim firstOfMonth As Date = New Date(_value.Year, _value.Month, 1)
        Dim d As Date = firstOfMonth

        lblYearMonth.Text = firstOfMonth.ToString("yyyy年 MM月")
        ' Forty-two cells always fit a month, since the worst case (day 1 on Saturday plus 31
        ' days) needs only 37.
        For i = 0 To 41
            If i < firstOfMonth.DayOfWeek Then
                _lblDay(i).Text = String.Empty
                _lblDay(i).Cursor = Cursors.Default
            Else
                ' After the last day, d moves into the next month, so every later cell is blanked
                ' and gets the default cursor so it does not look clickable.
                If d.Month = _value.Month Then
                    _lblDay(i).Text = d.Day
                    _lblDay(i).Cursor = Cursors.Hand
                    d = d.AddDays(1)
                Else
                    _lblDay(i).Text = String.Empty
                    _lblDay(i).Cursor = Cursors.Default
                End If
            End If
        Next

        HighlightSelectedDay()
    End Sub

    Private Sub lblPrevMonth_Click(sender As Object, e As EventArgs) Handles lblPrevMonth.Click
        ShowYearMonthPicker(False)
        ' AddMonths clamps the day to the end of the target month. For example, going back from
        ' March 31 gives February 28 or 29, and that day is the one that gets highlighted.
        _value = _value.AddMonths(-1)
        ' Keeps the hidden picker matched to _value so that opening it later shows the month
        ' currently on screen.
        dtpYearMonth.Value = _value
        SetCalendar()
    End Sub

    Private Sub lblNextMonth_Click(sender As Object, e As EventArgs) Handles lblNextMonth.Click
        ShowYearMonthPicker(False)
        _value = _value.AddMonths(1)
        dtpYearMonth.Value = _value
        SetCalendar()
    End Sub

    Private Sub lblYearMonth_Click(sender As Object, e As EventArgs) Handles lblYearMonth.Click
        ShowYearMonthPicker(True)
        ' Puts focus in the picker so that its Leave event fires once the user moves away, which
        ' hides it again.
        dtpYearMonth.Select()
    End Sub

    Private Sub dtpYearMonth_ValueChanged(sender As Object, e As EventArgs) Handles dtpYearMonth.ValueChanged
        ' The day is taken from the picker as well as the year and month, so the highlighted day
        ' follows whatever the picker holds.
        _value = dtpYearMonth.Value
        SetCalendar()
    End Sub

    Private Sub dtpYearMonth_Leave(sender As Object, e As EventArgs) Handles dtpYearMonth.Leave
        ShowYearMonthPicker(False)
    End Sub

    Private Sub AO9002C_Click(sender As Object, e As EventArgs) Handles Me.Click
        ShowYearMonthPicker(False)
    End Sub

    Private Sub lblWeekday_Click(sender As Object, e As EventArgs)
        ShowYearMonthPicker(False)
    End Sub

    Private Sub lblDay_Click(sender As Object, e As EventArgs)
        ShowYearMonthPicker(False)

        If TypeOf sender Is Label Then
            Dim lbl As Label = CType(sender, Label)
            Dim day As Integer
            ' Blank cells before and after the month carry no number and are ignored. The day is
            ' read from the label's own text, while the year and month stay as they are.
            If lbl.Text <> String.Empty AndAlso Integer.TryParse(lbl.Text, day) Then
                _value = New Date(_value.Year, _value.Month, day)
                ' Setting the picker may fire ValueChanged and a full SetCalendar, and that call
                ' also highlights.
                dtpYearMonth.Value = _value
                HighlightSelectedDay()
            End If
        End If
    End Sub
    Private Sub ShowYearMonthPicker(show As Boolean)
        ' Changes visibility only when the state actually differs. The caption and the picker
        ' always swap, so exactly one of them shows in the header spot.
        If show = False Then
            If dtpYearMonth.Visible = True Then
                dtpYearMonth.Visible = False
                lblYearMonth.Visible = True
            End If
        Else
            If dtpYearMonth.Visible = False Then
                dtpYearMonth.Visible = True
                lblYearMonth.Visible = False
            End If
        End If
    End Sub

    Private Sub HighlightSelectedDay()
        Dim firstOfMonth As Date = New Date(_value.Year, _value.Month, 1)
        Dim d As Date = firstOfMonth

        For i = 0 To 41
            ' Uses the same cell walk as SetCalendar, so both methods must agree on where day 1
            ' lands. Empty cells still get weekday colours so that the grid stays even.
            If i < firstOfMonth.DayOfWeek Then
                _lblDay(i).BackColor = SystemColors.Control

                If i Mod 7 = 0 Then
                    _lblDay(i).ForeColor = Color.Red
                ElseIf i Mod 7 = 6 Then
                    _lblDay(i).ForeColor = Color.Blue
                Else
                    _lblDay(i).ForeColor = SystemColors.ControlText
                End If
            Else
                If d.Month = _value.Month Then
                    ' Only the cell matching _value.Day is filled. Sunday and Saturday use solid
                    ' red or blue with white text, and other days use the system highlight
                    ' colours.
                    If _value.Day = d.Day Then
                        If i Mod 7 = 0 Then
                            _lblDay(i).BackColor = Color.Red
                            _lblDay(i).ForeColor = Color.White
                        ElseIf i Mod 7 = 6 Then
                            _lblDay(i).BackColor = Color.Blue
                            _lblDay(i).ForeColor = Color.White
                        Else
                            _lblDay(i).BackColor = SystemColors.Highlight
                            _lblDay(i).ForeColor = SystemColors.HighlightText
                        End If
                    Else
                        _lblDay(i).BackColor = SystemColors.Control

                        If i Mod 7 = 0 Then
                            _lblDay(i).ForeColor = Color.Red
                        ElseIf i Mod 7 = 6 Then
                            _lblDay(i).ForeColor = Color.Blue
                        Else
                            _lblDay(i).ForeColor = SystemColors.ControlText
                        End If
                    End If

                    ' Rewrites the number and hand cursor for cells in the month. Cells after the
                    ' month keep the blank text that SetCalendar gave them.
                    _lblDay(i).Text = d.Day
                    _lblDay(i).Cursor = Cursors.Hand
                    d = d.AddDays(1)
                Else
                    _lblDay(i).BackColor = SystemColors.Control

                    If i Mod 7 = 0 Then
                        _lblDay(i).ForeColor = Color.Red
                    ElseIf i Mod 7 = 6 Then
                        _lblDay(i).ForeColor = Color.Blue
                    Else
                        _lblDay(i).ForeColor = SystemColors.ControlText
                    End If
                End If
            End If
        Next

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Closing does not reset _value, so on Cancel Value still returns the last navigated date.
        ' DialogResult is what tells the two buttons apart.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
