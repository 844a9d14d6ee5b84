Imports System.IO

Public Class OrderEntryTests
    Inherits TestFolder

    Public Sub New()
        ' Each test starts from the CreateShop data, where S01 has lead time 2 and S02 lead time
        ' 1.
        CreateShop()
    End Sub

    <Fact>
    Public Sub SetUpNamesTheSellerSearchesAndLoadsTheDay()
        ' Tomorrow's memo, adjustment and weather are stored first so that picking tomorrow later
        ' loads them.
        DBUtil.ExecuteNonQuery(String.Format("insert into t_memo values ('{0:yyyy-MM-dd}', '棚替え'); insert into t_adjust values ('{0:yyyy-MM-dd}', 1, 1.5); insert into t_weather values ('{0:yyyy-MM-dd}', 3, 9.5, 2)", Today.AddDays(1)))
        Using form As New AIOrder.AO1011B
            form.Show()
            Application.DoEvents()
            Dim bumon As ComboBox = Ctl(Of ComboBox)(form, "ddlBumonList")
            ' Departments come from category 004, listed as code: name.
            Assert.Equal({"010: 青果", "020: 日配"}, bumon.Items.Cast(Of Object).Select(Function(i) i.ToString()))

            Dim seller As TextBox = Ctl(Of TextBox)(form, "txtSellerCode")
            seller.Text = "S01"
            ' Validated is called directly to run the seller lookup the way leaving the box would.
            CallPrivate(form, "txtSellerCode_Validated", seller, EventArgs.Empty)
            Assert.Equal("青果卸", Ctl(Of Label)(form, "lblSellerName").Text)
            ' Arrival is the order date plus the seller's lead time: today + 2 for S01, and later
            ' today + 1 for S02.
            Assert.Equal(Today.AddDays(2), Ctl(Of DateTimePicker)(form, "dtpArriveDate").Value.Date)

            Using New DialogAnswers(Sub(dialog)
                                        Dim list As DataGridView = Ctl(Of DataGridView)(dialog, "dgvSellerList")
                                        ' The search dialog opens on the seller already typed;
                                        ' moving to row 1 and pressing OK picks S02.
                                        Assert.Equal("S01", list.CurrentRow.Cells(0).Value)
                                        list.CurrentCell = list.Rows(1).Cells(0)
                                        Ctl(Of Button)(dialog, "btnOK").PerformClick()
                                    End Sub)
                Ctl(Of Button)(form, "btnSearchSeller").PerformClick()
            End Using
            Assert.Equal("S02", seller.Text)
            Assert.Equal("日配卸", Ctl(Of Label)(form, "lblSellerName").Text)
            Assert.Equal(Today.AddDays(1), Ctl(Of DateTimePicker)(form, "dtpArriveDate").Value.Date)

            ' Changing the order date loads that day's memo, rate, pause flag and weather.
            Ctl(Of DateTimePicker)(form, "dtpOrderDate").Value = Today.AddDays(1)
            Assert.Equal("棚替え", Ctl(Of TextBox)(form, "txtMemo").Text)
            Assert.Equal("1.5", Ctl(Of TextBox)(form, "txtOrderAdjustRate").Text)
            Assert.True(Ctl(Of CheckBox)(form, "chkPauseOrder").Checked)
            ' weather_no 3 shows as index 2, and index 0 is saved as weather_no 1, so the list
            ' index is the number minus one.
            Assert.Equal(2, Ctl(Of ComboBox)(form, "ddlWeather").SelectedIndex)
            Assert.Equal("9.5", Ctl(Of TextBox)(form, "txtHighTemperature").Text)
        End Using
    End Sub

    <Fact>
    Public Sub F9ChecksTheDaySavesItAndOpensTheOrderGrid()
        Using form As New AIOrder.AO1011B
            form.Show()
            Application.DoEvents()
            Ctl(Of ComboBox)(form, "ddlWeather").SelectedIndex = 0
            Dim high As TextBox = Ctl(Of TextBox)(form, "txtHighTemperature")
            Dim low As TextBox = Ctl(Of TextBox)(form, "txtLowTemperature")
            Dim rate As TextBox = Ctl(Of TextBox)(form, "txtOrderAdjustRate")
            ' F9 checks in order for missing temperatures, a non-numeric temperature and a
            ' non-numeric rate; each failure stops the save, so t_weather stays empty.
            Using answers As New DialogAnswers
                PressKey(form, Keys.F9)
                high.Text = "暑い"
                low.Text = "3"
                PressKey(form, Keys.F9)
                high.Text = "12"
                rate.Text = "多め"
                PressKey(form, Keys.F9)
                Assert.Equal({"気温を入力してください。", "気温は数値で入力してください。", "発注数増減は数値で入力してください。"}, answers.Messages)
            End Using
            Assert.Empty(Rows("select * from t_weather"))

            rate.Text = "1.2"
            Ctl(Of TextBox)(form, "txtMemo").Text = "特売日"
            Dim opened As Form = Nothing
            ' The order grid opens as a modal dialog; the callback closes it at once, and the
            ' entry form stays visible behind it.
            Using New DialogAnswers(Sub(dialog)
                                        opened = dialog
                                        dialog.Close()
                                    End Sub)
                PressKey(form, Keys.F9)
            End Using
            Assert.IsType(Of AIOrder.AO1011T)(opened)
            Assert.True(form.Visible)
            Dim day As String = Today.ToString("yyyy-MM-dd")
            ' The saved rows hold weather number, high and low; the memo; and pause flag 0 with
            ' rate 1.2.
            Assert.Equal({day & "|1|12|3"}, Rows("select * from t_weather"))
            Assert.Equal({day & "|特売日"}, Rows("select * from t_memo"))
            Assert.Equal({day & "|0|1.2"}, Rows("select * from t_adjust"))

            PressKey(form, Keys.F12)
            Assert.False(form.Visible)
        End Using
    End Sub
