Imports System.Text.RegularExpressions
Imports System.Web

''' <summary>Post-dated cheque issue (menu "Post-dated cheque issue"), through the pages as the browser posts them.</summary>
Public Class PDCIssueTests

    ''' <summary>The value a field shows, disabled or not.</summary>
    Private Shared Function Shown(site As Site, Name As String) As String
        ' Finds the whole input tag carrying the given name. The alternation skips quoted
        ' attribute values as units, so a '>' inside a value does not end the match, and disabled
        ' inputs match too. When no tag matches, tag is "", the value match fails, and the
        ' function returns "".
        Dim tag = Regex.Match(site.Html, "<input\b(?:[^>""]|""[^""]*"")*\bname=""" & Name & """(?:[^>""]|""[^""]*"")*>").Value
        ' HtmlDecode turns an escaped grid value such as "&lt;ROW&gt;" back into "<ROW>", so the
        ' grid's XML can be searched.
        Return HttpUtility.HtmlDecode(Regex.Match(tag, "\bvalue=""([^""]*)""").Groups(1).Value)
    End Function

    Private Shared Function Cheques(site As Site) As Integer
        ' Counts the cheque rows in the grid field; a missing or empty grid counts 0.
        Return Regex.Matches(Shown(site, "GRDDetails"), "<ROW>").Count
    End Function

    Private Shared Function Rows(Acct As String, Status As String) As Integer
        ' Counts stored cheque rows for branch 001, the given account and one record status (U, A,
        ' R or F).
        Return CInt(TestDb.Scalar("SELECT COUNT(*) FROM SAM_tPDC WHERE BrID = '001' AND AcctID = @p0 AND RecStatus = @p1", Acct, Status))
    End Function

    ''' <summary>
    ''' Identifies the series to the toolbar actions that need a key (M, V, H, G, P) after the
    ''' screen has been cleared.
    ''' </summary>
    Private Shared ReadOnly Keys As Dictionary(Of String, String) = Pairs("TXTBrID", "001", "TXTPrdID", "HL01", "TXTAcctID", "L001")

    ''' <summary>The screen opened, the account looked up and the series of cheques 100001-100012 issued (N), not yet confirmed.</summary>
    Private Shared Function NewSeries(Optional Acct As String = "L001") As Site
        ' Removes the account's earlier rows so that row counts in each test start from zero.
        TestDb.Scalar("DELETE FROM SAM_tPDC WHERE AcctID = @p0", Acct)
        Dim site As New Site
        site.OpenScreen("Post-dated cheque issue")
        ' Posts back with __EVENTTARGET naming the account field, as the browser does on change,
        ' so the holder's details are looked up before the series is entered.
        site.Post(Pairs("TXTBrID", "001", "TXTPrdID", "HL01", "TXTAcctID", Acct, "__EVENTTARGET", "TXTAcctID"))
        ' Cheques 100001 to 100012 make 12 cheques of 5000 each, which the screen builds into the
        ' grid with one month between cheque dates.
        site.Toolbar("N", Pairs("TTNFromChequeNo", "100001", "TTNToChequeNo", "100012", "TTNAmount", "5000", "TXTBankName", "State Bank",
                            "TXTDraweeBranch", "Pune", "CBOChequeType", "Local", "CBOChequeStatus", "RCV", "TTDChequeDt", "05/01/2027"))
        Return site
    End Function

    Private Shared Function Issued() As Site
        Dim site = NewSeries()
        ' Confirming with a receipt date stores the 12 cheques as unauthorised rows.
        site.Toolbar("C", Pairs("TTDPDCReceiptDt", "15/12/2026"))
        Return site
    End Function

    Private Shared Function Authorised() As Site
        Dim site = Issued()
        ' After authorising, Z clears the screen, so the caller's next action starts from an empty
        ' screen.
        site.Toolbar("A")
        site.Toolbar("Z")
        Return site
    End Function

    <Fact>
    Public Sub IssueStoresOneUnauthorisedRowPerCheque()
        Dim site As New Site
        site.OpenScreen("Post-dated cheque issue")
        site.Post(Pairs("TXTBrID", "001", "TXTPrdID", "HL01", "TXTAcctID", "L001", "__EVENTTARGET", "TXTAcctID"))
        Assert.Equal("Ravi Kumar", Shown(site, "TXTMemLName"))
        ' The EMI amount is looked up with the account, before any cheque is entered.
        Assert.Equal("5000", Shown(site, "TTNEMIAmt"))
        site = NewSeries()
        Assert.Equal(12, Cheques(site))
        ' The total is 12 cheques × 5000 = 60000, and the to-date lies eleven months after the
        ' first cheque date.
        Assert.Equal("60000", Shown(site, "TTNTotalChequeAmount"))
        Assert.Equal("05/12/2027", Shown(site, "TTDToChequeDt"))
        site.Toolbar("C", Pairs("TTDPDCReceiptDt", "15/12/2026"))
        Assert.Contains("12 cheques saved and waiting for authorisation", site.Message())
        Assert.Equal(12, Rows("L001", "U"))
        ' Cheque 100004 is the fourth in the series, so it is dated three months after the first.
        Assert.Equal("05/04/2027", TestDb.Scalar("SELECT ChequeDt FROM SAM_tPDC WHERE AcctID = 'L001' AND ChequeNo = '100004'"))
        Assert.Equal(60000.0, TestDb.Scalar("SELECT SUM(Amount) FROM SAM_tPDC WHERE AcctID = 'L001' AND PDCReceiptDt = '15/12/2026'"))
    End Sub

    <Fact>
    Public Sub GetUnauthorisedThenApproveAuthorisesEveryCheque()
        Dim site = Issued()
        ' Get unauthorised (U) reloads the pending series before A authorises all 12 rows at once.
        site.Toolbar("U")
        Assert.Equal(12, Cheques(site))
        site.Toolbar("A")
        Assert.Contains("Record authorised", site.Message())
        Assert.Equal(12, Rows("L001", "A"))
        Assert.Equal(0, Rows("L001", "U"))
    End Sub

    <Fact>
    Public Sub RejectMarksTheChequesRejected()
        Dim site = Issued()
        site.Toolbar("R")
        Assert.Contains("Record rejected", site.Message())
        Assert.Equal(12, Rows("L001", "R"))
    End Sub

    <Fact>
    Public Sub ModifySavesAChangedSeriesBesideTheAuthorisedOne()
        Dim site = Authorised()
        ' Modify loads the authorised series with its stored receipt date.
        site.Toolbar("M", Keys)
        Assert.Equal(12, Cheques(site))
        Assert.Equal("15/12/2026", Shown(site, "TTDPDCReceiptDt"))
        site.Toolbar("C", Pairs("TTDPDCReceiptDt", "20/12/2026"))
        ' The status bar flags the record as modified.
        Assert.Equal("Y", Regex.Match(site.Html, "<td id=""sbRecModifiedStatus"">(\w*)<").Groups(1).Value)
        Assert.Equal(12, Rows("L001", "A"))
        ' The changed series is stored as 12 new U rows, while the 12 authorised rows stay as they
        ' are.
        Assert.Equal(12L, TestDb.Scalar("SELECT COUNT(*) FROM SAM_tPDC WHERE AcctID = 'L001' AND RecStatus = 'U' AND PDCReceiptDt = '20/12/2026'"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSeries()
        Dim site = Issued()
        site.Toolbar("D")
        Assert.Contains("Record deleted", site.Message())
        Assert.Equal(0, Rows("L001", "U"))
    End Sub

    <Fact>
    Public Sub ViewShowsTheAuthorisedSeriesReadOnly()
        Dim site = Authorised()
        site.Toolbar("V", Keys)
        Assert.Equal(12, Cheques(site))
        Assert.Equal("100012", Shown(site, "TTNToChequeNo"))
        Assert.Equal("Ravi Kumar", Shown(site, "TXTMemLName"))
        ' View shows the receipt date as a disabled input.
        Assert.Matches("name=""TTDPDCReceiptDt""[^>]*disabled", site.Html)
    End Sub

    <Fact>
    Public Sub HistoryShowsTheAuthorisedSeries()
        Dim site = Authorised()
        site.Toolbar("H", Keys)
        Assert.Equal(12, Cheques(site))
        Assert.Equal("A", Regex.Match(site.Html, "<td id=""sbRecStatus"">(\w*)<").Groups(1).Value)
    End Sub

    <Fact>
    Public Sub DraftIsKeptAndGotBackForConfirmation()
        Dim site = NewSeries()
        ' F stores the 12 rows with status F; Z then clears the screen, and G with Keys brings the
        ' draft back.
        site.Toolbar("F")
        Assert.Contains("Record saved as draft", site.Message())
        Assert.Equal(12, Rows("L001", "F"))
        site.Toolbar("Z")
        site.Toolbar("G", Keys)
        Assert.Equal(12, Cheques(site))
        ' Confirming the draft moves its rows to status U.
        site.Toolbar("C", Pairs("TTDPDCReceiptDt", "16/12/2026"))
        Assert.Equal(12, Rows("L001", "U"))
    End Sub

    <Fact>
    Public Sub CancelAndClearEmptyTheScreen()
        Dim site = NewSeries()
        site.Toolbar("Z")
        Assert.Equal(0, Cheques(site))
        Assert.Equal("", Shown(site, "TXTAcctID"))
        ' After cancel, the account field is empty and no longer disabled, so a new account can be
        ' entered.
        Assert.DoesNotMatch("name=""TXTAcctID""[^>]*disabled", site.Html)
        site.Post(Pairs("TXTBrID", "001", "TXTPrdID", "HL01", "TXTAcctID", "L001", "__EVENTTARGET", "TXTAcctID"))
        ' Clear empties the looked-up holder name.
        site.Toolbar("L")
        Assert.Equal("", Shown(site, "TXTMemLName"))
    End Sub

    <Fact>
    Public Sub PrintWritesItsAuditRowAndOpensTheReportOfTheSeries()
        Dim site = Authorised()
        ' The audit count is read before printing, so the check holds whatever rows earlier tests
        ' left.
        Dim before = CLng(TestDb.Scalar("SELECT COUNT(*) FROM SAM_tAuditTrail WHERE Action = 'Print'"))
        site.Toolbar("P", Keys)
        Assert.Equal(before + 1, CLng(TestDb.Scalar("SELECT COUNT(*) FROM SAM_tAuditTrail WHERE Action = 'Print'")))
        ' The report address is taken from the window.open call that the print writes into the
        ' page, then fetched.
        Dim report = site.Get(Regex.Match(site.Html, "window\.open\('([^']+)','OpenReport'").Groups(1).Value)
        ' The report row of the last cheque shows its number, date, amount and bank.
        Assert.Contains("<td>100012</td><td>05/12/2027</td><td>5000</td><td>State Bank</td>", report)
    End Sub

    <Fact>
    Public Sub GetItOpensTheSeriesForModification()
        Dim site = Authorised()
        ' The GetIt code "pdc" is followed by the branch, product and account, comma-separated.
        site.Post(Pairs("txtGetIt", "pdc,001,HL01,L001", "btnGetIt", ""))
        Assert.Contains("UL_PDC_IssueScreen_Add.aspx", site.Address)
        Assert.Equal("L001", Shown(site, "TXTAcctID"))
        Assert.Equal(12, Cheques(site))
    End Sub

    <Fact>
    Public Sub UpAndCloseLeadBackToTheMenu()
        Dim site As New Site
        site.OpenScreen("Post-dated cheque issue")
        site.Post(Pairs("BtnClose", ""))
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
        ' Reloading with CHILD=YES opens the screen as a child, and its parent button also leads
        ' back to the menu.
        site.Get(site.Address & "&CHILD=YES")
        site.Post(Pairs("BtnParent", ""))
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
    End Sub

    <Theory>
    <InlineData("L999", "5000", "100012", "", "Loan account L999 does not exist")>
    <InlineData("L001", "4000", "100012", "", "Cheque amount 4000 is less than the EMI amount 5000")>
    <InlineData("L001", "5000", "100000", "", "To cheque number 100000 is less than the from cheque number 100001")>
    <InlineData("L001", "5000", "100012", "12345", "MICR number 12345 must have nine digits")>
    Public Sub MistakesTheChecksRefuseShowTheirMessage(Acct As String, Amount As String, ToNo As String, MICR As String, Expected As String)
        ' Always clears L001, even in the L999 case, so that no stored series affects the checks.
        TestDb.Scalar("DELETE FROM SAM_tPDC WHERE AcctID = 'L001'")
        Dim site As New Site
        site.OpenScreen("Post-dated cheque issue")
        ' All fields go with N in a single post, without the account lookup, so the checks run on
        ' the values as entered.
        site.Toolbar("N", Pairs("TXTBrID", "001", "TXTPrdID", "HL01", "TXTAcctID", Acct, "TTNFromChequeNo", "100001", "TTNToChequeNo", ToNo,
                            "TTNAmount", Amount, "TXTBankName", "State Bank", "TXTMICRNO", MICR))
        Assert.Contains(Expected, site.Message())
        Assert.Equal(0, Cheques(site))
    End Sub

    <Fact>
    Public Sub BanksOfTheBankGridTakeTheChequesInTurn()
        TestDb.Scalar("DELETE FROM SAM_tPDC WHERE AcctID = 'L003'")
        Dim site As New Site
        site.OpenScreen("Post-dated cheque issue")
        ' Cheques 7 to 10 make four cheques; with two rows in the bank grid they alternate: 7 and
        ' 9 to Bank A, 8 and 10 to Bank B.
        site.Toolbar("N", Pairs("TXTBrID", "001", "TXTPrdID", "HL01", "TXTAcctID", "L003", "TTNFromChequeNo", "7", "TTNToChequeNo", "10", "TTNAmount", "2500",
                            "CHKMulti_Bank", "on", "GRDBankDetails", "<ROWS><ROW><BankName>Bank A</BankName><DraweeBranch>X</DraweeBranch></ROW>" &
                            "<ROW><BankName>Bank B</BankName><DraweeBranch>Y</DraweeBranch></ROW></ROWS>"))
        site.Toolbar("C")
        ' string_agg ordered by SlNo lists the banks in cheque order.
        Assert.Equal("Bank A,Bank B,Bank A,Bank B", TestDb.Scalar("SELECT string_agg(BankName, ',' ORDER BY SlNo) FROM SAM_tPDC WHERE AcctID = 'L003'"))
    End Sub

    <Fact>
    Public Sub ARepeatedChequeNumberIsRefused()
        Dim site = NewSeries()
        Dim grid = Shown(site, "GRDDetails")
        ' The lazy, single-line match takes only the first ROW, cheque 100001, and appends a copy
        ' of it before </ROWS>.
        Dim row = Regex.Match(grid, "<ROW>.*?</ROW>", RegexOptions.Singleline).Value
        site.Toolbar("C", Pairs("GRDDetails", grid.Replace("</ROWS>", row & "</ROWS>")))
        Assert.Contains("Cheque number 100001 is repeated", site.Message())
        ' The repeat refuses the whole confirm, so none of the 12 cheques are stored.
        Assert.Equal(0, Rows("L001", "U"))
    End Sub
End Class
