Imports System.Text.RegularExpressions
Imports WELNONO

''' <summary>The product entry screen, worked through its pages as the browser does.</summary>
Public Class ProductEntTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test has its own Site and session.
    ''' </summary>
    Private ReadOnly site As New Site

    Private Shared Function Status(PrdID As Integer) As String
        ' Gives every status stored for the product, sorted and joined by commas: "A,U" while an
        ' authorised record has a pending change, and "" when no row is left.
        Return String.Join(",", Db.Table("SELECT RecStatus FROM SAM_tProductMst WHERE PrdID = @p0 ORDER BY RecStatus", CDbl(PrdID)).Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Function

    ''' <summary>Opens the screen from the menu and adds a product (N, then C), which is stored unauthorised.</summary>
    Private Sub Create(PrdID As Integer, Optional Name As String = "Fixed one year")
        site.OpenScreen("Product entry")
        site.Toolbar("N", Pairs("TTNPrdID", PrdID))
        ' The minimum balance is posted with a thousands separator as "1,000" and must be stored
        ' as 1000 in SAM_tPrdParams.
        site.Toolbar("C", Pairs("TXTPrdName", Name, "CBOPrdType", "FD", "CHKIsMinBaln", "on", "TTNMinBalnAmt", "1,000"))
    End Sub

    Private Sub Approve(PrdID As Integer)
        ' Z empties the screen first, so U loads the unauthorised record by key alone; A then
        ' authorises what U loaded.
        site.Toolbar("Z")
        site.Toolbar("U", Pairs("TTNPrdID", PrdID))
        site.Toolbar("A")
    End Sub

    <Fact>
    Public Sub CreateStoresTheProductUnauthorised()
        Create(9101)
        Assert.Contains("Record saved and waiting for authorisation", site.Message())
        Assert.Equal("U", Status(9101))
        Assert.Equal(1000.0, CDbl(Db.Scalar("SELECT MinBalnAmt FROM SAM_tPrdParams WHERE PrdID = 9101")))
    End Sub

    <Fact>
    Public Sub ApproveAuthorisesAndRejectRejects()
        ' Product ids are never reused between tests, because records persist in the database
        ' across runs.
        Create(9102)
        Approve(9102)
        Assert.Equal("A", Status(9102))
        site.Toolbar("Z")
        site.Toolbar("N", Pairs("TTNPrdID", 9103))
        ' Only the name is posted for 9103, and that is enough for C to store it unauthorised so
        ' that R can reject it.
        site.Toolbar("C", Pairs("TXTPrdName", "Another"))
        site.Toolbar("Z")
        site.Toolbar("U", Pairs("TTNPrdID", 9103))
        site.Toolbar("R")
        Assert.Equal("R", Status(9103))
    End Sub

    <Fact>
    Public Sub ModifySavesTheChangeBesideTheAuthorisedRecord()
        Create(9104)
        Approve(9104)
        site.Toolbar("Z")
        ' M fills the screen from the authorised record, so the old name shows before the change.
        site.Toolbar("M", Pairs("TTNPrdID", 9104))
        Assert.Contains("value=""Fixed one year""", site.Html)
        site.Toolbar("C", Pairs("TXTPrdName", "Fixed two years"))
        ' C after M adds a U row next to the A row instead of overwriting it; U then shows the new
        ' name and H the old one.
        Assert.Equal("A,U", Status(9104))
        Assert.Equal("Fixed two years", Db.Scalar("SELECT PrdName FROM SAM_tProductMst WHERE PrdID = 9104 AND RecStatus = 'U'"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheProduct()
        Create(9105)
        site.Toolbar("Z")
        site.Toolbar("D", Pairs("TTNPrdID", 9105))
        Assert.Contains("Record deleted", site.Message())
        ' An empty result means no row of any status is left for the product.
        Assert.Equal("", Status(9105))
    End Sub

    <Fact>
    Public Sub ViewOpensTheViewPageReadOnly()
        Create(9106, "Viewed product")
        Approve(9106)
        site.Toolbar("Z")
        site.Toolbar("V", Pairs("TTNPrdID", 9106))
        Assert.Contains("/UL_ProductEnt_View.aspx", site.Address)
        ' The name must appear in a disabled VLBPrdName input. The pattern expects value, name and
        ' disabled in that order inside one tag.
        Assert.Matches("<input[^>]*value=""Viewed product""[^>]*name=""VLBPrdName""[^>]*disabled", site.Html)
        Assert.Contains("<span id=""LCBOPrdType"">Type</span>", site.Html)
    End Sub

    <Fact>
    Public Sub DraftIsSavedAndGotBack()
        site.OpenScreen("Product entry")
        site.Toolbar("N", Pairs("TTNPrdID", 9107))
        ' F stores the half-entered product with status F, and G after Z reads it back by key.
        site.Toolbar("F", Pairs("TXTPrdName", "Half done"))
        Assert.Equal("F", Status(9107))
        site.Toolbar("Z")
        site.Toolbar("G", Pairs("TTNPrdID", 9107))
        Assert.Contains("value=""Half done""", site.Html)
    End Sub

    <Fact>
    Public Sub GetUnauthorisedAndHistoryShowTheirVersions()
        Create(9108, "First name")
        Approve(9108)
        site.Toolbar("Z")
        site.Toolbar("M", Pairs("TTNPrdID", 9108))
        site.Toolbar("C", Pairs("TXTPrdName", "Second name"))
        site.Toolbar("Z")
        site.Toolbar("U", Pairs("TTNPrdID", 9108))
        Assert.Contains("value=""Second name""", site.Html)
        site.Toolbar("Z")
        site.Toolbar("H", Pairs("TTNPrdID", 9108))
        Assert.Contains("value=""First name""", site.Html)
    End Sub

    <Fact>
    Public Sub CancelClearAndPrintEachWriteTheirAuditRow()
        site.OpenScreen("Product entry")
        ' Audit rows from earlier runs stay, so the count is taken before the actions. Cancel,
        ' Clear and Print each add one row under menu id 101.
        Dim before = CInt(Db.Scalar("SELECT COUNT(*) FROM SAM_tAuditTrail WHERE MnuId = '101' AND Action IN ('Cancel', 'Clear', 'Print')"))
        site.Toolbar("N", Pairs("TTNPrdID", 9109))
        site.Toolbar("Z")
        ' The negative lookahead requires that the TTNPrdID tag carries no disabled attribute, so
        ' the key is editable again after Z.
        Assert.Matches("<input[^>]*name=""TTNPrdID""(?![^>]*disabled)", site.Html)
        site.Toolbar("L")
        site.Toolbar("P")
        Assert.Equal(before + 3, CInt(Db.Scalar("SELECT COUNT(*) FROM SAM_tAuditTrail WHERE MnuId = '101' AND Action IN ('Cancel', 'Clear', 'Print')")))
    End Sub

    <Fact>
    Public Sub CheckBoxesEnableAndDisableTheFieldsTheyGovern()
        site.OpenScreen("Product entry")
        site.Toolbar("N", Pairs("TTNPrdID", 9110))
        ' Setting __EVENTTARGET to the checkbox imitates its auto-postback. Checking it enables
        ' TTNMonthBalnDays; posting Nothing for it unchecks it and disables CBOBalnType.
        site.Post(Pairs("CHKIsReqMonthBaln", "on", "__EVENTTARGET", "CHKIsReqMonthBaln"))
        Assert.Matches("(?i)FnTaskGroupsProp\('TTNMonthBalnDays','y'", site.Html)
        site.Post(Pairs("CHKIsReqMonthBaln", Nothing, "__EVENTTARGET", "CHKIsReqMonthBaln"))
        Assert.Matches("(?i)FnTaskGroupsProp\('CBOBalnType','n'", site.Html)
    End Sub

    <Fact>
    Public Sub GetItOpensTheProductByCode()
        Create(9111, "Found by code")
        Approve(9111)
        ' The GetIt code is given in lower case ("pe") followed by the product id.
        site.Post(Pairs("txtGetIt", "pe,9111", "btnGetIt", ""))
        Assert.Contains("value=""Found by code""", site.Html)
    End Sub

    <Fact>
    Public Sub UpAndCloseReturnToTheMenu()
        site.OpenScreen("Product entry")
        ' BtnParent and then BtnClose are posted from the same page, and each must link back to
        ' the main menu.
        site.Post(Pairs("BtnParent", ""))
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
        site.Post(Pairs("BtnClose", ""))
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
    End Sub

    <Fact>
    Public Sub MistakesShowTheirMessage()
        Create(9112)
        site.Toolbar("Z")
        site.Toolbar("N", Pairs("TTNPrdID", 9112))
        Assert.Contains("Record already exists", site.Message())
        site.Toolbar("Z")
        ' 9199 is never created, so M reports that the record does not exist.
        site.Toolbar("M", Pairs("TTNPrdID", 9199))
        Assert.Contains("Record does not exist", site.Message())
    End Sub

    <Fact>
    Public Sub ViewPagePrintThenClearAndCancelStayOnThePage()
        Create(9113)
        Approve(9113)
        site.Toolbar("Z")
        site.Toolbar("V", Pairs("TTNPrdID", 9113))
        ' Print, Clear and Cancel pressed on the View page must each leave the browser on that
        ' page.
        For Each letter In {"P", "L", "Z"}
            site.Toolbar(letter)
            Assert.Contains("/UL_ProductEnt_View.aspx", site.Address)
        Next
    End Sub

    <Fact>
    Public Sub InterestParametersAreBuiltStoredAndReadBack()
        Dim params As New Dictionary(Of Integer, String)
        For Each prd In {9114, 9115}
            site.OpenScreen("Product entry")
            site.Toolbar("N", Pairs("TTNPrdID", prd))
            ' BTNIntParameters builds the interest parameter XML into HDNintparam from the posted
            ' fields. The two products get minimum spreads of 0.5 and 1.25, so their XML must
            ' differ.
            site.PostEvent("BTNIntParameters", "TXTPrdName", "Rated", "CHKIsIntDev", "on", "TTNMinIntSpread", If(prd = 9114, "0.5", "1.25"), "TTNMaxIntSpread", "2")
            params(prd) = site.Value("HDNintparam")
            Assert.Contains("<MinIntSpread>" & If(prd = 9114, "0.5", "1.25") & "</MinIntSpread>", params(prd))
            site.Toolbar("C")
            Approve(prd)
        Next
        Assert.NotEqual(params(9114), params(9115))
        For Each prd In {9114, 9115}
            For Each letter In {"M", "V"}
                site.OpenScreen("Product entry")
                site.Toolbar(letter, Pairs("TTNPrdID", prd))
                ' M and V must both give back the XML built before C. Line feeds are removed from
                ' the built value before comparing, because the page value read back is compared
                ' without them.
                Assert.Equal(params(prd).Replace(vbLf, ""), site.Value("HDNintparam"))
            Next
        Next
    End Sub
End Class
