Imports System.Text.RegularExpressions

''' <summary>Recurring-deposit account opening (UL_RDInstCreation_Add / _View, OM_DepAcctCreation's RD rules), through the pages.</summary>
Public Class RDInstCreationTests
    Private Const Prd As Integer = 902
    Private Const Screen As String = "Recurring deposit account opening"
    Private Const Nominee As String = "<ROWS><ROW><Nomin_BrID>001</Nomin_BrID><NominID>C002</NominID><Title_DEP_tApplntNomneeDetl>Mrs</Title_DEP_tApplntNomneeDetl>" &
        "<Initial_DEP_tApplntNomneeDetl /><ApplnLName>Asha Menon</ApplnLName><IsMinor>N</IsMinor><DOB_DEP_tApplntNomneeDetl>03/11/1975</DOB_DEP_tApplntNomneeDetl>" &
        "<NominReln>Wife</NominReln><GuardBr_ID /><GuardID_DEP_tNominGuardnLnk /><RelnID /></ROW></ROWS>"
    ''' <summary>The product and its rates (6.5 up to 12 months and 100000, 7 up to 12 months, 7.5 from 12 to 60 months).</summary>
    Shared Sub New()
        WELNONO.Db.Exec("INSERT INTO SAM_tProductMst (PrdID, PrdName, PrdType, RecStatus) VALUES (@p0, 'RD test product', 'RD', 'A') ON CONFLICT DO NOTHING", Prd)
        WELNONO.Db.Exec("INSERT INTO SAM_tPrdIRHdr (PrdID, CyID, IRType, EffDate, DurSlabType, RecStatus) VALUES (@p0, 'INR', 'FIX', '01/01/2020', 'M', 'A') ON CONFLICT DO NOTHING", CDbl(Prd))
        For Each line In {New Object() {1, 6.5, 0, 12, 100000.0}, New Object() {2, 7.0, 0, 12, Nothing}, New Object() {3, 7.5, 12, 60, Nothing}}
            WELNONO.Db.Exec("INSERT INTO SAM_tPrdIRDetl (PrdID, CyID, IRType, EffDate, SlNo, ROI, DurFrom, DurTo, AmtTo, RecStatus) VALUES (@p0, 'INR', 'FIX', '01/01/2020', @p1, @p2, @p3, @p4, CAST(@p5 AS double precision), 'A') ON CONFLICT DO NOTHING",
                            CDbl(Prd), line(0), line(1), line(2), line(3), line(4))
        Next
    End Sub

    Private Shared Function D(ParamArray kv() As String) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        For i = 0 To kv.Length - 1 Step 2
            r(kv(i)) = kv(i + 1)
        Next
        Return r
    End Function

    ''' <summary>A control's event as the browser posts it (__doPostBack).</summary>
    Private Shared Function Ev(Site As Site, Target As String, ParamArray kv() As String) As String
        Dim f = D(kv)
        f("__EVENTTARGET") = Target
        Return Site.Post(f)
    End Function

    ''' <summary>The value of an input, disabled or not.</summary>
    Private Shared Function Value(Site As Site, Id As String) As String
        Dim tag = Regex.Match(Site.Html, "<input\b[^>]*\bid=""" & Id & """[^>]*>").Value
        Return System.Net.WebUtility.HtmlDecode(Regex.Match(tag, "\bvalue=""([^""]*)""").Groups(1).Value)
    End Function

    Private Shared Function Keys(Acct As String, ParamArray kv() As String) As Dictionary(Of String, String)
        Return D({"TXTBrID", "001", "LBLPrdID", CStr(Prd), "TXTAcctID", Acct}.Concat(kv).ToArray())
    End Function

    Private Shared Function Stored(Sql As String, Acct As String, Optional Status As String = "U") As Object
        Return TestDb.Scalar(Sql & " WHERE BrID = '001' AND PrdID = @p0 AND AcctID = @p1 AND RecStatus = @p2", CStr(Prd), Acct, Status)
    End Function

    Private Shared Function StatusBar(Site As Site) As String
        Return Regex.Match(Site.Html, "id=""sbRecStatus"">(\w*)<").Groups(1).Value
    End Function

    ''' <summary>N on the screen from the menu: the new account's id.</summary>
    Private Shared Function NewAccount(Site As Site) As String
        Site.OpenScreen(Screen)
        Site.Toolbar("N", D("TXTBrID", "001", "LBLPrdID", CStr(Prd)))
        Return Value(Site, "TXTAcctID")
    End Function

    ''' <summary>Instalment and months, then BTNMaturityAmt: "rate deposit maturity-date maturity-amount".</summary>
    Private Shared Function Maturity(Site As Site, Instalment As String, Months As String) As String
        Ev(Site, "BTNMaturityAmt", "TTNInstallAmt", Instalment, "TTNPerdMnth", Months)
        Return String.Join(" ", Value(Site, "HDNROI"), Value(Site, "LBLDepAmt"), Value(Site, "LBLMatDt"), Value(Site, "LBLMatAmt"))
    End Function

    ''' <summary>An account for C001 confirmed (unauthorised) through the screen.</summary>
    Private Shared Function Confirmed(Site As Site, Optional Instalment As String = "1000") As String
        Dim acct = NewAccount(Site)
        Ev(Site, "TXTCusID", "TXTCusID", "C001")
        Maturity(Site, Instalment, "12")
        Site.Toolbar("C")
        Return acct
    End Function

    Private Shared Function Approved(Site As Site) As String
        Dim acct = Confirmed(Site)
        Site.Toolbar("A", Keys(acct))
        Return acct
    End Function

    <Fact>
    Public Sub OpenAccountWithNomineeIsStoredUnauthorised()
        Dim site As New Site
        Dim acct = NewAccount(site)
        Assert.Equal("RD test product", site.Fields()("DLBLPrdID"))
        Ev(site, "TXTCusID", "TXTCusID", "C001")
        Assert.Equal("Mr Ravi Kumar", site.Fields()("LBLApplntLName"))
        Ev(site, "TXTNominID", "TXTNominID", "C002")
        Assert.Equal("Asha Menon", site.Fields()("TXTApplnLName"))
        site.Post(D("GRDNominDtls", Nominee))
        Ev(site, "BTNRateofInt", "TTNInstallAmt", "1000", "TTNPerdMnth", "12")
        Assert.Equal("6.5", Value(site, "HDNROI"))
        Dim effDt = Date.ParseExact(Value(site, "TTDDepEffDt_TEXT"), "dd/MM/yyyy", Nothing)
        Assert.Equal("6.5 12000 " & effDt.AddMonths(12).ToString("dd/MM/yyyy") & " 12428.65", Maturity(site, "1000", "12"))
        site.Toolbar("C")
        Assert.Equal("Record saved and waiting for authorisation", site.Message())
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
        site.Toolbar("M", Keys(acct))
        Assert.Equal("1000", site.Fields()("TTNInstallAmt"))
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
        Assert.Equal(0L, TestDb.Scalar("SELECT count(*) FROM DEP_tDepAcctMst WHERE PrdID = @p0 AND AcctID = @p1", CStr(Prd), acct))
    End Sub

    ''' <summary>V opens the View page; Print there keeps view mode, so the screen reopened from the menu shows the viewed record.</summary>
    <Fact>
    Public Sub ViewOpensTheViewPageAndPrintKeepsItsMode()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("V", Keys(acct))
        Assert.Contains("/UL_RDInstCreation_View.aspx", site.Address)
        Assert.Equal("1000", Value(site, "VLBInstallAmt"))
        site.Toolbar("P")
        site.Get(System.Net.WebUtility.HtmlDecode(Regex.Match(site.Get("/UI_MainMenu.aspx"), "<a href=""([^""]*)"">" & Screen & "</a>").Groups(1).Value))
        Assert.Contains("/UL_RDInstCreation_Add.aspx", site.Address)
        Assert.Equal("C001", Value(site, "TXTCusID"))
        Assert.Equal("1000", Value(site, "TTNInstallAmt"))
    End Sub

    <Fact>
    Public Sub DraftIsSavedAndFetchedBack()
        Dim site As New Site
        Dim acct = NewAccount(site)
        Ev(site, "TXTCusID", "TXTCusID", "C002")
        site.Toolbar("F", D("TTNInstallAmt", "500"))
        Assert.Equal("Record saved as draft", site.Message())
        site.OpenScreen(Screen)
        site.Toolbar("G", Keys(acct))
        Assert.Equal("C002", site.Fields()("TXTCusID"))
        Assert.Equal("500", site.Fields()("TTNInstallAmt"))
    End Sub

    <Fact>
    Public Sub GetUnauthorisedShowsTheConfirmedRecord()
        Dim site As New Site
        Dim acct = Confirmed(site, "3000")
        site.OpenScreen(Screen)
        site.Toolbar("U", Keys(acct))
        Assert.Equal("3000", Value(site, "TTNInstallAmt"))
        Assert.Equal("U", StatusBar(site))
    End Sub

    <Fact>
    Public Sub HistoryShowsTheAuthorisedRecord()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("H", Keys(acct))
        Assert.Equal("12000", Value(site, "LBLDepAmt"))
        Assert.Equal("A", StatusBar(site))
    End Sub

    <Fact>
    Public Sub CancelClearsTheScreenAndClearAfterAdd()
        Dim site As New Site
        NewAccount(site)
        Ev(site, "TXTCusID", "TXTCusID", "C001")
        site.Toolbar("L")
        Assert.Equal("", Value(site, "TXTCusID"))
        site.Toolbar("Z")
        Assert.Equal("", Value(site, "TXTAcctID"))
    End Sub

    <Fact>
    Public Sub PrintIsAudited()
        Dim site As New Site
        Dim acct = Approved(site)
        Dim before = CLng(TestDb.Scalar("SELECT count(*) FROM SAM_tAuditTrail WHERE MnuId = '106' AND Action = 'Print'"))
        site.Toolbar("P", Keys(acct))
        Assert.DoesNotContain("TTErrPage", site.Address)
        Assert.Equal(before + 1, TestDb.Scalar("SELECT count(*) FROM SAM_tAuditTrail WHERE MnuId = '106' AND Action = 'Print'"))
    End Sub

    <Fact>
    Public Sub AddressFromTheDialogIsStored()
        Dim site As New Site
        Dim acct = NewAccount(site)
        Ev(site, "TXTCusID", "TXTCusID", "C001")
        Ev(site, "ADDApplnAddr")
        Assert.Contains("showModalDialog('/Includes/UL_Address.aspx'", site.Html)
        Dim addr = "<ADDRESS><ROW><Addr1>Flat 9, Lake View</Addr1><Addr2 /><City>Pune</City><PinCode>411001</PinCode></ROW></ADDRESS>"
        Ev(site, "CHKAcctLvlAddr", "CHKAcctLvlAddr", "on", "HDNApplicantAdd", addr)
        Maturity(site, "1000", "12")
        site.Toolbar("C")
        Assert.Contains("Flat 9, Lake View", CStr(Stored("SELECT ApplnAddr FROM DEP_tDepAcctMst", acct)))
    End Sub

    <Fact>
    Public Sub GetItOpensTheAccount()
        Dim site As New Site
        Dim acct = Approved(site)
        site.OpenScreen(Screen)
        Ev(site, "btnGetIt", "txtGetIt", "RD,001," & Prd & "," & acct)
        Assert.Equal("12000", Value(site, "LBLDepAmt"))
    End Sub

    <Fact>
    Public Sub UpAndCloseGoToTheMenu()
        Dim site As New Site
        site.OpenScreen(Screen)
        site.Get(site.Address & "&CHILD=YES")
        Ev(site, "BtnParent")
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
        site.OpenScreen(Screen)
        Ev(site, "BtnClose")
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
    End Sub

    ''' <summary>A changed instalment after the maturity was worked out refuses C until it is worked out again.</summary>
    <Fact>
    Public Sub ConfirmAfterChangingTheInstalmentAsksForTheMaturity()
        Dim site As New Site
        NewAccount(site)
        Ev(site, "TXTCusID", "TXTCusID", "C001")
        Maturity(site, "1000", "12")
        site.Toolbar("C", D("TTNInstallAmt", "1500"))
        Assert.Equal("Calculate the maturity amount", site.Message())
    End Sub

    ''' <summary>Deposit = instalment x months; each instalment compounds quarterly for the months it stays; the rate follows the slab.</summary>
    <Fact>
    Public Sub LargerInstalmentOrLongerPeriodGivesLargerAmounts()
        Dim site As New Site
        NewAccount(site)
        Dim amounts = Function(inst As String, months As String) String.Join(" ", Maturity(site, inst, months).Split(" "c).Where(Function(x, i) i <> 2))
        Assert.Equal("6.5 12000 12428.65", amounts("1000", "12"))
        Assert.Equal("7 120000 124621.32", amounts("10000", "12"))  ' over 100000: the next slab line
        Assert.Equal("7.5 24000 25955.25", amounts("1000", "24"))   ' a longer period
    End Sub
End Class
