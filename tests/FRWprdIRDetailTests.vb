Imports System.Text.RegularExpressions

''' <summary>The refinance interest rate screen (UL_FRWprdIRDetail_Add / _View) through its pages, as a browser works it.</summary>
Public Class FRWprdIRDetailTests
    ''' <summary>
    ''' TwoSlabs is the grid value for GRDGrdIRDET: slabs 0-180 at 7.5 and 181-365 at 8.25, each
    ''' with penal rate 1. Tests look for 8.25 or 181-365 to tell that the stored grid came back.
    ''' </summary>
    Private Const TwoSlabs As String = "<ROWS><ROW><DurSlab>0-180</DurSlab><ROI>7.5</ROI><PenalROI>1</PenalROI></ROW>" &
        "<ROW><DurSlab>181-365</DurSlab><ROI>8.25</ROI><PenalROI>1</PenalROI></ROW></ROWS>"

    ''' <summary>The seven key fields; the rate type is the first the screen offers.</summary>
    Private Shared Function Keys(site As Site, Ref As String, Optional ClaimNo As String = "CL7") As Dictionary(Of String, String)
        ' The rate type is read from the CBOIRType select on the page last fetched. Singleline
        ' lets the lazy .*? cross lines and stop at the first </select>, and the first option's
        ' value is taken. With no such select the value is empty, so every caller here calls Keys
        ' after the screen is shown.
        Dim irType = Regex.Match(Regex.Match(site.Html, "<select name=""CBOIRType"".*?</select>", RegexOptions.Singleline).Value, "<option value=""([^""]+)""").Groups(1).Value
        ' Of the seven key parts, only the reference and the claim number vary between tests.
        Return New Dictionary(Of String, String) From {{"TXTRefid", Ref}, {"TXTRefAcctID", "RA1"}, {"TXTBorrwid", "C001"}, {"TXTClamno", ClaimNo},
            {"CBOCyID", "INR"}, {"CBOIRType", irType}, {"TTDEffDate", "01/04/2025"}}
    End Function

    Private Shared Function Statuses(Ref As String) As String
        ' Statuses returns all header statuses for the reference, sorted and comma-joined. An
        ' approved row plus a pending change gives A,U. With no row, string_agg gives null, which
        ' COALESCE turns into "".
        Return CStr(TestDb.Scalar("SELECT COALESCE(string_agg(RecStatus, ',' ORDER BY RecStatus), '') FROM Ref_tFRWPrdIRHdr WHERE RefID = @p0", Ref))
    End Function

    Private Shared Function Slabs(Ref As String, Status As String) As Long
        ' Slabs counts the slab rows for the reference in one status. CLng is needed because
        ' count(*) comes back as a 64-bit value.
        Return CLng(TestDb.Scalar("SELECT COUNT(*) FROM Ref_tFRWPrdIRdetl WHERE RefID = @p0 AND RecStatus = @p1", Ref, Status))
    End Function

    ''' <summary>Opens the screen from the menu and enters a rate with two slab lines (N, then C).</summary>
    Private Shared Function Create(Ref As String) As Site
        Dim site As New Site
        site.OpenScreen("Refinance interest rates")
        ' N posts the keys, and C posts the two slabs and confirms them.
        site.Toolbar("N", Keys(site, Ref))
        site.Toolbar("C", New Dictionary(Of String, String) From {{"GRDGrdIRDET", TwoSlabs}})
        Return site
    End Function

    ''' <summary>Creates a rate, approves it (Z, U, A) and cancels back to key entry.</summary>
    Private Shared Function Approved(Ref As String) As Site
        ' Z returns to key entry and U loads the unauthorised record by its keys. A then posts no
        ' fields and acts on the record U loaded. The last Z leaves the screen at key entry for
        ' the caller.
        Dim site = Create(Ref)
        site.Toolbar("Z")
        site.Toolbar("U", Keys(site, Ref))
        site.Toolbar("A")
        site.Toolbar("Z")
        Return site
    End Function

    <Fact>
    Public Sub CreateWithTwoSlabsThenApprove()
        Dim site = Create("R1")
        Assert.Contains("Record saved and waiting for authorisation", site.Message())
        ' Confirming leaves one header in status U, holding both slab rows.
        Assert.Equal("U", Statuses("R1"))
        Assert.Equal(2L, Slabs("R1", "U"))
        site.Toolbar("Z")
        site.Toolbar("U", Keys(site, "R1"))
        ' The unauthorised record loads with its grid before A approves it; afterwards the header
        ' and both slabs are under A.
        Assert.Contains("<ROI>8.25</ROI>", site.Fields()("GRDGrdIRDET"))
        site.Toolbar("A")
        Assert.Contains("Record authorised", site.Message())
        Assert.Equal("A", Statuses("R1"))
        Assert.Equal(2L, Slabs("R1", "A"))
    End Sub

    <Fact>
    Public Sub Reject()
        Dim site = Create("R2")
        site.Toolbar("Z")
        site.Toolbar("U", Keys(site, "R2"))
        ' R posts no fields and rejects the record U loaded, leaving only an R header.
        site.Toolbar("R")
        Assert.Contains("Record rejected", site.Message())
        Assert.Equal("R", Statuses("R2"))
    End Sub

    <Fact>
    Public Sub ModifyAddsASlabAndWaitsForAuthorisation()
        Dim site = Approved("R3")
        site.Toolbar("M", Keys(site, "R3"))
        ' A third slab, 366-730 at 9 with no PenalROI, is appended to the grid M loaded.
        Dim grid = site.Fields()("GRDGrdIRDET").Replace("</ROWS>", "<ROW><DurSlab>366-730</DurSlab><ROI>9</ROI></ROW></ROWS>")
        site.Toolbar("C", New Dictionary(Of String, String) From {{"GRDGrdIRDET", grid}})
        Assert.Contains("Record saved and waiting for authorisation", site.Message())
        ' The change waits beside the approved record: headers A and U, three slabs under U, and
        ' the approved two still under A.
        Assert.Equal("A,U", Statuses("R3"))
        Assert.Equal(3L, Slabs("R3", "U"))
        Assert.Equal(2L, Slabs("R3", "A"))
    End Sub

    <Fact>
    Public Sub HistoryShowsTheAuthorisedRecordWhileAChangeWaits()
        Dim site = Approved("R4")
        site.Toolbar("M", Keys(site, "R4"))
        ' The pending change replaces the grid with one slab at 5. H after Z still shows the
        ' approved grid with 8.25 and status A.
        site.Toolbar("C", New Dictionary(Of String, String) From {{"GRDGrdIRDET", "<ROWS><ROW><DurSlab>0-90</DurSlab><ROI>5</ROI></ROW></ROWS>"}})
        site.Toolbar("Z")
        site.Toolbar("H", Keys(site, "R4"))
        Assert.Contains("<ROI>8.25</ROI>", site.Fields()("GRDGrdIRDET"))
        Assert.Contains("id=""sbRecStatus"">A<", site.Html)
    End Sub

    <Fact>
    Public Sub Delete()
        Dim site = Approved("R5")
        site.Toolbar("M", Keys(site, "R5"))
        ' D after M, with no fields posted, removes the record, leaving no header in any status
        ' and no approved slab.
        site.Toolbar("D")
        Assert.Contains("Record deleted", site.Message())
        Assert.Equal(0L, CLng(TestDb.Scalar("SELECT COUNT(*) FROM Ref_tFRWPrdIRHdr WHERE RefID = 'R5'")))
        Assert.Equal(0L, Slabs("R5", "A"))
    End Sub

    <Fact>
    Public Sub ViewOpensTheRecordReadOnlyOnTheViewPage()
        Dim site = Approved("R6")
        site.Toolbar("V", Keys(site, "R6"))
        ' V goes to the View page, where the grid shows the first slab and TTNROI is rendered
        ' disabled.
        Assert.Contains("/UL_FRWprdIRDetail_View.aspx?", site.Address)
        Assert.Contains("<ROI>7.5</ROI>", site.Fields()("GRDGrdIRDET"))
        Assert.Contains("name=""TTNROI"" disabled=""disabled""", site.Html)
        Assert.Contains("id=""sbRecStatus"">A<", site.Html)
    End Sub

    <Fact>
    Public Sub DraftThenGetDraft()
        Dim site As New Site
        site.OpenScreen("Refinance interest rates")
        site.Toolbar("N", Keys(site, "R7"))
        ' F saves the two slabs as a draft with header status F. G after Z fetches the draft back
        ' with its grid and status.
        site.Toolbar("F", New Dictionary(Of String, String) From {{"GRDGrdIRDET", TwoSlabs}})
        Assert.Contains("Record saved as draft", site.Message())
        Assert.Equal("F", Statuses("R7"))
        site.Toolbar("Z")
        site.Toolbar("G", Keys(site, "R7"))
        Assert.Contains("<DurSlab>181-365</DurSlab>", site.Fields()("GRDGrdIRDET"))
        Assert.Contains("id=""sbRecStatus"">F<", site.Html)
    End Sub

    <Fact>
    Public Sub PrintClearAndCancel()
        Dim site = Create("R8")
        site.Toolbar("P")
        ' Print is only checked for at least one Print row on menu 104, not for an exact increase,
        ' so rows already present also satisfy it.
        Assert.True(CLng(TestDb.Scalar("SELECT COUNT(*) FROM SAM_tAuditTrail WHERE MnuId = '104' AND Action = 'Print'")) > 0)
        ' L empties the grid and leaves no TXTRefid field in the form at all. Only Z brings the
        ' key fields back, empty.
        site.Toolbar("L")
        Assert.Equal("", site.Fields()("GRDGrdIRDET"))
        Assert.False(site.Fields().ContainsKey("TXTRefid"))
        site.Toolbar("Z")
        Assert.Equal("", site.Fields()("TXTRefid"))
        Assert.Equal("", site.Fields()("CBOCyID"))
    End Sub

    <Fact>
    Public Sub GetItOpensTheRecordForChangeWithEveryKeyPart()
        Dim site = Approved("R9")
        ' The Get-it text is rir followed by the seven key parts in Keys' order, e.g.
        ' rir,R9,RA1,C001,CL7,INR,<rate type>,01/04/2025. The Add page must open with every key
        ' part filled, the approved grid, and ToolTxt C.
        site.Post(New Dictionary(Of String, String) From {{"txtGetIt", "rir,R9,RA1,C001,CL7,INR," & Keys(site, "R9")("CBOIRType") & ",01/04/2025"}, {"btnGetIt", ""}})
        Assert.Contains("/UL_FRWprdIRDetail_Add.aspx?", site.Address)
        Assert.Contains("value=""RA1"" name=""TXTRefAcctID""", site.Html)
        Assert.Contains("value=""C001"" name=""TXTBorrwid""", site.Html)
        Assert.Contains("value=""CL7"" name=""TXTClamno""", site.Html)
        Assert.Contains("<ROI>8.25</ROI>", site.Fields()("GRDGrdIRDET"))
        Assert.Equal("C", site.Fields()("ToolTxt"))
    End Sub

    <Fact>
    Public Sub UpAndCloseGoBackToTheMenu()
        Dim site As New Site
        site.OpenScreen("Refinance interest rates")
        ' Close is posted on the opened screen, then BtnParent on the page Close returned. Both
        ' must answer with script that links up to the main menu.
        site.Post(New Dictionary(Of String, String) From {{"BtnClose", ""}})
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
        site.Post(New Dictionary(Of String, String) From {{"BtnParent", ""}})
        Assert.Contains("FnLinkUp('/UI_MainMenu.aspx')", site.Html)
    End Sub

    <Fact>
    Public Sub ConfirmWithoutSlabsShowsItsMessage()
        Dim site As New Site
        site.OpenScreen("Refinance interest rates")
        site.Toolbar("N", Keys(site, "R10"))
        ' C with no grid posted is refused with a message, and no header is written, so Statuses
        ' gives "".
        site.Toolbar("C")
        Assert.Equal("Enter at least one interest rate slab", site.Message())
        Assert.Equal("", Statuses("R10"))
    End Sub

    <Fact>
    Public Sub AddRefusesAnExistingKeyOrAMissingKeyPart()
        Dim site = Create("R11")
        site.Toolbar("Z")
        ' N with the key Create already saved is refused. N with a blank claim number is refused
        ' with a message naming ClaimNo.
        site.Toolbar("N", Keys(site, "R11"))
        Assert.Equal("Record already exists", site.Message())
        site.Toolbar("Z")
        site.Toolbar("N", Keys(site, "R12", ClaimNo:=""))
        Assert.Equal("Enter the ClaimNo", site.Message())
    End Sub
End Class
