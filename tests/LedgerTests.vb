Imports System.Web
Imports System.Xml.Linq
Imports WELNONO

''' <summary>The instrument ledger web service, called by form posts as the transaction screens' script does.</summary>
Public Class LedgerTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own signed-in
    ''' session from the constructor below.
    ''' </summary>
    Private ReadOnly site As New Site

    Public Sub New()
        site.SignIn()
    End Sub

    ''' <summary>Posts to a web method; its answer, the content of the reply's one element.</summary>
    Private Function CallWs(Method As String, ParamArray Pairs() As String) As String
        ' Pairs alternate name and value, and only the value is URL-encoded. For example, ("a", "x
        ' y", "b") gives Pairs.Length \ 2 = 1, so the body is "a=x+y" and the unpaired "b" is
        ' dropped.
        Dim body = String.Join("&", Enumerable.Range(0, Pairs.Length \ 2).Select(Function(i) Pairs(2 * i) & "=" & HttpUtility.UrlEncode(Pairs(2 * i + 1))))
        ' XDocument.Parse throws if the reply is not XML. Root.Value returns the element's text
        ' with XML escapes resolved, which is why the tests can search the answer for literal tags
        ' such as "<CusID>".
        Return XDocument.Parse(site.Send(Site.BaseUrl & "/DEP_OM_DepInstLdgr.asmx/" & Method, body)).Root.Value
    End Function

    ''' <summary>The message a transaction screen sends: its entity values and its dataset for one account.</summary>
    Private Shared Function Msg(ScrId As String, Tag As String, AcctID As String, Optional Amount As Double = 0) As String
        ' The header row is read as Rows(0), so FnInitDataset runs first to build the dataset that
        ' holds that row.
        Dim scr As New UL_DepCollection_Add
        scr.FnInitDataset()
        With scr.dsFlds.Tables("DEP_tInstLdgrHdr").Rows(0)
            ' Amount defaults to 0, so fetch, authorise and delete messages carry a zero amount,
            ' and only the save message carries a real one.
            .Item("BrID") = "001" : .Item("PrdID") = "FD1" : .Item("AcctID") = AcctID : .Item("OprID") = "COLL" : .Item("TxnAmount") = Amount
        End With
        ' Flat name/value list of the screen's entity values; the operation tag (N, C, U, A, D)
        ' tells the service which toolbar action is meant.
        Dim ent = {"evUsrId", "ADMIN", "evMnuId", "401", "evScrId", ScrId, "evOprtnTag", Tag, "evUsrBrwLang", "EN", "evDateTime", ""}
        ' Each pair becomes a Collection keyed "NAME" and "INNERTEXT". For example, i = 2 takes
        ' ("evScrId", ScrId) and gives NAME = "evScrId" and INNERTEXT = ScrId.
        Dim coll = Enumerable.Range(0, ent.Length \ 2).Select(Function(i)
                                                                  Dim c As New Collection
                                                                  c.Add(ent(2 * i + 1), "INNERTEXT") : c.Add(ent(2 * i), "NAME")
                                                                  Return c
                                                              End Function).ToArray()
        ' The entity collections, the filled dataset and an empty ERRMSG element are combined into
        ' the string posted as XMLString.
        Return New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage().FuncSetXMLString(coll, scr.dsFlds, "<ERRMSG></ERRMSG>")
    End Function

    ''' <summary>
    ''' With ON CONFLICT DO NOTHING, an account that already exists keeps its first status, so each
    ''' test uses its own account id (L1, L4 and so on) to control the status.
    ''' </summary>
    Private Shared Sub Account(AcctID As String, Optional Status As String = "A")
        Db.Exec("INSERT INTO DEP_tDepAcctMst (BrID, PrdID, AcctID, CusID, ApplntLName, RecStatus) VALUES ('001', 'FD1', @p0, 'C001', 'Ravi Kumar', @p1) ON CONFLICT DO NOTHING", AcctID, Status)
    End Sub

    Private Shared Function Ledger(AcctID As String) As String
        ' One "status:amount" entry per ledger row, sorted by RecStatus and joined with commas, or
        ' "" when the account has no rows. A single authorised row of 500 reads "A:500".
        Return String.Join(",", Db.Table("SELECT RecStatus || ':' || TxnAmount FROM DEP_tInstLdgrHdr WHERE AcctID = @p0 ORDER BY RecStatus", AcctID).Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Function

    Private Function Collect(AcctID As String, Amount As Double) As String
        ' The fetch with tag N runs first and its answer is discarded; only then is the save with
        ' tag C sent, as the screen does it.
        CallWs("FnFetchFrmDB", "XMLString", Msg("DS401", "N", AcctID), "AllowOverride", "false", "StrSendToAudit", "Y")
        Return CallWs("FnSetToDB", "XMLString", Msg("DS401", "C", AcctID, Amount), "AllowOverride", "false", "StrSendToAudit", "Y")
    End Function

    <Fact>
    Public Sub GetItGoesToTheScreenByCode()
        Assert.StartsWith("/UL_ProductEnt_Add.aspx?ACR=", CallWs("FnGetItForAJAX", "strGetItVal", "PE", "ScreenID", "DS401", "evUsrId", "ADMIN", "evJobRole", "ADM"))
        ' A lower-case code reaches the same screen, so the GetIt code is matched without regard
        ' to case.
        Assert.StartsWith("/UL_ProductEnt_Add.aspx?ACR=", CallWs("FnGetItForAJAX", "strGetItVal", "pe", "ScreenID", "DS401", "evUsrId", "ADMIN", "evJobRole", "ADM"))
        ' An unknown code answers with empty text rather than an error.
        Assert.Equal("", CallWs("FnGetItForAJAX", "strGetItVal", "NOSUCH", "ScreenID", "DS401", "evUsrId", "ADMIN", "evJobRole", "ADM"))
    End Sub

    <Theory>
    <InlineData("FnBtnCloseForAJAX")>
    <InlineData("FnBtnUpForAJAX")>
    Public Sub MenuButtonsAnswerTheMenuRows(Method As String)
        ' Close and Up both answer with the menu rows, which include menu id 100 when asked from
        ' menu 101.
        Assert.Contains("<mid>100</mid>", CallWs(Method, "evScrId", "DS401", "StrMnuId", "101", "evUsrId", "ADMIN", "evJobRole", "ADM"))
    End Sub

    <Fact>
    Public Sub CollectionIsStoredFetchedBackAndAuthorised()
        Account("L1")
        Dim fresh = CallWs("FnFetchFrmDB", "XMLString", Msg("DS401", "N", "L1"), "AllowOverride", "false", "StrSendToAudit", "Y")
        Assert.Contains("<CusID>C001</CusID>", fresh)
        Assert.Contains("<DAcctID>Ravi Kumar</DAcctID>", fresh)
        Assert.Contains("<BOTotXML>TTBDepBusnsAct_TXTInstalment,TTBDepBusnsAct_TXTLate_Fee</BOTotXML>", fresh)
        ' ErrStatus -1 marks a successful save and 0 a refusal, as the refusal tests below show.
        Dim saved = CallWs("FnSetToDB", "XMLString", Msg("DS401", "C", "L1", 500), "AllowOverride", "false", "StrSendToAudit", "Y")
        Assert.EndsWith("<ErrStatus>-1</ErrStatus>", saved)
        ' The save leaves exactly one unauthorised row of 500.
        Assert.Equal("U:500", Ledger("L1"))
        Dim back = CallWs("FnFetchFrmDB", "XMLString", Msg("DS401", "U", "L1"), "AllowOverride", "false", "StrSendToAudit", "Y")
        Assert.Contains("<TxnAmount>500</TxnAmount>", back)
        Assert.Contains("<DAcctID>Ravi Kumar</DAcctID>", back)
        ' Authorising with tag A turns that same row to "A:500" rather than adding a second one.
        CallWs("FnSetToDB", "XMLString", Msg("DS401", "A", "L1"), "AllowOverride", "false", "StrSendToAudit", "Y")
        Assert.Equal("A:500", Ledger("L1"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheCollection()
        Account("L2")
        Collect("L2", 300)
        Dim r = CallWs("FnDeleteFrmDB", "XMLString", Msg("DS401", "D", "L2"), "AllowOverride", "false", "StrSendToAudit", "Y")
        Assert.Contains("Record deleted", r)
        Assert.Equal("", Ledger("L2"))
    End Sub

    <Fact>
    Public Sub AccountIdBringsTheHolderAndCustomer()
        Account("L3")
        ' Simulates the account field's onchange event; the answer already carries the holder and
        ' customer without a save.
        Dim r = CallWs("FnCallFrmUIEvent", "XMLString", Msg("DS401", "N", "L3"), "ctrlname", "TXTAcctID", "eventname", "onchange", "AllowOverride", "false")
        Assert.Contains("<DAcctID>Ravi Kumar</DAcctID>", r)
        Assert.Contains("<CusID>C001</CusID>", r)
    End Sub

    <Fact>
    Public Sub UnauthorisedAccountTakesNoTransaction()
        ' An account stored with status U counts as not authorised.
        Account("L4", "U")
        Dim r = Collect("L4", 100)
        Assert.Contains("The account does not exist or is not authorised", r)
        Assert.EndsWith("<ErrStatus>0</ErrStatus>", r)
        ' The refused save leaves no ledger row.
        Assert.Equal("", Ledger("L4"))
    End Sub

    <Theory>
    <InlineData("CASH", "<SetlmntName>Cash</SetlmntName>", "-1")>
    <InlineData("NOSUCH", "Settlement option does not exist", "0")>
    Public Sub SettlementOptionIsLookedUp(SetlmntID As String, Expected As String, Status As String)
        ' Account L5 is never created; the settlement lookup answers from the settlement id alone.
        Dim r = CallWs("FnSetlmntOptn", "XMLString", Msg("DS401", "N", "L5"), "SetlmntID", SetlmntID)
        Assert.Contains(Expected, r)
        Assert.EndsWith("<ErrStatus>" & Status & "</ErrStatus>", r)
    End Sub

    <Fact>
    Public Sub UnknownScreenAnswersCatchMsg()
        ' An unknown screen id makes the service answer with a CatchMsg element instead of a
        ' normal reply.
        Assert.StartsWith("<CatchMsg>", CallWs("FnSetToDB", "XMLString", Msg("DS999", "C", "L6"), "AllowOverride", "false", "StrSendToAudit", "Y"))
    End Sub
End Class
