Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>Deposit renewal (UL_RenewalDetails_Add / _View, OM_RenewalDetails), through the pages.</summary>
Public Class RenewalDetailsTests
    ''' <summary>
    ''' Product 958 is seeded once for the class as an FD product, and every account renewed here is
    ''' under it.
    ''' </summary>
    Private Const Prd As Integer = 958
    ''' <summary>
    ''' Starts at seconds since midnight × 100, so a run started a second or more later begins 100
    ''' ids higher. Within a run, Interlocked.Increment gives every call its own id even when tests
    ''' run in parallel.
    ''' </summary>
    Private Shared LastAcct As Integer = CInt(Now.TimeOfDay.TotalSeconds) * 100
    ''' <summary>
    ''' "Today" is the business date of branch 001, parsed as dd/MM/yyyy, not the machine's clock.
    ''' All deposit and maturity dates here are counted from it.
    ''' </summary>
    Private Shared ReadOnly Today As Date = Date.ParseExact(CStr(TestDb.Scalar("SELECT BusnsDt FROM SAM_tBranch WHERE BrId = '001'")), "dd/MM/yyyy", CultureInfo.InvariantCulture)
    ''' <summary>
    ''' The old deposit matures 12 months after the business date. A new renewal takes effect on
    ''' that date unless another date is posted.
    ''' </summary>
    Private Shared ReadOnly OldMatDt As String = Today.AddMonths(12).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)

    Shared Sub New()
        SeedDepositProduct(Prd, "Renewal test product", "FD")
    End Sub

    Private Shared Function Keys(Acct As String, ParamArray kv() As String) As Dictionary(Of String, String)
        ' A renewal is keyed by the old account id in TXTOldAcctID, not by a new account.
        Return Pairs({"TXTBrID", "001", "TXTPrdID", CStr(Prd), "TXTOldAcctID", Acct}.Concat(kv).ToArray())
    End Function

    Private Shared Function Stored(Column As String, Acct As String, Optional Status As String = "U") As Object
        ' Column is placed into the SQL text itself, so only the fixed column names used in this
        ' file are passed.
        Return TestDb.Scalar("SELECT " & Column & " FROM DEP_tAcctRenewal WHERE BrID = '001' AND PrdID = @p0 AND OldAcctID = @p1 AND RecStatus = @p2", CStr(Prd), Acct, Status)
    End Function

    ''' <summary>An authorised FD account of C001: 50000 for 12 months from the business date, quarterly, reinvested; its id.</summary>
    Private Shared Function Account(Optional Status As String = "A") As String
        ' Each call inserts a new account with its own id, so no renewal test sees another test's
        ' rows.
        Dim acct = CStr(Threading.Interlocked.Increment(LastAcct))
        ' MatAmt 53330.08 is 50000 × (1 + 0.065/4)^4, that is, 12 months compounded quarterly at
        ' 6.5%. Status defaults to A; AccountNotAuthorisedShowsItsMessage passes U.
        WELNONO.Db.Exec("INSERT INTO DEP_tDepAcctMst (BrID, PrdID, AcctID, DBrID, DPrdID, CBOINTTYPE, CBOACTION, AccType, CusID, ApplntLName, DepDt, DepEffDt, AcctCyID, " &
                        "DepAmt, PerdMnth, PerdDays, onMaturity, MatDt, MatAmt, RecStatus) VALUES ('001', @p0, @p1, 'Main Branch', 'Renewal test product', 'Q', 'R', 'S', 'C001', " &
                        "'Mr Ravi Kumar', @p2, @p2, 'INR', 50000, 12, 0, 'P', @p3, '53330.08', @p4)",
                        CStr(Prd), acct, Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), OldMatDt, Status)
        Return acct
    End Function

    ''' <summary>N on the screen from the menu with the account to renew.</summary>
    Private Shared Sub NewRenewal(Site As Site, Acct As String)
        Site.OpenScreen("Deposit renewal")
        Site.Toolbar("N", Keys(Acct))
    End Sub

    ''' <summary>A renewal of a new account for 12 months, its maturity worked out and confirmed (unauthorised); the account id.</summary>
    Private Shared Function Confirmed(Site As Site, Optional Months As String = "12") As String
        Dim acct = Account()
        NewRenewal(Site, acct)
        ' The maturity is worked out for the given months before C. 12 months on 53330.08 gives
        ' 56881.95, which the approve and reject checks expect.
        Site.PostEvent("BTNMaturityAmt", "TTNPerdMnth", Months)
        Site.Toolbar("C")
        Return acct
    End Function

    Private Shared Function Approved(Site As Site) As String
        Dim acct = Confirmed(Site)
        Site.Toolbar("A", Keys(acct))
        Return acct
    End Function

    <Fact>
    Public Sub RenewAnAuthorisedAccountIsStoredUnauthorised()
        Dim site As New Site
        Dim acct = Account()
        NewRenewal(site, acct)
        Assert.Equal("Mr Ravi Kumar", site.Value("LBLApplntLName"))
        ' The amount to renew is the old maturity amount, 53330.08, while LBLOldDepAmt keeps the
        ' original 50000.
        Assert.Equal("53330.08", site.Value("TTNDepAmt"))
        Assert.Equal("50000", site.Value("LBLOldDepAmt"))
        Assert.Equal(OldMatDt, site.Value("TTDDepEffDt"))
        site.PostEvent("BTNMaturityAmt", "TTNPerdMnth", "12", "CBOonMaturity", "I")
        Assert.Equal("6.5", site.Fields()("HDNROI"))
        Assert.Equal("56881.95", site.Fields()("LBLMatAmt"))        ' 53330.08 (1 + 0.065/4)^4
        ' The new maturity date is the business date + 24 months: the old maturity date plus the
        ' 12 renewal months.
        Assert.Equal(Today.AddMonths(24).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), site.Fields()("LBLMatDt"))
        site.Toolbar("C")
        Assert.Equal("Record saved and waiting for authorisation", site.Message())
        Assert.Equal("56881.95", Stored("MatAmt", acct))
        Assert.Equal("6.5", Stored("ROI", acct))
        Assert.Equal("I", Stored("CBOonMaturity", acct))
    End Sub

    <Fact>
    Public Sub ApproveAndReject()
        Dim site As New Site
        Dim acct = Confirmed(site)
        site.Toolbar("A", Keys(acct))
        Assert.Equal("Record authorised", site.Message())
        Assert.Equal("56881.95", Stored("MatAmt", acct, "A"))
        acct = Confirmed(site)
        site.Toolbar("R", Keys(acct))
        Assert.Equal("Record rejected", site.Message())
        Assert.Equal("56881.95", Stored("MatAmt", acct, "R"))
    End Sub

    <Fact>
    Public Sub ModifyIsConfirmedForAuthorisation()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("M", Keys(acct))
        Assert.Equal("12", site.Value("TTNPerdMnth"))
        ' Renewing for 24 months is saved as a U row, and the authorised row keeps 12.
        site.PostEvent("BTNMaturityAmt", "TTNPerdMnth", "24")
        site.Toolbar("C")
        Assert.Equal(24.0, Stored("PerdMnth", acct))
        Assert.Equal(12.0, Stored("PerdMnth", acct, "A"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheRenewal()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("D", Keys(acct))
        Assert.Equal("Record deleted", site.Message())
        ' Counted with no status filter, so D must leave no renewal row at all for the old
        ' account.
        Assert.Equal(0L, TestDb.Scalar("SELECT count(*) FROM DEP_tAcctRenewal WHERE PrdID = @p0 AND OldAcctID = @p1", CStr(Prd), acct))
    End Sub

    <Fact>
    Public Sub ViewOpensTheViewPage()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("V", Keys(acct))
        Assert.Contains("/UL_RenewalDetails_View.aspx", site.Address)
        Assert.Equal("56881.95", site.Value("VLBMatAmt"))
        Assert.Equal(acct, site.Value("TXTOldAcctID"))
    End Sub

    <Fact>
    Public Sub DraftIsSavedAndFetchedBack()
        Dim site As New Site
        Dim acct = Account()
        NewRenewal(site, acct)
        ' F saves the additional deposit of 1000 as a draft, and G on a fresh screen reads it back
        ' by key.
        site.Toolbar("F", Pairs("TTNaddDepAmt", "1000"))
        Assert.Equal("Record saved as draft", site.Message())
        site.OpenScreen("Deposit renewal")
        site.Toolbar("G", Keys(acct))
        Assert.Equal("1000", site.Fields()("TTNaddDepAmt"))
    End Sub

    <Fact>
    Public Sub GetUnauthorisedShowsTheConfirmedRenewal()
        Dim site As New Site
        ' 24 months differs from the 12 of an approved renewal, so U is seen to load the confirmed
        ' record.
        Dim acct = Confirmed(site, "24")
        site.OpenScreen("Deposit renewal")
        site.Toolbar("U", Keys(acct))
        Assert.Equal("24", site.Value("TTNPerdMnth"))
        Assert.Equal("U", Regex.Match(site.Html, "id=""sbRecStatus"">(\w*)<").Groups(1).Value)
    End Sub

    <Fact>
    Public Sub HistoryShowsTheAuthorisedRenewal()
        Dim site As New Site
        Dim acct = Approved(site)
        site.Toolbar("H", Keys(acct))
        Assert.Equal("56881.95", site.Value("LBLMatAmt"))
        Assert.Equal("A", Regex.Match(site.Html, "id=""sbRecStatus"">(\w*)<").Groups(1).Value)
    End Sub

    <Fact>
    Public Sub ClearAfterAddAndCancel()
        Dim site As New Site
        NewRenewal(site, Account())
        ' L empties the details that were loaded (the applicant name); Z then empties the key.
        site.Toolbar("L")
        Assert.Equal("", site.Value("LBLApplntLName"))
        site.Toolbar("Z")
        Assert.Equal("", site.Value("TXTOldAcctID"))
    End Sub

    <Fact>
    Public Sub PrintIsAudited()
        Dim site As New Site
        Dim acct = Approved(site)
        ' Audit rows persist, so the Print count under menu id 108 is taken first and must grow by
        ' exactly one.
        Dim before = CLng(TestDb.Scalar("SELECT count(*) FROM SAM_tAuditTrail WHERE MnuId = '108' AND Action = 'Print'"))
        site.Toolbar("P", Keys(acct))
        Assert.DoesNotContain("TTErrPage", site.Address)
        Assert.Equal(before + 1, TestDb.Scalar("SELECT count(*) FROM SAM_tAuditTrail WHERE MnuId = '108' AND Action = 'Print'"))
    End Sub

    <Fact>
    Public Sub GetItOpensTheRenewal()
        Dim site As New Site
        Dim acct = Approved(site)
        site.OpenScreen("Deposit renewal")
        ' The GetIt text is "REN", then branch, product and old account, separated by commas.
        site.PostEvent("btnGetIt", "txtGetIt", "REN,001," & Prd & "," & acct)
        Assert.Equal("56881.95", site.Value("LBLMatAmt"))
    End Sub

    <Fact>
    Public Sub UpAndCloseGoToTheMenu()
        Dim site As New Site
        site.OpenScreen("Deposit renewal")
        site.Get(site.Address & "&CHILD=YES")
        site.PostEvent("BtnParent")
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
        site.OpenScreen("Deposit renewal")
        site.PostEvent("BtnClose")
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
    End Sub

    ''' <summary>A renewal effective before the old deposit matures asks to override; yes replays the confirm.</summary>
    <Fact>
    Public Sub OverrideAnswerReplaysTheConfirm()
        Dim site As New Site
        Dim acct = Account()
        NewRenewal(site, acct)
        ' Posting the business date as the effective date puts it 12 months before the old deposit
        ' matures, which makes C ask for an override.
        site.PostEvent("BTNMaturityAmt", "TTDDepEffDt", Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))
        site.Toolbar("C")
        Assert.StartsWith("The renewal takes effect before the deposit matures", site.Message())
        ' Until the question is answered, no U row exists, so the lookup returns Nothing.
        Assert.Null(Stored("MatAmt", acct))
        ' Answering Y through the hidden button repeats C with the values already posted. The rate
        ' and amount are unchanged, so it stores the same 56881.95.
        site.Post(Pairs("HdnErrMsgvalue", "Y", "btnHdnErrMsg", ""))
        Assert.Equal("Record saved and waiting for authorisation", site.Message())
        Assert.Equal("56881.95", Stored("MatAmt", acct))
    End Sub

    <Fact>
    Public Sub AccountNotAuthorisedShowsItsMessage()
        Dim site As New Site
        NewRenewal(site, Account("U"))
        ' The account is inserted with status U, so N refuses to renew it.
        Assert.Equal("Account does not exist or is not authorised", site.Message())
    End Sub

    ''' <summary>The rate and maturity work on the renewal amount plus the additional deposit; the interest parameters follow.</summary>
    <Fact>
    Public Sub AdditionalDepositIsRenewedWithTheAmount()
        Dim site As New Site
        NewRenewal(site, Account())
        ' 53330.08 + 50000 = 103330.08 is over 100000, which moves the rate to 7. BTNROint sets
        ' only the rate and leaves the maturity amount empty.
        site.PostEvent("BTNROint", "TTNaddDepAmt", "50000")
        Assert.Equal("7", site.Fields()("HDNROI"))                      ' 103330.08: the slab line above 100000
        Assert.Equal("", site.Fields()("LBLMatAmt"))
        site.PostEvent("BTNintparam")
        Assert.Equal("110755.28", site.Fields()("LBLMatAmt"))           ' 103330.08 (1 + 0.07/4)^4
        ' BTNintparam works out the maturity and the interest parameters: 110755.28 − 103330.08 =
        ' 7425.20 of interest.
        Assert.Contains("<IntAmt>7425.20</IntAmt>", site.Fields()("HDNintparameters"))
    End Sub
End Class
