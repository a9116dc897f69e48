Imports System.Text.RegularExpressions

''' <summary>Savings account opening (UL_SBInstCreation_Add / _View, OM_DepAcctCreation.SB.vb), through the pages.</summary>
Public Class SBInstCreationTests
    ''' <summary>
    ''' Product id keying every seeded row and lookup; rate-table queries pass it through CDbl, the
    ''' others through CStr.
    ''' </summary>
    Private Const Prd As Integer = 907
    Private Const Screen As String = "Savings account opening"
    ''' <summary>The product, its charge and its savings rates: 3.5 (then 4) from 2020, and 9 from a date still to come.</summary>
    Shared Sub New()
        ' The shared constructor runs once before the first test; ON CONFLICT DO NOTHING lets it
        ' run against a database already holding these rows.
        WELNONO.Db.Exec("INSERT INTO SAM_tProductMst (PrdID, PrdName, PrdType, RecStatus) VALUES (@p0, 'SB test product', 'SB', 'A') ON CONFLICT DO NOTHING", Prd)
        WELNONO.Db.Exec("INSERT INTO SAM_tPrdChrgHdr (PrdID, CyID, ChrgID, RecStatus) VALUES (@p0, 'INR', 'CHQBOOK', 'A') ON CONFLICT DO NOTHING", CStr(Prd))
        ' Each line is effective date, slab number and rate; the 2999 line is not yet in force, so
        ' a current opening date takes the 2020 lines.
        For Each line In {New Object() {"01/01/2020", 1, 3.5}, New Object() {"01/01/2020", 2, 4.0}, New Object() {"01/01/2999", 1, 9.0}}
            WELNONO.Db.Exec("INSERT INTO SAM_tPrdIRHdr (PrdID, CyID, IRType, EffDate, DurSlabType, RecStatus) VALUES (@p0, 'INR', 'FIX', @p1, 'M', 'A') ON CONFLICT DO NOTHING", CDbl(Prd), line(0))
            ' Both 2020 slabs cover the same 0 to 999 range, so the rate tests rely on the first
            ' slab line being taken.
            WELNONO.Db.Exec("INSERT INTO SAM_tPrdIRDetl (PrdID, CyID, IRType, EffDate, SlNo, ROI, DurFrom, DurTo, RecStatus) VALUES (@p0, 'INR', 'FIX', @p1, @p2, @p3, 0, 999, 'A') ON CONFLICT DO NOTHING",
                            CDbl(Prd), line(0), line(1), line(2))
        Next
    End Sub

    ''' <summary>
    ''' Text of the element with id sbRecStatus, or an empty string when the page has none.
    ''' </summary>
    Private Shared Function Status(Site As Site) As String
        Return Regex.Match(Site.Html, "id=""sbRecStatus"">(\w*)<").Groups(1).Value
    End Function

    ''' <summary>
    ''' Branch 001, this product and the account, then the extra pairs; Pairs writes later keys over
    ''' earlier ones, so an extra pair can replace a default.
    ''' </summary>
    Private Shared Function Keys(Acct As String, ParamArray kv() As String) As Dictionary(Of String, String)
        Return Pairs({"TXTBrID", "001", "LBLPrdID", CStr(Prd), "TXTAcctID", Acct}.Concat(kv).ToArray())
    End Function

    ''' <summary>
    ''' Sql must be a SELECT with no WHERE of its own, since the key and status filter is appended;
    ''' Status defaults to U, the row a confirm leaves awaiting authorisation.
    ''' </summary>
    Private Shared Function Stored(Sql As String, Acct As String, Optional Status As String = "U") As Object
        Return TestDb.Scalar(Sql & " WHERE BrID = '001' AND PrdID = @p0 AND AcctID = @p1 AND RecStatus = @p2", CStr(Prd), Acct, Status)
    End Function

    ''' <summary>N on the screen from the menu: the new account's id.</summary>
    Private Shared Function NewAccount(Site As Site) As String
        Site.OpenScreen(Screen)
        ' The server assigns the account id on N, read back from TXTAcctID.
        Site.Toolbar("N", Pairs("TXTBrID", "001", "LBLPrdID", CStr(Prd)))
        Return Site.Value("TXTAcctID")
    End Function

    ''' <summary>An account for C001 confirmed (unauthorised) through the screen.</summary>
    Private Shared Function Confirmed(Site As Site) As String
        Dim acct = NewAccount(Site)
        ' The customer event goes before confirming so the page loads the customer's details
        ' first.
        Site.PostEvent("TXTCusID", "TXTCusID", "C001")
        ' Statement mode M set here is what ModifyIsConfirmedForAuthorisation expects to remain in
        ' the authorised row.
        Site.Toolbar("C", Pairs("CBOSettlemntPur", "SAL", "CBOAcctStatmnt", "M", "CBODeliveryMode", "E"))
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
        Assert.Equal("Main Branch", site.Fields()("DTXTBrID"))
        site.PostEvent("TXTCusID", "TXTCusID", "C001")
        Assert.Equal("Mr Ravi Kumar", site.Fields()("LBLApplntLName"))
        site.PostEvent("TXTNominID", "TXTNominID", "C002")
        Assert.Equal("Asha Menon", site.Fields()("TXTApplnLName"))
        ' Finds the generated checkbox name of the CHQBOOK charge, which the confirm posts as on
        ' to select it.
        Dim charge = Regex.Match(site.Html, "name=""(CKLChargeID\$\d+)"" /><label for=""CKLChargeID_\d+"">CHQBOOK<").Groups(1).Value
        ' The nominee grid travels as XML in a single field, posted before the rate and confirm
        ' steps.
        site.Post(Pairs("GRDNominDtls", Nominee))
        site.PostEvent("BTNRateofInt")
        ' With the default opening date the 2020 rates are the latest in force, and the first slab
        ' gives 3.5.
        Assert.Equal("3.5", site.Fields()("HDNROI"))
        site.Toolbar("C", Pairs(charge, "on", "CBOSettlemntPur", "SAL", "CBOAcctStatmnt", "Q", "CBODeliveryMode", "E", "CHKMinBalnWaiver", "on"))
        Assert.Equal("Record saved and waiting for authorisation", site.Message())
        Assert.Equal("C001", Stored("SELECT CusID FROM DEP_tDepAcctMst", acct))
        ' concat_ws joins the columns in order with spaces; the waiver box posted as on is stored
        ' as Y, giving SAL Q E Y 3.5.
        Assert.Equal("SAL Q E Y 3.5", Stored("SELECT concat_ws(' ', SettlemntPur, AcctStatmnt, DeliveryMode, MinBalnWaiver, ROI) FROM DEP_tDepAcctMst", acct))
        Assert.Equal("Wife", Stored("SELECT NominReln FROM DEP_tAcctNominLnk", acct))
        Assert.Equal("CHQBOOK", Stored("SELECT ChargeID FROM Dep_tAcctCharges", acct))
    End Sub

    <Fact>
    Public Sub ApproveAndReject()
        Dim site As New Site
        Dim acct = Confirmed(site)
        site.Toolbar("A", Keys(acct))
        Assert.Equal("Record authorised", site.Message())
        Assert.Equal("C001", Stored("SELECT CusID FROM DEP_tDepAcctMst", acct, "A"))
        ' A second account is needed because the first is no longer unauthorised.
        acct = Confirmed(site)
        site.Toolbar("R", Keys(acct))
        Assert.Equal("Record rejected", site.Message())
        Assert.Equal("C001", Stored("SELECT CusID FROM DEP_tDepAcctMst", acct, "R"))
    End Sub

    <Fact>
    Public Sub ModifyIsConfirmedForAuthorisation()
        Dim site As New Site
        Dim acct = Approved(site)
        ' M loads the authorised account; only the statement mode changes before confirming.
        site.Toolbar("M", Keys(acct))
        Assert.Equal("C001", site.Fields()("TXTCusID"))
        site.Toolbar("C", Pairs("CBOAcctStatmnt", "H"))
        Assert.Equal("H", Stored("SELECT AcctStatmnt FROM DEP_tDepAcctMst", acct))
        ' The change sits in a new unauthorised row while the authorised row keeps M until
        ' approval.
        Assert.Equal("M", Stored("SELECT AcctStatmnt FROM DEP_tDepAcctMst", acct, "A"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheAccount()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("D", Keys(acct))
        Assert.Equal("Record deleted", site.Message())
        ' No status filter, so rows in every status must be gone; count(*) comes back as a Long,
        ' hence 0L.
        Assert.Equal(0L, TestDb.Scalar("SELECT count(*) FROM DEP_tDepAcctMst WHERE PrdID = @p0 AND AcctID = @p1", CStr(Prd), acct))
    End Sub

    <Fact>
    Public Sub ViewShowsTheRecordAndClearsIt()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("V", Keys(acct))
        Assert.Contains("/UL_SBInstCreation_View.aspx", site.Address)
        Assert.Equal("C001", site.Value("VLBCusID"))
        ' An account id never created, asked for from the View page.
        site.Toolbar("V", Keys("99999"))
        Assert.Equal("Record does not exist", site.Message())
        ' Back to the screen from the menu, it shows the viewed record; cancel on the View page goes back to it cleared.
        site.Get(System.Net.WebUtility.HtmlDecode(Regex.Match(site.Get("/UI_MainMenu.aspx"), "<a href=""([^""]*)"">" & Screen & "</a>").Groups(1).Value))
        Assert.Equal("C001", site.Value("TXTCusID"))
        site.Toolbar("V", Keys(acct))
        site.Toolbar("Z")
        Assert.Contains("/UL_SBInstCreation_Add.aspx", site.Address)
        Assert.Equal("", site.Value("TXTCusID"))
        ' Opened on its own, the View page starts from its own cleared dataset.
        site.Get(site.Address.Replace("_Add.aspx", "_View.aspx"))
        Assert.Contains("/UL_SBInstCreation_View.aspx", site.Address)
        Assert.Equal("", site.Value("VLBCusID"))
    End Sub

    <Fact>
    Public Sub ViewRateButtonShowsTheAccountRate()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("V", Keys(acct))
        site.PostEvent("BTNRateofInt")
        Assert.Contains("/UL_SBInstCreation_View.aspx", site.Address)
        Assert.Equal("3.5", site.Fields()("HDNROI"))
    End Sub

    <Fact>
    Public Sub DraftIsSavedAndFetchedBack()
        Dim site As New Site
        Dim acct = NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C002")
        ' Only the delivery mode is changed, to B, so fetching the draft back shows whether that
        ' field was kept.
        site.Toolbar("F", Pairs("CBODeliveryMode", "B"))
        Assert.Equal("Record saved as draft", site.Message())
        site.OpenScreen(Screen)
        ' G fetches the draft after a fresh menu visit, so nothing is carried over from the page
        ' that saved it.
        site.Toolbar("G", Keys(acct))
        Assert.Equal("C002", site.Fields()("TXTCusID"))
        Assert.Equal("B", site.Fields()("CBODeliveryMode"))
    End Sub

    <Fact>
    Public Sub GetUnauthorisedShowsTheConfirmedRecord()
        Dim site As New Site
        Dim acct = Confirmed(site)
        site.OpenScreen(Screen)
        site.Toolbar("U", Keys(acct))
        Assert.Equal("C001", site.Value("TXTCusID"))
        Assert.Equal("U", Status(site))
    End Sub

    <Fact>
    Public Sub HistoryShowsTheAuthorisedRecord()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("H", Keys(acct))
        Assert.Equal("Mr Ravi Kumar", site.Value("LBLApplntLName"))
        Assert.Equal("A", Status(site))
    End Sub

    <Fact>
    Public Sub ClearAfterAddAndPrintIsAudited()
        Dim site As New Site
        NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C001")
        site.Toolbar("L")
        Assert.Equal("", site.Value("TXTCusID"))
        ' Print rows are counted just before printing, so the check holds whatever earlier runs
        ' left behind.
        Dim before = CLng(TestDb.Scalar("SELECT count(*) FROM SAM_tAuditTrail WHERE MnuId = '107' AND Action = 'Print'"))
        site.Toolbar("P")
        Assert.DoesNotContain("TTErrPage", site.Address)
        Assert.Equal(before + 1, TestDb.Scalar("SELECT count(*) FROM SAM_tAuditTrail WHERE MnuId = '107' AND Action = 'Print'"))
    End Sub

    <Fact>
    Public Sub AddressFromTheDialogIsStored()
        Dim site As New Site
        Dim acct = NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C001")
        ' This event only makes the page open the address dialog in the browser; the test posts
        ' the dialog's result itself.
        site.PostEvent("ADDApplnAddr")
        Assert.Contains("showModalDialog('/Includes/UL_Address.aspx'", site.Html)
        Dim addr = "<ADDRESS><ROW><Addr1>Flat 9, Lake View</Addr1><Addr2 /><City>Pune</City><PinCode>411001</PinCode></ROW></ADDRESS>"
        ' The address arrives as ROW XML in HDNApplicantAdd, with the account-level address box
        ' ticked.
        site.PostEvent("CHKAcctLvlAddr", "CHKAcctLvlAddr", "on", "HDNApplicantAdd", addr)
        site.Toolbar("C")
        Assert.Contains("Flat 9, Lake View", CStr(Stored("SELECT ApplnAddr FROM DEP_tDepAcctMst", acct)))
    End Sub

    <Fact>
    Public Sub GetItOpensTheAccount()
        Dim site As New Site
        Dim acct = Approved(site)
        site.OpenScreen(Screen)
        ' txtGetIt takes type, branch, product and account separated by commas, for example
        ' SB,001,907,<account>.
        site.PostEvent("btnGetIt", "txtGetIt", "SB,001," & Prd & "," & acct)
        Assert.Equal("Mr Ravi Kumar", site.Value("LBLApplntLName"))
    End Sub

    <Fact>
    Public Sub UpAndCloseGoToTheMenu()
        Dim site As New Site
        site.OpenScreen(Screen)
        ' The screen is reopened with CHILD=YES before BtnParent; both buttons must emit FnLinkUp
        ' to the main menu.
        site.Get(site.Address & "&CHILD=YES")
        site.PostEvent("BtnParent")
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
        site.OpenScreen(Screen)
        site.PostEvent("BtnClose")
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
    End Sub

    <Fact>
    Public Sub UnknownCustomerShowsItsMessage()
        Dim site As New Site
        NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C999")
        Assert.Equal("Customer does not exist", site.Message())
    End Sub

    ''' <summary>The savings rate: the latest rates in force on the opening date, first slab line, with the deviation.</summary>
    <Fact>
    Public Sub RateFollowsTheOpeningDateAndDeviation()
        Dim site As New Site
        NewAccount(site)
        site.PostEvent("BTNRateofInt", "CBOIntDev", "I", "TTNIntDevPerc", "0.5")
        Assert.Equal("4", site.Fields()("HDNROI"))
        ' 31/12/2019 precedes every seeded effective date, so no rate is in force and the message
        ' appears instead.
        site.PostEvent("BTNRateofInt", "TTDDepDt", "31/12/2019")
        Assert.Equal("Interest rate is not defined for this product and currency", site.Message())
    End Sub
End Class
