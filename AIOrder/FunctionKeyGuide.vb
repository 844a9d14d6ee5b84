''' <summary>
''' Shows a strip of twelve function-key buttons, each paired with a caption label, and turns a
''' click on any button into one FunctionKeyDown event that carries a KeyEventArgs for the matching
''' F key. The default indexed property EnabledFunctionKey and the named property FunctionGuide both
''' map the numbers 1 to 12 onto the btnF/lblF pairs. The first property switches a pair's enabled
''' state, and the second reads or writes the label caption. Any number outside 1 to 12 throws
''' ArgumentOutOfRangeException in every getter and setter.
''' </summary>
Public Class FunctionKeyGuide

    ''' <summary>
    ''' Uses the same (sender, KeyEventArgs) shape as a key-down handler, so a method with that
    ''' signature can subscribe to both kinds of event.
    ''' </summary>
    Public Delegate Sub FunctionKeyDownEventHandler(sender As Object, e As KeyEventArgs)
    ''' <summary>ファンクションキーが押されたタイミングのイベント</summary>
    Public Event FunctionKeyDown As FunctionKeyDownEventHandler

    ''' <summary>ファンクションキーの有効・無効状態を取得・設定します。</summary>
    Default Public Property EnabledFunctionKey(ByVal FunctionNumber As Integer) As Boolean
        Get
            ' Reads only the button's Enabled and never checks the label. The setter always writes
            ' both, so the two agree as long as this property is the only thing that changes them.
            Select Case FunctionNumber
                Case 1
                    Return Me.btnF1.Enabled
                Case 2
                    Return Me.btnF2.Enabled
                Case 3
                    Return Me.btnF3.Enabled
                Case 4
                    Return Me.btnF4.Enabled
                Case 5
                    Return Me.btnF5.Enabled
                Case 6
                    Return Me.btnF6.Enabled
                Case 7
                    Return Me.btnF7.Enabled
                Case 8
                    Return Me.btnF8.Enabled
                Case 9
                    Return Me.btnF9.Enabled
                Case 10
                    Return Me.btnF10.Enabled
                Case 11
                    Return Me.btnF11.Enabled
                Case 12
                    Return Me.btnF12.Enabled
                Case Else
                    ' Because this is the Default property, code written as guide(0) or guide(13)
                    ' lands here and throws instead of returning False.
                    Throw New ArgumentOutOfRangeException
            End Select
        End Get
        Set(ByVal value As Boolean)
            ' Disables or enables the button and its label together. For example, guide(5) = False
            ' greys out btnF5 and lblF5. Because a disabled Button raises no Click, this also
            ' stops FunctionKeyDown for F5.
            Select Case FunctionNumber
                Case 1
                    Me.btnF1.Enabled = value
                    Me.lblF1.Enabled = value
                Case 2
                    Me.btnF2.Enabled = value
                    Me.lblF2.Enabled = value
                Case 3
                    Me.btnF3.Enabled = value
                    Me.lblF3.Enabled = value
                Case 4
                    Me.btnF4.Enabled = value
                    Me.lblF4.Enabled = value
                Case 5
                    Me.btnF5.Enabled = value
                    Me.lblF5.Enabled = value
                Case 6
                    Me.btnF6.Enabled = value
                    Me.lblF6.Enabled = value
                Case 7
                    Me.btnF7.Enabled = value
                    Me.lblF7.Enabled = value
                Case 8
                    Me.btnF8.Enabled = value
                    Me.lblF8.Enabled = value
                Case 9
                    Me.btnF9.Enabled = value
                    Me.lblF9.Enabled = value
                Case 10
                    Me.btnF10.Enabled = value
                    Me.lblF10.Enabled = value
                Case 11
                    Me.btnF11.Enabled = value
                    Me.lblF11.Enabled = value
                Case 12
                    Me.btnF12.Enabled = value
                    Me.lblF12.Enabled = value
                Case Else
                    Throw New ArgumentOutOfRangeException
            End Select
        End Set
    End Property

    ''' <summary>ファンクションキーの案内表示を取得・設定します。
    ''' </summary>
    Public Property FunctionGuide(ByVal FunctionNumber As Integer) As String
        Get
            ' Returns the label caption only, because the buttons carry no guide text in this
            ' code.
            Select Case FunctionNumber
                Case 1
                    Return Me.lblF1.Text
                Case 2
                    Return Me.lblF2.Text
                Case 3
                    Return Me.lblF3.Text
                Case 4
                    Return Me.lblF4.Text
                Case 5
                    Return Me.lblF5.Text
                Case 6
                    Return Me.lblF6.Text
                Case 7
                    Return Me.lblF7.Text
                Case 8
                    Return Me.lblF8.Text
                Case 9
                    Return Me.lblF9.Text
                Case 10
                    Return Me.lblF10.Text
                Case 11
                    Return Me.lblF11.Text
                Case 12
                    Return Me.lblF12.Text
                Case Else
                    ' Numbers below 1 or above 12 are rejected here just as in EnabledFunctionKey.
                    Throw New ArgumentOutOfRangeException
            End Select
        End Get
        Set(ByVal value As String)
            ' Changes only the caption. The enabled state is left alone, so a slot can show text
            ' while it is disabled, or show empty text while it is enabled.
            Select Case FunctionNumber
                Case 1
                    Me.lblF1.Text = value
                Case 2
                    Me.lblF2.Text = value
                Case 3
                    Me.lblF3.Text = value
                Case 4
                    Me.lblF4.Text = value
                Case 5
                    Me.lblF5.Text = value
                Case 6
                    Me.lblF6.Text = value
                Case 7
                    Me.lblF7.Text = value
                Case 8
                    Me.lblF8.Text = value
                Case 9
                    Me.lblF9.Text = value
                Case 10
                    Me.lblF10.Text = value
                Case 11
                    Me.lblF11.Text = value
                Case 12
                    Me.lblF12.Text = value
                Case Else
                    Throw New ArgumentOutOfRangeException
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The sender passed on is the clicked button, not this control. A subscriber that needs the
    ''' key must read e.KeyCode instead of checking sender.
    ''' </summary>
    Private Sub btnF1_Click(sender As Object, e As EventArgs) Handles btnF1.Click
        ' Builds the args with Keys.F1 and no modifier bits, so Shift, Control and Alt always read
        ' False. Nothing reads Handled or SuppressKeyPress after the event is raised.
        Dim EvArg As New KeyEventArgs(Keys.F1)
        ' If nothing has subscribed, RaiseEvent does nothing and the click is silently ignored.
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

    Private Sub btnF2_Click(sender As Object, e As EventArgs) Handles btnF2.Click
        Dim EvArg As New KeyEventArgs(Keys.F2)
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

    Private Sub btnF3_Click(sender As Object, e As EventArgs) Handles btnF3.Click
        Dim EvArg As New KeyEventArgs(Keys.F3)
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

    Private Sub btnF4_Click(sender As Object, e As EventArgs) Handles btnF4.Click
        Dim EvArg As New KeyEventArgs(Keys.F4)
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

    Private Sub btnF5_Click(sender As Object, e As EventArgs) Handles btnF5.Click
        Dim EvArg As New KeyEventArgs(Keys.F5)
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

    Private Sub btnF6_Click(sender As Object, e As EventArgs) Handles btnF6.Click
        Dim EvArg As New KeyEventArgs(Keys.F6)
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

    Private Sub btnF7_Click(sender As Object, e As EventArgs) Handles btnF7.Click
        Dim EvArg As New KeyEventArgs(Keys.F7)
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

    Private Sub btnF8_Click(sender As Object, e As EventArgs) Handles btnF8.Click
        Dim EvArg As New KeyEventArgs(Keys.F8)
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

    Private Sub btnF9_Click(sender As Object, e As EventArgs) Handles btnF9.Click
        Dim EvArg As New KeyEventArgs(Keys.F9)
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

    ''' <summary>
    ''' F10 follows the same pattern as the other buttons. It only arrives as a button click here
    ''' and is not intercepted as a keystroke.
    ''' </summary>
    Private Sub btnF10_Click(sender As Object, e As EventArgs) Handles btnF10.Click
        Dim EvArg As New KeyEventArgs(Keys.F10)
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

    Private Sub btnF11_Click(sender As Object, e As EventArgs) Handles btnF11.Click
        Dim EvArg As New KeyEventArgs(Keys.F11)
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

    ''' <summary>
    ''' This is the last of the twelve handlers. Each one differs only in the Keys value it wraps,
    ''' so adding a slot needs a new handler plus new Case branches in all four property accessors.
    ''' </summary>
    Private Sub btnF12_Click(sender As Object, e As EventArgs) Handles btnF12.Click
        Dim EvArg As New KeyEventArgs(Keys.F12)
        RaiseEvent FunctionKeyDown(sender, EvArg)
    End Sub

End Class
