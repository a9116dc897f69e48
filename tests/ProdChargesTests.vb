Imports System.Text.RegularExpressions

''' <summary>Product charges (menu "Product charges"): each test works its own charge id of product 501.</summary>
Public Class ProdChargesTests
    ''' <summary>
    ''' Line1 is a charge of type A for 100 on duration slab D1, and Line2 is type P for 1.5 on
    ''' amount slab A1. Stored writes the same two lines straight into the tables, so screen-added
    ''' and seeded charges both read back through Lines as "A:100,P:1.5".
    ''' </summary>
    Private Const Line1 As String = "<ROW><ChrgType>A</ChrgType><ChrgAmt>100</ChrgAmt><DurSlabID>D1</DurSlabID><AmtSlabID></AmtSlabID><PercSlabID></PercSlabID></ROW>"
    Private Const Line2 As String = "<ROW><ChrgType>P</ChrgType><ChrgAmt>1.5</ChrgAmt><DurSlabID></DurSlabID><AmtSlabID>A1</AmtSlabID><PercSlabID></PercSlabID></ROW>"

    ''' <summary>
    ''' Runs once for the class. Product 501 is authorised ('A') and 502 is unauthorised ('U');
    ''' AMistakeShowsItsMessage needs both, because a charge on 502 must be refused like one on an
    ''' unknown product. ON CONFLICT DO NOTHING lets reruns on the same database pass.
    ''' </summary>
    Shared Sub New()
        Scalar("INSERT INTO SAM_tProductMst (PrdID, PrdName, RecStatus) VALUES (501, 'Gold deposit', 'A'), (502, 'New deposit', 'U') ON CONFLICT DO NOTHING")
    End Sub

    ''' <summary>
    ''' These are the key fields the toolbar posts: product, currency fixed to INR, and charge id.
    ''' PrdID defaults to 501, so only the mistake test names another product.
    ''' </summary>
    Private Shared Function Key(ChrgID As String, Optional PrdID As String = "501") As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"TXTPrdID", PrdID}, {"CBOCyID", "INR"}, {"TXTChrgID", ChrgID}}
    End Function

    ''' <summary>
    ''' Joins the given ROW elements inside one ROWS element as the GRDChargeDetails field. With one
    ''' line, only that line is posted, and any stored line missing from the grid is dropped on C.
    ''' </summary>
    Private Shared Function Grid(ParamArray Lines() As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"GRDChargeDetails", "<ROWS>" & String.Join("", Lines) & "</ROWS>"}}
    End Function

    ''' <summary>A charge stored as the given status with the two lines, straight into the tables.</summary>
    Private Shared Sub Stored(ChrgID As String, Status As String)
        ' The values are positional, so they follow the column order of SAM_tPrdChrgHdr and
        ' SAM_tPrdChrgDetl; the status goes on the header and on both lines. ON CONFLICT DO
        ' NOTHING keeps any older row with the same key, which is why every test uses its own
        ' charge id.
        Scalar("INSERT INTO SAM_tPrdChrgHdr VALUES ('501', 'INR', @p0, 'Gold deposit', '', '', '', '', '', 'N', @p1, 'ADMIN', '01/01/2026') ON CONFLICT DO NOTHING", ChrgID, Status)
        Scalar("INSERT INTO SAM_tPrdChrgDetl VALUES ('501', 'INR', @p0, 1, 'A', 100, 'D1', '', '', @p1, 'ADMIN', '01/01/2026'), ('501', 'INR', @p0, 2, 'P', 1.5, '', 'A1', '', @p1, 'ADMIN', '01/01/2026') ON CONFLICT DO NOTHING", ChrgID, Status)
    End Sub

    Private Shared Function Lines(ChrgID As String, Status As String) As String
        ' Gives "type:amount" pairs joined by commas in SlNo order, for one charge id and one
        ' status. A charge seeded by Stored reads "A:100,P:1.5", and the U and A copies of the
        ' same id are read separately.
        Return CStr(Scalar("SELECT string_agg(ChrgType || ':' || ChrgAmt, ',' ORDER BY SlNo) FROM SAM_tPrdChrgDetl WHERE ChrgID = @p0 AND RecStatus = @p1", ChrgID, Status))
    End Function

    ''' <summary>
    ''' Every test starts from the menu on a new Site, so no page state carries over from another
    ''' test.
    ''' </summary>
    Private Shared Function Screen() As Site
        Dim site As New Site
        site.OpenScreen("Product charges")
        Return site
    End Function

    <Fact>
    Public Sub AddWithTwoLinesStoresHeaderAndLinesUnauthorised()
        Dim site = Screen()
        ' N with only the key filled raises no message. It fills DTXTPrdID with the product name
        ' from SAM_tProductMst and locks the currency select, so the key can't change while the
        ' lines are entered.
        site.Toolbar("N", Key("T1"))
        Assert.Equal("", site.Message())
        Assert.Equal("Gold deposit", site.Value("DTXTPrdID"))
        Assert.Contains("<select name=""CBOCyID"" disabled=""disabled""", site.Html)
        ' C saves the header with the description taken from the product, and saves both grid
        ' lines, all with status U.
        site.Toolbar("C", Grid(Line1, Line2))
        Assert.Contains("waiting for authorisation", site.Message())
        Assert.Equal("Gold deposit", Scalar("SELECT DPrdID FROM SAM_tPrdChrgHdr WHERE ChrgID = 'T1' AND RecStatus = 'U'"))
        Assert.Equal("A:100,P:1.5", Lines("T1", "U"))
    End Sub

    <Theory>
    <InlineData("A", "Record authorised")>
    <InlineData("R", "Record rejected")>
    Public Sub ApproveOrRejectTheUnauthorisedCharge(Letter As String, Text As String)
        ' The letter is appended to the id ("T2A", "T2R"), so the two cases never act on the same
        ' stored charge.
        Stored("T2" & Letter, "U")
        Dim site = Screen()
        site.Toolbar("U", Key("T2" & Letter))
        ' The second press posts no key: A or R acts on the record U has just loaded. Afterwards
        ' the lines carry the letter itself as their status.
        site.Toolbar(Letter)
        Assert.Contains(Text, site.Message())
        Assert.Equal("A:100,P:1.5", Lines("T2" & Letter, Letter))
    End Sub

    <Fact>
    Public Sub ModifyOneLineAndDeleteTheOther()
        Stored("T3", "A")
        Dim site = Screen()
        site.Toolbar("M", Key("T3"))
        ' M loads the authorised lines into the grid, which is why the 1.5 line shows before
        ' anything is posted.
        Assert.Contains("<ChrgAmt>1.5</ChrgAmt>", site.Fields()("GRDChargeDetails"))
        ' Only the first line is posted, with 100 changed to 250. The change is saved as a new U
        ' set holding that single line, while the A lines stay as they were beside it.
        site.Toolbar("C", Grid(Line1.Replace(">100<", ">250<")))
        Assert.Contains("waiting for authorisation", site.Message())
        Assert.Equal("A:250", Lines("T3", "U"))
        Assert.Equal("A:100,P:1.5", Lines("T3", "A"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesHeaderAndLines()
        Stored("T4", "A")
        Dim site = Screen()
        site.Toolbar("D", Key("T4"))
        Assert.Contains("Record deleted", site.Message())
        ' COUNT(*) comes back as a Long, hence 0L. Both tables are checked because D must remove
        ' the header and its lines together.
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM SAM_tPrdChrgHdr WHERE ChrgID = 'T4'"))
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM SAM_tPrdChrgDetl WHERE ChrgID = 'T4'"))
    End Sub

    <Fact>
    Public Sub ViewOpensTheViewPageWithTheLinesAndQueriesAgainThere()
        Stored("T5", "A")
        Dim site = Screen()
        site.Toolbar("V", Key("T5"))
        Assert.Contains("/UL_ProdCharges_View.aspx", site.Address)
        ' Pressing V again on the View page queries there and stays on that page, still showing
        ' the lines and the product description.
        site.Toolbar("V")
        Assert.Contains("/UL_ProdCharges_View.aspx", site.Address)
        Assert.Contains("<ChrgAmt>1.5</ChrgAmt>", site.Fields()("GRDChargeDetails"))
        Assert.Equal("Gold deposit", site.Fields()("DTXTPrdID"))
    End Sub

    <Fact>
    Public Sub DraftThenGetDraft()
        Dim site = Screen()
        site.Toolbar("N", Key("T6"))
        ' F saves whatever is on the screen as a draft with status F, here with only the
        ' amount-slab line.
        site.Toolbar("F", Grid(Line2))
        Assert.Contains("saved as draft", site.Message())
        ' A fresh screen makes G read the draft back from the database rather than from the page
        ' just posted.
        site = Screen()
        site.Toolbar("G", Key("T6"))
        Assert.Contains("<AmtSlabID>A1</AmtSlabID>", site.Fields()("GRDChargeDetails"))
        Assert.Equal("F", Scalar("SELECT RecStatus FROM SAM_tPrdChrgHdr WHERE ChrgID = 'T6'"))
    End Sub

    <Theory>
    <InlineData("U", "U")>
    <InlineData("H", "A")>
    Public Sub GetUnauthorisedOrHistoryShowsThatVersion(Letter As String, Status As String)
        ' The U case stores an unauthorised charge, and the H case stores an authorised one, which
        ' history then shows; the status bar must show the stored status.
        Stored("T7" & Letter, Status)
        Dim site = Screen()
        site.Toolbar(Letter, Key("T7" & Letter))
        Assert.Equal("", site.Message())
        Assert.Contains("<ChrgAmt>100</ChrgAmt>", site.Fields()("GRDChargeDetails"))
        Assert.Matches("id=""sbRecStatus"">" & Status & "<", site.Html)
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheEntryCancelEmptiesTheKeyPrintIsAudited()
        Dim site = Screen()
        site.Toolbar("N", Key("T8"))
        ' L empties the grid but keeps the key, Z then empties the key, and P writes a Print audit
        ' row under menu id 102. The count must be exactly 1, so no other test in the run may
        ' print on this menu.
        site.Toolbar("L", Grid(Line1))
        Assert.Equal("", site.Fields()("GRDChargeDetails"))
        site.Toolbar("Z")
        Assert.Equal("", site.Fields()("TXTPrdID"))
        site.Toolbar("P")
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM SAM_tAuditTrail WHERE MnuId = '102' AND Action = 'Print'"))
    End Sub

    <Fact>
    Public Sub GetItOpensTheChargeForChange()
        Stored("T9", "A")
        Dim site = Screen()
        ' The GetIt text is a screen code followed by the key fields in Key's order (product,
        ' currency, charge), separated by commas.
        site.Post(New Dictionary(Of String, String) From {{"txtGetIt", "PC,501,INR,T9"}, {"btnGetIt", ""}})
        Assert.Equal("", site.Message())
        Assert.Contains("<ChrgAmt>100</ChrgAmt>", site.Fields()("GRDChargeDetails"))
    End Sub

    <Theory>
    <InlineData("BtnClose", "")>
    <InlineData("BtnParent", "&CHILD=YES")>
    Public Sub UpAndCloseGoBackToTheMenu(Button As String, Query As String)
        Dim site = Screen()
        ' The BtnParent case reloads the page with &CHILD=YES; the BtnClose case reloads it
        ' unchanged. Both must link back to the main menu.
        site.Get(site.Address & Query)
        site.Post(New Dictionary(Of String, String) From {{Button, ""}})
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
    End Sub

    <Theory>
    <InlineData("999", "T1", "Product does not exist")>
    <InlineData("502", "T10", "Product does not exist")>
    <InlineData("501", "T10", "Record already exists")>
    Public Sub AMistakeShowsItsMessage(PrdID As String, ChrgID As String, Text As String)
        ' Charge T10 of product 501 exists before N. Product 999 does not exist and 502 is not
        ' authorised, so both give "Product does not exist"; T10 on 501 gives "Record already
        ' exists".
        Stored("T10", "A")
        Dim site = Screen()
        site.Toolbar("N", Key(ChrgID, PrdID))
        Assert.Equal(Text, site.Message())
    End Sub
End Class