End Class

Public Class OrderGridTests
    Inherits TestFolder

    ''' <summary>
    ''' The jan_code of the fixture's apple item.
    ''' </summary>
    Private Const Apple As String = "4901234567894"

    Public Sub New()
        CreateShop()
    End Sub

    Private Function OpenGrid() As AIOrder.AO1011T
        ' Department 010, seller S01, ordering today for arrival in two days.
        Dim form As New AIOrder.AO1011T("010", "S01", Today, Today.AddDays(2))
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Function AppleRow(form As AIOrder.AO1011T) As Integer
        Dim data As DataTable = GetPrivate(form, "_tableData")
        ' The index is taken in _tableData rather than in the grid's view, so it stays valid after
        ' sorting or filtering.
        Return data.Rows.IndexOf(data.Select(String.Format("jan_code = '{0}'", Apple))(0))
    End Function

    <Fact>
    Public Sub DiaryNotesAndOrdersAreSavedAndShownAgain()
        Using form As AIOrder.AO1011T = OpenGrid()
            Dim grid As Cyrilor.PsGridView = Ctl(Of Cyrilor.PsGridView)(form, "psgOrderList")
            Dim data As DataTable = GetPrivate(form, "_tableData")
            ' Two items are in the view, and the apple sold 11 in the eighth sales column.
            Assert.Equal(2, grid.DataSource.Count)
            Dim src As Integer = AppleRow(form)
            Assert.Equal(11L, data.Rows(src)("sell_quantity8"))

            Using New DialogAnswers(Sub(dialog)
                                        Ctl(Of ComboBox)(dialog, "ddlDiaryContent").SelectedIndex = 1
                                        Ctl(Of Button)(dialog, "btnChange").PerformClick()
                                    End Sub)
                ' Clicking the apple's diary cell opens the diary dialog; choosing entry 1 and
                ' Change puts that entry's name in the row.
                CallPrivate(form, "psgOrderList_Click", grid, EventArgs.Empty, src, 0, 1, 0)
            End Using
            Assert.Equal("特売", data.Rows(src)("sell_quantity_diary8_name"))

            ' Enter in the order cell (column 12, tier 2) recomputes arrival: no order gives 0 and
            ' an order of 3 gives 18, six per ordered unit for this item.
            CallPrivate(form, "psgOrderList_EditBoxKeyDown", grid, New KeyEventArgs(Keys.Enter), src, 0, 12, 2)
            Assert.Equal(0L, data.Rows(src)("arrive_quantity17"))
            data.Rows(src)("order_quantity15") = 3
            CallPrivate(form, "psgOrderList_EditBoxKeyDown", grid, New KeyEventArgs(Keys.Enter), src, 0, 12, 2)
            Assert.Equal(18L, data.Rows(src)("arrive_quantity17"))

            Using answers As New DialogAnswers
                ' F9 writes the diary and the order and confirms with one message.
                PressKey(form, Keys.F9)
                Assert.Equal({"入力された内容を保存しました。"}, answers.Messages)
            End Using
        End Using
        ' The diary is dated seven days back, the day of the clicked sales column, with code 01;
        ' the order keeps its order and arrival dates and quantity 3.
        Assert.Equal({String.Format("{0}|1001|{1:yyyy-MM-dd}|1|01", Apple, Today.AddDays(-7))}, Rows("select * from t_diary"))
        Assert.Equal({String.Format("{0}|1001|{1:yyyy-MM-dd}|{2:yyyy-MM-dd}|0|3", Apple, Today, Today.AddDays(2))}, Rows("select * from t_order"))

        ' A fresh form reloads both from the database.
        Using form As AIOrder.AO1011T = OpenGrid()
            Dim data As DataTable = GetPrivate(form, "_tableData")
            Assert.Equal(3L, data.Rows(AppleRow(form))("order_quantity15"))
            Assert.Equal("01", data.Rows(AppleRow(form))("sell_quantity_diary8_code"))
        End Using
    End Sub

    <Fact>
    Public Sub FunctionKeysSortMoveShiftTheWeekFilterFillAndClear()
        Using form As AIOrder.AO1011T = OpenGrid()
            Dim grid As Cyrilor.PsGridView = Ctl(Of Cyrilor.PsGridView)(form, "psgOrderList")
            Dim data As DataTable = GetPrivate(form, "_tableData")
            Dim src As Integer = AppleRow(form)

            ' F1 sorts by item name and F3 turns Enter movement vertical, and each relabels its
            ' function guide.
            PressKey(form, Keys.F1)
            Assert.Equal("item_name", grid.DataSource.Sort)
            Assert.Equal("品名順", form.FunctionGuide(1))
            PressKey(form, Keys.F3)
            Assert.Equal(Cyrilor.PsGridView.MoveDirection.Vertical, grid.EnterMoveDirection)
            Assert.Equal("縦移動", form.FunctionGuide(3))

            ' F6 moves the comparison base about a year back on the same weekday, hence within six
            ' days of a year ago.
            PressKey(form, Keys.F6)
            Dim lastYear As Date = GetPrivate(form, "_prevBaseDate")
            Assert.Equal(Today.DayOfWeek, lastYear.DayOfWeek)
            Assert.InRange((Today.AddYears(-1) - lastYear).TotalDays, -6, 6)
            ' The week now starts 14 days back: the first header shows that day as M/dd, and the
            ' apple's eighth column then holds 12.
            F7PicksTheDay(form, Today.AddDays(-14))
            Assert.Equal(Today.AddDays(-14).ToString("M/dd"), grid.HeaderColumns(1).Headers(1).Text.Substring(0, 5).Trim())
            Assert.Equal(12L, data.Rows(src)("sell_quantity8"))

            ' The plus key in the order cell fills in a quantity, 3 here; it is cleared again
            ' before the next step.
            CallPrivate(form, "psgOrderList_EditBoxKeyDown", grid, New KeyEventArgs(Keys.Add), src, 0, 12, 2)
            Assert.Equal(3, CInt(data.Rows(src)("order_quantity15")))
            data.Rows(src)("order_quantity15") = DBNull.Value

            Using New DialogAnswers(Sub(dialog)
                                        Ctl(Of TextBox)(dialog, "txtItemName").Text = "りんご"
                                        Ctl(Of Button)(dialog, "btnApplication").PerformClick()
                                    End Sub)
                ' The filter dialog narrows the view by item name to the apple alone.
                CallPrivate(form, "lnkFilter_LinkClicked", Nothing, Nothing)
            End Using
            Assert.Equal(1, grid.DataSource.Count)

            Using New DialogAnswers With {.AnswerYes = True}
                ' With Yes answered, F8 fills the order with 3 and F10 clears it; the 5 set
                ' afterwards is not saved.
                PressKey(form, Keys.F8)
                Assert.Equal(3, CInt(data.Rows(src)("order_quantity15")))
                PressKey(form, Keys.F10)
                Assert.True(IsDBNull(data.Rows(src)("order_quantity15")))
                data.Rows(src)("order_quantity15") = 5
                ' F11 drops the filter and reloads, so both items return and the unsaved 5 is
                ' gone; _tableData is read again after the reload.
                PressKey(form, Keys.F11)
            End Using
            Assert.Equal(2, grid.DataSource.Count)
            Assert.True(IsDBNull(CType(GetPrivate(form, "_tableData"), DataTable).Rows(src)("order_quantity15")))
            ' F12 hides the grid.
            PressKey(form, Keys.F12)
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub F8AfterAnOrderFillsOrderAndArrivalAndF11ShowsTheDefaultWeekAgain()
        ' A past order of 1 unit three days ago and a memo fourteen days back are seeded.
        DBUtil.ExecuteNonQuery(String.Format("insert into t_order values ('{0}', '1001', '{1:yyyy-MM-dd}', '{1:yyyy-MM-dd}', '0', 1); insert into t_memo values ('{2:yyyy-MM-dd}', '古い週')", Apple, Today.AddDays(-3), Today.AddDays(-14)))
        Using form As AIOrder.AO1011T = OpenGrid()
            Dim grid As Cyrilor.PsGridView = Ctl(Of Cyrilor.PsGridView)(form, "psgOrderList")
            Dim data As DataTable = GetPrivate(form, "_tableData")
            Dim src As Integer = AppleRow(form)
            F7PicksTheDay(form, Today.AddDays(-14))
            ' Header 4 of the first column group carries the chosen start day as its key.
            Assert.Equal(Today.AddDays(-14).ToString("yyyy-MM-dd"), grid.HeaderColumns(1).Headers(4).DisplayKey)
            Using New DialogAnswers With {.AnswerYes = True}
                PressKey(form, Keys.F8)
                ' After a past order, F8 fills arrival as six times the order, the same rate that
                ' Enter gives.
                Assert.Equal(CInt(data.Rows(src)("order_quantity15")) * 6, CInt(data.Rows(src)("arrive_quantity17")))
                PressKey(form, Keys.F11)
            End Using
            ' F11 goes back to the default week, starting seven days before today.
            Assert.Equal(Today.AddDays(-7).ToString("M/dd"), grid.HeaderColumns(1).Headers(1).Text.Substring(0, 5).Trim())
            Assert.Equal(Today.AddDays(-7).ToString("yyyy-MM-dd"), grid.HeaderColumns(1).Headers(4).DisplayKey)
        End Using
    End Sub

    <Fact>
    Public Sub KeypadPlusOnTheLastRowOrdersAndF9SavesAtOnce()
        Using form As AIOrder.AO1011T = OpenGrid()
            Dim grid As Cyrilor.PsGridView = Ctl(Of Cyrilor.PsGridView)(form, "psgOrderList")
            ' Sorting by name puts the apple last.
            PressKey(form, Keys.F1)
            Dim last As Integer = grid.DataSource.Count - 1
            Assert.Equal(Apple, grid.DataSource(last)("jan_code"))
            ' today's order cell (column 12, tier 2) of the last row, scrolled into view and clicked
            ' twice, as the editor takes keys under Mono
            form.Height = 800
            ' The scroll bar is set to the summed widths of the first 12 header columns, so column
            ' 12 starts at the left edge.
            Dim scroll As HScrollBar = GetPrivate(grid, "hsbTableData")
            scroll.Value = grid.HeaderColumns.Take(12).Sum(Function(c) c.Width)
            ' Each tier is 30 pixels tall: y counts the header tiers, the tiers of the rows before
            ' the last and two tiers into the last row, then goes 10 pixels in.
            Dim cell As New Point(10, (grid.HeaderColumns(0).Headers.Count + last * grid.FieldColumns(0).Fields.Count + 2) * 30 + 10)
            ClickOn(GetPrivate(grid, "picTableData"), cell)
            ClickOn(grid.Controls.OfType(Of TextBox).Single(), New Point(5, 5))
            Using answers As New DialogAnswers
                ' xdotool sends a real keypad plus and F9, 150 ms apart, to the cell editor; plus
                ' fills 3 and F9 saves it.
                RunningProgram.Xdotool("key --delay 150 KP_Add F9")
                Application.DoEvents()
                Assert.Equal({"入力された内容を保存しました。"}, answers.Messages)
            End Using
        End Using
        ' The stored order matches the one from the entry made through the handlers.
        Assert.Equal({String.Format("{0}|1001|{1:yyyy-MM-dd}|{2:yyyy-MM-dd}|0|3", Apple, Today, Today.AddDays(2))}, Rows("select * from t_order"))
    End Sub
End Class

Public Class AIOrderGridTests
    Inherits TestFolder

    Private Const Apple As String = "4901234567894"

    ''' <summary>
    ''' AI orders for today are computed first so that t_ai_order has rows before the grid opens.
    ''' </summary>
    Public Sub New()
        CreateShop()
        Using db As New DBUtil
            AIOrderUtil.CalcAIOrder(db, Today)
        End Using
    End Sub

    Private Function OpenGrid() As AIOrder.AO1011T2
        ' The last two dates, 14 days back and today, set the sales period shown.
        Dim form As New AIOrder.AO1011T2("010", "S01", Today, Today.AddDays(2), Today.AddDays(-14), Today)
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Function AppleItem(form As AIOrder.AO1011T2) As DataRow
        Return CType(GetPrivate(form, "_tableData"), DataTable).Select(String.Format("jan_code = '{0}'", Apple))(0)
    End Function

    <Fact>
    Public Sub EditsAreSavedAndTheItemsAIOrderRecalculated()
        Using form As AIOrder.AO1011T2 = OpenGrid()
            Dim grid As Cyrilor.PsGridView = Ctl(Of Cyrilor.PsGridView)(form, "psgOrderList")
            ' Only the apple is listed, with stock 4.
            Assert.Equal(1, grid.DataSource.Count)
            Dim item As DataRow = AppleItem(form)
            Assert.Equal(4L, item("stock_quantity"))

            PressKey(form, Keys.F1)
            Assert.Equal("品名順", form.FunctionGuide(1))
            PressKey(form, Keys.F3)
            Assert.Equal("縦移動", form.FunctionGuide(3))

            ' F9 writes the manual order to t_order, the stock to t_stock stamped with today's
            ' midnight, required stock and box size to m_item, and recalculates the apple's
            ' t_ai_order row from the new stock.
            item("stock_quantity") = 30
            item("manual_order_quantity") = 4
            item("require_stock") = 3
            item("quantity_in_box") = 6
            Using answers As New DialogAnswers
                PressKey(form, Keys.F9)
                Assert.Equal({"入力された内容を保存しました。"}, answers.Messages)
            End Using
            Assert.Equal({String.Format("{0}|1001|{1:yyyy-MM-dd}|{2:yyyy-MM-dd}|0|4", Apple, Today, Today.AddDays(2))}, Rows("select * from t_order"))
            Assert.Equal({String.Format("30|{0:yyyy-MM-dd} 00:00:00", Today)}, Rows("select quantity, insert_datetime from t_stock where jan_code = '" & Apple & "'"))
            Assert.Equal({"3|6"}, Rows("select require_stock, quantity_in_box from m_item where jan_code = '" & Apple & "'"))
            Assert.Equal({"30"}, Rows("select stock_quantity from t_ai_order where jan_code = '" & Apple & "'"))

            ' The row is fetched again because saving reloads the table.
            item = AppleItem(form)
            Assert.Equal(4L, item("manual_order_quantity"))
            Using New DialogAnswers With {.AnswerYes = True}
                ' F10 clears the manual quantity and F11 reloads the saved 4.
                PressKey(form, Keys.F10)
                Assert.True(IsDBNull(item("manual_order_quantity")))
                PressKey(form, Keys.F11)
            End Using
            Assert.Equal(4L, AppleItem(form)("manual_order_quantity"))

            ' the manual quantity cleared and saved leaves the AI quantity alone
            Dim ai As Object = AppleItem(form)("ai_order_quantity")
            Using New DialogAnswers With {.AnswerYes = True}
                PressKey(form, Keys.F10)
                PressKey(form, Keys.F9)
            End Using
            ' With the manual quantity cleared and saved, the AI quantity becomes the order, or no
            ' order row is left if there is none.
            Assert.Equal(If(IsDBNull(ai), {}, {CStr(ai)}), Rows("select order_quantity from t_order"))
            PressKey(form, Keys.F12)
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub F7ShowsTheSalesOfTheDaysInTheHeadersAndF11TheDefaultWeeks()
        ' the apple's class 01 gives the interval it lacks
        DBUtil.ExecuteNonQuery("update m_item set interval_type = null; insert into m_kbn_name (kbn_code, name_code, name, value2) values ('005', '01', '果物', '2')")
        Using form As AIOrder.AO1011T2 = OpenGrid()
            Assert.Equal(2L, AppleItem(form)("interval_type"))
            Dim grid As Cyrilor.PsGridView = Ctl(Of Cyrilor.PsGridView)(form, "psgOrderList")
            ' A start 15 days back puts that date in the header of column 13.
            F7PicksTheDay(form, Today.AddDays(-15))
            Assert.StartsWith(Today.AddDays(-15).ToString("M/dd"), grid.HeaderColumns(13).Headers(0).Text)
            ' the apple sold 10 + n mod 3 on each of the fourteen days n before today
            Dim item As DataRow = AppleItem(form)
            ' Sales column j shows the day 16 - j before today, so j = 2 shows 10 + 14 mod 3 = 12;
            ' column 1 is 15 days back, outside the fourteen sold days, and stays empty.
            Assert.Equal(Enumerable.Range(1, 14).Select(Function(j) If(j = 1, "", CStr(10 + (16 - j) Mod 3))), Enumerable.Range(1, 14).Select(Function(j) DBUtil.NullToStr(item("sell_quantity" & j))))
            Using New DialogAnswers With {.AnswerYes = True}
                ' F11 returns the header to the default start 14 days back.
                PressKey(form, Keys.F11)
            End Using
            Assert.StartsWith(Today.AddDays(-14).ToString("M/dd"), grid.HeaderColumns(13).Headers(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub AStocktakeBeforeTheStartDateIsNotTheItemsStock()
        ' opstart.txt holds the operation start, two days back, as yyyyMMdd.
        File.WriteAllText("opstart.txt", Today.AddDays(-2).ToString("yyyyMMdd"))
        DBUtil.ExecuteNonQuery("update m_item set ai_data_kbn = '1'")
        Using form As AIOrder.AO1011T2 = OpenGrid()
            ' With every item marked ai_data_kbn 1 and the start that recent, no item is listed.
            Assert.Equal(0, Ctl(Of Cyrilor.PsGridView)(form, "psgOrderList").DataSource.Count)
        End Using
    End Sub
End Class
