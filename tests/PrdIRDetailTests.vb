Imports WELNONO

''' <summary>The product interest rate screen (UL_PrdIRDetail_Add / _View) through its pages, as a browser works it.</summary>
Public Class PrdIRDetailTests
    ''' <summary>
    ''' Matches the authorised product the constructor inserts; the SQL in this class uses 9301
    ''' literally.
    ''' </summary>
    Private Const Product As String = "9301"
    ''' <summary>
    ''' Two duration slabs over one amount slab; the second line, 181-365 at 7.25, is the one
    ''' checked after saving.
    ''' </summary>
    Private Const TwoSlabs As String = "<ROWS><ROW><DurSlab>1-180</DurSlab><AmtSlab>0-100000</AmtSlab><ROI>6.5</ROI><PenalROI>1</PenalROI></ROW>" &
        "<ROW><DurSlab>181-365</DurSlab><AmtSlab>0-100000</AmtSlab><ROI>7.25</ROI><PenalROI>1</PenalROI></ROW></ROWS>"
    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test starts with a fresh Site.
    ''' </summary>
    Private ReadOnly site As New Site

    Public Sub New()
        ' Inserts product 9301 as authorised and 9302 as unauthorised; ON CONFLICT DO NOTHING lets
        ' every new instance run this without failing on existing rows.
        Db.Exec("INSERT INTO SAM_tProductMst (PrdID, PrdName, RecStatus) VALUES (9301, 'Rated FD', 'A'), (9302, 'Unauthorised FD', 'U') ON CONFLICT DO NOTHING")
    End Sub

    ''' <summary>The key fields: the product, INR, the fixed rate type and an effective date.</summary>
    Private Shared Function Keys(EffDate As String, Optional PrdID As String = Product) As Dictionary(Of String, String)
        ' PrdID can be replaced so that the refusal cases can try an unauthorised or empty
        ' product.
        Return New Dictionary(Of String, String) From {{"TXTPrdID", PrdID}, {"CBOCyID", "INR"}, {"CBOIRType", "FIX"}, {"TTDEffDate", EffDate}}
    End Function

    Private Shared Function Lines(Grid As String) As Dictionary(Of String, String)
        ' Slab type D goes together with the grid the rate lines are entered in.
        Return New Dictionary(Of String, String) From {{"CBODurSlabType", "D"}, {"GRDGrdIRDET", Grid}}
    End Function

    Private Shared Function Statuses(EffDate As String) As String
        ' Lists the header statuses for the product and effective date, sorted and comma-joined.
        ' string_agg gives NULL when no row matches and COALESCE turns that into "". An authorised
        ' rate with a pending change reads "A,U".
        Return CStr(Db.Scalar("SELECT COALESCE(string_agg(RecStatus, ',' ORDER BY RecStatus), '') FROM SAM_tPrdIRHdr WHERE PrdID = 9301 AND EffDate = @p0", EffDate))
    End Function

    ''' <summary>Opens the screen from the menu and enters a rate with two slab lines (N, then C).</summary>
    Private Sub Create(EffDate As String)
        ' Each test passes its own effective date, so its header and slab rows don't meet those of
        ' other tests.
        site.OpenScreen("Product interest rates")
        site.Toolbar("N", Keys(EffDate))
        site.Toolbar("C", Lines(TwoSlabs))
    End Sub

    Private Sub Approve(EffDate As String)
        ' Z clears the screen before U loads the unauthorised rate by its keys, and the final Z
        ' leaves an empty screen for the next action.
        site.Toolbar("Z")
        site.Toolbar("U", Keys(EffDate))
        site.Toolbar("A")
        site.Toolbar("Z")
    End Sub

    <Fact>
    Public Sub CreateWithTwoSlabLinesStoresTheBoundsThenApprove()
        Create("01/01/2090")
        Assert.Contains("Record saved and waiting for authorisation", site.Message())
        Assert.Equal("U", Statuses("01/01/2090"))
        ' The second line's "181-365" and "0-100000" are stored split into their bounds: 181 | 365
        ' | 0 | 100000, followed by the rate 7.25.
        Assert.Equal("181|365|0|100000|7.25", CStr(Db.Scalar("SELECT concat_ws('|', DurFrom, DurTo, AmtFrom, AmtTo, ROI) FROM SAM_tPrdIRDetl WHERE PrdID = 9301 AND EffDate = '01/01/2090' AND SlNo = 2")))
        Approve("01/01/2090")
        Assert.Equal("A", Statuses("01/01/2090"))
        Assert.Equal(2L, CLng(Db.Scalar("SELECT COUNT(*) FROM SAM_tPrdIRDetl WHERE PrdID = 9301 AND EffDate = '01/01/2090' AND RecStatus = 'A'")))
    End Sub

    <Fact>
    Public Sub Reject()
        Create("02/01/2090")
        site.Toolbar("Z")
        site.Toolbar("U", Keys("02/01/2090"))
        site.Toolbar("R")
        Assert.Contains("Record rejected", site.Message())
        Assert.Equal("R", Statuses("02/01/2090"))
    End Sub

    <Fact>
    Public Sub ModifyWaitsForAuthorisationWhileHistoryShowsTheAuthorisedRate()
        Create("03/01/2090")
        Approve("03/01/2090")
        site.Toolbar("M", Keys("03/01/2090"))
        ' The grid shown after M is edited in place, raising the 7.25 line to 7.75, and posted
        ' back with C.
        site.Toolbar("C", Lines(site.Fields()("GRDGrdIRDET").Replace("<ROI>7.25</ROI>", "<ROI>7.75</ROI>")))
        Assert.Contains("Record saved and waiting for authorisation", site.Message())
        ' The change waits beside the authorised header, so both statuses are listed.
        Assert.Equal("A,U", Statuses("03/01/2090"))
        site.Toolbar("Z")
        site.Toolbar("H", Keys("03/01/2090"))
        ' History still shows the authorised 7.25, not the pending 7.75.
        Assert.Contains("<ROI>7.25</ROI>", site.Fields()("GRDGrdIRDET"))
        Assert.Contains("id=""sbRecStatus"">A<", site.Html)
    End Sub

    <Fact>
    Public Sub Delete()
        Create("04/01/2090")
        Approve("04/01/2090")
        site.Toolbar("M", Keys("04/01/2090"))
        ' Delete is issued from the modify screen and removes the header and its slab lines
        ' together.
        site.Toolbar("D")
        Assert.Contains("Record deleted", site.Message())
        Assert.Equal("", Statuses("04/01/2090"))
        Assert.Equal(0L, CLng(Db.Scalar("SELECT COUNT(*) FROM SAM_tPrdIRDetl WHERE PrdID = 9301 AND EffDate = '04/01/2090'")))
    End Sub

    <Fact>
    Public Sub ViewOpensTheViewPageAndCancelComesBack()
        Create("05/01/2090")
        Approve("05/01/2090")
        site.Toolbar("V", Keys("05/01/2090"))
        Assert.Contains("/UL_PrdIRDetail_View.aspx?", site.Address)
        Assert.Contains("<ROI>6.5</ROI>", site.Fields()("GRDGrdIRDET"))
        ' On the view page the rate field is rendered disabled.
        Assert.Contains("name=""VLBROI"" disabled=""disabled""", site.Html)
        Assert.Contains("id=""sbRecStatus"">A<", site.Html)
        site.Toolbar("Z")
        Assert.Contains("/UL_PrdIRDetail_Add.aspx?", site.Address)
    End Sub

    <Fact>
    Public Sub DraftThenGetDraft()
        site.OpenScreen("Product interest rates")
        site.Toolbar("N", Keys("06/01/2090"))
        site.Toolbar("F", Lines(TwoSlabs))
        Assert.Contains("Record saved as draft", site.Message())
        Assert.Equal("F", Statuses("06/01/2090"))
        site.Toolbar("Z")
        site.Toolbar("G", Keys("06/01/2090"))
        Assert.Contains("<DurSlab>181-365</DurSlab>", site.Fields()("GRDGrdIRDET"))
        Assert.Contains("id=""sbRecStatus"">F<", site.Html)
    End Sub

    <Fact>
    Public Sub PrintClearAndCancel()
        site.OpenScreen("Product interest rates")
        site.Toolbar("N", Keys("07/01/2090"))
        ' Printing a rate that was never saved answers "Record does not exist" and opens no
        ' report.
        site.Toolbar("P", Lines(TwoSlabs))
        Assert.Equal("Record does not exist", site.Message())
        Assert.DoesNotContain("window.open(", site.Html)
        ' Only requires at least one print audit row for menu 103.
        Assert.True(CLng(Db.Scalar("SELECT COUNT(*) FROM SAM_tAuditTrail WHERE MnuId = '103' AND Action = 'Print'")) > 0)
        site.Toolbar("L")
        ' After L the grid is empty and the product field is no longer among the page's fields;
        ' after Z it is back and empty.
        Assert.Equal("", site.Fields()("GRDGrdIRDET"))
        Assert.False(site.Fields().ContainsKey("TXTPrdID"))
        site.Toolbar("Z")
        Assert.Equal("", site.Fields()("TXTPrdID"))
        Assert.Equal("", site.Fields()("CBOCyID"))
    End Sub

    <Fact>
    Public Sub PrintOpensTheReportOfEachStoredRateWithItsSlabLines()
        ' Two rates are stored and printed in turn, and each report must show its own effective
        ' date and not the other's.
        For Each eff In {"09/01/2090", "10/01/2090"}
            Create(eff)
            Approve(eff)
            site.Toolbar("P", Keys(eff))
            Dim report = site.Get(Text.RegularExpressions.Regex.Match(site.Html, "window\.open\('([^']+)','OpenReport'").Groups(1).Value)
            Assert.Contains("<td>" & eff & "</td>", report)
            Assert.DoesNotContain(If(eff = "09/01/2090", "10/01/2090", "09/01/2090"), report)
            ' The empty cell sits between the amount slab and the rate of the second line.
            Assert.Contains("<td>181-365</td><td>0-100000</td><td></td><td>7.25</td>", report)
        Next
    End Sub

    <Fact>
    Public Sub GetItOpensTheRateForChange()
        Create("08/01/2090")
        Approve("08/01/2090")
        ' The GetIt code "pir" is followed by the product, currency, rate type and effective date.
        site.Post(New Dictionary(Of String, String) From {{"txtGetIt", "pir,9301,INR,FIX,08/01/2090"}, {"btnGetIt", ""}})
        Assert.Contains("/UL_PrdIRDetail_Add.aspx?", site.Address)
        Assert.Contains("<ROI>7.25</ROI>", site.Fields()("GRDGrdIRDET"))
        ' ToolTxt "C" shows that the loaded rate is ready to be confirmed.
        Assert.Equal("C", site.Fields()("ToolTxt"))
    End Sub

    <Fact>
    Public Sub UpAndCloseGoBackToTheMenu()
        site.OpenScreen("Product interest rates")
        site.Post(New Dictionary(Of String, String) From {{"BtnClose", ""}})
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
        site.Post(New Dictionary(Of String, String) From {{"BtnParent", ""}})
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
    End Sub

    <Fact>
    Public Sub BackDatedRateIsSavedWhenTheUserOverrides()
        site.OpenScreen("Product interest rates")
        site.Toolbar("N", Keys("01/01/2000"))
        site.Toolbar("C", Lines(TwoSlabs))
        ' The back-dated rate draws a warning and nothing is stored yet.
        Assert.StartsWith("The effective date is before the business date", site.Message())
        Assert.Equal("", Statuses("01/01/2000"))
        ' Posting HdnErrMsgvalue "Y" with the hidden button answers the warning, and the rate is
        ' then saved as U.
        site.Post(New Dictionary(Of String, String) From {{"HdnErrMsgvalue", "Y"}, {"btnHdnErrMsg", ""}})
        Assert.Contains("Record saved and waiting for authorisation", site.Message())
        Assert.Equal("U", Statuses("01/01/2000"))
    End Sub

    <Theory>
    <InlineData("9302", "01/02/2090", "Product does not exist")>
    <InlineData("", "01/02/2090", "Enter the product, currency, rate type and effective date")>
    <InlineData("9301", "2090-02-01", "Enter the effective date as dd/mm/yyyy")>
    Public Sub AddRefusesAnUnusableKey(PrdID As String, EffDate As String, Expected As String)
        site.OpenScreen("Product interest rates")
        site.Toolbar("N", Keys(EffDate, PrdID))
        Assert.Equal(Expected, site.Message())
    End Sub

    <Theory>
    <InlineData(1, "", "Enter at least one slab line")>
    <InlineData(2, "<ROWS><ROW><DurSlab>90</DurSlab><AmtSlab>0-100</AmtSlab><ROI>7</ROI></ROW></ROWS>", "Enter the period slab of each line as from-to")>
    <InlineData(3, "<ROWS><ROW><DurSlab>1-90</DurSlab><AmtSlab>500-100</AmtSlab><ROI>7</ROI></ROW></ROWS>", "Enter the amount slab of each line as from-to")>
    <InlineData(4, "<ROWS><ROW><DurSlab>1-90</DurSlab><AmtSlab>0-100</AmtSlab><PerSlab>x</PerSlab><ROI>7</ROI></ROW></ROWS>", "Enter the percentage slab of each line as from-to")>
    <InlineData(5, "<ROWS><ROW><DurSlab>1-90</DurSlab><AmtSlab>0-100</AmtSlab><ROI>0</ROI></ROW></ROWS>", "Enter the rate of interest of each line")>
    Public Sub ConfirmRefusesAnIncompleteSlabLine(Day As Integer, Grid As String, Expected As String)
        ' Each case gets its own effective date from Day; "00" pads 3 to "03".
        Dim effDate = Day.ToString("00") & "/03/2090"
        site.OpenScreen("Product interest rates")
        site.Toolbar("N", Keys(effDate))
        site.Toolbar("C", Lines(Grid))
        Assert.Equal(Expected, site.Message())
        ' A refused line leaves no header stored for that date.
        Assert.Equal("", Statuses(effDate))
    End Sub
End Class
