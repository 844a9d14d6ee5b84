''' <summary>
''' Control that displays a screen title, program ID and version. Its properties read and write the
''' labels' text directly and keep no state of their own. The Description and Category attributes
''' place them under Appearance in the designer's property grid.
''' </summary>
Public Class TitleLabel
    ''' <summary>
    ''' 画面タイトルを取得または設定します。
    ''' </summary>
    <System.ComponentModel.Description("画面名を指定します。")>
    <System.ComponentModel.Category("Appearance")>
    Public Property ProgramTitle() As String
        Get
            Return lblProgramTitle.Text
        End Get
        Set(ByVal value As String)
            lblProgramTitle.Text = value
        End Set
    End Property

    ''' <summary>
    ''' プログラム ID を取得または設定します。
    ''' </summary>
    <System.ComponentModel.Description("プログラム ID を指定します。")>
    <System.ComponentModel.Category("Appearance")>
    Public Property ProgramID() As String
        Get
            Return lblProgramID.Text
        End Get
        Set(value As String)
            lblProgramID.Text = value
        End Set
    End Property

    ''' <summary>
    ''' プログラムバージョンを設定します。
    ''' </summary>
    <System.ComponentModel.Description("プログラム バージョンを指定します。")>
    <System.ComponentModel.Category("Appearance")>
    Public WriteOnly Property ProgramVersion() As Version
        Set(value As Version)
            lblProgramVersion.Text = String.Format("Ver. {0}.{1}.{2}", value.Major, value.Minor, value.Build)
        End Set
    End Property

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()
    End Sub

    Private Sub lblProgramTitle_Click(sender As Object, e As EventArgs) Handles lblProgramTitle.Click
    End Sub
End Class
