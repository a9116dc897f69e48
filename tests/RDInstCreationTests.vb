Imports System.Text.RegularExpressions

''' <summary>Recurring-deposit account opening (UL_RDInstCreation_Add / _View, OM_DepAcctCreation's RD rules), through the pages.</summary>
Public Class RDInstCreationTests
    ''' <summary>
    ''' Product 902 is seeded once for the class as an RD product, and every account in these tests
    ''' is opened under it.
    ''' </summary>
    Private Const Prd As Integer = 902
    Private Const Screen As String = "Recurring deposit account opening"
    Shared Sub New()
        SeedDepositProduct(Prd, "RD test product", "RD")
    End Sub

    Private Shared Function Keys(Acct As String, ParamArray kv() As String) As Dictionary(Of String, String)
        ' The key is branch 001, the product and the account id. Any extra name/value pairs are
        ' appended after the key fields.
        Return Pairs({"TXTBrID", "001", "LBLPrdID", CStr(Prd), "TXTAcctID", Acct}.Concat(kv).ToArray())
    End Function

    Private Shared Function Stored(Sql As String, Acct As String, Optional Status As String = "U") As Object
        ' Sql must be a SELECT ... FROM with no WHERE of its own, because the key and status
        ' filter is appended. The status defaults to U, the state C leaves behind.
        Return TestDb.Scalar(Sql & " WHERE BrID = '001' AND PrdID = @p0 AND AcctID = @p1 AND RecStatus = @p2", CStr(Prd), Acct, Status)
    End Function

    Private Shared Function StatusBar(Site As Site) As String
        ' Reads the word inside the sbRecStatus span. A failed match gives "", since the group of
        ' an unsuccessful match has an empty value.
        Return Regex.Match(Site.Html, "id=""sbRecStatus"">(\w*)<").Groups(1).Value
    End Function

    ''' <summary>N on the screen from the menu: the new account's id.</summary>
    Private Shared Function NewAccount(Site As Site) As String
        Site.OpenScreen(Screen)
        ' N is posted with branch and product only. The screen hands out the account id, which is
        ' read back from TXTAcctID.
        Site.Toolbar("N", Pairs("TXTBrID", "001", "LBLPrdID", CStr(Prd)))
        Return Site.Value("TXTAcctID")
    End Function

    ''' <summary>Instalment and months, then BTNMaturityAmt: "rate deposit maturity-date maturity-amount".</summary>
    Private Shared Function Maturity(Site As Site, Instalment As String, Months As String) As String
        Site.PostEvent("BTNMaturityAmt", "TTNInstallAmt", Instalment, "TTNPerdMnth", Months)
        ' The four values are joined with spaces; position 2 is the maturity date, which
        ' LargerInstalmentOrLongerPeriodGivesLargerAmounts drops.
        Return String.Join(" ", Site.Value("HDNROI"), Site.Value("LBLDepAmt"), Site.Value("LBLMatDt"), Site.Value("LBLMatAmt"))
    End Function

    ''' <summary>An account for C001 confirmed (unauthorised) through the screen.</summary>
    Private Shared Function Confirmed(Site As Site, Optional Instalment As String = "1000") As String
        Dim acct = NewAccount(Site)
        ' Posting the customer id as the event target fires its lookup, which fills the applicant
        ' name.
        Site.PostEvent("TXTCusID", "TXTCusID", "C001")
        ' The maturity must be worked out before C; otherwise C is refused, as
        ' ConfirmAfterChangingTheInstalmentAsksForTheMaturity shows.
        Maturity(Site, Instalment, "12")
        Site.Toolbar("C")
        Return acct
    End Function

    Private Shared Function Approved(Site As Site) As String
        Dim acct = Confirmed(Site)
        ' A is posted with the key straight after C on the same Site.
        Site.Toolbar("A", Keys(acct))
        Return acct
    End Function

    <Fact>
    Public Sub OpenAccountWithNomineeIsStoredUnauthorised()
        Dim site As New Site
        Dim acct = NewAccount(site)
        Assert.Equal("RD test product", site.Fields()("DLBLPrdID"))
        site.PostEvent("TXTCusID", "TXTCusID", "C001")
        Assert.Equal("Mr Ravi Kumar", site.Fields()("LBLApplntLName"))
        site.PostEvent("TXTNominID", "TXTNominID", "C002")
        Assert.Equal("Asha Menon", site.Fields()("TXTApplnLName"))
        site.Post(Pairs("GRDNominDtls", Nominee))
        ' BTNRateofInt gives only the rate: 6.5 for 1000 a month over 12 months.
        site.PostEvent("BTNRateofInt", "TTNInstallAmt", "1000", "TTNPerdMnth", "12")
        Assert.Equal("6.5", site.Value("HDNROI"))
        Dim effDt = Date.ParseExact(site.Value("TTDDepEffDt_TEXT"), "dd/MM/yyyy", Nothing)
        ' The deposit is 1000 × 12 = 12000, and the maturity date is the effective date on the
        ' page plus 12 months.
        Assert.Equal("6.5 12000 " & effDt.AddMonths(12).ToString("dd/MM/yyyy") & " 12428.65", Maturity(site, "1000", "12"))
        site.Toolbar("C")
        Assert.Equal("Record saved and waiting for authorisation", site.Message())
        ' Numeric columns come back as Double (1000.0, 12000.0), while MatAmt comes back as the
        ' text "12428.65".
        Assert.Equal(1000.0, Stored("SELECT InstallAmt FROM DEP_tDepAcctMst", acct))
        Assert.Equal(12000.0, Stored("SELECT DepAmt FROM DEP_tDepAcctMst", acct))
        Assert.Equal("12428.65", Stored("SELECT MatAmt FROM DEP_tDepAcctMst", acct))
        Assert.Equal("Wife", Stored("SELECT NominReln FROM DEP_tAcctNominLnk", acct))
    End Sub

    <Fact>
    Public Sub ApproveAndReject()
        Dim site As New Site
        Dim acct = Confirmed(site)
        site.Toolbar("A", Keys(acct))
        Assert.Equal("Record authorised", site.Message())
        Assert.Equal("C001", Stored("SELECT CusID FROM DEP_tDepAcctMst", acct, "A"))
        acct = Confirmed(site)
        site.Toolbar("R", Keys(acct))
        Assert.Equal("Record rejected", site.Message())
        Assert.Equal("C001", Stored("SELECT CusID FROM DEP_tDepAcctMst", acct, "R"))
    End Sub

    <Fact>
    Public Sub ModifyIsConfirmedForAuthorisation()
        Dim site As New Site
        Dim acct = Approved(site)
        ' M loads the authorised instalment of 1000 onto the screen.
        site.Toolbar("M", Keys(acct))
        Assert.Equal("1000", site.Fields()("TTNInstallAmt"))
        ' With an instalment of 2000 the deposit becomes 24000. It is saved as a U row, and the A
        ' row keeps 12000.
        Maturity(site, "2000", "12")
        site.Toolbar("C")
        Assert.Equal(24000.0, Stored("SELECT DepAmt FROM DEP_tDepAcctMst", acct))
        Assert.Equal(12000.0, Stored("SELECT DepAmt FROM DEP_tDepAcctMst", acct, "A"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheAccount()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("D", Keys(acct))
        Assert.Equal("Record deleted", site.Message())
        ' Counted with no status filter, so rows of any status count.
        Assert.Equal(0L, TestDb.Scalar("SELECT count(*) FROM DEP_tDepAcctMst WHERE PrdID = @p0 AND AcctID = @p1", CStr(Prd), acct))
    End Sub

    ''' <summary>V opens the View page; Print there keeps view mode, so the screen reopened from the menu shows the viewed record.</summary>
    <Fact>
    Public Sub ViewOpensTheViewPageAndPrintKeepsItsMode()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("V", Keys(acct))
        Assert.Contains("/UL_RDInstCreation_View.aspx", site.Address)
        Assert.Equal("1000", site.Value("VLBInstallAmt"))
        ' P is pressed on the View page before the screen is reopened from the menu.
        site.Toolbar("P")
        ' Finds the menu anchor whose text is the screen name and follows its href. HtmlDecode
        ' turns &amp; back into & in the query string. The Add page that opens must show the
        ' record that was viewed.
        site.Get(System.Net.WebUtility.HtmlDecode(Regex.Match(site.Get("/UI_MainMenu.aspx"), "<a href=""([^""]*)"">" & Screen & "</a>").Groups(1).Value))
        Assert.Contains("/UL_RDInstCreation_Add.aspx", site.Address)
        Assert.Equal("C001", site.Value("TXTCusID"))
        Assert.Equal("1000", site.Value("TTNInstallAmt"))
    End Sub

    <Fact>
    Public Sub DraftIsSavedAndFetchedBack()
        Dim site As New Site
        Dim acct = NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C002")
        ' The draft is saved with an instalment of 500 and no maturity worked out; G on a fresh
        ' screen returns the customer and the instalment.
        site.Toolbar("F", Pairs("TTNInstallAmt", "500"))
        Assert.Equal("Record saved as draft", site.Message())
        site.OpenScreen(Screen)
        site.Toolbar("G", Keys(acct))
        Assert.Equal("C002", site.Fields()("TXTCusID"))
        Assert.Equal("500", site.Fields()("TTNInstallAmt"))
    End Sub

    <Fact>
    Public Sub GetUnauthorisedShowsTheConfirmedRecord()
        Dim site As New Site
        ' The instalment of 3000 differs from the default, so U is seen to load the confirmed
        ' record rather than a default.
        Dim acct = Confirmed(site, "3000")
        site.OpenScreen(Screen)
        site.Toolbar("U", Keys(acct))
        Assert.Equal("3000", site.Value("TTNInstallAmt"))
        Assert.Equal("U", StatusBar(site))
    End Sub

    <Fact>
    Public Sub HistoryShowsTheAuthorisedRecord()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("H", Keys(acct))
        Assert.Equal("12000", site.Value("LBLDepAmt"))
        Assert.Equal("A", StatusBar(site))
    End Sub

    <Fact>
    Public Sub CancelClearsTheScreenAndClearAfterAdd()
        Dim site As New Site
        NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C001")
        site.Toolbar("L")
        Assert.Equal("", site.Value("TXTCusID"))
        site.Toolbar("Z")
        Assert.Equal("", site.Value("TXTAcctID"))
    End Sub

    <Fact>
    Public Sub PrintIsAudited()
        Dim site As New Site
        Dim acct = Approved(site)
        ' Audit rows persist across tests, so the Print count under menu id 106 is read first and
        ' must grow by exactly one.
        Dim before = CLng(TestDb.Scalar("SELECT count(*) FROM SAM_tAuditTrail WHERE MnuId = '106' AND Action = 'Print'"))
        site.Toolbar("P", Keys(acct))
        ' An address containing TTErrPage would mean P ended on the error page.
        Assert.DoesNotContain("TTErrPage", site.Address)
        Assert.Equal(before + 1, TestDb.Scalar("SELECT count(*) FROM SAM_tAuditTrail WHERE MnuId = '106' AND Action = 'Print'"))
    End Sub

    <Fact>
    Public Sub AddressFromTheDialogIsStored()
        Dim site As New Site
        Dim acct = NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C001")
        ' ADDApplnAddr must answer with script that opens the address dialog.
        site.PostEvent("ADDApplnAddr")
        Assert.Contains("showModalDialog('/Includes/UL_Address.aspx'", site.Html)
        Dim addr = "<ADDRESS><ROW><Addr1>Flat 9, Lake View</Addr1><Addr2 /><City>Pune</City><PinCode>411001</PinCode></ROW></ADDRESS>"
        ' The XML is posted into HDNApplicantAdd as the dialog would return it, with the
        ' account-level address box checked. C then stores it in ApplnAddr.
        site.PostEvent("CHKAcctLvlAddr", "CHKAcctLvlAddr", "on", "HDNApplicantAdd", addr)
        Maturity(site, "1000", "12")
        site.Toolbar("C")
        Assert.Contains("Flat 9, Lake View", CStr(Stored("SELECT ApplnAddr FROM DEP_tDepAcctMst", acct)))
    End Sub

    <Fact>
    Public Sub GetItOpensTheAccount()
        Dim site As New Site
        Dim acct = Approved(site)
        site.OpenScreen(Screen)
        ' The GetIt text is "RD", then branch, product and account, separated by commas.
        site.PostEvent("btnGetIt", "txtGetIt", "RD,001," & Prd & "," & acct)
        Assert.Equal("12000", site.Value("LBLDepAmt"))
    End Sub

    <Fact>
    Public Sub UpAndCloseGoToTheMenu()
        Dim site As New Site
        site.OpenScreen(Screen)
        ' &CHILD=YES is added for the BtnParent case. BtnClose is then posted from a freshly
        ' opened screen.
        site.Get(site.Address & "&CHILD=YES")
        site.PostEvent("BtnParent")
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
        site.OpenScreen(Screen)
        site.PostEvent("BtnClose")
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
    End Sub

    ''' <summary>A changed instalment after the maturity was worked out refuses C until it is worked out again.</summary>
    <Fact>
    Public Sub ConfirmAfterChangingTheInstalmentAsksForTheMaturity()
        Dim site As New Site
        NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C001")
        Maturity(site, "1000", "12")
        ' C posts 1500 while the maturity was worked out for 1000, so C is refused until
        ' BTNMaturityAmt runs again.
        site.Toolbar("C", Pairs("TTNInstallAmt", "1500"))
        Assert.Equal("Calculate the maturity amount", site.Message())
    End Sub

    ''' <summary>Deposit = instalment x months; each instalment compounds quarterly for the months it stays; the rate follows the slab.</summary>
    <Fact>
    Public Sub LargerInstalmentOrLongerPeriodGivesLargerAmounts()
        Dim site As New Site
        NewAccount(site)
        ' Drops position 2, the maturity date, so only the rate, deposit and maturity amount are
        ' compared.
        Dim amounts = Function(inst As String, months As String) String.Join(" ", Maturity(site, inst, months).Split(" "c).Where(Function(x, i) i <> 2))
        Assert.Equal("6.5 12000 12428.65", amounts("1000", "12"))
        ' 10000 × 12 = 120000 is over 100000, which moves the rate from 6.5 to 7.
        Assert.Equal("7 120000 124621.32", amounts("10000", "12"))  ' over 100000: the next slab line
        Assert.Equal("7.5 24000 25955.25", amounts("1000", "24"))   ' a longer period
    End Sub
End Class
