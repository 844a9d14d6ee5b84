''' <summary>
''' Prints an order request for one seller, order date and arrival date. The constructor takes the
''' screen's criteria, runs a single query and keeps the rows in _printData, then works out MaxPage.
''' The caller asks for each page through DrawPage, which renders that page onto the Graphics it is
''' given. Page 1 has a header block and up to 13 rows, and each later page has up to 18 rows. Every
''' position and font size is multiplied by the magnification argument.
''' </summary>
Public Class PrintCore
    Implements PrintCoreBase

    ''' <summary>
    ''' The first page holds fewer rows because the header block takes up the top of that page.
    ''' </summary>
    Private Const ROWS_IN_FIRST_PAGE As Integer = 13
    Private Const ROWS_IN_PAGE As Integer = 18
    ''' <summary>
    ''' Rows from the constructor's query, in print order. Row indexes run across all pages, so the
    ''' NO column prints index + 1 and numbering continues from one page to the next.
    ''' </summary>
    Private _printData As DataTable
    Private _orderDate As DateTime
    Private _arriveDate As DateTime
    Private _sellerCode As String
    Private _bumonCode As String
    Private _sellerDepartmentName As String
    Private _ordererName As String
    Private _orderKbn As Integer
    Private _barcodeType As Integer
    Private _sortOrder As Integer
    ''' <summary>
    ''' Set once in the constructor. It is 0 when the query returns no rows.
    ''' </summary>
    Private _maxPage As Integer
    Public ReadOnly Property MaxPage As Integer Implements PrintCoreBase.MaxPage
        Get
            Return _maxPage
        End Get
    End Property

    ''' <summary>
    ''' Stores the criteria, loads every row to print and computes the page count, so the query runs
    ''' once here and not on each DrawPage call.
    ''' </summary>
    Public Sub New(ByVal orderDate As DateTime, ByVal arriveDate As DateTime, ByVal sellerCode As String,
                   ByVal bumonCode As String,
                   ByVal sellerDepartmentName As String, ByVal ordererName As String, ByVal orderKbn As Integer,
                   ByVal barcodeType As Integer, ByVal sortOrder As Integer)
        _orderDate = orderDate
        _arriveDate = arriveDate
        _sellerCode = sellerCode
        _bumonCode = bumonCode
        _sellerDepartmentName = sellerDepartmentName
        _ordererName = ordererName
        _orderKbn = orderKbn
        _barcodeType = barcodeType
        _sortOrder = sortOrder

        Dim sql As String
        Dim where As String

        ' An empty department code drops the i.bumon_code condition. In both forms the seller
        ' matches the item's own seller_code first, then value1 from the department lookup (kn4),
        ' then value1 from the class lookup (kn5).
        If _bumonCode = String.Empty Then
            where = String.Format(
                "o.order_date = {0} and o.arrive_date = {1} and ifnull(i.seller_code, ifnull(kn4.value1, kn5.value1)) = {2} and o.order_kbn = {3} ",
                DBUtil.Q(_orderDate.ToString("yyyy-MM-dd")), DBUtil.Q(_arriveDate.ToString("yyyy-MM-dd")),
                DBUtil.Q(_sellerCode), DBUtil.Q(_orderKbn))
        Else
            where = String.Format(
                "o.order_date = {0} and o.arrive_date = {1} and ifnull(i.seller_code, ifnull(kn4.value1, kn5.value1)) = {2} and i.bumon_code = {3} and o.order_kbn = {4} ",
                DBUtil.Q(_orderDate.ToString("yyyy-MM-dd")), DBUtil.Q(_arriveDate.ToString("yyyy-MM-dd")),
                DBUtil.Q(_sellerCode), DBUtil.Q(_bumonCode), DBUtil.Q(_orderKbn))
        End If

        ' The inner join on both jan_code and eos_code drops order rows that have no matching item
        ' master row. The left joins keep items that have no lookup entry.
        sql = String.Format(
            "select o.jan_code, o.eos_code, i.sell_unit_price, o.order_quantity, i.item_name, i.buy_unit_price, i.quantity_per_order_unit, i.order_unit, i.quantity_in_box from t_order o inner join m_item i on i.jan_code = o.jan_code and i.eos_code = o.eos_code left join m_kbn_name kn4 on kn4.kbn_code = {0} and kn4.name_code = i.bumon_code left join m_kbn_name kn5 on kn5.kbn_code = {1} and kn5.name_code = i.class_code where {2}",
            DBUtil.Q(Constants.KbnCodeOrderBumonMaster), DBUtil.Q(Constants.KbnCodeOrderClassMaster), where)
        ' The sort order chosen on the screen: 0 by code, 1 by shelf number.
        sql &= If(_sortOrder = 1, " order by i.shelf_no, o.jan_code", " order by o.jan_code")
        _printData = DBUtil.ExecuteQuery(sql)

        ' Worked counts: 13 rows give 1 page. 14 rows leave 1 remaining, Ceiling(1/18) = 1, so 2
        ' pages. 31 rows leave 18, so 2 pages. 32 rows leave 19, Ceiling gives 2, so 3 pages. VB's
        ' / is floating-point division, which lets Ceiling round up.
        If _printData.Rows.Count = 0 Then
            _maxPage = 0
        ElseIf _printData.Rows.Count <= ROWS_IN_FIRST_PAGE Then
            _maxPage = 1
        Else
            Dim remain As Integer = _printData.Rows.Count - ROWS_IN_FIRST_PAGE
            _maxPage = Math.Ceiling(remain / ROWS_IN_PAGE) + 1
        End If
    End Sub

    ''' <summary>
    ''' Page is 1-based. Page 1 queries the customer name and the shop info again on each call and
    ''' draws the header. Every page then draws the column headings, its slice of rows and the page
    ''' footer.
    ''' </summary>
    Public Sub DrawPage(ByVal g As Graphics, ByVal page As Integer, magnification As Single) Implements PrintCoreBase.DrawPage
        Dim strFormatL As New StringFormat
        Dim strFormatR As New StringFormat
        Dim strFormatC As New StringFormat

        strFormatL.Alignment = StringAlignment.Near
        strFormatL.LineAlignment = StringAlignment.Near
        strFormatR.Alignment = StringAlignment.Far
        strFormatR.LineAlignment = StringAlignment.Near
        strFormatC.Alignment = StringAlignment.Center
        strFormatC.LineAlignment = StringAlignment.Near

        Dim font As Font = New Font("ＭＳ Ｐゴシック", 11.0 * magnification)
        Dim fontTitle As Font = New Font("ＭＳ Ｐゴシック", 16.0 * magnification)

        ' top is the running y position. It starts 20 mm down and every drawn line moves it down.
        ' Storing it in an Integer rounds the scaled values.
        Dim top As Integer = Util.MmToCI(20) * magnification
        Dim startIndex As Integer
        Dim endIndex As Integer

        If page = 1 Then
            Dim name As String = String.Empty
            Dim address1 As String = String.Empty
            Dim address2 As String = String.Empty
            Dim companyName As String = String.Empty
            Dim storeName As String = String.Empty
            Dim tel As String = String.Empty
            Dim fax As String = String.Empty

            ' Looks up the display name for the seller code. If no row matches, name stays empty.
            Dim dt As DataTable = DBUtil.ExecuteQuery(String.Format("select name from m_kbn_name where kbn_code = {0} and name_code = {1}", DBUtil.Q(Constants.KbnCodeCustomerMaster), DBUtil.Q(_sellerCode)))
            If dt.Rows.Count > 0 Then
                name = dt.Rows(0)("name")
            End If

            ' Only the first shop-info row is used. Its name is the store name, value1 and value2
            ' are the address lines, value3 is the company, value4 is TEL and value5 is FAX.
            ' NullStr turns database nulls into text.
            dt = DBUtil.ExecuteQuery(String.Format("select name, value1, value2, value3, value4, value5 from m_kbn_name where kbn_code = {0}", DBUtil.Q(Constants.KbnCodeShopInfoMaster)))
            If dt.Rows.Count > 0 Then
                address1 = Util.NullStr(dt.Rows(0)("value1"))
                address2 = Util.NullStr(dt.Rows(0)("value2"))
                companyName = Util.NullStr(dt.Rows(0)("value3"))
                storeName = Util.NullStr(dt.Rows(0)("name"))
                tel = Util.NullStr(dt.Rows(0)("value4"))
                fax = Util.NullStr(dt.Rows(0)("value5"))
            End If

            ' The print date uses today's date, not the order date, and is right-aligned at 190
            ' mm.
            g.DrawString(Today.ToString("yyyy/MM/dd"), font, Brushes.Black, New PointF(Util.MmToCI(190) * magnification, top), strFormatR)
            top += font.Height
            g.DrawString("発注申請書", fontTitle, Brushes.Black, New PointF(Util.MmToCI(105) * magnification, top), strFormatC)
            top += fontTitle.Height
            Dim yFirst As Integer
            top += font.Height
            ' yFirst records where the left block begins, so the shop-info block at 105 mm can be
            ' drawn from the same height later.
            yFirst = top
            ' This check and the next one use the same condition. One outcome puts the customer
            ' name on the first line and the department name on the second. The other leaves the
            ' first line blank and puts the name on the second. Either way 様 and the underline
            ' stay at the same height.
            If _sellerDepartmentName IsNot String.Empty Then
                g.DrawString(name, font, Brushes.Black, New PointF(Util.MmToCI(20) * magnification, top), strFormatL)
            End If
            top += font.Height

            If _sellerDepartmentName IsNot String.Empty Then
                g.DrawString(_sellerDepartmentName, font, Brushes.Black, New PointF(Util.MmToCI(20) * magnification, top), strFormatL)
            Else
                g.DrawString(name, font, Brushes.Black, New PointF(Util.MmToCI(20) * magnification, top), strFormatL)
            End If

            g.DrawString("様", font, Brushes.Black, New PointF(Util.MmToCI(85) * magnification, top), strFormatL)
            top += font.Height
            g.DrawLine(Pens.Black, New Point(Util.MmToCI(20) * magnification, top), New Point(Util.MmToCI(90) * magnification, top))

            top += font.Height
            g.DrawString("発注日", font, Brushes.Black, New PointF(Util.MmToCI(20) * magnification, top), strFormatL)
            g.DrawString(_orderDate.ToString("yyyy/MM/dd"), font, Brushes.Black, New PointF(Util.MmToCI(45) * magnification, top), strFormatL)
            top += font.Height
            g.DrawString("入荷予定日", font, Brushes.Black, New PointF(Util.MmToCI(20) * magnification, top), strFormatL)
            g.DrawString(_arriveDate.ToString("yyyy/MM/dd"), font, Brushes.Black, New PointF(Util.MmToCI(45) * magnification, top), strFormatL)
            top += font.Height
            top += font.Height
            g.DrawString("発注区分", font, Brushes.Black, New PointF(Util.MmToCI(20) * magnification, top), strFormatL)
            ' Order kind 0 prints as normal and 1 as special sale. Any other value leaves the
            ' field blank.
            If _orderKbn = 0 Then
                g.DrawString("通常発注", font, Brushes.Black, New PointF(Util.MmToCI(45) * magnification, top), strFormatL)
            ElseIf _orderKbn = 1 Then
                g.DrawString("特売発注", font, Brushes.Black, New PointF(Util.MmToCI(45) * magnification, top), strFormatL)
            End If

            top = yFirst
            g.DrawString("〒/住所", font, Brushes.Black, New PointF(Util.MmToCI(105) * magnification, top), strFormatL)
            ' The address is drawn in a rectangle 70 mm wide and AddressLineNum font heights tall,
            ' so long text wraps inside that many lines. top advances by the same height so the
            ' company line below does not overlap it.
            g.DrawString(String.Format("{0} {1}", address1, address2), font, Brushes.Black, New RectangleF(Util.MmToCI(120) * magnification, top, Util.MmToCI(70) * magnification, font.Height * My.Settings.AddressLineNum), strFormatL)
            top += font.Height * My.Settings.AddressLineNum

            g.DrawString("会社名", font, Brushes.Black, New PointF(Util.MmToCI(105) * magnification, top), strFormatL)
            g.DrawString(companyName, font, Brushes.Black, New PointF(Util.MmToCI(120) * magnification, top), strFormatL)
            top += font.Height

            g.DrawString("店舗名", font, Brushes.Black, New PointF(Util.MmToCI(105) * magnification, top), strFormatL)
            g.DrawString(storeName, font, Brushes.Black, New PointF(Util.MmToCI(120) * magnification, top), strFormatL)
            top += font.Height

            g.DrawString("発注者", font, Brushes.Black, New PointF(Util.MmToCI(105) * magnification, top), strFormatL)
            g.DrawString(_ordererName, font, Brushes.Black, New PointF(Util.MmToCI(120) * magnification, top), strFormatL)
            top += font.Height

            g.DrawString("TEL", font, Brushes.Black, New PointF(Util.MmToCI(105) * magnification, top), strFormatL)
            g.DrawString(tel, font, Brushes.Black, New PointF(Util.MmToCI(120) * magnification, top), strFormatL)
            top += font.Height

            g.DrawString("FAX", font, Brushes.Black, New PointF(Util.MmToCI(105) * magnification, top), strFormatL)
            g.DrawString(fax, font, Brushes.Black, New PointF(Util.MmToCI(120) * magnification, top), strFormatL)
            top += font.Height

            top += font.Height
            ' Draws a box from 105 mm to 190 mm and 15 mm tall. Vertical lines every 17 mm (105,
            ' 122, 139, 156, 173, 190) split it into five cells.
            g.DrawLine(Pens.Black, New Point(Util.MmToCI(105) * magnification, top),
                       New Point(Util.MmToCI(190) * magnification, top))
            g.DrawLine(Pens.Black, New Point(Util.MmToCI(105) * magnification, top),
                       New Point(Util.MmToCI(105) * magnification, top + Util.MmToCI(15) * magnification))
            g.DrawLine(Pens.Black, New Point(Util.MmToCI(122) * magnification, top),
                       New Point(Util.MmToCI(122) * magnification, top + Util.MmToCI(15) * magnification))
            g.DrawLine(Pens.Black, New Point(Util.MmToCI(139) * magnification, top),
                       New Point(Util.MmToCI(139) * magnification, top + Util.MmToCI(15) * magnification))
            g.DrawLine(Pens.Black, New Point(Util.MmToCI(156) * magnification, top),
                       New Point(Util.MmToCI(156) * magnification, top + Util.MmToCI(15) * magnification))
            g.DrawLine(Pens.Black, New Point(Util.MmToCI(173) * magnification, top),
                       New Point(Util.MmToCI(173) * magnification, top + Util.MmToCI(15) * magnification))
            g.DrawLine(Pens.Black, New Point(Util.MmToCI(190) * magnification, top),
                       New Point(Util.MmToCI(190) * magnification, top + Util.MmToCI(15) * magnification))
            g.DrawLine(Pens.Black, New Point(Util.MmToCI(105) * magnification, top + Util.MmToCI(15) * magnification),
                       New Point(Util.MmToCI(190) * magnification, top + Util.MmToCI(15) * magnification))

            ' On page 1 the list starts one font height below the box. On later pages it starts at
            ' the initial 20 mm.
            top += Util.MmToCI(15)*magnification + font.Height

            ' Page 1 shows indexes 0 to min(12, count - 1). With no rows endIndex is -1, so the
            ' loop below does not run.
            startIndex = 0
            If _printData.Rows.Count > ROWS_IN_FIRST_PAGE - 1 Then
                endIndex = ROWS_IN_FIRST_PAGE - 1
            Else
                endIndex = _printData.Rows.Count - 1
            End If
        Else
            ' Page 2 starts at index 13 and page 3 at 31. For example, with 40 rows, page 3 has 40
            ' - 31 = 9, which is not over 17, so it shows 31 to 39. A page past MaxPage gives
            ' endIndex below startIndex, so it draws headings but no rows.
            startIndex = (page - 2) * ROWS_IN_PAGE + ROWS_IN_FIRST_PAGE
            If _printData.Rows.Count - startIndex > ROWS_IN_PAGE - 1 Then
                endIndex = startIndex + ROWS_IN_PAGE - 1
            Else
                endIndex = _printData.Rows.Count - 1
            End If
        End If

        ' The headings take three lines, matching the three text lines of each row. 売価金額 and 備考
        ' share x = 135 mm with opposite alignment, so one ends where the other begins.
        g.DrawString("NO", font, Brushes.Black, New Point(Util.MmToCI(25)*magnification, top), strFormatC)
        g.DrawString("JANコード", font, Brushes.Black, New Point(Util.MmToCI(30)*magnification, top), strFormatL)
        g.DrawString("EOSコード", font, Brushes.Black, New Point(Util.MmToCI(60)*magnification, top), strFormatL)
        g.DrawString("数量", font, Brushes.Black, New Point(Util.MmToCI(95)*magnification, top), strFormatR)
        g.DrawString("売価", font, Brushes.Black, New Point(Util.MmToCI(115)*magnification, top), strFormatR)
        g.DrawString("売価金額", font, Brushes.Black, New Point(Util.MmToCI(135)*magnification, top), strFormatR)
        g.DrawString("備考", font, Brushes.Black, New Point(Util.MmToCI(135)*magnification, top), strFormatL)
        g.DrawString("バーコード", font, Brushes.Black, New Point(Util.MmToCI(165)*magnification, top), strFormatL)
        top += font.Height
        g.DrawString("商品名", font, Brushes.Black, New Point(Util.MmToCI(30)*magnification, top), strFormatL)
        g.DrawString("入数", font, Brushes.Black, New Point(Util.MmToCI(95)*magnification, top), strFormatR)
        g.DrawString("供給単価", font, Brushes.Black, New Point(Util.MmToCI(115)*magnification, top), strFormatR)
        g.DrawString("供給金額", font, Brushes.Black, New Point(Util.MmToCI(135)*magnification, top), strFormatR)
        top += font.Height
        g.DrawString("箱入数", font, Brushes.Black, New Point(Util.MmToCI(95)*magnification, top), strFormatR)
        top += font.Height + Util.MmToCI(1)*magnification
        g.DrawLine(Pens.Black, New Point(Util.MmToCI(20)*magnification, top), New Point(Util.MmToCI(190)*magnification, top))
        top += Util.MmToCI(1)*magnification

        ' Each row is three font-height lines, then 1 mm, a full-width rule and 1 mm more.
        Dim index As Integer
        For index = startIndex To endIndex
            Dim unitPriceSell As Single
            ' Null prices and quantities count as 0, so their totals print as 0 rather than
            ' failing.
            If _printData.Rows(index)("sell_unit_price") IsNot DBNull.Value Then
                unitPriceSell = _printData.Rows(index)("sell_unit_price")
            Else
                unitPriceSell = 0
            End If
            Dim unitPriceBuy As Single
            If _printData.Rows(index)("buy_unit_price") IsNot DBNull.Value Then
                unitPriceBuy = _printData.Rows(index)("buy_unit_price")
            Else
                unitPriceBuy = 0
            End If
            Dim quantity As Integer
            If _printData.Rows(index)("order_quantity") IsNot DBNull.Value Then
                quantity = _printData.Rows(index)("order_quantity")
            Else
                quantity = 0
            End If
            ' Totals are Single products. The "#,0" format rounds them to whole numbers with
            ' grouping, so 198.0 × 3 gives "594".
            Dim totalPriceSell As Single = unitPriceSell * quantity
            Dim totalPriceBuy As Single = unitPriceBuy * quantity
            g.DrawString((index + 1).ToString(), font, Brushes.Black, New Point(Util.MmToCI(25)*magnification, top), strFormatC)
            g.DrawString(CStr(_printData.Rows(index)("jan_code")), font, Brushes.Black, New Point(Util.MmToCI(30)*magnification, top), strFormatL)
            g.DrawString(CStr(_printData.Rows(index)("eos_code")), font, Brushes.Black, New Point(Util.MmToCI(60)*magnification, top), strFormatL)
            g.DrawString(quantity.ToString("#,0"), font, Brushes.Black, New Point(Util.MmToCI(95)*magnification, top), strFormatR)
            g.DrawString(unitPriceSell.ToString("#,0"), font, Brushes.Black, New Point(Util.MmToCI(115)*magnification, top), strFormatR)
            g.DrawString(totalPriceSell.ToString("#,0"), font, Brushes.Black, New Point(Util.MmToCI(135)*magnification, top), strFormatR)
            ' The barcode sits at 165 mm, 25 mm wide and three font heights tall, beside all three
            ' text lines. Type 0 draws a JAN from jan_code. Type 1 draws an NW7 from eos_code. Any
            ' other type draws no barcode.
            Dim checkDigit As String
            If _barcodeType = 0 Then
                Dim janCode As String = CStr(_printData.Rows(index)("jan_code"))
                ' Codes of up to 8 characters are zero-padded to 8, and longer ones to 13. For
                ' example, "1234" becomes "00001234".
                If Len(janCode) <= 8 Then
                    Cyrilor.SproutBarcode.JAN(janCode.PadLeft(8, "0"c), Util.MmToCI(165) * magnification, top, Util.MmToCI(25) * magnification, font.Height * 3, g)
                Else
                    Cyrilor.SproutBarcode.JAN(janCode.PadLeft(13, "0"c), Util.MmToCI(165) * magnification, top, Util.MmToCI(25)*magnification, font.Height*3, g)
                End If
            ElseIf _barcodeType = 1 Then
                Dim eosCode As String = CStr(_printData.Rows(index)("eos_code"))
                checkDigit = Util.CheckDigitM10W1(eosCode)
                ' The NW7 data is the EOS code plus the check digit from Util.CheckDigitM10W1,
                ' with A added before and after.
                Cyrilor.SproutBarcode.NW7(String.Format("A{0}{1}A", eosCode, checkDigit), Util.MmToCI(165)*magnification, top, Util.MmToCI(25)*magnification, font.Height*3, g)
            End If

            top += font.Height
            ' The item name gets a rectangle 50 mm wide and two lines tall, so a long name can
            ' wrap into the third line, where nothing else is drawn at that x.
            g.DrawString(Util.NullStr(_printData.Rows(index)("item_name")), font, Brushes.Black, New RectangleF(Util.MmToCI(30)*magnification, top, Util.MmToCI(50)*magnification, font.Height*2), strFormatL)
            ' The per-order quantity and the unit are joined with no space. For example, "12" and
            ' "個" give "12個".
            g.DrawString(Util.NullStr(_printData.Rows(index)("quantity_per_order_unit")) & Util.NullStr(_printData.Rows(index)("order_unit")), font, Brushes.Black, New Point(Util.MmToCI(95)*magnification, top), strFormatR)
            g.DrawString(unitPriceBuy.ToString("#,0"), font, Brushes.Black, New Point(Util.MmToCI(115)*magnification, top), strFormatR)
            g.DrawString(totalPriceBuy.ToString("#,0"), font, Brushes.Black, New Point(Util.MmToCI(135)*magnification, top), strFormatR)
            top += font.Height
            ' The box quantity is printed only when it is not null. Otherwise the third line stays
            ' blank in that column.
            If _printData.Rows(index)("quantity_in_box") IsNot DBNull.Value Then
                Dim quantityInBox As Integer = _printData.Rows(index)("quantity_in_box")
                g.DrawString(quantityInBox.ToString("#,0"), font, Brushes.Black, New Point(Util.MmToCI(95)*magnification, top), strFormatR)
            End If

            top += font.Height + Util.MmToCI(1)*magnification
            g.DrawLine(Pens.Black, New Point(Util.MmToCI(20)*magnification, top), New Point(Util.MmToCI(190)*magnification, top))
            top += Util.MmToCI(1)*magnification
        Next

        ' The footer is always at 275 mm, centred at 105 mm, whatever height the rows reached.
        g.DrawString(String.Format("{0} / {1} ページ", page, _maxPage), font, Brushes.Black, New PointF(Util.MmToCI(105)*magnification, Util.MmToCI(275)*magnification), strFormatC)
        ' Releases the fonts and string formats made on this call. The Graphics object belongs to
        ' the caller and is not disposed here.
        font.Dispose()
        fontTitle.Dispose()
        strFormatL.Dispose()
        strFormatR.Dispose()
        strFormatC.Dispose()
    End Sub
End Class
