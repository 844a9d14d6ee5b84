Imports System.IO

Public Class OrderSheetTests
    Inherits TestFolder

    Public Sub New()
        ' Every test starts from the shop CreateShop builds; these tests rely on it holding
        ' sellers S01 and S02, with no orders for S02.
        CreateShop()
    End Sub

    ''' <summary>Orders of S01 for today, arriving in two days, on as many new items.</summary>
    Private Sub AddOrders(count As Integer)
        ' Item i (1 to count) gets JAN '20' plus i padded to 11 digits, so item 1 is
        ' 2000000000001, and shelf 99 − i, so item 32 lies on shelf 67, ahead of item 1 on shelf
        ' 98. The order insert picks every item whose JAN starts with 20, so items left by an
        ' earlier call would be ordered again; the paging test deletes both tables before calling
        ' it anew.
        DBUtil.ExecuteNonQuery(String.Format(
            "with recursive n(i) as (select 1 union all select i + 1 from n where i < {0}) " &
            "insert into m_item (jan_code, eos_code, item_name, bumon_code, seller_code, sell_unit_price, buy_unit_price, quantity_per_order_unit, shelf_no) " &
            "select printf('20%011d', i), printf('%04d', 5000 + i), '品' || i, '010', 'S01', 100, 70, 1, printf('%02d', 99 - i) from n; " &
            "insert into t_order select jan_code, eos_code, '{1:yyyy-MM-dd}', '{2:yyyy-MM-dd}', '0', 1 from m_item where jan_code like '20%'",
            count, Today, Today.AddDays(2)))
    End Sub

    Private Function Sheet(Optional sortOrder As Integer = 0) As AIOrder.PrintCore
        ' Order date today and arrival in two days, the same dates AddOrders writes; the paging
        ' test takes sortOrder 0 as JAN order and 1 as shelf order.
        Return New AIOrder.PrintCore(Today, Today.AddDays(2), "S01", "", "", "", 0, 0, sortOrder)
    End Function

    Private Function OpenScreen() As AIOrder.AO1012B
        Dim form As New AIOrder.AO1012B
        form.Show()
        ' Lets queued window messages run before any control is read.
        Application.DoEvents()
        Dim seller As TextBox = Ctl(Of TextBox)(form, "txtSellerCode")
        seller.Text = "S01"
        ' Setting Text raises no Validated event, which WinForms raises only when focus leaves the
        ' box, so the handler is called directly to fill in the seller's name and arrival date.
        CallPrivate(form, "txtSellerCode_Validated", seller, EventArgs.Empty)
        Return form
    End Function

    ''' <summary>The lines of text and bars a page holds between x = 100 and 230 (1/100 inch): codes and item names.</summary>
    Private Function Lines(page As Bitmap) As Integer
        ' Range(100, 130) covers x = 100 to 229; a row is dark when any pixel there is under 0.5
        ' brightness, and Bands merges adjacent dark rows into one line.
        Return Bands(page.Height, Function(y) Enumerable.Range(100, 130).Any(Function(x) page.GetPixel(x, y).GetBrightness() < 0.5))
    End Function

    ''' <summary>The rules drawn across a page from x = 100 to 700 above y = bottom: under the heading and under each row.</summary>
    Private Function Rules(page As Bitmap, bottom As Integer) As Integer
        ' A row counts only when all 600 pixels are darker than 0.8, so text, which leaves gaps,
        ' never counts; only a line drawn across the whole span does.
        Return Bands(bottom, Function(y) Enumerable.Range(100, 600).All(Function(x) page.GetPixel(x, y).GetBrightness() < 0.8))
    End Function

    ''' <summary>The bands of pixel rows above y = bottom that are dark.</summary>
    Private Function Bands(bottom As Integer, dark As Func(Of Integer, Boolean)) As Integer
        Dim count As Integer = 0
        Dim inked As Boolean = False
        For y As Integer = 0 To bottom - 1
            Dim darkRow As Boolean = dark(y)
            ' A band is counted on its first dark row only: with dark rows 3, 4, 5 and 9 the count
            ' rises at 3 and at 9, ending at 2.
            If darkRow AndAlso Not inked Then count += 1
            inked = darkRow
        Next
        Return count
    End Function

    <Fact>
    Public Sub PagesHoldThirteenRowsThenEighteenInTheChosenOrder()
        ' With no orders there is no page at all, not one empty page.
        Assert.Equal(0, Sheet().MaxPage)
        AddOrders(13)
        Assert.Equal(1, Sheet().MaxPage)
        DBUtil.ExecuteNonQuery("delete from t_order; delete from m_item where jan_code like '20%'")
        AddOrders(32)
        ' 32 rows: 13 on page 1 leaves 19, 18 on page 2 leaves 1 for page 3; 31 rows would still
        ' fit on two pages.
        Assert.Equal(3, Sheet().MaxPage)
        ' _printData holds the rows in printed order: by JAN, item 1 comes first; by shelf, item
        ' 32 on shelf 67 does.
        Dim byCode As DataTable = GetPrivate(Sheet(0), "_printData")
        Dim byShelf As DataTable = GetPrivate(Sheet(1), "_printData")
        Assert.Equal("2000000000001", byCode.Rows(0)("jan_code"))
        Assert.Equal("2000000000032", byShelf.Rows(0)("jan_code"))
    End Sub

    <Fact>
    Public Sub SellerAndDepartmentCodesAreNamed()
        Using form As AIOrder.AO1012B = OpenScreen()
            ' Validating S01 named the seller, set the arrival date two days ahead and filled in
            ' the department.
            Assert.Equal("青果卸", Ctl(Of Label)(form, "lblSellerName").Text)
            Assert.Equal(Today.AddDays(2), Ctl(Of DateTimePicker)(form, "dtpArriveDate").Value.Date)
            Assert.Equal("青果課", Ctl(Of TextBox)(form, "txtDepartment").Text)
            Dim bumon As TextBox = Ctl(Of TextBox)(form, "txtBumonCode")
            ' A code shorter than three digits is padded with zeros on validation, 10 becoming
            ' 010, and then named.
            bumon.Text = "10"
            CallPrivate(form, "txtBumonCode_Validated", bumon, EventArgs.Empty)
            Assert.Equal("010", bumon.Text)
            Assert.Equal("青果", Ctl(Of Label)(form, "lblBumonName").Text)
            ' The dialog the search button opens is answered by choosing its second row, index 1,
            ' and pressing OK; the screen then shows S02, with an arrival one day ahead instead of
            ' two.
            Using New DialogAnswers(Sub(dialog)
                                        Dim list As DataGridView = Ctl(Of DataGridView)(dialog, "dgvSellerList")
                                        list.CurrentCell = list.Rows(1).Cells(0)
                                        Ctl(Of Button)(dialog, "btnOK").PerformClick()
                                    End Sub)
                Ctl(Of Button)(form, "btnSearchSeller").PerformClick()
            End Using
            Assert.Equal("S02", Ctl(Of TextBox)(form, "txtSellerCode").Text)
            Assert.Equal("日配卸", Ctl(Of Label)(form, "lblSellerName").Text)
            Assert.Equal(Today.AddDays(1), Ctl(Of DateTimePicker)(form, "dtpArriveDate").Value.Date)
        End Using
    End Sub

    <Fact>
    Public Sub F10PreviewsThePagesAndTellsWhenNothingMatches()
        ' 20 orders make two pages, 13 rows and 7.
        AddOrders(20)
        Using form As AIOrder.AO1012B = OpenScreen()
            Dim pages As New List(Of String)
            Using New DialogAnswers(Sub(preview)
                                        Dim page As ToolStripTextBox = Ctl(Of ToolStripTextBox)(preview, "txtPage")
                                        ' Last gives 2, next on the last page stays at 2, previous
                                        ' gives 1, first gives 1, and previous on the first page
                                        ' stays at 1: the first five expected entries.
                                        For Each button As String In {"btnGoLast", "btnGoNext", "btnGoPrevious", "btnGoFirst", "btnGoPrevious"}
                                            Ctl(Of ToolStripButton)(preview, button).PerformClick()
                                            pages.Add(page.Text)
                                        Next
                                        ' Magnification entry 4 is recorded by the picture's
                                        ' width, the sixth expected entry.
                                        Ctl(Of ToolStripComboBox)(preview, "ddlMagnification").SelectedIndex = 4
                                        pages.Add(Ctl(Of PictureBox)(preview, "picPreview").Width.ToString())
                                        ' 自動調整 fits the page into the panel
                                        Ctl(Of ToolStripComboBox)(preview, "ddlMagnification").SelectedIndex = 11
                                        Dim panel As Panel = Ctl(Of Panel)(preview, "pnlPreview")
                                        Dim picture As PictureBox = Ctl(Of PictureBox)(preview, "picPreview")
                                        Assert.True(picture.Width > 0 AndAlso picture.Width <= panel.ClientSize.Width AndAlso picture.Height <= panel.ClientSize.Height)
                                        ' At least one side of the fitted picture reaches the
                                        ' panel's, to within a pixel, while the check above keeps
                                        ' both inside it.
                                        Assert.True(picture.Width = panel.ClientSize.Width - 1 OrElse picture.Height >= panel.ClientSize.Height - 1)
                                        Ctl(Of ToolStripButton)(preview, "btnExit").PerformClick()
                                    End Sub)
                PressKey(form, Keys.F10)
            End Using
            Assert.Equal({"2", "2", "1", "1", "1", "1654"}, pages)
            ' Closing the preview leaves the screen open.
            Assert.True(form.Visible)

            ' S02 has no orders, since AddOrders writes only S01's; the text is set without
            ' validation, yet the search uses it.
            Ctl(Of TextBox)(form, "txtSellerCode").Text = "S02"
            ' the empty preview closes itself after its message; one left open is closed here
            Dim leftOpen As Boolean = False
            Using answers As New DialogAnswers(Sub(preview)
                                                   ' If the preview is still shown a second after
                                                   ' opening, it is closed and marked here, so the test
                                                   ' ends instead of waiting, and the final check
                                                   ' fails.
                                                   Dim wait As New Timer With {.Interval = 1000, .Enabled = True}
                                                   AddHandler wait.Tick, Sub()
                                                                             wait.Dispose()
                                                                             If preview.IsDisposed OrElse Not preview.Visible Then Return
                                                                             leftOpen = True
                                                                             preview.Close()
                                                                         End Sub
                                               End Sub)
                PressKey(form, Keys.F10)
                Assert.Equal({"印刷できるデータがありません。"}, answers.Messages)
            End Using
            Assert.False(leftOpen)
            Assert.True(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub F9PrintsEveryPageToThePrinterAndNothingWhenNothingMatches()
        AddOrders(20)
        ' The test expects the printer's output as a new file in the PDF folder under the user's
        ' home; only a file absent before the print counts.
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(folder)
        Dim before As String() = Directory.GetFiles(folder)
        Using form As AIOrder.AO1012B = OpenScreen()
            Using New DialogAnswers(Sub(dialog) CType(dialog.AcceptButton, Button).PerformClick())
                PressKey(form, Keys.F9)
            End Using
            Dim printed As String = Nothing
            ' Up to 150 waits of 200 ms, 30 s in all, for a new file with content; the extra
            ' second after the loop gives the writer time to finish.
            For wait As Integer = 1 To 150
                printed = Directory.GetFiles(folder).Except(before).FirstOrDefault()
                If printed IsNot Nothing AndAlso New FileInfo(printed).Length > 0 Then Exit For
                Threading.Thread.Sleep(200)
            Next
            Threading.Thread.Sleep(1000)
            Dim info As Process = Process.Start(New ProcessStartInfo("pdfinfo", """" & printed & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' 20 orders print on two pages, as in the preview.
            Assert.Matches("Pages:\s+2\n", info.StandardOutput.ReadToEnd())
            ' the printed first page holds the lines that the preview draws
            Process.Start(New ProcessStartInfo("pdftoppm", String.Format("-r 100 -f 1 -l 1 -png ""{0}"" page", printed)) With {.UseShellExecute = False}).WaitForExit()
            ' 827 × 1169 pixels is A4 at 100 dpi (210 / 25.4 × 100 ≈ 827, 297 / 25.4 × 100 ≈
            ' 1169), the rendered paper's size, so both images share one scale; the footer bound
            ' is 275 / 25.4 × 100 ≈ 1082.7, rounded by CInt to 1083.
            Using paper As New Bitmap(Directory.GetFiles(".", "page*.png").Single()), drawn As New Bitmap(827, 1169)
                Using g As Graphics = Graphics.FromImage(drawn)
                    g.Clear(Color.White)
                    Sheet().DrawPage(g, 1, 1)
                End Using
                ' The printed line count may differ from the drawn one by up to 3.
                Assert.InRange(Lines(paper), Lines(drawn) - 3, Lines(drawn) + 3)
                ' the rules under the heading and under each of the 13 rows lie above the footer at 275 mm
                Assert.Equal(14, Rules(paper, CInt(275 / 25.4 * 100)))
            End Using

            ' With S02, which has no orders, the message is shown and two seconds later the folder
            ' is unchanged: nothing was printed.
            Ctl(Of TextBox)(form, "txtSellerCode").Text = "S02"
            before = Directory.GetFiles(folder)
            Using answers As New DialogAnswers(Sub(dialog) CType(dialog.AcceptButton, Button).PerformClick())
                PressKey(form, Keys.F9)
                Assert.Equal({"印刷できるデータがありません。"}, answers.Messages)
            End Using
            Threading.Thread.Sleep(2000)
            Assert.Equal(before, Directory.GetFiles(folder))
        End Using
    End Sub
End Class

Public Class SproutBarcodeTests

    ''' <summary>The dark (1) and light (0) modules of one pixel row, each module of the given width.</summary>
    Private Function Modules(bmp As Bitmap, left As Integer, count As Integer, width As Integer) As String
        ' Module i is read at its centre, x = left + i × width + width \ 2, on row 10; with left
        ' 28 and width 4 that is x = 30, 34, 38 and so on, and a red value under 128 counts as
        ' dark.
        Return String.Concat(Enumerable.Range(0, count).Select(Function(i) If(bmp.GetPixel(left + i * width + width \ 2, 10).R < 128, "1", "0")))
    End Function

    Private Function Draw(drawing As Action(Of Graphics)) As Bitmap
        ' An 800 × 100 white canvas, wide enough for each symbol drawn here.
        Dim bmp As New Bitmap(800, 100)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            drawing(g)
        End Using
        Return bmp
    End Function

    <Fact>
    Public Sub JanBarsFollowTheStandardAndItsCheckDigit()
        ' 109 modules of 4 pixels: 7 of quiet zone, the 95 of JAN-13, 7 of quiet zone
        Using bmp As Bitmap = Draw(Sub(g) Cyrilor.SproutBarcode.JAN("4901234567890", 0, 0, 436, 80, g))
            ' The left digits 9,0,1,2,3,4 use parity L G L L G G, the pattern for a leading 4, and
            ' the right half ends in 4, not the 0 given: (4+0+2+4+6+8) + 3 × (9+1+3+5+7+9) = 126,
            ' and 10 − 6 = 4, so the check digit is computed, not copied.
            Assert.Equal("10100010110100111001100100100110100001001110101010100111010100001000100100100011101001011100101", Modules(bmp, 28, 95, 4))
            ' The first 7 modules, the left quiet zone, are all light.
            Assert.Equal("0000000", Modules(bmp, 0, 7, 4))
        End Using
        Using bmp As Bitmap = Draw(Sub(g) Cyrilor.SproutBarcode.JAN("49123456", 0, 0, 324, 80, g))
            ' JAN-8 takes 81 modules, 324 pixels, with 67 of bars from x = 28: four L-coded digits
            ' 4912, the centre guard, then 3456, where 6 is the check digit of 4912345
            ' (3×4+9+3×1+2+3×3+4+3×5 = 54, 10 − 4 = 6).
            Assert.Equal("1010100011000101100110010010011010101000010101110010011101010000101", Modules(bmp, 28, 67, 4))
        End Using
    End Sub

    <Fact>
    Public Sub NW7BarsHaveNarrowAndWideElementsPerCharacter()
        Using bmp As Bitmap = Draw(Sub(g) Cyrilor.SproutBarcode.NW7("A12A", 0, 0, 264, 80, g))
            ' narrow elements of 4 pixels, wide of 10: read the run lengths of the row
            Dim runs As New List(Of Integer)
            Dim x As Integer = 0
            ' Light pixels at both ends are skipped, so the runs start and end on bars.
            While bmp.GetPixel(x, 10).R >= 128
                x += 1
            End While
            Dim last As Integer = 799
            While bmp.GetPixel(last, 10).R >= 128
                last -= 1
            End While
            Dim start As Integer = x
            ' The loop goes one past the last dark pixel, so the final bar's run is closed too.
            For x = start + 1 To last + 1
                If x > last OrElse (bmp.GetPixel(x, 10).R < 128) <> (bmp.GetPixel(x - 1, 10).R < 128) Then
                    runs.Add(x - start)
                    start = x
                End If
            Next
            ' 7 lies between the narrow 4 and the wide 10 pixels; a longer run is wide (1).
            Dim elements As String = String.Concat(runs.Select(Function(r) If(r > 7, "1", "0")))
            ' Seven elements, bars and spaces, per character, with one narrow gap (0) between
            ' characters.
            Assert.Equal("0011010" & "0" & "0000110" & "0" & "0001001" & "0" & "0011010", elements)
        End Using
    End Sub
End Class
