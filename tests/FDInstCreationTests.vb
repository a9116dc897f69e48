Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>Fixed-deposit account opening (UL_FDInstCreation_Add / _View, OM_DepAcctCreation), through the pages.</summary>
Public Class FDInstCreationTests
    ''' <summary>
    ''' These product ids are seeded by the shared constructor. Each gets one active INR charge,
    ''' STAMP for Prd and LOCKER for OtherPrd, and ChargesAreTheAccountProducts tells them apart by
    ''' that charge.
    ''' </summary>
    Private Const Prd As Integer = 901, OtherPrd As Integer = 917
    ''' <summary>
    ''' The shared constructor runs once, before the class is first used. ON CONFLICT DO NOTHING
    ''' lets the seed run again against a database that already holds these charge rows.
    ''' </summary>
    Shared Sub New()
        SeedDepositProduct(Prd, "FD test product", "FD")
        SeedDepositProduct(OtherPrd, "FD locker product", "FD")
        WELNONO.Db.Exec("INSERT INTO SAM_tPrdChrgHdr (PrdID, CyID, ChrgID, RecStatus) VALUES (@p0, 'INR', 'STAMP', 'A'), (@p1, 'INR', 'LOCKER', 'A') ON CONFLICT DO NOTHING", CStr(Prd), CStr(OtherPrd))
    End Sub

    ''' <summary>
    ''' Keys gives the three fields an existing account is found by: branch 001, product Prd and the
    ''' account id, followed by any extra field and value pairs. For another product, the caller
    ''' passes LBLPrdID again in kv, after the one Keys already adds for Prd.
    ''' </summary>
    Private Shared Function Keys(Acct As String, ParamArray kv() As String) As Dictionary(Of String, String)
        Return Pairs({"TXTBrID", "001", "LBLPrdID", CStr(Prd), "TXTAcctID", Acct}.Concat(kv).ToArray())
    End Function

    ''' <summary>
    ''' Stored reads one column of the stored account row in the given status, U by default. Pass A
    ''' for the authorised row or R for a rejected one; after a modification both an A row and a U
    ''' row exist for one account.
    ''' </summary>
    Private Shared Function Stored(Sql As String, Acct As String, Optional Status As String = "U") As Object
        Return TestDb.Scalar(Sql & " WHERE BrID = '001' AND PrdID = @p0 AND AcctID = @p1 AND RecStatus = @p2", CStr(Prd), Acct, Status)
    End Function

    ''' <summary>N on the screen from the menu: the new account's id.</summary>
    Private Shared Function NewAccount(Site As Site, Optional P As Integer = Prd) As String
        Site.OpenScreen("Fixed deposit account opening")
        ' NewAccount opens the screen from the menu, then sends N with the branch, the product and
        ' the two combo values. The account id the screen assigns is read back from TXTAcctID.
        Site.Toolbar("N", Pairs("TXTBrID", "001", "LBLPrdID", CStr(P), "CBOINTTYPE", "Q", "CBOACTION", "R"))
        Return Site.Value("TXTAcctID")
    End Function

    ''' <summary>Amount and period, then the maturity: BTNMaturityAmt.</summary>
    Private Shared Sub Maturity(Site As Site, Amount As String, Months As String)
        ' Maturity posts the maturity button together with the amount, the months and zero days.
        ' Afterwards HDNROI holds the slab rate and LBLMatAmt the maturity amount, which is where
        ' the tests read them.
        Site.PostEvent("BTNMaturityAmt", "TTNDepAmt", Amount, "TTNPerdMnth", Months, "TTNPerdDays", "0")
    End Sub

    ''' <summary>An account for C001 confirmed (unauthorised) through the screen.</summary>
    Private Shared Function Confirmed(Site As Site, Optional Amount As String = "50000", Optional P As Integer = Prd) As String
        ' The steps run as on the screen: customer, then maturity, then C. The confirmed account
        ' is left in status U, which is where Stored looks by default.
        Dim acct = NewAccount(Site, P)
        Site.PostEvent("TXTCusID", "TXTCusID", "C001")
        Maturity(Site, Amount, "12")
        Site.Toolbar("C")
        Return acct
    End Function

    Private Shared Function Approved(Site As Site, Optional P As Integer = Prd) As String
        ' Amount keeps its default of 50000. A authorises on the account's keys, and LBLPrdID is
        ' given again so that an account of OtherPrd is keyed by its own product.
        Dim acct = Confirmed(Site, , P)
        Site.Toolbar("A", Keys(acct, "LBLPrdID", CStr(P)))
        Return acct
    End Function

    <Fact>
    Public Sub OpenAccountWithNomineeIsStoredUnauthorised()
        Dim site As New Site
        Dim acct = NewAccount(site)
        ' DLBLPrdID shows the product description seeded in the shared constructor.
        Assert.Equal("FD test product", site.Fields()("DLBLPrdID"))
        site.PostEvent("TXTCusID", "TXTCusID", "C001")
        ' Entering customer C001 fills the applicant's name and PAN.
        Assert.Equal("Mr Ravi Kumar", site.Fields()("LBLApplntLName"))
        Assert.Equal("ABCPK1234D", site.Fields()("LBLPanNo"))
        site.PostEvent("TXTNominID", "TXTNominID", "C002")
        Assert.Equal("Asha Menon", site.Fields()("TXTApplnLName"))
        ' The regex finds the checkbox-list input whose label is STAMP and keeps its posted name,
        ' of the form CKLChargeID$n. Confirm then ticks it by posting on under that name.
        Dim charge = Regex.Match(site.Html, "name=""(CKLChargeID\$\d+)"" /><label for=""CKLChargeID_\d+"">STAMP<").Groups(1).Value
        site.Post(Pairs("GRDNominDtls", Nominee))
        Maturity(site, "50000", "12")
        ' 6.5 is the slab rate for 50000 over 12 months, and 53330.08 is 50000 × (1 + 0.065/4)^4,
        ' compounded quarterly.
        Assert.Equal("6.5", site.Fields()("HDNROI"))
        Assert.Equal("53330.08", site.Fields()("LBLMatAmt"))
        site.Toolbar("C", Pairs(charge, "on"))
        Assert.Equal("Record saved and waiting for authorisation", site.Message())
        ' Each table is checked under status U: the customer, the nominee id, the nominee relation
        ' and the ticked charge.
        Assert.Equal("C001", Stored("SELECT CusID FROM DEP_tDepAcctMst", acct))
        Assert.Equal("C002", Stored("SELECT NominID FROM DEP_tApplntNomneeDetl", acct))
        Assert.Equal("Wife", Stored("SELECT NominReln FROM DEP_tAcctNominLnk", acct))
        Assert.Equal("STAMP", Stored("SELECT ChargeID FROM Dep_tAcctCharges", acct))
    End Sub

    <Fact>
    Public Sub ApproveAndReject()
        Dim site As New Site
        Dim acct = Confirmed(site)
        site.Toolbar("A", Keys(acct))
        Assert.Equal("Record authorised", site.Message())
        ' After A, the same account is found under status A.
        Assert.Equal("C001", Stored("SELECT CusID FROM DEP_tDepAcctMst", acct, "A"))
        ' A second account is rejected with remarks. The remarks are stored on its row, now in
        ' status R.
        acct = Confirmed(site)
        site.Toolbar("R", Keys(acct, "MULRejRemarks", "Wrong amount"))
        Assert.Equal("Record rejected", site.Message())
        Assert.Equal("Wrong amount", Stored("SELECT MULRejRemarks FROM DEP_tDepAcctMst", acct, "R"))
    End Sub

    <Fact>
    Public Sub ModifyIsConfirmedForAuthorisation()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("M", Keys(acct))
        ' M on an approved account loads it for change, so its customer comes back.
        Assert.Equal("C001", site.Fields()("TXTCusID"))
        Maturity(site, "80000", "12")
        site.Toolbar("C")
        ' Confirming the change keeps two rows: the new 80000 under U and the approved 50000 under
        ' A.
        Assert.Equal(80000.0, Stored("SELECT DepAmt FROM DEP_tDepAcctMst", acct))
        Assert.Equal(50000.0, Stored("SELECT DepAmt FROM DEP_tDepAcctMst", acct, "A"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheAccount()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("D", Keys(acct))
        Assert.Equal("Record deleted", site.Message())
        ' The count ignores RecStatus, so no row of the account may be left in any status.
        ' count(*) comes back as a 64-bit value, hence 0L.
        Assert.Equal(0L, TestDb.Scalar("SELECT count(*) FROM DEP_tDepAcctMst WHERE PrdID = @p0 AND AcctID = @p1", CStr(Prd), acct))
    End Sub

    <Fact>
    Public Sub ViewOpensTheViewPageAndTheScreenReopensOnIt()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("V", Keys(acct))
        ' V moves to the View page, which shows the account's customer.
        Assert.Contains("/UL_FDInstCreation_View.aspx", site.Address)
        Assert.Equal("C001", site.Value("VLBCusID"))
        ' Back to the screen from the menu: Add shows the viewed record from the View page's dataset.
        site.Get(System.Net.WebUtility.HtmlDecode(Regex.Match(site.Get("/UI_MainMenu.aspx"), "<a href=""([^""]*)"">Fixed deposit account opening</a>").Groups(1).Value))
        ' The menu link's href is HTML-decoded before it is fetched, because an & in its query
        ' appears as &amp; in the page. The request lands back on the Add page, filled with the
        ' viewed account.
        Assert.Contains("/UL_FDInstCreation_Add.aspx", site.Address)
        Assert.Equal("C001", site.Value("TXTCusID"))
    End Sub

    <Fact>
    Public Sub DraftIsSavedAndFetchedBack()
        Dim site As New Site
        Dim acct = NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C002")
        ' F saves a draft holding only the customer and an amount, with no maturity computed.
        ' Reopening the screen and sending G with the keys brings both values back.
        site.Toolbar("F", Pairs("TTNDepAmt", "1000"))
        Assert.Equal("Record saved as draft", site.Message())
        site.OpenScreen("Fixed deposit account opening")
        site.Toolbar("G", Keys(acct))
        Assert.Equal("C002", site.Fields()("TXTCusID"))
        Assert.Equal("1000", site.Fields()("TTNDepAmt"))
    End Sub

    <Fact>
    Public Sub GetUnauthorisedShowsTheConfirmedRecord()
        Dim site As New Site
        Dim acct = Confirmed(site, "70000")
        site.OpenScreen("Fixed deposit account opening")
        ' U fetches the confirmed record, showing its amount and the status letter U.
        site.Toolbar("U", Keys(acct))
        Assert.Equal("70000", site.Value("TTNDepAmt"))
        Assert.Equal("U", Regex.Match(site.Html, "id=""sbRecStatus"">(\w*)<").Groups(1).Value)
    End Sub

    <Fact>
    Public Sub HistoryShowsTheAuthorisedRecord()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("H", Keys(acct))
        ' H shows the authorised row: the customer description field and status A.
        Assert.Equal("Ravi Kumar", site.Value("DTXTCusID"))
        Assert.Equal("A", Regex.Match(site.Html, "id=""sbRecStatus"">(\w*)<").Groups(1).Value)
    End Sub

    <Fact>
    Public Sub CancelClearsTheScreenAndClearAfterAdd()
        Dim site As New Site
        NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C001")
        ' L empties the entered customer. Z afterwards also empties the account id, which is a key
        ' field.
        site.Toolbar("L")
        Assert.Equal("", site.Value("TXTCusID"))
        site.Toolbar("Z")
        Assert.Equal("", site.Value("TXTAcctID"))
    End Sub

    <Fact>
    Public Sub PrintIsAudited()
        Dim site As New Site
        Dim acct = Approved(site)
        ' The count is taken before and after, because other tests also print on menu 105. Exactly
        ' one more Print row must appear (the kind of row DAL_AuditTrial.FnCallFrmUIInsertAudit
        ' inserts), and the page must not go to the error page.
        Dim before = CLng(TestDb.Scalar("SELECT count(*) FROM SAM_tAuditTrail WHERE MnuId = '105' AND Action = 'Print'"))
        site.Toolbar("P", Keys(acct))
        Assert.DoesNotContain("TTErrPage", site.Address)
        Assert.Equal(before + 1, TestDb.Scalar("SELECT count(*) FROM SAM_tAuditTrail WHERE MnuId = '105' AND Action = 'Print'"))
    End Sub

    <Fact>
    Public Sub AddressFromTheDialogIsStored()
        Dim site As New Site
        Dim acct = NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C001")
        site.PostEvent("ADDApplnAddr")
        ' The test doesn't drive the dialog. It checks that the page opens UL_Address.aspx in a
        ' modal dialog and that the dialog page renders Addr1 on a fresh Site. It then posts the
        ' address XML straight into HDNApplicantAdd with CHKAcctLvlAddr ticked.
        Assert.Contains("showModalDialog('/Includes/UL_Address.aspx'", site.Html)
        Dim addr = "<ADDRESS><ROW><Addr1>Flat 9, Lake View</Addr1><Addr2 /><City>Pune</City><PinCode>411001</PinCode></ROW></ADDRESS>"
        Assert.Contains("id=""Addr1""", New Site().Get("/Includes/UL_Address.aspx"))
        site.PostEvent("CHKAcctLvlAddr", "CHKAcctLvlAddr", "on", "HDNApplicantAdd", addr)
        Maturity(site, "50000", "12")
        site.Toolbar("C")
        Assert.Contains("Flat 9, Lake View", CStr(Stored("SELECT ApplnAddr FROM DEP_tDepAcctMst", acct)))
    End Sub

    <Fact>
    Public Sub GetItOpensTheAccount()
        Dim site As New Site
        Dim acct = Approved(site)
        site.OpenScreen("Fixed deposit account opening")
        ' The Get-it text is comma separated: FD, the branch, the product and the account, for
        ' example FD,001,901,<account id>.
        site.PostEvent("btnGetIt", "txtGetIt", "FD,001," & Prd & "," & acct)
        Assert.Equal("Ravi Kumar", site.Value("DTXTCusID"))
    End Sub

    <Fact>
    Public Sub UpAndCloseGoToTheMenu()
        Dim site As New Site
        site.OpenScreen("Fixed deposit account opening")
        ' The screen is reopened with CHILD=YES added to its address. From there Up (BtnParent),
        ' and Close on a freshly opened screen, must each answer with script that links up to the
        ' main menu.
        site.Get(site.Address & "&CHILD=YES")
        site.PostEvent("BtnParent")
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
        site.OpenScreen("Fixed deposit account opening")
        site.PostEvent("BtnClose")
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
    End Sub

    <Fact>
    Public Sub UnknownCustomerShowsItsMessage()
        Dim site As New Site
        NewAccount(site)
        ' The test expects C999 to have no customer record, so the lookup answers with its
        ' message.
        site.PostEvent("TXTCusID", "TXTCusID", "C999")
        Assert.Equal("Customer does not exist", site.Message())
    End Sub

    <Fact>
    Public Sub ConfirmAfterChangingTheEffectiveDateAsksToRecompute()
        Dim site As New Site
        NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C001")
        Maturity(site, "50000", "12")
        ' An effective date other than the one the maturity was computed for makes Confirm raise
        ' the alert instead of saving. The second Confirm posts no date and clears the months, yet
        ' the test still expects the alert.
        site.Toolbar("C", Pairs("TTDDepEffDt", "28/02/2001"))
        Assert.Contains("alert('Deposit Effective Date is Modified.!')", site.Html)
        site.Toolbar("C", Pairs("TTNPerdMnth", ""))
        Assert.Contains("alert('Deposit Effective Date is Modified.!')", site.Html)
    End Sub

    <Fact>
    Public Sub MinorCustomerTakesAGuardian()
        Dim site As New Site
        NewAccount(site)
        site.PostEvent("TXTCusID", "TXTCusID", "C003")
        ' For C003 the page turns on the guardian field group ('y'). Entering C002 as guardian
        ' then fills the guardian's name.
        Assert.Contains("FnTaskGroupsProp('TXTGuardID_DEP_tAcctGuardLnk','y'", site.Html)
        site.PostEvent("TXTGuardID_DEP_tAcctGuardLnk", "TXTGuardID_DEP_tAcctGuardLnk", "C002")
        Assert.Equal("Asha Menon", site.Fields()("LBLMemLName"))
    End Sub

    <Fact>
    Public Sub SignatureImagePageTakesTheAccount()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("M", Keys(acct))
        site.PostEvent("IMGAppSign")
        Assert.Contains("/Includes/UL_Image_add.aspx", site.Html)
        ' The image page is named in script and then fetched with no query string on the same
        ' Site. It must still show the account and customer, so it takes them from the state that
        ' Site carries between requests.
        Assert.Contains("account " & acct & ", customer C001", site.Get("/Includes/UL_Image_add.aspx"))
    End Sub

    ''' <summary>A period with days matures on the effective date plus the months and the days, and is confirmed.</summary>
    <Fact>
    Public Sub PeriodWithDaysIsConfirmed()
        Dim site As New Site
        ' Two periods are tried: 24 months plus 10 days, and 45 days alone with the months posted
        ' blank. For example, an effective date of 31/01/2001 gives 10/02/2003 for the first and
        ' 17/03/2001 for the second, with months added before days.
        For Each period In {({24, 10}), ({0, 45})}
            Dim acct = NewAccount(site)
            site.PostEvent("TXTCusID", "TXTCusID", "C001")
            site.PostEvent("BTNMaturityAmt", "TTNDepAmt", "60000", "TTNPerdMnth", If(period(0) = 0, "", CStr(period(0))), "TTNPerdDays", CStr(period(1)))
            ' The expected date is built from the screen's own effective date, so it doesn't
            ' depend on the day the test runs.
            Dim matDt = Date.ParseExact(site.Value("TTDDepEffDt"), "dd/MM/yyyy", CultureInfo.InvariantCulture).AddMonths(period(0)).AddDays(period(1)).ToString("dd/MM/yyyy")
            Assert.Equal(matDt, site.Value("LBLMatDt"))
            site.Toolbar("C")
            Assert.Equal("Record saved and waiting for authorisation", site.Message())
            ' The stored MatDt is compared with the same dd/MM/yyyy text the screen showed.
            Assert.Equal(matDt, Stored("SELECT MatDt FROM DEP_tDepAcctMst", acct))
        Next
    End Sub

    ''' <summary>Each account's screen lists the charges of its own product only.</summary>
    <Fact>
    Public Sub ChargesAreTheAccountProducts()
        Dim site As New Site
        For Each p In {Prd, OtherPrd}
            ' Each product gets its own approved account and View. The listed checkbox labels must
            ' be exactly that product's one charge.
            Dim acct = Approved(site, p)
            site.Toolbar("V", Keys(acct, "LBLPrdID", CStr(p)))
            Dim listed = Regex.Matches(site.Html, "name=""CKLChargeID\$\d+""[^>]*/><label for=""CKLChargeID_\d+"">(\w+)<").Cast(Of Match).Select(Function(m) m.Groups(1).Value)
            Assert.Equal({If(p = Prd, "STAMP", "LOCKER")}, listed)
        Next
    End Sub

    ''' <summary>The rate is the slab line covering amount and period; the maturity compounds at the interest frequency.</summary>
    <Fact>
    Public Sub RateAndMaturityFollowAmountPeriodAndFrequency()
        Dim site As New Site
        NewAccount(site)
        ' The rate helper posts the amount and months with zero days and returns the rate and the
        ' maturity amount joined by a space.
        Dim rate = Function(amount As String, months As String)
                       site.PostEvent("BTNMaturityAmt", "TTNDepAmt", amount, "TTNPerdMnth", months, "TTNPerdDays", "0")
                       Return site.Fields()("HDNROI") & " " & site.Fields()("LBLMatAmt")
                   End Function
        Assert.Equal("6.5 53330.08", rate("50000", "12"))     ' 50000 (1 + 0.065/4)^4
        ' This traces as 200000 × (1 + 0.07/4)^4 = 200000 × 1.0175^4 = 214371.81.
        Assert.Equal("7 214371.81", rate("200000", "12"))     ' a larger amount: the next slab line
        ' Over eight quarters at 7.5%: 50000 × 1.01875^8 = 58011.08.
        Assert.Equal("7.5 58011.08", rate("50000", "24"))     ' a longer period
        site.PostEvent("BTNMaturityAmt", "TTNDepAmt", "50000", "TTNPerdMnth", "12", "CBOIntDev", "I", "TTNIntDevPerc", "0.5")
        Assert.Equal("7", site.Fields()("HDNROI"))
    End Sub
End Class
