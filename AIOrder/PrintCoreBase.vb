''' <summary>
''' DrawPage is called once per page from 1 to MaxPage and draws onto the supplied Graphics.
''' </summary>
Public Interface PrintCoreBase

    ''' <summary>
    ''' 印刷する時に 1 ページ目から MaxPage 分、Draw 関数がコールされます。
    ''' </summary>
    ReadOnly Property MaxPage() As Int32

    ''' <summary>
    ''' 帳票印刷時にコールされる関数
    ''' </summary>
    ''' <param name="g">印刷対象 Graphics オブジェクト</param>
    ''' <param name="page">印刷するページ(Mag を考慮した値)</param>
    ''' <param name="magnification">拡大率</param>
    Sub DrawPage(g As Drawing.Graphics, page As Int32, magnification As Single)

End Interface
