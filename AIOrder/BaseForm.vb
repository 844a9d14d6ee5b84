''' <summary>
''' Base of every screen: a TitleLabel along the top and a FunctionKeyGuide along the bottom.
''' F1 to F12, pressed anywhere on the form or clicked on the guide, raise FunctionKeyDown.
''' </summary>
Public Class BaseForm

    ''' <summary>ファンクションキーの番号（EnabledFunctions, FunctionGuide の添字）</summary>
    Public Enum FunctionKey
        F1 = 1
        F2 = 2
        F3 = 3
        F4 = 4
        F5 = 5
        F6 = 6
        F7 = 7
        F8 = 8
        F9 = 9
        F10 = 10
        F11 = 11
        F12 = 12
    End Enum

    ''' <summary>ファンクションキーが押されたタイミングのイベント</summary>
    Public Event FunctionKeyDown(sender As Object, e As KeyEventArgs)

    ''' <summary>画面タイトルを取得または設定します。</summary>
    <System.ComponentModel.Category("Appearance")>
    Public Property ProgramTitle() As String
        Get
            Return ttlTitle.ProgramTitle
        End Get
        Set(value As String)
            ttlTitle.ProgramTitle = value
        End Set
    End Property

    ''' <summary>画面タイトルの表示・非表示を取得または設定します。</summary>
    Public Property TitleVisible() As Boolean
        Get
            Return ttlTitle.Visible
        End Get
        Set(value As Boolean)
            ttlTitle.Visible = value
        End Set
    End Property

    ''' <summary>ファンクションキー案内の表示・非表示を取得または設定します。</summary>
    Public Property FunctionGuideVisible() As Boolean
        Get
            Return fkgFunctionKeyGuide.Visible
        End Get
        Set(value As Boolean)
            fkgFunctionKeyGuide.Visible = value
        End Set
    End Property

    ''' <summary>ファンクションキー（1 ～ 12）の有効・無効状態を取得・設定します。</summary>
    Public Property EnabledFunctions(functionNumber As Integer) As Boolean
        Get
            Return fkgFunctionKeyGuide.EnabledFunctionKey(functionNumber)
        End Get
        Set(value As Boolean)
            fkgFunctionKeyGuide.EnabledFunctionKey(functionNumber) = value
        End Set
    End Property

    ''' <summary>ファンクションキー（1 ～ 12）の案内表示を取得・設定します。</summary>
    Public Property FunctionGuide(functionNumber As Integer) As String
        Get
            Return fkgFunctionKeyGuide.FunctionGuide(functionNumber)
        End Get
        Set(value As String)
            fkgFunctionKeyGuide.FunctionGuide(functionNumber) = value
        End Set
    End Property

    Private Sub BaseForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ttlTitle.ProgramID = Me.GetType().Name
        ttlTitle.ProgramVersion = Me.GetType().Assembly.GetName().Version
    End Sub

    Private Sub BaseForm_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 AndAlso e.Modifiers = Keys.None Then
            RaiseEvent FunctionKeyDown(Me, e)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' F1 to F12 go to KeyDown before any control sees them: under Mono the grid's cell editor
    ''' keeps its keys from the form's KeyPreview.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData >= Keys.F1 AndAlso keyData <= Keys.F12 Then
            OnKeyDown(New KeyEventArgs(keyData))
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub fkgFunctionKeyGuide_FunctionKeyDown(sender As Object, e As KeyEventArgs) Handles fkgFunctionKeyGuide.FunctionKeyDown
        RaiseEvent FunctionKeyDown(sender, e)
    End Sub

End Class
