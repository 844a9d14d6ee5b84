Imports System.IO

''' <summary>
''' xUnit builds a new instance for each Fact, so the constructor rebuilds the shop before every
''' test.
''' </summary>
Public Class RecalculationTests
    Inherits TestFolder

    Public Sub New()
        CreateShop()
    End Sub

    <Fact>
    Public Sub F9RecalculatesEveryItemOrOneDepartmentWithTheInputsLocked()
        Using form As New AIOrder.AO9903B
            form.Show()
            ' DoEvents lets the form finish loading before any key is pressed.
            Application.DoEvents()
            Dim progress As New List(Of String)
            Dim locked As New List(Of Boolean)
            ' F9 and F12 pressed again while the run goes on are ignored
            AddHandler Ctl(Of Label)(form, "lblProgress").TextChanged, Sub(s, e)
                                                                          ' Every text the progress label shows is recorded.
                                                                          ' On the first one, F9 and F12 are pressed again
                                                                          ' mid-run.
                                                                          progress.Add(CType(s, Label).Text)
                                                                          If progress.Count = 1 Then
                                                                              PressKey(form, Keys.F9)
                                                                              PressKey(form, Keys.F12)
                                                                          End If
                                                                      End Sub
            ' Records True when the order-date picker is disabled and False when it is enabled
            ' again, which shows the inputs locked and then unlocked around the run.
            AddHandler Ctl(Of DateTimePicker)(form, "dtpOrderDate").EnabledChanged, Sub(s, e) locked.Add(Not CType(s, Control).Enabled)
            ' Messages holds the texts of the boxes shown inside this scope, so exactly one box
            ' must appear: the completion message.
            Using answers As New DialogAnswers
                PressKey(form, Keys.F9)
                Assert.Equal({"AI発注数再計算が完了しました。"}, answers.Messages)
            End Using
            ' The label shows the calculating text during the run and is cleared when it ends.
            Assert.Equal({"AI発注数計算中...", ""}, progress)
            Assert.Equal({True, False}, locked)
            Assert.True(form.Visible)
            ' With no department code, every item of the shop is calculated: three rows.
            Assert.Equal(3, Rows("select * from t_ai_order").Count)

            DBUtil.ExecuteNonQuery("delete from t_ai_order")
            ' With department 020, only that department's one item gets a row.
            Ctl(Of TextBox)(form, "txtBumonCode").Text = "020"
            ' The completion message appears here as well but is not checked.
            Using New DialogAnswers
                PressKey(form, Keys.F9)
            End Using
            Assert.Equal({"49123456"}, Rows("select jan_code from t_ai_order"))
            ' F12 takes the form off screen with no dialog in between.
            PressKey(form, Keys.F12)
            Assert.False(form.Visible)
        End Using
    End Sub
End Class

