''' <summary>
''' One test per job of the back office, through real requests to the site that start.sh serves on
''' its sample data (Database/data.sql), then the error paths the pages check.
''' </summary>
<Collection("site")>
Public Class PageTests
    ''' <summary>
    ''' xUnit supplies the single fixture shared by the "site" collection, so every test talks to
    ''' one running site.
    ''' </summary>
    Private ReadOnly mSite As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        mSite = site
    End Sub

    Private Function OpenPage(ByVal path As String) As Browser
        ' Each OpenPage uses a new Browser and so starts a new session with no cookies.
        Dim b As New Browser(mSite.BaseUrl)
        b.Get(path)
        Return b
    End Function

    ' Text of the grid rows only: one line per row, each cell's text followed by "|".
    Private Shared Function GridText(ByVal html As String) As String
        ' The first table whose id is DataGrid plus one digit is used. If there is none, Value is
        ' "" and GridText returns "", which the alert tests rely on.
        Dim grid = Regex.Match(html, "<table[^>]*id=""DataGrid\d"".*?</table>", RegexOptions.Singleline).Value
        ' Each </td> becomes "|", then tags and &nbsp; are removed and spaces around bars are
        ' trimmed. So "<tr><td> a </td><td>b</td></tr>" gives "a|b|". Other entities stay encoded,
        ' which is why the receipt ends with "&lt;&gt;|".
        Return String.Join(vbLf, Regex.Matches(grid, "<tr.*?</tr>", RegexOptions.Singleline).Cast(Of Match)() _
            .Select(Function(r) Regex.Replace(Regex.Replace(r.Value.Replace("</td>", "|"), "<[^>]*>|&nbsp;", ""), "\s*\|\s*", "|").Trim()))
    End Function

    <Fact>
    Public Sub CardListShowsEveryLiveCardWithItsBalanceLinkAndTheTotal()
        Dim b = OpenPage("Prepaid.aspx")
        ' Picks the RadioButton1 mode of the ShowMode group and clicks btnShow.
        Dim rows = GridText(b.Post("ShowMode", "RadioButton1", "btnShow", "ตกลง"))
        ' The total row is the sum of the four balances: 80.00 + 300.00 + 1,250.50 + 450.00 =
        ' 2,080.50.
        Assert.Equal("เลขที่บัตร|ชื่อ|รหัสสมาชิก|โทรศัพท์|มือถือ|วันหมดอายุ|ยอดคงเหลือ|" & vbLf &
            "9000000003|Anna Lee|M003|02-333-3333|089-333-3333|31 Jan 2026|80.00|" & vbLf &
            "9000000004|NoMember|xxx|xxx|xxx||300.00|" & vbLf &
            "9000000002|วิชัย รักดี|M002|053-222-222||30 Jun 2027|1,250.50|" & vbLf &
            "9000000001|สมศรี มีสุข|M001|02-111-1111|081-111-1111|31 Dec 2027|450.00|" & vbLf &
            "ยอดรวม||||||$2,080.50|" & vbLf & "1|", rows)
        ' The balance link has the shape getAHrefPopUp builds, with width 750 and height 600.
        Assert.Contains("window.open('CardDetail.aspx?CardID=1&MemberCode=M001','popup','scrollbars=yes,resizable=yes,width=750,height=600')", b.Html)
        Assert.Contains("disabled=""disabled"" id=""txtByName""", b.Html)
    End Sub

    <Fact>
    Public Sub CardSearchFindsMemberCardsByNamePrefixOrCardNumber()
        Dim b = OpenPage("Prepaid.aspx")
        ' The name prefix matches card 9000000001 only, so the total equals its balance of 450.00.
        Dim rows = GridText(b.Post("ShowMode", "RadioButton2", "txtByName", "สม", "btnSubmit1", "ค้นหา"))
        Assert.Contains("9000000001|สมศรี มีสุข|M001|", rows)
        Assert.Contains("ยอดรวม||||||$450.00|", rows)
        Assert.DoesNotContain("9000000002", rows)
        ' A fresh page and session is used, so the card-number search does not carry the name
        ' typed before.
        rows = GridText(OpenPage("Prepaid.aspx").Post("ShowMode", "RadioButton2", "txtByCardNo", "9000000002", "btnSubmit1", "ค้นหา"))
        Assert.Contains("ยอดรวม||||||$1,250.50|", rows)
        Assert.DoesNotContain("9000000001", rows)
    End Sub

    <Fact>
    Public Sub CardStatementListsTopUpsPurchasesAndTheBalance()
        Dim b = OpenPage("CardDetail.aspx?CardID=1&MemberCode=M001")
        Assert.Contains("<span id=""lblName"">สมศรี มีสุข</span>", b.Html)
        Assert.Contains("<span id=""lblAddress"">12 ถนนสุขุมวิท แขวงคลองเตย<br>เขตคลองเตย กรุงเทพมหานคร<br>10110</span>", b.Html)
        Assert.Contains("<span id=""lblTel"">02-111-1111/081-111-1111</span>", b.Html)
        Assert.Contains("<span id=""lblExpireDateTime"">31 Dec 2027</span>", b.Html)
        Assert.Contains("<font color=red>2</font> records found", b.Html)
        Assert.Contains("MM_openBrWindow('OrderDetail.aspx?TransactionID=102&Computerid=2','OrderDetail','scrollbars=yes,width=400,height=350')", b.Html)
        ' rows(0) is the header row, so the top-up, purchase and balance rows follow it in order.
        Dim rows = GridText(b.Html).Split(CChar(vbLf))
        Assert.Equal("01 Mar 2024|เติมเงิน|$500.00|สมชาย ใจดี|", rows(1))
        ' RC6704/00102 is GetReceiptHeader's form for header RC, year ending 67, month 4 and
        ' number 102. The purchase is shown in parentheses, and 500.00 − 50.00 leaves the 450.00
        ' balance.
        Assert.Equal("05 Apr 2024|RC6704/00102|($50.00)|Malee Wong|", rows(2))
        ' The balance row carries today's date, formatted with the invariant culture, so the test
        ' passes on any day.
        Assert.Equal(Now.ToString("dd MMM yyyy", Globalization.CultureInfo.InvariantCulture) & "|ยอดคงเหลือ ณ วันที่|$450.00||", rows(3))
    End Sub

    <Fact>
    Public Sub CardWithNoMemberHasItsOwnStatement()
        ' Card 4 has member code xxx, the same placeholder the card list shows for its member
        ' fields.
        Dim b = OpenPage("CardDetail.aspx?CardID=4&MemberCode=xxx")
        Assert.Contains("<span id=""lblName"">Non Member</span>", b.Html)
        Assert.Contains("<span id=""lblCardID"">9000000004</span>", b.Html)
        Assert.Contains("|เติมเงิน|$300.00||", GridText(b.Html))
        ' With only the 300.00 top-up, the balance equals it.
        Assert.Contains("|ยอดคงเหลือ ณ วันที่|$300.00||", GridText(b.Html))
    End Sub

    <Fact>
    Public Sub ReceiptListsItemsTheBillDiscountAndTotals()
        Dim b = OpenPage("OrderDetail.aspx?TransactionID=102&Computerid=2")
        Assert.Contains("Receipt No: RC6704/00102", b.Html)
        Assert.Contains("Date 05 Apr 2024", b.Html)
        ' The bill total is 20.00 + 35.00 − 5.00 = 50.00, and "Total: 2" counts the two items, not
        ' the discount line.
        Assert.Equal("สินค้า|จำนวน|ราคา|" & vbLf & "เติมเงิน AIS 20|1|20.00|" & vbLf & "เติมเงิน DTAC 35|1|35.00|" & vbLf &
            "ส่วนลด|0|-5.00|" & vbLf & "|Total: 2|Total: $50.00|" & vbLf & "&lt;&gt;|", GridText(b.Html))
    End Sub

    <Fact>
    Public Sub SaleDetailShowsLinesPaidAndRetailTotalsAndPayments()
        Dim b = OpenPage("Transaction2.aspx?TransactionID=201&ComputerID=1")
        Assert.Contains("<span id=""Label1"">RC6704/00201</span>", b.Html)
        Dim rows = GridText(b.Html)
        ' The paid total is 1,190.00 + 40.00 = 1,230.00 and the retail total is 1,250.00 + 40.00 =
        ' 1,290.00. The two payments, 1,000.00 + 230.00, cover the paid total.
        Assert.Contains("โทรศัพท์มือถือ|1,190.00|1|1250.00|" & vbLf & "เติมเงิน AIS 20|40.00|2|40.00|" & vbLf &
            "ราคาจ่าย|$1,230.00|||" & vbLf & "ราคาจริง|$1,290.00|||", rows)
        Assert.Contains("จ่ายด้วย บัตรเครดิต|1,000.00|", rows)
        Assert.Contains("จ่ายด้วย เงินสด|230.00|", rows)
        Assert.DoesNotContain("ชุดโปรโมชั่น", rows)
    End Sub

    <Fact>
    Public Sub CreditCardDetailListsCompletedPaymentsByDateWithTheTotal()
        Dim b = OpenPage("CreditCard.aspx")
        ' VISA at every bank, in date order: 2,500.00 + 1,000.00 + 300.00 = 3,800.00.
        Dim rows = GridText(b.Post("DropDownList3", "VISA", "DropDownList1", "All", "btnGo", "แสดงรายงาน"))
        Assert.Equal("วันที่ขาย|เลขที่บัตร|หมดอายุ|ชนิดบัตร|ธนาคาร|จำนวนเงิน|" & vbLf &
            "15 Mar 2024|4222********2222|6-2026|VISA|กสิกรไทย|2,500.00|" & vbLf &
            "05 Apr 2024|4111********1111|12-2027|VISA|กสิกรไทย|1,000.00|" & vbLf &
            "20 Apr 2024|4444********4444|3-2027|VISA|ไทยพาณิชย์|300.00|" & vbLf &
            "|||ยอดรวม||$3,800.00|" & vbLf & "1|", rows)
    End Sub

    <Fact>
    Public Sub CreditCardTotalsGroupByCardTypeAndBank()
        Dim b = OpenPage("CreditCard.aspx")
        ' Posting __EVENTTARGET without a button acts like the radio's own postback. The page
        ' switches to the totals mode and disables DropDownList1.
        b.Post("BankView", "RadioButton2", "__EVENTTARGET", "RadioButton2")
        Assert.Contains("disabled=""disabled"" id=""DropDownList1""", b.Html)
        ' This Post parses the form the mode switch returned, so the checked RadioButton2 and the
        ' disabled list carry over.
        Dim rows = GridText(b.Post("DropDownList3", "All", "DropDownList2", "All", "btnGo", "แสดงรายงาน"))
        Assert.Contains("MasterCard|ไทยพาณิชย์|750.25|", rows)
        Assert.Contains("VISA|ไทยพาณิชย์|300.00|", rows)
        ' The total row sums the three groups: 750.25 + 300.00 + 3,500.00 = 4,550.25.
        Assert.EndsWith("VISA|กสิกรไทย|3,500.00|" & vbLf & "ยอดรวม||$4,550.25|", rows)
        Assert.True(rows.IndexOf("ไทยพาณิชย์") < rows.IndexOf("กสิกรไทย"))
    End Sub

    <Fact>
    Public Sub BankDrillDownKeepsTheReportsDateRangeFromTheSession()
        Dim b = OpenPage("CreditCard.aspx")
        ' Dates are typed month first. The April range leaves only the 5 Apr VISA payment at this
        ' bank.
        b.Post("DropDownList3", "VISA", "DropDownList1", "กสิกรไทย", "txtSelectStart", "4/1/2024", "txtSelectEnd", "4/30/2024", "btnGo", "แสดงรายงาน")
        Assert.Contains("05 Apr 2024|4111********1111|12-2027|VISA|กสิกรไทย|1,000.00|", GridText(b.Html))
        ' The same Browser keeps its session, and the detail page reads the April range from it,
        ' so only the 1,000.00 payment appears.
        b.Get("BankDetail.aspx?CreditCardType=VISA&BankName=" & Uri.EscapeDataString("กสิกรไทย"))
        Assert.Contains("<span id=""lblCard"">ชนิดบัตร VISA</span>", b.Html)
        Assert.Contains("<span id=""lblBankName"">ธนาคาร กสิกรไทย</span>", b.Html)
        Assert.Equal("เลขที่ใบเสร็จ|TransactionID|ComputerID|ธนาคาร|จำนวนเงิน|" & vbLf & "RC6704/00201|201|1|กสิกรไทย|1,000.00|" & vbLf &
            "รวม||||1000|", GridText(b.Html))
        ' A new Browser has no session and so no range. The detail page then also lists the March
        ' payment of 2,500.00.
        Dim fresh = New Browser(mSite.BaseUrl)
        fresh.Get("BankDetail.aspx?CreditCardType=VISA&BankName=" & Uri.EscapeDataString("กสิกรไทย"))
        Assert.Contains("RC6703/00202|202|1|กสิกรไทย|2,500.00|", GridText(fresh.Html))
    End Sub

    <Fact>
    Public Sub CreditCardTotalsLinkABankToItsPayments()
        Dim b = OpenPage("CreditCard.aspx")
        b.Post("BankView", "RadioButton2", "__EVENTTARGET", "RadioButton2")
        Assert.Contains("VISA|กสิกรไทย|3,500.00|", GridText(b.Post("DropDownList3", "VISA", "DropDownList2", "All", "btnGo", "แสดงรายงาน")))
        ' The link comes from the bank name in the totals grid. HtmlDecode turns &amp; in the href
        ' back into &.
        b.Get(WebUtility.HtmlDecode(Regex.Match(b.Html, "<a href=""([^""]*)"">กสิกรไทย</a>").Groups(1).Value))
        Assert.Contains("<span id=""lblBankName"">ธนาคาร กสิกรไทย</span>", b.Html)
        ' Both VISA payments at this bank are listed: 2,500.00 + 1,000.00 = 3,500.00.
        Assert.EndsWith("รวม||||3500|", GridText(b.Html))
    End Sub

    <Fact>
    Public Sub VendorsReportSumsReceivedDocumentsOfTheChosenGroup()
        Dim b = OpenPage("vendors.aspx")
        Assert.Contains("<option value=""ผู้ผลิต"">", b.Html)
        Assert.DoesNotContain("เลิกใช้", b.Html)
        Dim rows = GridText(b.Post("DropDownList1", "ผู้ค้าส่ง", "DropDownList2", "All", "DropDownList3", "All", "btnOK", "ตกลง"))
        ' The two document numbers are separated by <br>, which GridText strips, so they run
        ' together here. The raw HTML below checks the break itself.
        Assert.Equal("วันที่|ผู้จำหน่าย|เลขที่เอกสาร|จำนวนเงิน|" & vbLf & "05 Mar 2024|บริษัท สยามเทรด จำกัด|RR6703/00015PO6703/00007|565.00|" & vbLf &
            "||ยอดรวม|$565.00|", rows)
        Assert.Contains("RR6703/00015<br>PO6703/00007", b.Html)
    End Sub

    <Fact>
    Public Sub VendorWithNoDocumentsShowsAnEmptyReport()
        Dim b = OpenPage("vendors.aspx")
        ' A vendor with no documents still produces the header and a zero total row.
        Assert.Equal("วันที่|ผู้จำหน่าย|เลขที่เอกสาร|จำนวนเงิน|" & vbLf & "||ยอดรวม|$0.00|",
            GridText(b.Post("DropDownList2", "ร้านสมบูรณ์", "btnOK", "ตกลง")))
    End Sub

    <Fact>
    Public Sub Vendor1ReportListsTheChosenVendorsDocumentDates()
        Dim b = OpenPage("Vendor1.aspx")
        Assert.Contains("<option value=""3"">Acme Cards Co.</option>", b.Html)
        ' ListBox1 is posted with the option value 3 listed above, not the vendor's name.
        Dim rows = GridText(b.Post("ListBox1", "3", "btnOK", "ตกลง"))
        Assert.StartsWith("วันที่|ผู้จำหน่าย|เลขที่เอกสาร|จำนวนเงิน|" & vbLf & "02 Apr 2024|Acme Cards Co.|16|1,250.00|" & vbLf & "||ยอดรวม|$1,250.00|", rows)
        ' The vendor's March document is not in this report.
        Assert.DoesNotContain("05 Mar 2024", rows)
    End Sub

    <Fact>
    Public Sub VendorReportListsTheChosenVendorsDocumentsOfTheChosenLevel()
        Dim b = OpenPage("Vendor.aspx")
        Assert.Equal("วันที่|ผู้จำหน่าย|เลขที่เอกสาร|จำนวนเงิน|" & vbLf & "02 Apr 2024|Acme Cards Co.|RR6704/00016PO6703/00008|1,250.00|" & vbLf &
            "||ยอดรวม|$1,250.00|", GridText(b.Post("ListBox1", "3", "ListBox2", "1", "btnOK", "ตกลง")))
    End Sub

    <Fact>
    Public Sub CreditCardReportWithNothingChosenAlerts()
        Dim b = OpenPage("CreditCard.aspx")
        ' Only the button is posted, with no card type chosen.
        b.Post("btnGo", "แสดงรายงาน")
        Assert.Contains("alert('ยังไม่มีการเลือกข้อมูล');", b.Html)
        ' An empty result means the page rendered no grid table.
        Assert.Equal("", GridText(b.Html))
    End Sub

    <Fact>
    Public Sub ReportsRejectABadDate()
        Dim b = OpenPage("CreditCard.aspx")
        ' 31/31/2024 has no valid month, so the page alerts instead of querying.
        b.Post("DropDownList3", "VISA", "txtSelectStart", "31/31/2024", "btnGo", "แสดงรายงาน")
        Assert.Contains("alert('ป้อนวันที่ผิด');", b.Html)
        Assert.Equal("", GridText(b.Html))
        b = OpenPage("vendors.aspx")
        ' vendors.aspx applies the same check to its end date.
        b.Post("txtSelectEnd", "someday", "btnOK", "ตกลง")
        Assert.Contains("alert('ป้อนวันที่ผิด');", b.Html)
        Assert.Equal("", GridText(b.Html))
    End Sub

    <Fact>
    Public Sub UnknownCardClosesTheStatement()
        ' Card 999 has no row, so the page writes only a script that closes its window and shows
        ' no record count.
        Dim b = OpenPage("CardDetail.aspx?CardID=999&MemberCode=M001")
        Assert.Contains("<script>setTimeout('self.close()',0);</script>", b.Html)
        Assert.DoesNotContain("records found", b.Html)
    End Sub
End Class
