''' <summary>
''' The deposit transaction screens the ledger web service (OM_DepInstLdgr.asmx) creates by screen id; only what
''' the service asks of them: the dataset schema, the captions and the entity collection.
''' </summary>
Public MustInherit Class LedgerScreen
    ''' <summary>
    ''' Filled by procInitEntVar: each element is a Collection keyed "INNERTEXT" (the value) and
    ''' "NAME".
    ''' </summary>
    Public ColnEntVar() As Collection
    Public dsFlds As DataSet

    Protected MustOverride ReadOnly Property PageCaption As String

    ''' <summary>Builds the DETAIL dataset (the ledger header and the control values) and returns its schema.</summary>
    Public Function FnInitDataset() As String
        ' The dataset is named DETAIL and has two tables: the ledger header and TBLCONTROL.
        dsFlds = New DataSet("DETAIL")
        With dsFlds.Tables.Add("DEP_tInstLdgrHdr").Columns
            For Each c In {"BrID", "PrdID", "AcctID", "DAcctID", "OprID"}
                .Add(c, GetType(String))
            Next
            ' TxnAmount is the only column typed as a number; every other column is a string.
            .Add("TxnAmount", GetType(Double))
        End With
        With dsFlds.Tables.Add("TBLCONTROL").Columns
            For Each c In {"CusID", "BusnColumns", "BOGrdXML", "BOTotXML", "BOGrdCols", "BODynCtrlXML", "BODynXML"}
                .Add(c, GetType(String))
            Next
        End With
        ' Each table gets one empty row, so dsFlds already has a row to fill when it is used
        ' later. The returned schema does not include these rows.
        For Each t As DataTable In dsFlds.Tables
            t.Rows.Add(t.NewRow())
        Next
        Return dsFlds.GetXmlSchema()
    End Function

    Public Function FnXMLforCaption() As String
        ' Three Table entries are produced: PGCaption takes the subclass's PageCaption, while
        ' AcctID and TxnAmount have fixed captions.
        Return "<DETAIL>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>" & PageCaption & "</PageCtlCaption>  </Table>" &
            "  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>" &
            "  <Table>    <PageCtlName>TxnAmount</PageCtlName>    <PageCtlCaption>Amount</PageCtlCaption>  </Table></DETAIL>"
    End Function

    ''' <summary>The 24 entries of the entity collection, from the signed-in user's session.</summary>
    Public Sub procInitEntVar()
        ' This needs a current HTTP request with session state, or the reads below have no session
        ' to use.
        Dim s = System.Web.HttpContext.Current.Session
        Dim names = {"evUsrId", "evJobRole", "evLogDt", "evLogTime", "evMnuId", "evScrId", "evOprtnTag", "evRecStatus", "evTaskName", "evBrId",
                     "evBrName", "evBusnsDt", "evBrCyId", "evBrDefLangId", "evAccessRights", "evDateTime", "evUsrBrwLang", "evGenUniqueID",
                     "evOMSplValue", "evOMSessionValue", "evCmpName", "evRecModifiedStatus", "evModifiedBy", "evModifiedDate"}
        ' ReDim with 23 gives 24 slots, indexes 0 to 23, one for each entry of names.
        ReDim ColnEntVar(23)
        For i = 0 To 23
            ColnEntVar(i) = New Collection
            ' evOprtnTag is always "Z" and evGenUniqueID is the session id. Every other entry is
            ' the session value stored under the same name.
            ColnEntVar(i).Add(If(names(i) = "evOprtnTag", "Z", If(names(i) = "evGenUniqueID", s.SessionID, CStr(s(names(i))))), "INNERTEXT")
            ColnEntVar(i).Add(names(i), "NAME")
        Next
    End Sub
End Class

''' <summary>
''' The five screens below differ only in PageCaption, which becomes the PGCaption entry of
''' FnXMLforCaption.
''' </summary>
Public Class UL_DEPACOpening_Add
    Inherits LedgerScreen
    Protected Overrides ReadOnly Property PageCaption As String = "Deposit Account Opening"
End Class

Public Class UL_DepClosure_Add
    Inherits LedgerScreen
    Protected Overrides ReadOnly Property PageCaption As String = "Deposit Closure"
End Class

Public Class UL_DepCollection_Add
    Inherits LedgerScreen
    Protected Overrides ReadOnly Property PageCaption As String = "Deposit Collection"
End Class

Public Class UL_DepPayment_Add
    Inherits LedgerScreen
    Protected Overrides ReadOnly Property PageCaption As String = "Deposit Payment"
End Class

Public Class UL_DepPreClosure_Add
    Inherits LedgerScreen
    Protected Overrides ReadOnly Property PageCaption As String = "Deposit Pre-Closure"
End Class
