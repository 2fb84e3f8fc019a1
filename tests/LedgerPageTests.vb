''' <summary>
''' The Ledger page's jobs, each through the served page as a signed-in user's browser drives it.
''' User 7 has seven accounts (101 first, 103 in debit), user 8 two.
''' </summary>
Public Class LedgerPageTests
    Implements IClassFixture(Of Site)

    ''' <summary>
    ''' Regex.Escape makes characters such as $, ( and &gt; literal, so this counts plain,
    ''' non-overlapping occurrences of the text.
    ''' </summary>
    Private Shared Function Occurrences(ByVal html As String, ByVal text As String) As Integer
        Return Regex.Matches(html, Regex.Escape(text)).Count
    End Function

    Private Shared Sub Display(ByVal page As Browser, ByVal fromDate As String, ByVal toDate As String)
        ' The pickers' inputs are named by picker ID plus "$uxDate". Click adds uxSubmit=x, so the
        ' server sees that button pressed.
        page.Click("uxSubmit", "uxFromDate$uxDate", fromDate, "uxToDate$uxDate", toDate)
    End Sub

    ''' <summary>Clicks the radio of account 103; RadioCheck unchecks the first one's before the postback.</summary>
    Private Shared Sub SelectThirdAccount(ByVal page As Browser)
        ' ctl02 is the row the page opens with selected, and ctl04 is two rows below it. The
        ' changes drop the first radio and post the third one's value instead.
        page.PostBack("uxaccountdetailsGV$ctl04$uxselectrdo", "", "uxaccountdetailsGV$ctl02$uxselectrdo", Nothing, "uxaccountdetailsGV$ctl04$uxselectrdo", "uxselectrdo")
    End Sub

    <Fact>
    Public Sub OpeningThePageListsTheUsersAccountsWithTheFirstSelectedAndItsDetails()
        Dim page As New Browser(7)
        ' Seven accounts show as five here and two on page 2, so the grid pages by five.
        Assert.Equal(5, Occurrences(page.Html, ">Show Balance<"))
        Assert.Matches("uxaccountdetailsGV\$ctl02\$uxselectrdo"" value=""uxselectrdo"" checked=""checked""", page.Html)
        ' Exactly one checked input on the whole page: only the first row's radio.
        Assert.Equal(1, Occurrences(page.Html, "checked=""checked"""))
        Assert.Equal("SB/101", page.Text("uxAccountNumberlbl"))
        Assert.Equal("Savings Bank", page.Text("uxAccountTitle"))
        Assert.Equal("Anita Rao", page.Text("uxNameShortLedger"))
        Assert.Equal("12-Apr-2019", page.Text("uxAccountOpenDate"))
        Assert.Equal("L-12", page.Text("uxLedgerNumber"))
        ' The markup slices close what the page opens.
        Assert.Contains("rb.checked = true;", page.Html)
        For Each tag As String In {"script", "fieldset", "table", "tr", "td", "div"}
            ' Counting both "<tag>" and "<tag " keeps a longer tag name such as <track from being
            ' counted as <tr.
            Assert.Equal(Occurrences(page.Html, "<" & tag & ">") + Occurrences(page.Html, "<" & tag & " "), Occurrences(page.Html, "</" & tag & ">"))
        Next

        Dim other As New Browser(8)
        ' Each Browser has its own cookies, so user 8's session shows only that user's two
        ' accounts and none of user 7's.
        Assert.Equal(2, Occurrences(other.Html, ">Show Balance<"))
        Assert.Equal("Vikram Das", other.Text("uxNameShortLedger"))
        Assert.DoesNotContain("Anita Rao", other.Html)

        ' A user without accounts is told that the page could not load them.
        Assert.Contains("alert(""", New Browser(9).Html)
    End Sub

    <Fact>
    Public Sub SelectingAnotherAccountShowsItsDetails()
        Dim page As New Browser(7)
        SelectThirdAccount(page)
        Assert.Equal("CC/103", page.Text("uxAccountNumberlbl"))
        Assert.Equal("Cash Credit", page.Text("uxAccountTitle"))
        Assert.Equal("01-Jun-2021", page.Text("uxAccountOpenDate"))
        ' The earlier selection must be cleared, leaving one checked radio.
        Assert.Equal(1, Occurrences(page.Html, "checked=""checked"""))
    End Sub

    <Fact>
    Public Sub PagingTheAccountGridShowsTheRestWithItsFirstSelected()
        Dim page As New Browser(7)
        ' "Page$2" is the grid's paging argument. Page 2 holds accounts 106 and 107, and the first
        ' of them, SB/106, becomes selected.
        page.PostBack("uxaccountdetailsGV", "Page$2")
        Assert.Equal(2, Occurrences(page.Html, ">Show Balance<"))
        Assert.Contains("0001-06-000107", page.Html)
        Assert.DoesNotContain("0001-01-000101", page.Html)
        Assert.Equal("SB/106", page.Text("uxAccountNumberlbl"))
    End Sub

    <Fact>
    Public Sub ShowBalanceShowsTheAmountWithCrOrDrAndHideBalanceTurnsItBack()
        Dim page As New Browser(7)
        page.PostBack("uxaccountdetailsGV$ctl02$uxShowBalance", "")
        ' The suffix follows the row index: row ctl02 takes _0 and row ctl04 takes _2.
        Assert.Equal("15100.00 Cr", page.Text("uxaccountdetailsGV_ctl02_uxShowBalance_0").Trim())
        Assert.Equal("Hide Balance", page.Text("uxaccountdetailsGV_ctl02_uxHideBalance_0"))
        page.PostBack("uxaccountdetailsGV$ctl04$uxShowBalance", "")
        Assert.Equal("15000.00 Dr", page.Text("uxaccountdetailsGV_ctl04_uxShowBalance_2").Trim())
        page.PostBack("uxaccountdetailsGV$ctl02$uxHideBalance", "")
        Assert.Equal("Show Balance", page.Text("uxaccountdetailsGV_ctl02_uxShowBalance_0"))
        ' Once hidden, the Hide Balance link is not rendered at all, so Text finds no tag.
        Assert.Null(page.Text("uxaccountdetailsGV_ctl02_uxHideBalance_0"))
        ' Hiding row 1 leaves row 3's balance shown, so the toggle is per row.
        Assert.Equal("15000.00 Dr", page.Text("uxaccountdetailsGV_ctl04_uxShowBalance_2").Trim())
    End Sub

    <Fact>
    Public Sub DisplayListsTheLedgerAfterTheOpeningBalanceWithTheRunningBalance()
        Dim page As New Browser(7)
        Display(page, "2026-11-01", "2026-11-30")
        ' The headers read Credit and Debit where the data's columns are Deposit and Withdrawal.
        Assert.Matches("<th[^>]*>Tr Date</th><th[^>]*>Narration</th><th[^>]*>Credit</th><th[^>]*>Debit</th><th[^>]*>Closing Balance</th><th[^>]*>Cheque No</th><th[^>]*>Cheque Date</th>", page.Html)
        ' The opening row has no amounts, and the grid renders its empty cells as &nbsp;.
        Assert.Matches(">01-Nov-2026</td><td[^>]*>Opening Balance</td><td[^>]*>&nbsp;</td><td[^>]*>&nbsp;</td><td[^>]*>5000.00 Cr</td>", page.Html)
        ' A 3000.00 withdrawal leaving 25800.00 Cr means the balance before it was 28800.00 Cr.
        Assert.Matches(">05-Nov-2026</td><td[^>]*>Cheque paid</td><td[^>]*>&nbsp;</td><td[^>]*>3000.00</td><td[^>]*>25800.00 Cr</td><td[^>]*>000412</td><td[^>]*>04-Nov-2026</td>", page.Html)
        ' With the default format, Display On Screen, no export button is rendered.
        Assert.Null(page.Text("uxExport"))
    End Sub

    <Fact>
    Public Sub DisplayWithoutAFromDateAlertsThatNoRecordExists()
        Dim page As New Browser(7)
        ' An empty from-date fails to parse, so the ledger comes back with no tables.
        Display(page, "", "2026-11-30")
        Assert.Contains("alert(""Record does not exists."");", page.Html)
        Assert.DoesNotContain("Opening Balance", page.Html)

        ' So is a user without accounts, whose Display fails.
        Dim none As New Browser(9)
        Display(none, "2026-11-01", "2026-11-30")
        Assert.Contains("alert(""", none.Html)
    End Sub

    <Fact>
    Public Sub PagingTheLedgerShowsTheNextTenEntries()
        Dim page As New Browser(7)
        ' Choosing format 5 (PDF) posts back as the list's own change would, before Display runs.
        page.PostBack("uxStatementExportFormat", "", "uxStatementExportFormat", "5")
        Display(page, "2026-11-01", "2026-11-30")
        Assert.Contains(">18399.50 Cr<", page.Html)
        page.PostBack("uxShortLedgerGrid", "Page$2")
        Assert.DoesNotContain("Opening Balance", page.Html)
        Assert.DoesNotContain(">18399.50 Cr<", page.Html)
        Assert.Matches(">22-Nov-2026</td><td[^>]*>Interest</td>", page.Html)
        ' Page 2 ends on 15100.00 Cr, the same balance Show Balance gives for account 101.
        Assert.Contains(">15100.00 Cr<", page.Html)
        ' The export button survives paging and is labelled for the chosen format.
        Assert.Equal("Save as PDF", page.Text("uxExport"))
    End Sub

    <Fact>
    Public Sub ThePrintButtonComesWithTheLedgerAndPrintsItsGrid()
        Dim page As New Browser(7)
        ' The print button starts hidden, and a hidden control renders nothing, so even its ID is
        ' absent.
        Assert.DoesNotContain("Ui_Print1", page.Html)
        Display(page, "2026-11-01", "2026-11-30")
        ' &#39; is the apostrophe as encoded inside the onclick attribute.
        Assert.Matches("<input [^>]*id=""ctl00_CPH_HelpDesk_Ui_Print1_uxPrint"" type=""button"" value=""Print""[^>]*getElementById\(&#39;ctl00_CPH_HelpDesk_uxShortLedgerGrid&#39;\)[^>]*print\(\)", page.Html)
        ' Empty dates leave no data to bind, so the print button hides again.
        Display(page, "", "")
        Assert.DoesNotContain("Ui_Print1", page.Html)
    End Sub

    <Fact>
    Public Sub ExportSendsTheLedgerReportAsPdfOrExcel()
        Dim page As New Browser(7)
        page.PostBack("uxStatementExportFormat", "", "uxStatementExportFormat", "5")
        Display(page, "2026-11-01", "2026-11-30")
        Assert.Equal("Save as PDF", page.Text("uxExport"))
        ' The response is the report, not a page, so Html now holds the export's text lines.
        page.Click("uxExport")
        Assert.Equal("application/pdf", page.ContentType)
        Assert.Equal("attachment; filename=""Ledger Report.pdf""", page.Disposition)
        ' Report parameters format the balances with thousands separators, as in 5,000.00 Cr,
        ' unlike the grid's 5000.00 Cr.
        For Each line As String In {"Ledger Report", "@Name: Anita Rao", "@Head: Savings Bank", "@AccNo: 0001-01-000101", "FromDt: 2026-11-01", "ToDt: 2026-11-30", "@Address: 14 Lake View, Port Elm", "ClosingBalance: 15100.00", "UnclearedAmount: 700.00", "OpeningBal: 5,000.00 Cr", "ClosingBal: 15,100.00 Cr"}
            Assert.Contains(line & vbCrLf, page.Html)
        Next
        ' Row values are joined by tabs. The empty Deposit becomes an empty field between the
        ' narration and 800.00.
        Assert.Contains(vbTab & "Phone bill" & vbTab & vbTab & "800.00" & vbTab & "24049.50 Cr" & vbTab, page.Html)

        Dim debtor As New Browser(7)
        SelectThirdAccount(debtor)
        debtor.PostBack("uxStatementExportFormat", "", "uxStatementExportFormat", "4")
        Display(debtor, "2026-11-01", "2026-11-30")
        Assert.Equal("Save as Excel", debtor.Text("uxExport"))
        debtor.Click("uxExport")
        Assert.Equal("application/vnd.ms-excel", debtor.ContentType)
        Assert.Contains("OpeningBal: 20,000.00 Dr" & vbCrLf, debtor.Html)
        Assert.Contains("ClosingBal: 15,000.00 Dr" & vbCrLf, debtor.Html)

        ' User 8's client has no telephone number on record.
        Dim other As New Browser(8)
        other.PostBack("uxStatementExportFormat", "", "uxStatementExportFormat", "5")
        Display(other, "2026-11-01", "2026-11-30")
        other.Click("uxExport")
        Assert.Equal("application/pdf", other.ContentType)
        ' The parameter is still sent, with an empty value.
        Assert.Contains("@telno: " & vbCrLf, other.Html)
    End Sub

    <Fact>
    Public Sub CancelResetsTheDatesTheFormatAndTheExportButton()
        Dim page As New Browser(7)
        page.PostBack("uxStatementExportFormat", "", "uxStatementExportFormat", "5")
        Display(page, "2026-11-01", "2026-11-30")
        page.Click("uxCancel")
        ' Cancel sets the range to the ten days ending today.
        Assert.Equal(Date.Today.AddDays(-10), Date.Parse(page.Text("uxFromDate_uxDate"), Globalization.CultureInfo.InvariantCulture))
        Assert.Equal(Date.Today, Date.Parse(page.Text("uxToDate_uxDate"), Globalization.CultureInfo.InvariantCulture))
        ' The format list goes back to option 0.
        Assert.Matches("<option selected=""selected"" value=""0"">Display On Screen</option>", page.Html)
        Assert.Null(page.Text("uxExport"))
    End Sub

End Class
