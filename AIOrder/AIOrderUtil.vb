' Computes a suggested order quantity for each item and order date and stores one row per item in
' t_ai_order. All public CalcAIOrder overloads lead into the five-argument version. That version
' purges old rows, loads one wide row per item from CreateTableDataSQL, and merges set-item
' figures into those rows through SummarizeSetItem. It then walks the rows, deciding whether to
' order and how much. The method is chosen per row by ai_data_kbn: an empty value works from sales
' since the last order, while "1" works from a fixed 14-day window and current stock. Every read
' and write goes through the Trans* methods of the DBUtil passed in.
Imports System.IO

Public Class AIOrderUtil
    ''' <summary>
    ''' Progress callback that receives the number of source rows and how many have been written so
    ''' far, for example (120, 1) after the first of 120 rows.
    ''' </summary>
    Public Delegate Sub RenewProgressDelegate(total As Integer, done As Integer)

    ''' <summary>
    ''' Calculates for today over all items; DateTime.MaxValue is passed as a marker that the core
    ''' overload replaces with Today.
    ''' </summary>
    Public Shared Sub CalcAIOrder(db As DBUtil, Optional RenewProgress As RenewProgressDelegate = Nothing)
        CalcAIOrder(db, DateTime.MaxValue, RenewProgress)
    End Sub

    ''' <summary>
    ''' Calculates for the given date over all items; empty codes mean no bumon_code or jan_code
    ''' filter.
    ''' </summary>
    Public Shared Sub CalcAIOrder(db As DBUtil, orderDate As DateTime, Optional RenewProgress As RenewProgressDelegate = Nothing)
        CalcAIOrder(db, orderDate, String.Empty, String.Empty, RenewProgress)
    End Sub

    ''' <summary>
    ''' Restricts the calculation to one jan_code and leaves bumon_code unfiltered.
    ''' </summary>
    Public Shared Sub CalcAIOrder(db As DBUtil, orderDate As DateTime, janCode As String, Optional RenewProgress As RenewProgressDelegate = Nothing)
        CalcAIOrder(db, orderDate, String.Empty, janCode, RenewProgress)
    End Sub

    ''' <summary>
    ''' A non-empty bumonCode or janCode narrows both the deletion of existing rows for orderDate
    ''' and the item query, so a filtered rerun replaces only the matching rows. Each source row
    ''' then produces exactly one insert or update.
    ''' </summary>
    Public Shared Sub CalcAIOrder(db As DBUtil, orderDate As DateTime, bumonCode As String, janCode As String, Optional RenewProgress As RenewProgressDelegate = Nothing)
        ' MaxValue is only the marker from the shortest overload; any other date is used as given.
        If orderDate = DateTime.MaxValue Then
            orderDate = Today
        End If

        Dim breakDate As DateTime

        ' The optional opstart.txt is read relative to the current directory and holds the
        ' operation start date as yyyyMMdd on its first line. A line in any other form makes
        ' ParseExact throw and stops the run before anything is deleted. Without the file MinValue
        ' is used, which the queries format as 00010101.
        If (File.Exists("opstart.txt")) Then
            Using sr As StreamReader = New StreamReader("opstart.txt")
                breakDate = DateTime.ParseExact(sr.ReadLine(), "yyyyMMdd", Nothing)
            End Using
        Else
            breakDate = DateTime.MinValue
        End If

        Dim sql As String

        ' Rows older than seven days before the real current date are purged whatever orderDate
        ' is, so a run for a past date also removes other old rows.
        sql = "delete from t_ai_order where order_date < {0}"
        sql = String.Format(sql, DBUtil.Q(Date.Today.AddDays(-7).ToString("yyyy-MM-dd")))
        db.TransExecuteNonQuery(sql)

        Dim condition As String = String.Empty
        ' Each filter is appended after the date comparison; with both codes empty, every row for
        ' orderDate is deleted.
        If bumonCode <> String.Empty Then condition += String.Format("and bumon_code = {0}", DBUtil.Q(bumonCode))
        If janCode <> String.Empty Then condition += String.Format("and jan_code = {0}", DBUtil.Q(janCode))
        ' Clearing the target date first lets a rerun for the same date start clean for the
        ' filtered set. The later existence check therefore finds only rows written earlier in
        ' this same run for the same jan_code and eos_code.
        sql = String.Format("delete from t_ai_order where order_date = {0} {1}", DBUtil.Q(orderDate.ToString("yyyy-MM-dd")), condition)
        db.TransExecuteNonQuery(sql)

        ' The source table holds one row per item, or more when several t_stock rows match its
        ' join, with settings and the 14-day sales already resolved in SQL.
        sql = CreateTableDataSQL(orderDate, breakDate, bumonCode, janCode)
        Dim sourceTable As DataTable = db.TransExecuteQuery(sql)

        ' Must run before the loop: it adds set-item figures into the sourceTable rows in place,
        ' and the loop reads those adjusted columns.
        SummarizeSetItem(db, sourceTable, orderDate, breakDate)

        Dim done As Integer = 0

        ' Rows are handled independently: calc starts true and each rule below can only switch it
        ' off, and sumAIOrder stays 0 unless a quantity rule sets it.
        For Each srcRow As DataRow In sourceTable.Rows
            Dim prevRemaining As Integer
            ' Remaining stock as of orderDate is the last stock count minus haiki_sum and
            ' transfer_sum, plus arrive_sum, minus sell_sum, all summed since that count. For
            ' example, 20 − 1 − 2 + 10 − 12 gives 15. With no stock row, Integer.MinValue marks
            ' the value as unknown, and it is later written as empty.
            If Not srcRow("prev_stock_quantity") Is DBNull.Value Then
                prevRemaining = srcRow("prev_stock_quantity") - srcRow("haiki_sum") - srcRow("transfer_sum") + srcRow("arrive_sum") - srcRow("sell_sum")
            Else
                prevRemaining = Integer.MinValue
            End If

            Dim aiDataKbn As String
            ' A null ai_data_kbn selects the sales-since-last-order method and "1" selects the
            ' 14-day method. Any other value skips both, so no quantity is computed and the row is
            ' written with an empty order.
            If Not srcRow("ai_data_kbn") Is DBNull.Value Then
                aiDataKbn = srcRow("ai_data_kbn")
            Else
                aiDataKbn = ""
            End If

            Dim upperCutDays As Integer
            ' upper_cut_days is a seven-character string with one digit per weekday, indexed by
            ' DayOfWeek so that position 0 is Sunday. For example, "0120000" on a Tuesday (index
            ' 2) gives 2. Digits outside 1 to 5, a non-digit or a string of another length give 0,
            ' meaning no peak days are dropped. The SQL default of 1 arrives as "1", whose length
            ' is not 7, so it also yields 0.
            If Not srcRow("upper_cut_days") Is DBNull.Value Then
                Dim bitstring As String = srcRow("upper_cut_days")
                If bitstring.Length = 7 Then
                    Dim bit = bitstring.Substring(CInt(orderDate.DayOfWeek), 1)
                    Try
                        If Integer.Parse(bit) >= 1 AndAlso Integer.Parse(bit) <= 5 Then
                            upperCutDays = Integer.Parse(bit)
                        Else
                            upperCutDays = 0
                        End If
                    Catch ex As Exception
                        upperCutDays = 0
                    End Try
                Else
                    upperCutDays = 0
                End If
            Else
                upperCutDays = 0
            End If

            ' calc is the single go/no-go flag for this row; sumAIOrder is the quantity written,
            ' and ttlSellDays is written as sales_days.
            Dim calc As Boolean = True
            Dim sumAIOrder As Integer = 0
            Dim orderQuantityPerOrderUnit As Integer = srcRow("quantity_per_order_unit")
            Dim ttlSellDays As Integer = 0

            ' The SQL already defaults a null quantity_per_order_unit to 1; a stored 0 is turned
            ' into 1 here so that the divisions below never divide by zero.
            If orderQuantityPerOrderUnit = 0 Then orderQuantityPerOrderUnit = 1

            If calc = True Then
                ' Any positive stop_order_flg suppresses ordering, but averages are still computed
                ' and the row is still written, with an empty quantity.
                If Not srcRow("stop_order_flg") Is DBNull.Value Then
                    If srcRow("stop_order_flg") > 0 Then
                        calc = False
                    End If
                End If
            End If

            ' averageBase is the per-day sales average written as sales_days_avg; limitOrderPoint
            ' is used only by the empty ai_data_kbn method.
            Dim averageBase As Double
            Dim limitOrderPoint As Double

            ' lastOrderDate stays DateTime.MinValue when no order is found. The sales query below
            ' then has no effective start date, and the insert writes the value as empty.
            Dim lastOrderDate As DateTime
            If aiDataKbn = "" Then
                ' For the empty method the last order date is taken from t_order_history, whose
                ' yyyyMMdd dates are reformatted here, together with t_order, already in
                ' yyyy-MM-dd. Converting both to one format lets max() compare them as strings.
                sql = String.Format("select max(order_date) last_order_date from ( select jan_code, eos_code, substr(order_date,1,4)||'-'||substr(order_date,5,2)||'-'||substr(order_date,7,2) order_date, substr(arrive_plan_date,1,4)||'-'||substr(arrive_plan_date,5,2)||'-'||substr(arrive_plan_date,7,2) arrive_date, order_kbn, order_quantity from t_order_history where jan_code = {0} union all select jan_code, eos_code, order_date, arrive_date, order_kbn, order_quantity from t_order where jan_code = {0} ) ", DBUtil.Q(srcRow("jan_code")))
                Dim aiHstTable As DataTable = db.TransExecuteQuery(sql)
                If aiHstTable.Rows.Count > 0 AndAlso Not aiHstTable.Rows(0)("last_order_date") Is DBNull.Value Then
                    lastOrderDate = DateTime.ParseExact(aiHstTable.Rows(0)("last_order_date"), "yyyy-MM-dd", Nothing)
                Else
                    lastOrderDate = DateTime.MinValue
                End If
            ElseIf aiDataKbn = "1" Then
                ' For method "1" the date comes from the SQL column, which only looks at
                ' t_order_history up to the day before orderDate.
                If Not srcRow("last_order_date") Is DBNull.Value Then
                    lastOrderDate = DateTime.ParseExact(srcRow("last_order_date"), "yyyyMMdd", Nothing)
                Else
                    lastOrderDate = DateTime.MinValue
                End If
            End If

            If calc Then
                ' interval_type 1 treats interval_value as a day count, and ordering waits until
                ' that many days have passed since lastOrderDate. For example, a last order 5 days
                ' ago with an interval of 7 skips today. The check runs only when the SQL
                ' last_order_date is not null.
                If srcRow("interval_type") = 1 Then
                    If Not srcRow("last_order_date") Is DBNull.Value Then
                        If (orderDate.Subtract(lastOrderDate).TotalDays < srcRow("interval_value")) Then
                            calc = False
                        End If
                    End If
                ElseIf srcRow("interval_type") = 2 Then
                    ' interval_type 2 treats interval_value as a weekday bitmask, with bit n for
                    ' DayOfWeek n. For example, 34 (2 + 32) allows Monday and Friday; on a
                    ' Wednesday, 34 And 8 is 0, so ordering is skipped.
                    If (srcRow("interval_value") And CInt(Math.Pow(2, orderDate.DayOfWeek))) = 0 Then
                        calc = False
                    End If
                End If
            End If

            If aiDataKbn = "" Then
                ' Sales are grouped per day from lastOrderDate through the day before orderDate.
                ' Days without t_sell rows produce no group, so ttlSellDays counts only days that
                ' had sales.
                sql = "select sell_date, sum(quantity) quantity from t_sell where jan_code = {0} and sell_date >= {1} and sell_date <= {2} group by sell_date "
                sql = String.Format(sql, DBUtil.Q(srcRow("jan_code")), DBUtil.Q(lastOrderDate.ToString("yyyy-MM-dd")), DBUtil.Q(orderDate.AddDays(-1).ToString("yyyy-MM-dd")))
                Dim sellTable As DataTable = db.TransExecuteQuery(sql)
                ttlSellDays = sellTable.Rows.Count
                Dim ttlSellQuantity As Integer = 0

                If ttlSellDays > 0 Then
                    Dim sortList As New List(Of Integer)
                    For Each sellRow As DataRow In sellTable.Rows
                        sortList.Add(CInt(sellRow("quantity")))
                        ttlSellQuantity += sellRow("quantity")
                    Next
                    ' The average is over selling days only; for example, 16 units over 4 days
                    ' gives 4.0.
                    averageBase = ttlSellQuantity / ttlSellDays

                    ' Peak trimming removes up to upperCutDays of the largest daily totals,
                    ' stopping at the first value below the current average. For example, days of
                    ' 10, 3, 2 and 1 average 4; with upperCutDays 2 only the 10 is removed,
                    ' leaving 3 days, 6 units and an average of 2.
                    If upperCutDays > 0 Then
                        Dim cutDaysCounter As Integer = 0
                        Dim cutDaysSubtotal As Integer = 0

                        sortList.Sort()
                        sortList.Reverse()

                        For i As Integer = 0 To upperCutDays - 1
                            If i >= sortList.Count OrElse sortList.Item(i) < averageBase Then
                                Exit For
                            End If

                            cutDaysCounter += 1
                            cutDaysSubtotal += sortList.Item(i)
                        Next

                        ttlSellDays -= cutDaysCounter

                        If ttlSellDays > 0 Then
                            ' The trimmed total, not the raw one, feeds the order-point test and
                            ' the quantity below.
                            ttlSellQuantity -= cutDaysSubtotal
                            averageBase = ttlSellQuantity / ttlSellDays
                        Else
                            ' When every selling day was trimmed, total and average drop to zero,
                            ' which yields no order whenever limitOrderPoint is positive.
                            ttlSellQuantity = 0
                            averageBase = 0.0
                        End If
                    End If
                Else
                    ' No sales since the last order gives an average of 0.
                    averageBase = 0.0
                End If

                ' The SQL falls back to 1.0 when neither the kn5 nor the kn4 row sets a
                ' sales_order_point.
                If Not srcRow("sales_order_point") Is DBNull.Value Then
                    ' sales_order_point is split into its floored whole part and the remainder.
                    ' With one unit per order the whole part is the threshold. Otherwise the
                    ' threshold is the remainder times the unit size, or the whole part times the
                    ' unit size when the remainder is 0. For example, if FloorZero turns 2.5 into
                    ' 2, six units per order give 0.5 × 6 = 3.
                    Dim salesOrderPoint As Integer = Util.FloorZero(Double.Parse(srcRow("sales_order_point")))
                    Dim abnormalPoint As Double = Double.Parse(srcRow("sales_order_point")) - salesOrderPoint
                    If abnormalPoint = 0 Then abnormalPoint = salesOrderPoint

                    If orderQuantityPerOrderUnit = 1 Then
                        limitOrderPoint = Util.FloorZero(orderQuantityPerOrderUnit * salesOrderPoint)
                    Else
                        limitOrderPoint = orderQuantityPerOrderUnit * abnormalPoint
                    End If

                    ' Trimmed sales since the last order that fall below the threshold mean no
                    ' order is placed.
                    If ttlSellQuantity < limitOrderPoint Then
                        calc = False
                    End If
                Else
                    limitOrderPoint = CInt(orderQuantityPerOrderUnit)
                End If

                If calc Then
                    ' The quantity is the trimmed sales expressed in order units, for example 14
                    ' sold with 6 per order is about 2.33 before Util.CeilingZero.
                    If ttlSellQuantity / limitOrderPoint >= 1 Then
                        sumAIOrder = Util.CeilingZero(CDbl(ttlSellQuantity) / CDbl(orderQuantityPerOrderUnit))
                    Else
                        sumAIOrder = 0
                    End If
                End If
            ElseIf aiDataKbn = "1" Then
                ' Selling days are the non-null daily columns. A day with no t_sell rows is null
                ' in the SQL, while a day whose rows sum to 0 still counts.
                For j As Integer = 1 To 14
                    If Not srcRow("sell_quantity" & j) Is DBNull.Value Then
                        ttlSellDays += 1
                    End If
                Next

                ' Here the full 14-day total is divided by selling days only; for example, 28
                ' units sold on 7 of the 14 days gives 4.0.
                If ttlSellDays > 0 Then
                    ' period_total spans all 14 days and already includes set-item sales added by
                    ' SummarizeSetItem.
                    averageBase = srcRow("period_total") / ttlSellDays

                    ' The trimming matches the other method but works on the 14 daily columns. The
                    ' trimmed total is not kept, and when every day is trimmed the untrimmed
                    ' average stays in place.
                    If upperCutDays > 0 Then
                        Dim cutDaysCounter As Integer = 0
                        Dim cutDaysSubtotal As Integer = 0

                        Dim sortList As New List(Of Integer)
                        For j As Integer = 1 To 14
                            If Not srcRow("sell_quantity" & j) Is DBNull.Value Then
                                sortList.Add(srcRow("sell_quantity" & j))
                            End If
                        Next

                        sortList.Sort()
                        sortList.Reverse()

                        For i As Integer = 0 To upperCutDays - 1
                            If i >= sortList.Count OrElse sortList.Item(i) < averageBase Then
                                Exit For
                            End If

                            cutDaysCounter += 1
                            cutDaysSubtotal += sortList.Item(i)
                        Next

                        ttlSellDays -= cutDaysCounter

                        If ttlSellDays > 0 Then
                            averageBase = (srcRow("period_total") - cutDaysSubtotal) / ttlSellDays
                        End If
                    End If
                Else
                    averageBase = 0.0
                End If

                If calc Then
                    ' When stock on hand plus today's planned arrivals exceeds 1 and covers the
                    ' daily average rounded by CeilingZero, it is compared with demand until the
                    ' next order day. If it covers that demand, the order is cancelled.
                    If (prevRemaining + srcRow("today_arrive_planned") > 1) AndAlso (prevRemaining + srcRow("today_arrive_planned") >= Util.CeilingZero(averageBase)) Then
                        ' averageMultiple is the number of days the stock must cover, 1 by
                        ' default.
                        Dim averageMultiple As Integer = 1

                        If srcRow("interval_type") = 1 Then
                            If Not srcRow("last_order_date") Is DBNull.Value Then
                                ' For day-count intervals this is the number of days left until
                                ' the next due order; for example, a last order 3 days before
                                ' orderDate with interval 7 gives 7 − 3 = 4.
                                averageMultiple = lastOrderDate.AddDays(srcRow("interval_value")).Subtract(orderDate).TotalDays
                            End If
                        ElseIf (srcRow("interval_type") = 2) And (Not srcRow("interval_value") = 0) Then
                            Dim nextWeekday As DayOfWeek

                            ' DayOfWeek does not wrap, so Saturday is mapped back to Sunday
                            ' explicitly, both here and in the loop.
                            If orderDate.DayOfWeek <> DayOfWeek.Saturday Then
                                nextWeekday = orderDate.DayOfWeek + 1
                            Else
                                nextWeekday = DayOfWeek.Sunday
                            End If

                            averageMultiple = 1
                            While (srcRow("interval_value") And CInt(Math.Pow(2, nextWeekday))) = 0
                                If nextWeekday <> DayOfWeek.Saturday Then
                                    nextWeekday += 1
                                Else
                                    nextWeekday = DayOfWeek.Sunday
                                End If

                                averageMultiple = averageMultiple + 1
                            End While
                        End If

                        ' For example, 15 on hand with nothing arriving, an average that
                        ' CeilingZero makes 4, and 4 days to cover gives 15 < 16, so the order
                        ' stays.
                        If prevRemaining + srcRow("today_arrive_planned") >= Util.CeilingZero(averageBase) * averageMultiple Then
                            calc = False
                        End If
                    End If

                    ' Negative stock, including the Integer.MinValue marker for an item without a
                    ' stock row, always blocks an order in this method.
                    If prevRemaining < 0 Then
                        calc = False
                    End If

                    If calc Then
                        ' Quantity rules apply in priority order, each one dividing a shortfall by
                        ' the order unit. The first fills up to shelf_max_quantity, the next
                        ' covers require_stock days of average sales, the next covers one interval
                        ' of days, and the last covers the longest gap between allowed weekdays.
                        If Not srcRow("shelf_max_quantity") Is DBNull.Value Then
                            ' For example, a shelf maximum of 30 with 15 on hand, 3 arriving and 6
                            ' per unit gives 12 / 6 = 2 units.
                            sumAIOrder = Util.CeilingZero((srcRow("shelf_max_quantity") - prevRemaining - srcRow("today_arrive_planned")) / orderQuantityPerOrderUnit)
                        Else
                            If Not srcRow("require_stock") Is DBNull.Value Then
                                ' require_stock acts as a day count multiplying the daily average;
                                ' for example, 4.0 × 5 − 15 − 0 = 5 before dividing by the unit
                                ' size.
                                sumAIOrder = Util.CeilingZero((averageBase * srcRow("require_stock") - prevRemaining - srcRow("today_arrive_planned")) / orderQuantityPerOrderUnit)
                            Else
                                If srcRow("interval_type") = 1 Then
                                    sumAIOrder = Util.CeilingZero((averageBase * srcRow("interval_value") - prevRemaining - srcRow("today_arrive_planned")) / orderQuantityPerOrderUnit)
                                ElseIf srcRow("interval_type") = 2 Then
                                    ' Each allowed weekday is added twice, once shifted by 7, so
                                    ' the gap from the last allowed day of one week to the first
                                    ' of the next is also measured. For example, Monday and Friday
                                    ' give {1, 5, 8, 12}, with gaps 4, 3 and 4, so maxGap is 4. A
                                    ' single allowed day gives 7.
                                    Dim orderDays As New SortedSet(Of Integer)
                                    For j As Integer = 0 To 6
                                        If Not (srcRow("interval_value") And CInt(Math.Pow(2, j))) = 0 Then
                                            orderDays.Add(j)
                                            orderDays.Add(j + 7)
                                        End If
                                    Next

                                    Dim maxGap As Integer = 0
                                    Dim prevDay As Integer = -1
                                    For Each d As Integer In orderDays
                                        If prevDay >= 0 Then
                                            If (d - prevDay) > maxGap Then maxGap = (d - prevDay)
                                        End If
                                        prevDay = d
                                    Next

                                    ' A mask with none of bits 0 to 6 set leaves maxGap at 0 and
                                    ' the quantity at 0.
                                    If maxGap > 0 Then
                                        sumAIOrder = Util.CeilingZero((averageBase * maxGap - prevRemaining - srcRow("today_arrive_planned")) / orderQuantityPerOrderUnit)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Positive quantities are snapped to quantity_in_box. Anything up to one box becomes
            ' exactly one box; larger values become a whole number of boxes through
            ' Util.RoundZero. For example, 25 with a box of 12 is about 2.08 boxes before
            ' rounding.
            If calc AndAlso sumAIOrder > 0 AndAlso Not srcRow("quantity_in_box") Is DBNull.Value Then
                If sumAIOrder > srcRow("quantity_in_box") Then
                    sumAIOrder = Util.RoundZero(sumAIOrder / srcRow("quantity_in_box")) * srcRow("quantity_in_box")
                Else
                    sumAIOrder = srcRow("quantity_in_box")
                End If
            End If

            ' The existence check is keyed on order_date, jan_code and eos_code, the same columns
            ' the update's where clause uses.
            sql = String.Format("select 'X' from t_ai_order where order_date = {0} and jan_code = {1} and eos_code = {2}", DBUtil.Q(orderDate.ToString("yyyy-MM-dd")), DBUtil.Q(srcRow("jan_code")), DBUtil.Q(srcRow("eos_code")))

            If db.TransExecuteQuery(sql).Rows.Count = 0 Then
                ' The insert is positional, so the 39 values must stay in the table's column
                ' order. A sumAIOrder of 0 and the unknown-stock marker are written as empty
                ' strings. The four trailing zeros fill week_sell_quantity1 to 4, as named in the
                ' update.
                sql = String.Format("insert into t_ai_order values ({0}, {1}, {2}, {3}, {4}, {5}, {6}, {7}, {8}, {9}, {10}, {11}, {12}, {13}, {14}, {15}, {16}, {17}, {18}, {19}, {20}, {21}, {22}, {23}, {24}, {25}, {26}, {27}, {28}, {29}, {30}, {31}, {32}, {33}, {34}, {35}, {36}, {37}, {38})",
                    DBUtil.Q(orderDate.ToString("yyyy-MM-dd")),
                    DBUtil.Q(srcRow("jan_code")),
                    DBUtil.Q(srcRow("eos_code")),
                    DBUtil.Q(srcRow("bumon_code")),
                    DBUtil.Q(IIf(sumAIOrder > 0, sumAIOrder, String.Empty)),
                    DBUtil.Q(IIf(prevRemaining > Integer.MinValue, prevRemaining, String.Empty)),
                    DBUtil.Q(srcRow("haiki_sum")),
                    DBUtil.Q(srcRow("transfer_sum")),
                    DBUtil.Q(srcRow("arrive_sum")),
                    DBUtil.Q(srcRow("sell_sum")),
                    DBUtil.Q(srcRow("arrive_planned")),
                    DBUtil.Q(srcRow("today_arrive_planned")),
                    DBUtil.Q(srcRow("period_total")),
                    DBUtil.Q(srcRow("period_avg")),
                    DBUtil.Q(ttlSellDays),
                    DBUtil.Q(averageBase),
                    DBUtil.Q(srcRow("sell_quantity1")),
                    DBUtil.Q(srcRow("sell_quantity2")),
                    DBUtil.Q(srcRow("sell_quantity3")),
                    DBUtil.Q(srcRow("sell_quantity4")),
                    DBUtil.Q(srcRow("sell_quantity5")),
                    DBUtil.Q(srcRow("sell_quantity6")),
                    DBUtil.Q(srcRow("sell_quantity7")),
                    DBUtil.Q(srcRow("sell_quantity8")),
                    DBUtil.Q(srcRow("sell_quantity9")),
                    DBUtil.Q(srcRow("sell_quantity10")),
                    DBUtil.Q(srcRow("sell_quantity11")),
                    DBUtil.Q(srcRow("sell_quantity12")),
                    DBUtil.Q(srcRow("sell_quantity13")),
                    DBUtil.Q(srcRow("sell_quantity14")),
                    DBUtil.Q(srcRow("first_half_subtotal")),
                    DBUtil.Q(srcRow("second_half_subtotal")),
                    DBUtil.Q(srcRow("last_sell_date")),
                    DBUtil.Q(srcRow("last_sell_quantity")),
                    DBUtil.Q(IIf(lastOrderDate > DateTime.MinValue, lastOrderDate.ToString("yyyy-MM-dd"), String.Empty)),
                    DBUtil.Q(0),
                    DBUtil.Q(0),
                    DBUtil.Q(0),
                    DBUtil.Q(0))

                db.TransExecuteNonQuery(sql)
            Else
                ' The update reuses the insert's argument list, so placeholder numbers must keep
                ' matching it. Arguments {0} to {2} go only into the where clause, and
                ' last_order_date is taken from the SQL column rather than from lastOrderDate.
                sql = String.Format("update t_ai_order set bumon_code = {3}, ai_order_quantity = {4}, stock_quantity = {5}, haiki_sum = {6}, transfer_sum = {7}, arrive_sum = {8}, sell_sum = {9}, arrive_planned = {10}, today_arrive_planned = {11}, period_total = {12}, period_avg = {13}, sales_days = {14}, sales_days_avg = {15}, sell_quantity1 = {16}, sell_quantity2 = {17}, sell_quantity3 = {18}, sell_quantity4 = {19}, sell_quantity5 = {20}, sell_quantity6 = {21}, sell_quantity7 = {22}, sell_quantity8 = {23}, sell_quantity9 = {24}, sell_quantity10 = {25}, sell_quantity11 = {26}, sell_quantity12 = {27}, sell_quantity13 = {28}, sell_quantity14 = {29}, first_half_subtotal = {30}, second_half_subtotal = {31}, last_sell_date = {32}, last_sell_quantity = {33}, last_order_date = {34}, week_sell_quantity1 = {35}, week_sell_quantity2 = {36}, week_sell_quantity3 = {37}, week_sell_quantity4 = {38} where order_date = {0} and jan_code = {1} and eos_code = {2} ",
                    DBUtil.Q(orderDate.ToString("yyyy-MM-dd")),
                    DBUtil.Q(srcRow("jan_code")),
                    DBUtil.Q(srcRow("eos_code")),
                    DBUtil.Q(srcRow("bumon_code")),
                    DBUtil.Q(IIf(sumAIOrder > 0, sumAIOrder, String.Empty)),
                    DBUtil.Q(IIf(prevRemaining > Integer.MinValue, prevRemaining, String.Empty)),
                    DBUtil.Q(srcRow("haiki_sum")),
                    DBUtil.Q(srcRow("transfer_sum")),
                    DBUtil.Q(srcRow("arrive_sum")),
                    DBUtil.Q(srcRow("sell_sum")),
                    DBUtil.Q(srcRow("arrive_planned")),
                    DBUtil.Q(srcRow("today_arrive_planned")),
                    DBUtil.Q(srcRow("period_total")),
                    DBUtil.Q(srcRow("period_avg")),
                    DBUtil.Q(ttlSellDays),
                    DBUtil.Q(averageBase),
                    DBUtil.Q(srcRow("sell_quantity1")),
                    DBUtil.Q(srcRow("sell_quantity2")),
                    DBUtil.Q(srcRow("sell_quantity3")),
                    DBUtil.Q(srcRow("sell_quantity4")),
                    DBUtil.Q(srcRow("sell_quantity5")),
                    DBUtil.Q(srcRow("sell_quantity6")),
                    DBUtil.Q(srcRow("sell_quantity7")),
                    DBUtil.Q(srcRow("sell_quantity8")),
                    DBUtil.Q(srcRow("sell_quantity9")),
                    DBUtil.Q(srcRow("sell_quantity10")),
                    DBUtil.Q(srcRow("sell_quantity11")),
                    DBUtil.Q(srcRow("sell_quantity12")),
                    DBUtil.Q(srcRow("sell_quantity13")),
                    DBUtil.Q(srcRow("sell_quantity14")),
                    DBUtil.Q(srcRow("first_half_subtotal")),
                    DBUtil.Q(srcRow("second_half_subtotal")),
                    DBUtil.Q(srcRow("last_sell_date")),
                    DBUtil.Q(srcRow("last_sell_quantity")),
                    DBUtil.Q(srcRow("last_order_date")),
                    DBUtil.Q(0),
                    DBUtil.Q(0),
                    DBUtil.Q(0),
                    DBUtil.Q(0))

                db.TransExecuteNonQuery(sql)
            End If

            ' done counts the rows written, so the final callback reports done equal to the total
            ' row count.
            done += 1

            If Not RenewProgress Is Nothing Then
                RenewProgress.Invoke(sourceTable.Rows.Count, done)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the figures of set items into the source rows of their component items, in place. Every
    ''' set-item row is matched against every source row with the same jan_code and eos_code. A
    ''' component used in several sets therefore accumulates every contribution. Additive totals are
    ''' summed, and period_avg is recomputed over 14 days.
    ''' </summary>
    Private Shared Sub SummarizeSetItem(db As DBUtil, sourceTable As DataTable, orderDate As DateTime, operationStart As DateTime)
        Dim sql As String = CreateSetItemSQL(orderDate, operationStart)

        ' The set query returns one row per component link, carrying the component's jan_code and
        ' eos_code.
        Dim setItem As DataTable = db.TransExecuteQuery(sql)

        For Each setItemRow As DataRow In setItem.Rows
            For Each srcRow As DataRow In sourceTable.Rows
                ' This nested scan costs set links × source rows comparisons.
                If setItemRow("jan_code") = srcRow("jan_code") AndAlso setItemRow("eos_code") = srcRow("eos_code") Then
                    srcRow("haiki_sum") += setItemRow("haiki_sum")
                    srcRow("transfer_sum") += setItemRow("transfer_sum")
                    srcRow("arrive_sum") += setItemRow("arrive_sum")
                    srcRow("sell_sum") += setItemRow("sell_sum")
                    srcRow("period_total") += setItemRow("period_total")
                    ' period_avg is kept in step with the enlarged period_total, using the same
                    ' 14-day divisor as the SQL.
                    srcRow("period_avg") = srcRow("period_total") / 14
                    ' Null means no sales that day: a null source value takes the set value as is,
                    ' possibly null, and a null set value leaves a number unchanged. The same
                    ' merge repeats for each daily column and both half-week subtotals.
                    If srcRow("sell_quantity1") Is DBNull.Value Then
                        srcRow("sell_quantity1") = setItemRow("sell_quantity1")
                    ElseIf Not setItemRow("sell_quantity1") Is DBNull.Value Then
                        srcRow("sell_quantity1") += setItemRow("sell_quantity1")
                    End If
                    If srcRow("sell_quantity2") Is DBNull.Value Then
                        srcRow("sell_quantity2") = setItemRow("sell_quantity2")
                    ElseIf Not setItemRow("sell_quantity2") Is DBNull.Value Then
                        srcRow("sell_quantity2") += setItemRow("sell_quantity2")
                    End If
                    If srcRow("sell_quantity3") Is DBNull.Value Then
                        srcRow("sell_quantity3") = setItemRow("sell_quantity3")
                    ElseIf Not setItemRow("sell_quantity3") Is DBNull.Value Then
                        srcRow("sell_quantity3") += setItemRow("sell_quantity3")
                    End If
                    If srcRow("sell_quantity4") Is DBNull.Value Then
                        srcRow("sell_quantity4") = setItemRow("sell_quantity4")
                    ElseIf Not setItemRow("sell_quantity4") Is DBNull.Value Then
                        srcRow("sell_quantity4") += setItemRow("sell_quantity4")
                    End If
                    If srcRow("sell_quantity5") Is DBNull.Value Then
                        srcRow("sell_quantity5") = setItemRow("sell_quantity5")
                    ElseIf Not setItemRow("sell_quantity5") Is DBNull.Value Then
                        srcRow("sell_quantity5") += setItemRow("sell_quantity5")
                    End If
                    If srcRow("sell_quantity6") Is DBNull.Value Then
                        srcRow("sell_quantity6") = setItemRow("sell_quantity6")
                    ElseIf Not setItemRow("sell_quantity6") Is DBNull.Value Then
                        srcRow("sell_quantity6") += setItemRow("sell_quantity6")
                    End If
                    If srcRow("sell_quantity7") Is DBNull.Value Then
                        srcRow("sell_quantity7") = setItemRow("sell_quantity7")
                    ElseIf Not setItemRow("sell_quantity7") Is DBNull.Value Then
                        srcRow("sell_quantity7") += setItemRow("sell_quantity7")
                    End If
                    If srcRow("first_half_subtotal") Is DBNull.Value Then
                        srcRow("first_half_subtotal") = setItemRow("first_half_subtotal")
                    ElseIf Not setItemRow("first_half_subtotal") Is DBNull.Value Then
                        srcRow("first_half_subtotal") += setItemRow("first_half_subtotal")
                    End If
                    If srcRow("sell_quantity8") Is DBNull.Value Then
                        srcRow("sell_quantity8") = setItemRow("sell_quantity8")
                    ElseIf Not setItemRow("sell_quantity8") Is DBNull.Value Then
                        srcRow("sell_quantity8") += setItemRow("sell_quantity8")
                    End If
                    If srcRow("sell_quantity9") Is DBNull.Value Then
                        srcRow("sell_quantity9") = setItemRow("sell_quantity9")
                    ElseIf Not setItemRow("sell_quantity9") Is DBNull.Value Then
                        srcRow("sell_quantity9") += setItemRow("sell_quantity9")
                    End If
                    If srcRow("sell_quantity10") Is DBNull.Value Then
                        srcRow("sell_quantity10") = setItemRow("sell_quantity10")
                    ElseIf Not setItemRow("sell_quantity10") Is DBNull.Value Then
                        srcRow("sell_quantity10") += setItemRow("sell_quantity10")
                    End If
                    If srcRow("sell_quantity11") Is DBNull.Value Then
                        srcRow("sell_quantity11") = setItemRow("sell_quantity11")
                    ElseIf Not setItemRow("sell_quantity11") Is DBNull.Value Then
                        srcRow("sell_quantity11") += setItemRow("sell_quantity11")
                    End If
                    If srcRow("sell_quantity12") Is DBNull.Value Then
                        srcRow("sell_quantity12") = setItemRow("sell_quantity12")
                    ElseIf Not setItemRow("sell_quantity12") Is DBNull.Value Then
                        srcRow("sell_quantity12") += setItemRow("sell_quantity12")
                    End If
                    If srcRow("sell_quantity13") Is DBNull.Value Then
                        srcRow("sell_quantity13") = setItemRow("sell_quantity13")
                    ElseIf Not setItemRow("sell_quantity13") Is DBNull.Value Then
                        srcRow("sell_quantity13") += setItemRow("sell_quantity13")
                    End If
                    If srcRow("sell_quantity14") Is DBNull.Value Then
                        srcRow("sell_quantity14") = setItemRow("sell_quantity14")
                    ElseIf Not setItemRow("sell_quantity14") Is DBNull.Value Then
                        srcRow("sell_quantity14") += setItemRow("sell_quantity14")
                    End If
                    If srcRow("second_half_subtotal") Is DBNull.Value Then
                        srcRow("second_half_subtotal") = setItemRow("second_half_subtotal")
                    ElseIf Not setItemRow("second_half_subtotal") Is DBNull.Value Then
                        srcRow("second_half_subtotal") += setItemRow("second_half_subtotal")
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds one query returning a row per orderable item with resolved settings, stock movements
    ''' since the last stock count, and sales for the 14 days before orderDate. Placeholders {0} to
    ''' {13} are orderDate−14 through orderDate−1 as yyyy-MM-dd. {14} is orderDate−1 and {16} is
    ''' orderDate, both as yyyyMMdd, and {15} is orderDate as yyyy-MM-dd. {17} to {19} are the
    ''' lookup codes, {20} and {21} are the operation start in both formats, and {22} is the
    ''' optional filter.
    ''' </summary>
    Private Shared Function CreateTableDataSQL(orderDate As DateTime, operationStart As DateTime, bumonCode As String, janCode As String) As String
        Dim condition As String = String.Empty
        ' Filters use the m_item alias i, so they limit which items the query returns.
        If bumonCode <> String.Empty Then condition += String.Format("and i.bumon_code = {0}", DBUtil.Q(bumonCode))
        If janCode <> String.Empty Then condition += String.Format("and i.jan_code = {0}", DBUtil.Q(janCode))

        ' Settings fall back from the item to the kn5 row matched on class_code, then to the kn4
        ' row matched on bumon_code, then to fixed defaults. Items listed in m_item_set are
        ' excluded, as are items with no interval_type or interval_value at any level. Movement
        ' sums start at the stock count date, or at the operation start when no stock row exists.
        ' Each date is passed in both formats because t_haiki and t_order_history compare yyyyMMdd
        ' while t_sell and t_transfer compare yyyy-MM-dd.
        CreateTableDataSQL = String.Format("select i.jan_code, " +
        "i.eos_code, " +
        "i.bumon_code, " +
        "ifnull(i.quantity_per_order_unit, 1) quantity_per_order_unit, " +
        "i.stop_order_flg, " +
        "ifnull(i.interval_type, ifnull(cast(kn5.value2 as int), ifnull(cast(kn4.value2 as int), 1))) interval_type, " +
        "ifnull(i.interval_value, ifnull(cast(kn5.value3 as int), ifnull(cast(kn4.value3 as int), 1))) interval_value, " +
        "i.shelf_max_quantity, " +
        "ifnull(i.require_stock, cast(kn4.value6 as real)) require_stock, " +
        "i.quantity_in_box, " +
        "cast(ifnull(i.upper_cut_days, ifnull(cast(kn5.value9 as int), ifnull(cast(kn4.value9 as int), 1))) as text) upper_cut_days, " +
        "ifnull(cast(kn5.value10 as real), ifnull(cast(kn4.value10 as real), 1.0)) sales_order_point, " +
        "s.quantity prev_stock_quantity, " +
        "strftime('%Y/%m/%d', s.insert_datetime) stock_date, " +
        "ifnull((select sum(quantity) from t_haiki where jan_code = substr('000000000000'||i.jan_code,-13,13) and insert_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {20}) and insert_date < {16}), 0) haiki_sum, " +
        "ifnull((select sum(quantity) from t_transfer where jan_code = substr('000000000000'||i.jan_code,-13,13) and transfer_datetime >= ifnull(strftime('%Y-%m-%d', s.insert_datetime), {21}) and transfer_datetime < {15}), 0) transfer_sum, " +
        "ifnull((select sum(ifnull(i.quantity_per_order_unit, 1) * order_quantity) from t_order_history where jan_code = substr('000000000000'||i.jan_code,-13,13) and arrive_plan_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {20}) and arrive_plan_date <= {14}), 0) arrive_sum, " +
        "ifnull((select sum(quantity) from t_sell where jan_code = i.jan_code and strftime('%Y%m%d', sell_date) >= ifnull(strftime('%Y%m%d', s.insert_datetime), {20}) and sell_date <= {13}), 0) sell_sum, " +
        "ifnull(i.require_stock, cast(kn4.value6 as real)) require_stock, " +
        "ifnull(i.require_stock, cast(kn4.value6 as real)) require_stock_db, " +
        "ifnull((select sum(order_quantity * ifnull(i.quantity_per_order_unit, 1)) from t_order_history where jan_code = i.jan_code and order_date <= {16} and arrive_plan_date >= {16}), 0) arrive_planned, " +
        "ifnull((select sum(order_quantity * ifnull(i.quantity_per_order_unit, 1)) from t_order_history where jan_code = i.jan_code and arrive_plan_date = {16}), 0) today_arrive_planned, " +
        "ifnull(i.ai_data_kbn, ifnull(cast(kn5.value7 as int), cast(kn4.value7 as int))) ai_data_kbn, " +
        "ifnull(i.loss_ratio, cast(kn4.value8 as int)) loss_ratio, " +
        "ifnull((select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date >= {0} and sell_date <= {13}), 0) period_total, " +
        "cast(ifnull((select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date >= {0} and sell_date <= {13}), 0) as real) / 14 " +
        "period_avg, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {0}) sell_quantity1, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {1}) sell_quantity2, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {2}) sell_quantity3, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {3}) sell_quantity4, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {4}) sell_quantity5, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {5}) sell_quantity6, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {6}) sell_quantity7, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date >= {0} and sell_date <= {6}) first_half_subtotal, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {7}) sell_quantity8, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {8}) sell_quantity9, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {9}) sell_quantity10, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {10}) sell_quantity11, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {11}) sell_quantity12, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {12}) sell_quantity13, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date = {13}) sell_quantity14, " +
        "(select sum(quantity) from t_sell where jan_code = i.jan_code and sell_date >= {7} and sell_date <= {13}) second_half_subtotal, " +
        "(select max(sell_date) from t_sell where jan_code = i.jan_code and sell_date <= {13}) last_sell_date, " +
        "(select sum(quantity) from t_sell slsq where slsq.jan_code = i.jan_code and strftime('%Y%m%d', slsq.sell_date) >= (select max(arrive_plan_date) from t_order_history where jan_code = slsq.jan_code and arrive_plan_date <= {14}) and slsq.sell_date <= {13}) last_sell_quantity, " +
        "(select max(order_date) from t_order_history where jan_code = i.jan_code and order_date <= {14}) last_order_date, " +
        "ifnull(i.order_calc_kbn, 0) order_calc_kbn, " +
        "ifnull(i.shelf_no, '') shelf_no, " +
        "ifnull(i.class_code, '') class_code " +
        "from m_item i " +
        "left join m_kbn_name kn1 on kn1.kbn_code = {17} and kn1.name_code = i.seller_code " +
        "left join m_kbn_name kn4 on kn4.kbn_code = {18} and kn4.name_code = i.bumon_code " +
        "left join m_kbn_name kn12 on kn12.kbn_code = {17} and kn12.name_code = kn4.value2 " +
        "left join m_kbn_name kn5 on kn5.kbn_code = {19} and kn5.name_code = i.class_code " +
        "left join m_kbn_name kn13 on kn13.kbn_code = {17} and kn13.name_code = kn5.value2 " +
        "left join t_stock s on s.jan_code = i.jan_code and strftime('%Y%m%d', s.insert_datetime) >= {20} " +
        "where (i.interval_type is not null or kn5.value2 is not null or kn4.value2 is not null) " +
        "and (i.interval_value is not null or kn5.value3 is not null or kn4.value3 is not null) " +
        "and i.jan_code not in (select jan_code from m_item_set) {22}",
        DBUtil.Q(orderDate.AddDays(-14).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-13).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-12).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-11).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-10).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-9).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-8).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-7).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-6).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-5).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-4).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-3).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-2).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-1).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-1).ToString("yyyyMMdd")),
        DBUtil.Q(orderDate.ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.ToString("yyyyMMdd")),
        DBUtil.Q(Constants.KbnCodeCustomerMaster),
        DBUtil.Q(Constants.KbnCodeOrderBumonMaster),
        DBUtil.Q(Constants.KbnCodeOrderClassMaster),
        DBUtil.Q(operationStart.ToString("yyyyMMdd")),
        DBUtil.Q(operationStart.ToString("yyyy-MM-dd")),
        condition)
    End Function

    ''' <summary>
    ''' For each link in m_item_set, returns the set item's (i2) movements and 14-day sales, each
    ''' multiplied by the link's quantity and labelled with the component item's (i) jan_code and
    ''' eos_code. The placeholder numbering matches CreateTableDataSQL, without the filter. The
    ''' stock lower bound comes from the component's t_stock row, and arrive_sum scales by
    ''' ist.order_quantity instead of ist.quantity. Links whose component is absent from the source
    ''' table have no effect in SummarizeSetItem.
    ''' </summary>
    Private Shared Function CreateSetItemSQL(orderDate As DateTime, operationStart As DateTime) As String
        CreateSetItemSQL = String.Format("select i.jan_code, " +
        "i.eos_code, " +
        "ifnull((select sum(quantity * ist.quantity) from t_haiki where jan_code = substr('000000000000'||i2.jan_code,-13,13) and insert_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {20}) and insert_date < {16}), 0) haiki_sum, " +
        "ifnull((select sum(quantity * ist.quantity) from t_transfer where jan_code = substr('000000000000'||i2.jan_code,-13,13) and transfer_datetime >= ifnull(strftime('%Y-%m-%d', s.insert_datetime), {21}) and transfer_datetime < {15}), 0) transfer_sum, " +
        "ifnull((select sum(ifnull(i.quantity_per_order_unit, 1) * order_quantity * ist.order_quantity) from t_order_history where jan_code = substr('000000000000'||i2.jan_code,-13,13) and arrive_plan_date >= ifnull(strftime('%Y%m%d', s.insert_datetime), {20}) and arrive_plan_date <= {14}), 0) arrive_sum, " +
        "ifnull((select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and strftime('%Y%m%d', sell_date) >= ifnull(strftime('%Y%m%d', s.insert_datetime), {20}) and sell_date <= {13}), 0) sell_sum, " +
        "ifnull((select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date >= {0} and sell_date <= {13}), 0) period_total, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {0}) sell_quantity1, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {1}) sell_quantity2, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {2}) sell_quantity3, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {3}) sell_quantity4, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {4}) sell_quantity5, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {5}) sell_quantity6, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {6}) sell_quantity7, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date >= {0} and sell_date <= {6}) first_half_subtotal, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {7}) sell_quantity8, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {8}) sell_quantity9, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {9}) sell_quantity10, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {10}) sell_quantity11, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {11}) sell_quantity12, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {12}) sell_quantity13, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date = {13}) sell_quantity14, " +
        "(select sum(quantity * ist.quantity) from t_sell where jan_code = i2.jan_code and sell_date >= {7} and sell_date <= {13}) second_half_subtotal " +
        "from m_item i2 " +
        "inner join m_item_set ist on ist.jan_code = i2.jan_code and ist.eos_code = i2.eos_code " +
        "inner join m_item i on i.jan_code = ist.unit_jan_code and i.eos_code = ist.unit_eos_code " +
        "left join m_kbn_name kn1 on kn1.kbn_code = {17} and kn1.name_code = i.seller_code " +
        "left join m_kbn_name kn4 on kn4.kbn_code = {18} and kn4.value1 = i.bumon_code " +
        "left join m_kbn_name kn12 on kn12.kbn_code = {17} and kn12.name_code = kn4.value2 " +
        "left join m_kbn_name kn5 on kn5.kbn_code = {19} and kn5.name_code = i.class_code " +
        "left join m_kbn_name kn13 on kn13.kbn_code = {17} and kn13.name_code = kn5.value2 " +
        "left join t_stock s on s.jan_code = i.jan_code and strftime('%Y%m%d', s.insert_datetime) >= {20} " +
        "where i2.jan_code in (select jan_code from m_item_set)",
        DBUtil.Q(orderDate.AddDays(-14).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-13).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-12).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-11).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-10).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-9).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-8).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-7).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-6).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-5).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-4).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-3).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-2).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-1).ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.AddDays(-1).ToString("yyyyMMdd")),
        DBUtil.Q(orderDate.ToString("yyyy-MM-dd")),
        DBUtil.Q(orderDate.ToString("yyyyMMdd")),
        DBUtil.Q(Constants.KbnCodeCustomerMaster),
        DBUtil.Q(Constants.KbnCodeOrderBumonMaster),
        DBUtil.Q(Constants.KbnCodeOrderClassMaster),
        DBUtil.Q(operationStart.ToString("yyyyMMdd")),
        DBUtil.Q(operationStart.ToString("yyyy-MM-dd")))
    End Function
End Class
