' A print preview window that shows and prints pages drawn by a PrintCoreBase passed in by the
' caller. Load fills the zoom list and shows page 1. Every way of moving between pages (the
' buttons, a typed page number, Enter) ends in ChangePage, which stores the page and forces a
' repaint. The Paint handler then asks the core to draw that page at the chosen magnification.
' Printing runs through PrintPage events from page 1 to MaxPage, using its own counter so the page
' shown in the preview is left alone.
Imports System.ComponentModel

Public Class PrintPreview
    Private _pc As PrintCoreBase
    ''' <summary>
    ''' Current 1-based preview page, read by the Paint handler.
    ''' </summary>
    Private _page As Integer
    ''' <summary>
    ''' Page counter for a running print job, kept apart from _page.
    ''' </summary>
    Private _printingPage As Integer
    ''' <summary>
    ''' Scale passed to DrawPage; 1 means the base 827 by 1169 size.
    ''' </summary>
    Private _magnification As Single
    Private _documentTitle As String

    ''' <summary>
    ''' The core is kept for the form's lifetime and must already report MaxPage and be able to
    ''' draw, since Load reads it at once.
    ''' </summary>
    Public Sub New(ByRef core As PrintCoreBase)
        InitializeComponent()
        _pc = core
    End Sub

    Public Property DocumentTitle As String
        Get
            Return _documentTitle
        End Get
        Set(value As String)
            _documentTitle = value
            ' VB string comparison treats Nothing as equal to String.Empty, so a Nothing title
            ' also gives the plain caption.
            If _documentTitle <> String.Empty Then Me.Text = String.Format("{0} 印刷プレビュー", _documentTitle) Else Me.Text = "印刷プレビュー"
        End Set
    End Property

    Private Sub PrintPreview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        picPreview.Width = 827
        picPreview.Height = 1169
        ddlMagnification.Items.Add("400%")
        ddlMagnification.Items.Add("350%")
        ddlMagnification.Items.Add("300%")
        ddlMagnification.Items.Add("250%")
        ddlMagnification.Items.Add("200%")
        ddlMagnification.Items.Add("150%")
        ddlMagnification.Items.Add("100%")
        ddlMagnification.Items.Add("75%")
        ddlMagnification.Items.Add("50%")
        ddlMagnification.Items.Add("25%")
        ddlMagnification.Items.Add("10%")
        ddlMagnification.Items.Add("自動調整")
        ' Selecting the 100% entry raises SelectedIndexChanged, which sets _magnification to 1 and
        ' sizes the picture box; without it _magnification would stay 0.
        ddlMagnification.SelectedIndex = 6
        If _pc.MaxPage = 0 Then
            ' Mono shows and paints the form, closed only once it runs: nothing is drawn meanwhile
            picPreview.Visible = False
            MsgBox("印刷できるデータがありません。", MsgBoxStyle.Exclamation, "AI 発注システム")
            BeginInvoke(New MethodInvoker(AddressOf Close))
        End If
        txtPage.Text = "1"
        ChangePage(1)
    End Sub

    Private Sub ddlMagnification_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlMagnification.SelectedIndexChanged
        ' Indexes must match the order in which Load adds the entries.
        Select Case ddlMagnification.SelectedIndex
            Case 0
                _magnification = 4
            Case 1
                _magnification = 3.5
            Case 2
                _magnification = 3
            Case 3
                _magnification = 2.5
            Case 4
                _magnification = 2
            Case 5
                _magnification = 1.5
            Case 6
                _magnification = 1
            Case 7
                _magnification = 0.75
            Case 8
                _magnification = 0.5
            Case 9
                _magnification = 0.25
            Case 10
                _magnification = 0.1
            Case 11
                ' Fits the whole page in the panel: a 600 by 900 client area gives min(0.726,
                ' 0.770) = 0.726.
                _magnification = Math.Min(pnlPreview.ClientSize.Width / 827, pnlPreview.ClientSize.Height / 1169) '自動
        End Select
        ' CInt rounds, so at 75% the width is 620 (from 620.25).
        picPreview.Width = CInt(827 * _magnification)
        picPreview.Height = CInt(1169 * _magnification)
        picPreview.Refresh()
    End Sub

    Private Sub btnGoFirst_Click(sender As Object, e As EventArgs) Handles btnGoFirst.Click
        txtPage.Text = "1"
        ChangePage(1)
    End Sub

    Private Sub btnGoPrevious_Click(sender As Object, e As EventArgs) Handles btnGoPrevious.Click
        If _page > 1 Then
            Dim nextPage = _page - 1
            txtPage.Text = nextPage.ToString
            ChangePage(nextPage)
        End If
    End Sub

    Private Sub btnGoNext_Click(sender As Object, e As EventArgs) Handles btnGoNext.Click
        If _page < _pc.MaxPage Then
            Dim nextPage = _page + 1
            txtPage.Text = nextPage.ToString
            ChangePage(nextPage)
        End If
    End Sub

    Private Sub btnGoLast_Click(sender As Object, e As EventArgs) Handles btnGoLast.Click
        txtPage.Text = _pc.MaxPage.ToString
        ChangePage(_pc.MaxPage)
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Non-numeric text cancels validation, which keeps focus in the box; numbers outside the range
    ''' are clamped, so with MaxPage 5, 0 becomes 1 and 99 becomes 5.
    ''' </summary>
    Private Sub txtPage_Validating(sender As Object, e As CancelEventArgs) Handles txtPage.Validating
        Dim page As Integer
        If Not Integer.TryParse(txtPage.Text, page) Then
            e.Cancel = True
            Exit Sub
        End If
        If page > _pc.MaxPage Then
            page = _pc.MaxPage
            txtPage.Text = page.ToString
        ElseIf page < 1 Then
            page = 1
            txtPage.Text = page.ToString
        End If
        ChangePage(page)
    End Sub

    ''' <summary>
    ''' Enter applies the same page bounds as leaving the box does. Non-numeric text is ignored here.
    ''' </summary>
    Private Sub txtPage_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPage.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim page As Integer
            If Integer.TryParse(txtPage.Text, page) Then
                If page > _pc.MaxPage Then
                    page = _pc.MaxPage
                    txtPage.Text = page.ToString
                ElseIf page < 1 Then
                    page = 1
                    txtPage.Text = page.ToString
                End If
                ChangePage(page)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does no bounds check itself; every caller clamps or checks the page first.
    ''' </summary>
    Private Sub ChangePage(page As Integer)
        _page = page
        picPreview.Refresh()
    End Sub

    Private Sub picPreview_Paint(sender As Object, e As PaintEventArgs) Handles picPreview.Paint
        ' Clears the whole scaled picture box before the core draws.
        e.Graphics.FillRectangle(Brushes.White, New Rectangle(0, 0, picPreview.Width, picPreview.Height))
        _pc.DrawPage(e.Graphics, _page, _magnification)
    End Sub

    Private Sub btnPrintAll_Click(sender As Object, e As EventArgs) Handles btnPrintAll.Click
        Dim pdi As New PrintDialog
        If pdi.ShowDialog = DialogResult.OK Then
            Dim pd As New Drawing.Printing.PrintDocument With {.PrinterSettings = pdi.PrinterSettings}
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            ' Reset so each print job starts at page 1, even after an earlier job.
            _printingPage = 1
            pd.Print()
            pd.Dispose()
        End If
        pdi.Dispose()
    End Sub

    Private Sub pd_PrintPage(sender As Object, e As Drawing.Printing.PrintPageEventArgs)
        PrintPage(_pc, e, _printingPage)
        ' With MaxPage 3, the handler runs for pages 1, 2 and 3, then stops.
        If _printingPage = _pc.MaxPage Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
            _printingPage += 1
        End If
    End Sub

    ''' <summary>
    ''' Prints a page as the preview shows it: drawn at the printer's resolution into a bitmap that
    ''' goes onto the page, since Mono's printer Graphics misplaces and drops text drawn on it.
    ''' </summary>
    Public Shared Sub PrintPage(core As PrintCoreBase, e As Drawing.Printing.PrintPageEventArgs, page As Integer)
        Dim scale As Single = e.PageSettings.PrinterResolution.X / 100.0F
        Using bmp As New Bitmap(CInt(827 * scale), CInt(1169 * scale))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                core.DrawPage(g, page, scale)
            End Using
            e.Graphics.DrawImage(bmp, 0, 0, 827, 1169)
        End Using
    End Sub
End Class