''' <summary>
''' The rules of AIOrderUtil.CalcAIOrder, on one item of department 010 sold 4 a day for the last
''' fourteen days, ordered one by one, with no stock count.
''' </summary>
Public Class CalcAIOrderRuleTests
    Inherits TestFolder

    Private Const Item As String = "4900000000001"

    Public Sub New()
        ' Menu's private DatabaseMaintenance runs through CallPrivate, so the tables exist before
        ' the rows below are inserted.
        CopyRunFiles()
        CallPrivate(New AIOrder.Menu, "DatabaseMaintenance")
        ' The recursive query counts i from 1 to 14 and records 4 sold on each of the fourteen
        ' days before today, in local time. Today itself has no sales.
        DBUtil.ExecuteNonQuery("insert into m_kbn_name (kbn_code, name_code, name) values ('004', '010', '青果');" &
            "insert into m_item (jan_code, eos_code, item_name, bumon_code, quantity_per_order_unit, interval_type, interval_value) values ('" & Item & "', '9001', '試験品', '010', 1, 1, 1);" &
            "with recursive n(i) as (select 1 union all select i + 1 from n where i < 14) insert into t_sell (jan_code, sell_date, quantity) select '" & Item & "', date('now', 'localtime', '-' || i || ' day'), 4 from n")
    End Sub

    Private Sub Change(sql As String)
        DBUtil.ExecuteNonQuery(sql)
    End Sub

    Private Function Calculate() As String
        Using db As New DBUtil
            ' Results are calculated for today on a connection that the Using disposes before the
            ' result is read.
            AIOrderUtil.CalcAIOrder(db, Today)
        End Using
        ' The quantity is cast to text so that a null quantity, meaning no order, comes back as an
        ' empty string through NullToStr. The item's row must exist even then.
        Return DBUtil.NullToStr(DBUtil.ExecuteQuery("select cast(ai_order_quantity as text) q from t_ai_order where jan_code = '" & Item & "'").Rows(0)("q"))
    End Function

    Private Sub OrderedDaysAgo(days As Integer)
        ' Both dates of the history row are the order day, the given number of days before today.
        Change(String.Format("insert into t_order_history values ('{0}', '9001', '{1:yyyyMMdd}', '{1:yyyyMMdd}', '0', 1)", Item, Today.AddDays(-days)))
    End Sub

    <Fact>
    Public Sub SoldSinceTheLastOrderIsOrderedAgainAtTheOrderPoint()
        ' With no order yet, all fourteen days count: 14 x 4 = 56. After an order three days ago,
        ' only 3 x 4 = 12 were sold since.
        Assert.Equal("56", Calculate())
        OrderedDaysAgo(3)
        Assert.Equal("12", Calculate())
        ' Department 010's order point becomes 20, which the 12 sold do not reach, so nothing is
        ' ordered.
        Change("update m_kbn_name set value10 = '20' where kbn_code = '004'")
        Assert.Equal("", Calculate())
    End Sub

    <Fact>
    Public Sub IntervalsOfDaysAndOfWeekdays()
        OrderedDaysAgo(3)
        ' An interval of 4 days after an order 3 days ago is not yet due; an interval of 3 days
        ' is.
        Change("update m_item set interval_value = 4")
        Assert.Equal("", Calculate())
        Change("update m_item set interval_value = 3")
        Assert.Equal("12", Calculate())
        ' Type 2 is a weekday mask with bit 0 for Sunday. 127 minus today's bit sets every day but
        ' today (119 on a Wednesday), so nothing is due; today's bit alone (8 on a Wednesday)
        ' makes the item due.
        Change(String.Format("update m_item set interval_type = 2, interval_value = {0}", 127 - (1 << Today.DayOfWeek)))
        Assert.Equal("", Calculate())
        Change(String.Format("update m_item set interval_value = {0}", 1 << Today.DayOfWeek))
        Assert.Equal("12", Calculate())
    End Sub

    <Fact>
    Public Sub BoxesRoundTheOrderAndAStoppedItemOrdersNothing()
        OrderedDaysAgo(3)
        ' The 12 needed are turned into whole boxes: one box of 24, and with 5 a box, two boxes
        ' give 10 rather than three boxes giving 15.
        Change("update m_item set quantity_in_box = 24")
        Assert.Equal("24", Calculate())
        Change("update m_item set quantity_in_box = 5")
        Assert.Equal("10", Calculate())
        ' A stopped item orders nothing, however much was sold.
        Change("update m_item set stop_order_flg = 1")
        Assert.Equal("", Calculate())
    End Sub

    <Fact>
    Public Sub StockDataItemsFillTheShelfOrTheRequiredDaysOfSales()
        ' counted 5 yesterday morning, 4 sold since: 1 left, 4 a day on average
        Change(String.Format("update m_item set ai_data_kbn = '1'; insert into t_stock values ('{0}', '9001', 5, '{1:yyyy-MM-dd} 00:00:00')", Item, Today.AddDays(-1)))
        ' The 1 left, against one day's average sale of 4, leaves 3 to order.
        Assert.Equal("3", Calculate())
        ' 1 moved to another shop after the count
        Change(String.Format("insert into t_transfer values ('{0}', 1, '{1:yyyy-MM-dd} 12:00:00')", Item, Today.AddDays(-1)))
        ' The transfer leaves 0, so one full day of 4 is ordered.
        Assert.Equal("4", Calculate())
        Change("update m_item set require_stock = 3")
        ' Three required days give 3 x 4 = 12, less the 0 left.
        Assert.Equal("12", Calculate())
        Change("update m_item set shelf_max_quantity = 20")
        ' A shelf maximum of 20 fills the shelf from 0 instead.
        Assert.Equal("20", Calculate())
        Change(String.Format("update t_stock set quantity = 30"))
        ' 30 counted, less 4 sold and 1 moved, leaves 25, more than the shelf holds, so nothing is
        ' ordered.
        Assert.Equal("", Calculate())
    End Sub

    <Fact>
    Public Sub TheGreatestSalesDaysAreCutFromTheAverage()
        Change(String.Format("update m_item set ai_data_kbn = '1', require_stock = 3; insert into t_stock values ('{0}', '9001', 5, '{1:yyyy-MM-dd} 00:00:00');" &
                             "update t_sell set quantity = 32 where sell_date = '{2:yyyy-MM-dd}'", Item, Today.AddDays(-1), Today.AddDays(-2)))
        ' Thirteen days of 4 and one day of 32 make 84, an average of 6. Then 3 days x 6 = 18,
        ' less the 1 left, gives 17.
        Assert.Equal("17", Calculate())
        Change("update m_item set upper_cut_days = '1111111'")
        ' Cutting the greatest day on every weekday drops the 32: 52 / 13 = 4, and 3 x 4 = 12,
        ' less 1, gives 11.
        Assert.Equal("11", Calculate())
    End Sub

    <Fact>
    Public Sub SettingsKeepTheirFormWhenTheFirstItemListedTakesTheDefaults()
        ' With rowid 0, this item is listed before the tested item and takes the defaults.
        Change("insert into m_item (rowid, jan_code, eos_code, item_name, bumon_code, interval_type, interval_value) values (0, '4800000000001', '8001', '既定品', '010', 1, 1)")
        ' the greatest day cut on today's weekday alone, written with a leading zero (but on Sundays)
        Dim cutDays As Char() = "0000000".ToCharArray()
        ' Only today's weekday gets a 1, for example 0001000 on a Wednesday. The answer 11 shows
        ' that the cut was applied today.
        cutDays(Today.DayOfWeek) = "1"c
        Change(String.Format("update m_item set ai_data_kbn = '1', require_stock = 3, upper_cut_days = '{3}' where jan_code = '{0}'; insert into t_stock values ('{0}', '9001', 5, '{1:yyyy-MM-dd} 00:00:00');" &
                             "update t_sell set quantity = 32 where sell_date = '{2:yyyy-MM-dd}'", Item, Today.AddDays(-1), Today.AddDays(-2), New String(cutDays)))
        Assert.Equal("11", Calculate())
        ' the class's order point 2.5 with 6 to an order unit: ordered once 6 x 0.5 are sold since the last order
        Change(String.Format("update m_item set ai_data_kbn = null, require_stock = null, upper_cut_days = null, class_code = 'C1', quantity_per_order_unit = 6 where jan_code = '{0}';" &
                             "insert into m_kbn_name (kbn_code, name_code, name, value10) values ('005', 'C1', '果物', '2.5')", Item))
        OrderedDaysAgo(1)
        ' After yesterday's order, 4 of the item have been sold, which passes the class's point,
        ' and 1 is ordered.
        Assert.Equal("1", Calculate())
    End Sub

    <Fact>
    Public Sub SetItemSalesCountForTheirComponentsAndStockBeforeTheStartIsIgnored()
        ' Set 9099 holds 2 of the item, so its 3 sold yesterday count as 6 of the item.
        Change("insert into m_item (jan_code, eos_code, item_name, bumon_code, interval_type, interval_value) values ('4900000000099', '9099', 'セット', '010', 1, 1);" &
               "insert into m_item_set values ('4900000000099', '9099', '" & Item & "', '9001', 2, 1);" &
               "insert into t_sell values ('4900000000099', date('now', 'localtime', '-1 day'), 3, 0)")
        Calculate()
        ' 56 + 6 = 62 over fourteen days gives an average of 4.429.
        Assert.Equal({"62|4.429"}, Rows("select period_total, round(period_avg, 3) from t_ai_order"))

        Change(String.Format("insert into t_stock values ('{0}', '9001', 5, '{1:yyyy-MM-dd} 00:00:00')", Item, Today.AddDays(-1)))
        Calculate()
        ' 5 counted yesterday at midnight, less 4 sold singly and 6 sold in sets, gives -5.
        Assert.Equal({"-5"}, Rows("select stock_quantity from t_ai_order"))
        ' With the start set to today, yesterday's count falls before the start and is ignored, so
        ' the stock is empty.
        File.WriteAllText("opstart.txt", Today.ToString("yyyyMMdd"))
        Calculate()
        Assert.Equal({""}, Rows("select stock_quantity from t_ai_order"))
    End Sub

    <Fact>
    Public Sub ResultsOlderThanAWeekArePurged()
        ' The row 8 days old is deleted; the row 7 days old stays.
        Change(String.Format("insert into t_ai_order (order_date, jan_code, eos_code) values ('{0:yyyy-MM-dd}', 'old', '1'), ('{1:yyyy-MM-dd}', 'recent', '1')", Today.AddDays(-8), Today.AddDays(-7)))
        Calculate()
        ' Ordered by date, the kept row comes before today's result for the item.
        Assert.Equal({"recent", Item}, Rows("select jan_code from t_ai_order order by order_date"))
    End Sub
End Class
