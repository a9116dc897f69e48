Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports WELNONOFRW.FRW.TTErrorHandler

''' <summary>
''' The page events and the members the other pieces of the renewal View page call, written on the FD View page's
''' pattern (UL_FDInstCreation_View) against this page's controls. The dataset is Add's (UL_RenewalDetails_Add.FnRenewalDataset).
''' </summary>
Partial Public Class UL_RenewalDetails_View
    Inherits System.Web.UI.Page

#Region "Page and control events"
    ''' <summary>
    ''' Any failure is handled the same way in every event handler here: the exception is published,
    ''' a message built from it is put in Session("TTErrMsg"), and the browser is redirected to the
    ''' shared error page.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Session.Timeout is in minutes and setTimeout takes milliseconds, so a 20-minute
            ' timeout gives 20 * 60 * 1000 = 1,200,000. The script is registered before the login
            ' check, so it is emitted even when the page stops there.
            RegisterStartupScript("SessionExp", "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>")
            ' An empty user id stops the load after only registering a client redirect to the
            ' login page. No security check, dataset work or state save happens on that path.
            If Session("evUsrId") = "" Then
                RegisterStartupScript("Login", "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>")
                Exit Sub
            End If
            ' FnVerifyChildPage stores the child flag in ViewState on the first request, so a
            ' postback can restore it without the query string.
            If Not IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = CType(ViewState("IsChildPage"), Boolean)
            End If
            Session("UNQID") = Session.SessionID

            ' A first element other than "-1" is treated as a rejection, and its second element
            ' holds the message to show.
            Dim RetSecurity As String() = objSecurity.FuncisMnuValid(Session("UNQID"), CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), CStr(Session("evJobRole")), StrErrMsg)
            If RetSecurity(0) <> "-1" Then
                ' The first rejection shows the message page and marks ViewState. The postback
                ' that follows the message then goes to ProcBtnUp instead. Both paths stop the
                ' load before the state saves at the end.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                Else
                    ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = RetSecurity(1)
                    FnShowMsgPage("PB", False)
                End If
                Exit Sub
            End If
            ' evScrType is used only once. It is copied into ViewState and the hidden field, then
            ' blanked in Session so the next page load does not pick it up again.
            If Session("evScrType") <> Nothing And Trim(CStr(Session("evScrType"))) <> "" Then
                ViewState("ScrType") = Trim(CStr(Session("evScrType")))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If
            ' The entity columns are restored first because every operation-tag check below reads
            ' them through FnRtnColValue.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            ' The child menu is built when the operation tag starts with "V", or when ViewState
            ' asks for it through DoLdCMenu = "Y".
            If Left(FnRtnColValue("evOprtnTag"), 1) = "V" OrElse ViewState("DoLdCMenu") = "Y" Then ProcChildMenu(ToolTxt.Value.Trim)

            If Not IsPostBack Then
                ' BtnParent stays visible only on a child page. BtnClose starts hidden and is
                ' shown further down only for a top-level page whose tag does not start with "V".
                If Not IsChildPage Then BtnParent.Visible = False
                BtnClose.Visible = False
                ' Add keeps the record it opened View on in the same dataset shape under the same session key.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' A tag other than "V" starts from an empty dataset, while "V" reloads the
                    ' record the session already holds.
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()
                Dim Doc As New XmlDocument
                Doc.LoadXml(FnXMLforCaption())
                ProcAsgnValToCaptn(Doc)
                StrXmlCaption = Doc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                ' The combos are filled only after the dataset exists, because FnFillcombo
                ' serialises ColnEntVar and dsFlds into its list request.
                FnFillcombo(CBOPrdSplRateID, "SplRt")
                FnFillcombo(CBOIntDev, "IntDv")
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then ProcViewPgOpenAction()
                ' BtnTriggered is a one-shot marker. Each branch removes it from Session before
                ' acting, so a later load does not repeat the action.
                If Session("BtnTriggered") IsNot Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        Dim EvPrntToolBarAction As String = CType(Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN"), String)
                        If EvPrntToolBarAction = "" Then Exit Sub
                        FnChangeColValues("evOprtnTag", EvPrntToolBarAction, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds")
                        ' The saved copy of the parent dataset is parked in Session("Dsflds")
                        ' before the task and toolbar calls run.
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = EvPrntToolBarAction
                        FnToolbarActions(ToolTxt.Value, True)
                        ' Whatever the toolbar action left in dsFlds is replaced by the parked
                        ' copy. The second FnRetriveFromDs then shows those saved values on the
                        ' controls.
                        dsFlds = CType(Session("Dsflds"), DataSet)
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' A child page rebuilds an empty dataset and takes its action from the parent
                    ' through FnRetSessionVar. A top-level page runs the cancel action when the
                    ' toolbar value is "Z" or empty.
                    If IsChildPage Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then ProcCancelAction()
                    End If
                    ' Any result other than "-1" shows the message page for the current tag and
                    ' stops, skipping FnRetriveFromDs and the state saves.
                    If FnPageInitFuncs() <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    ' The current toolbar value is put in front of the hidden value, followed by
                    ' "#". For example, ToolTxt "M" and a hidden value "abc" give "M#abc".
                    ' FnRecModifyStatus later compares the part before the first "#" with ToolTxt.
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If
            Else
                ' On a postback the caption and schema strings come back from ViewState and are
                ' handed to objOMan again, because the objOMan state is not restored from
                ' ViewState.
                StrDetXmlSchema = CStr(ViewState("StrDetXmlSchema"))
                StrXmlCaption = CStr(ViewState("StrXmlCaption"))
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Every path that reaches this point writes the entity columns and the dataset back.
            ' The early Exit Sub paths above leave the stored state as it was.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' The parent handoff keys are dropped on the first request, after Page_Load has
            ' already read them, so a later request does not replay them.
            If Not IsPostBack Then
                Session.Remove(strScrId & "PrntTlBarAXN")
                Session.Remove(strScrId & "CALLED")
            End If
            ' FnExecuteTask(True) is skipped when a script under the key "ExecuteTask" is already
            ' registered on this request.
            If Not IsStartupScriptRegistered("ExecuteTask") Then FnExecuteTask(True)
            ' The OM task-group script is kept in ViewState and registered again on every render,
            ' so control states set by the OM survive postbacks.
            If ViewState("OMTaskGroup") <> Nothing Then ProcRegStartOMTask(CStr(ViewState("OMTaskGroup")), False)
            RegisterStartupScript("OnProcessEnd", "<script language=JavaScript>fnOnProcessEnd();</script>")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The hidden button relays the toolbar choice that the client wrote into ToolTxt.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' An error-message flag of "1" resets both the current and the previous toolbar value
            ' to "Z" before reverting the toolbar. Otherwise the GHU action for the current value
            ' runs.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Session and key fields"
    ''' <summary>
    ''' The keys MID, SCR, MPT and ACR fill positions 1 to 4 of the pipe-joined hidden value. A
    ''' non-empty query-string value wins; otherwise the value FnRetPageHdnVal returns for that
    ''' position is kept. For example, with ?MID=A and no SCR, position 1 becomes "A" and position 2
    ''' keeps its old value.
    ''' </summary>
    Private Function FnInitScrSessions()
        Dim strQryStr As String = HdnPageQryStrVal.Value
        Dim parts As New List(Of String)
        Dim i As Integer = 0
        For Each key As String In {"MID", "SCR", "MPT", "ACR"}
            i += 1
            parts.Add(If(Request.QueryString(key) <> "", Request.QueryString(key), FnRetPageHdnVal(strQryStr, i)))
        Next
        HdnPageQryStrVal.Value = String.Join("|", parts)
        ' Position 4, the ACR value, goes to HdnStrTag only when it is non-empty, so an earlier
        ' tag is not blanked.
        If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
    End Function

    Private Function FnVerifyChildPage()
        ' A missing CHILD value or "NO" gives False, and "YES" gives True. Any other value leaves
        ' IsChildPage as it was before it is saved to ViewState.
        If Request.QueryString("CHILD") Is Nothing Then
            IsChildPage = False
        ElseIf Request.QueryString("CHILD") = "YES" Then
            IsChildPage = True
        ElseIf Request.QueryString("CHILD") = "NO" Then
            IsChildPage = False
        End If
        ViewState("IsChildPage") = IsChildPage
    End Function

    Private Function FnGetItAction()
        Dim PgPrefix As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
        ' Both the parent action and the CALLED keyword string must be present. The action is set
        ' as evOprtnTag before the key fields are loaded, because the toolbar call that follows
        ' may depend on it.
        If Not Session(PgPrefix & "PrntTlBarAXN") Is Nothing AndAlso Not Session(PgPrefix & "CALLED") Is Nothing Then
            FnChangeColValues("evOprtnTag", CStr(Session(PgPrefix & "PrntTlBarAXN")), False)
            ProcRetKeyFldValFrmSes(CStr(Session(PgPrefix & "CALLED")))
        End If
    End Function

    ''' <summary>
    ''' The string is split on StrSeperator. Indexes 3, 4 and 5 fill the branch, product and old
    ''' account boxes, and index 2 picks the toolbar action. With six parts and "C" at index 2, all
    ''' three boxes are filled and ToolTxt becomes "C", but FnToolbarActions runs with "M". An empty
    ''' action runs "Z". With fewer than three parts, ToolTxt is set to "Z" and no action runs.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Dim strKeywords() As String = Split(KeyWords, StrSeperator)
        ' The loop with Select only guards the array bounds: a shorter string fills fewer boxes,
        ' and any parts after index 5 are ignored.
        For intKeyCntr As Integer = 3 To strKeywords.Length - 1
            Select Case intKeyCntr
                Case 3 : TXTBrID.Text = strKeywords(3)
                Case 4 : TXTPrdID.Text = strKeywords(4)
                Case 5 : TXTOldAcctID.Text = strKeywords(5)
            End Select
        Next
        If strKeywords.Length > 2 Then
            Select Case strKeywords(2)
                Case "C"
                    ToolTxt.Value = strKeywords(2)
                    FnToolbarActions("M", True)
                Case ""
                    ToolTxt.Value = "Z"
                    FnToolbarActions("Z", True)
                Case Else
                    ToolTxt.Value = strKeywords(2)
                    FnToolbarActions(ToolTxt.Value, True)
            End Select
        Else
            ToolTxt.Value = "Z"
        End If
    End Function

    Function FnRetSessionVar()
        ' When StrScrType is "V", the page stays in "V". Otherwise it takes the parent's action
        ' from Session("ParentPgAction"), which then also becomes evOprtnTag.
        ToolTxt.Value = If(StrScrType = "V", "V", Session("ParentPgAction"))
        FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
        FnAssignToDataset()
    End Function
#End Region

#Region "Calls to the OM"
    ''' <summary>Sends the screen to the OM (FnSetToDB, FnFetchFrmDB or FnDeleteFrmDB) and reads its reply back; "-1" on success.</summary>
    Private Function FnCallOM(ByVal Call_ As String) As String
        ' The controls are copied into dsFlds and evDateTime is stamped before serialising, so the
        ' OM always receives the current screen values.
        FnAssignToDataset()
        FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
        Dim strXml As String = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)
        Dim StrTemp() As String
        ' Only "Set" and "Delete" select a write. Any other string, "Fetch" included, performs a
        ' fetch.
        Select Case Call_
            Case "Set" : StrTemp = objOMan.FnSetToDB(strXml, blnAllowOverride)
            Case "Delete" : StrTemp = objOMan.FnDeleteFrmDB(strXml, blnAllowOverride)
            Case Else : StrTemp = objOMan.FnFetchFrmDB(strXml, blnAllowOverride)
        End Select
        ' The reply XML at index 1 is parsed back into ColnEntVar and dsFlds, overwriting the
        ' values the screen sent.
        objXmlMsg.FuncGetXMLString(StrTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
        FnExecuteTask(False)
        Return StrTemp(0)
    End Function

    Function FnSaveValues()
        Return FnCallOM("Set")
    End Function

    Function FnRetValues() As String
        Return FnCallOM("Fetch")
    End Function

    ''' <summary>
    ''' The unauthorised, history and draft reads send the same fetch. Any difference between them
    ''' can come only from the entity values already set, such as evOprtnTag.
    ''' </summary>
    Function FnGetUnauthorised() As String
        Return FnCallOM("Fetch")
    End Function

    Function FnGetHistoryValues() As String
        Return FnCallOM("Fetch")
    End Function

    Function FnGetDraftValues() As String
        Return FnCallOM("Fetch")
    End Function

    Function FnDeleteValues() As String
        Return FnCallOM("Delete")
    End Function
#End Region

#Region "Dataset and controls"
    Function FnInitDataset()
        ' The dataset is taken from the Add page, so both pages use the same table and column
        ' names in Session.
        dsFlds = UL_RenewalDetails_Add.FnRenewalDataset()
    End Function

    Function FnAssignToDataset()
        ' Each empty table gets one blank row, so every Rows(0) below exists. Only the first row
        ' of each table is written.
        For Each dt As DataTable In dsFlds.Tables
            If dt.Rows.Count <= 0 Then dt.Rows.Add(dt.NewRow())
        Next
        With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
            .Item("BrID") = TXTBrID.Text
            .Item("PrdID") = TXTPrdID.Text
            .Item("AcctID") = VLBAcctID.Text
            .Item("AccType") = VLBAccType.Text
            .Item("ApplntLName") = VLBApplntLName.Text
            .Item("DepDt") = VLBDepDt.Text
            .Item("DepEffDt") = VLBDepEffDt.Text
            .Item("AcctCyID") = VLBAcctCyID.Text
            .Item("PerdMnth") = VLBPerdMnth.Text
            .Item("PerdDays") = VLBPerdDays.Text
            .Item("ODInterest") = VLBODInterest.Text
            .Item("DepAmt") = VLBDepAmt.Text
            ' FnFillcombo always puts a "<Select>" item with an empty value first, so a combo with
            ' no real choice stores "".
            .Item("PrdSplRateID") = CBOPrdSplRateID.SelectedItem.Value
            .Item("IntDev") = CBOIntDev.SelectedItem.Value
            .Item("IntDevPerc") = VLBIntDevPerc.Text
            .Item("MatDt") = VLBMatDt.Text
            .Item("MatAmt") = VLBMatAmt.Text
        End With
        With dsFlds.Tables("TBLCONTROL").Rows(0)
            .Item("OldAcctID") = TXTOldAcctID.Text
            .Item("ROI") = HDNROI.Value
            .Item("BusnsDate") = HDNBusnsDate.Value
            .Item("intparameters") = HDNintparameters.Value
            .Item("OprtnBranch") = HDNOprtnBranch.Value
            .Item("MnuID") = HDNMnuID.Value
            .Item("ScrMVal") = HDNScrMVal.Value
            .Item("ODInt") = HDNODInt.Value
            .Item("Int") = HDNInt.Value
            ' The check box is stored as "Y" or "N", and FnSetBlnValue reads it back.
            .Item("IsODReq") = FnRtnBlnValue(CHKIsODReq)
            .Item("OldDepAmt") = VLBOldDepAmt.Text
            .Item("MaturityAmt") = HDNMaturityAmt.Value
        End With
        dsFlds.Tables("DEP_tAcctBaln").Rows(0)("TotIntDueTo") = VLBTotIntDueTo.Text
        With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value
            .Item("URL") = HDN_URL.Value
            .Item("DynTlBrChange") = HdnDynTlBrChange.Value
            .Item("DisableAll") = HDNDisableAll.Value
        End With
        ProcClearOMTaskDS(dsFlds)
    End Function

    Function FnRetriveFromDs()
        ' The status-bar texts come from the entity columns, not from dsFlds.
        sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
        sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
        sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
        sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
        ' Blank rows are added here as well, so a reply that came back with an empty table still
        ' reads as empty strings.
        For Each dt As DataTable In dsFlds.Tables
            If dt.Rows.Count <= 0 Then dt.Rows.Add(dt.NewRow())
        Next
        With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
            TXTBrID.Text = FnChkDBNull(.Item("BrID"), "String")
            TXTPrdID.Text = FnChkDBNull(.Item("PrdID"), "String")
            VLBAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
            VLBAccType.Text = FnChkDBNull(.Item("AccType"), "String")
            VLBApplntLName.Text = FnChkDBNull(.Item("ApplntLName"), "String")
            VLBDepDt.Text = FnChkDBNull(.Item("DepDt"), "String")
            VLBDepEffDt.Text = FnChkDBNull(.Item("DepEffDt"), "String")
            VLBAcctCyID.Text = FnChkDBNull(.Item("AcctCyID"), "String")
            VLBPerdMnth.Text = FnChkDBNull(.Item("PerdMnth"), "String")
            VLBPerdDays.Text = FnChkDBNull(.Item("PerdDays"), "String")
            VLBODInterest.Text = FnChkDBNull(.Item("ODInterest"), "String")
            VLBDepAmt.Text = FnChkDBNull(.Item("DepAmt"), "String")
            ' ClearSelection comes first because a DropDownList accepts only one selected item.
            CBOPrdSplRateID.ClearSelection()
            CBOPrdSplRateID.Items.FindByValue(FnChkDBNull(.Item("PrdSplRateID"), "String")).Selected = True
            CBOIntDev.ClearSelection()
            CBOIntDev.Items.FindByValue(FnChkDBNull(.Item("IntDev"), "String")).Selected = True
            VLBIntDevPerc.Text = FnChkDBNull(.Item("IntDevPerc"), "String")
            VLBMatDt.Text = FnChkDBNull(.Item("MatDt"), "String")
            VLBMatAmt.Text = FnChkDBNull(.Item("MatAmt"), "String")
        End With
        With dsFlds.Tables("TBLCONTROL").Rows(0)
            TXTOldAcctID.Text = FnChkDBNull(.Item("OldAcctID"), "String")
            HDNROI.Value = FnChkDBNull(.Item("ROI"), "String")
            HDNBusnsDate.Value = FnChkDBNull(.Item("BusnsDate"), "String")
            HDNintparameters.Value = FnChkDBNull(.Item("intparameters"), "String")
            HDNOprtnBranch.Value = FnChkDBNull(.Item("OprtnBranch"), "String")
            HDNMnuID.Value = FnChkDBNull(.Item("MnuID"), "String")
            HDNScrMVal.Value = FnChkDBNull(.Item("ScrMVal"), "String")
            HDNODInt.Value = FnChkDBNull(.Item("ODInt"), "String")
            HDNInt.Value = FnChkDBNull(.Item("Int"), "String")
            FnSetBlnValue(CHKIsODReq, FnChkDBNull(.Item("IsODReq"), "String"))
            VLBOldDepAmt.Text = FnChkDBNull(.Item("OldDepAmt"), "String")
            HDNMaturityAmt.Value = FnChkDBNull(.Item("MaturityAmt"), "String")
        End With
        VLBTotIntDueTo.Text = FnChkDBNull(dsFlds.Tables("DEP_tAcctBaln").Rows(0)("TotIntDueTo"), "String")
        With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")
        End With
        ' After the controls are filled, the OM task rows in the dataset decide which controls are
        ' enabled, visible or cleared.
        FnGetOMTaskGroup(dsFlds)
    End Function

    Function FnClearParentFrmCtls()
    End Function

    Function FnClearParentFrmKeyCtls()
    End Function

    Function FnClearCtls()
        For Each txt As TextBox In New TextBox() {VLBAcctID, VLBAccType, VLBApplntLName, VLBDepAmt, VLBDepDt, VLBDepEffDt, VLBIntDevPerc, VLBMatAmt, VLBMatDt,
                VLBODInterest, VLBOldDepAmt, VLBPerdDays, VLBPerdMnth, VLBTotIntDueTo, VLBAcctCyID}
            txt.Text = ""
        Next
        CBOPrdSplRateID.ClearSelection()
        CBOIntDev.ClearSelection()
        ' "N" unchecks the box through FnSetBlnValue.
        FnSetBlnValue(CHKIsODReq, "N")
        For Each hdn As System.Web.UI.HtmlControls.HtmlInputHidden In {HDNROI, HDNintparameters, HDNMaturityAmt, HDNODInt, HDNInt, HDNMnuID, HDNScrMVal,
                HDN_HDU_PK_ID, HDN_URL, HdnDynTlBrChange, HDNDisableAll}
            hdn.Value = ""
        Next
    End Function

    Function FnClearKeyCtls()
        TXTOldAcctID.Text = ""
    End Function

    Function FnFocusToFirstCtl()
        If VLBAcctID.Enabled Then SetFocus("VLBAcctID")
    End Function

    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
    End Function

    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
    End Function

    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
    End Function

    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
    End Function

    Function FnEnableCtls(ByVal Enabled As Boolean)
        ' These are server web controls, which use Enabled. The two interest buttons are HTML
        ' buttons and use Disabled instead.
        For Each ctl As WebControl In New WebControl() {VLBAcctID, VLBAccType, VLBApplntLName, VLBDepAmt, VLBDepDt, VLBDepEffDt, VLBIntDevPerc, VLBMatAmt, VLBMatDt,
                VLBODInterest, VLBOldDepAmt, VLBPerdDays, VLBPerdMnth, VLBTotIntDueTo, VLBAcctCyID, CBOIntDev, CBOPrdSplRateID, CHKIsODReq}
            ctl.Enabled = Enabled
        Next
        BTNintparam.Disabled = Not Enabled
        BTNROint.Disabled = Not Enabled
    End Function

    Function FnEnableSubCtls(ByVal Enabled As Boolean)
    End Function

    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        TXTBrID.Enabled = Enabled
        TXTPrdID.Enabled = Enabled
        TXTOldAcctID.Enabled = Enabled
    End Function

    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        ' The class attribute is removed before it is added, so each find button carries exactly
        ' one of "find" or "finddisabled" to match its state.
        For Each btn As System.Web.UI.HtmlControls.HtmlInputButton In {TTFTXTBrID, TTFTXTPrdID, TTFTXTOldAcctID}
            btn.Disabled = Not Enabled
            btn.Attributes.Remove("Class")
            btn.Attributes.Add("Class", If(Enabled, "find", "finddisabled"))
        Next
    End Function

    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        BTNintparam.Disabled = Not Enabled
        BTNROint.Disabled = Not Enabled
    End Function
#End Region

#Region "Helpers"
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
        ' Ctrl is late-bound, so any control with a Checked property works. A checked control
        ' gives "Y", and anything else gives "N".
        Return If(Ctrl.Checked = True, "Y", "N")
    End Function

    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        ' Only "Y" checks the control; "N", an empty string or any other value clears it.
        Ctrl.Checked = (CtrlValue = "Y")
    End Function

    ''' <summary>
    ''' DBNull becomes "" for "STRING" and 0 for the listed numeric types. Line breaks are then
    ''' stripped and the result is trimmed, so "  12" followed by CR LF gives "12", and a null Int32
    ''' gives "0".
    ''' </summary>
    Function FnChkDBNull(ByVal strValue, ByVal StrType) As Object
        Select Case UCase(Trim(StrType))
            Case "STRING"
                If IsDBNull(strValue) Then strValue = ""
            Case "INT16", "INT32", "INT64", "DOUBLE"
                If IsDBNull(strValue) Then strValue = 0
        End Select
        strValue = Replace(strValue, vbNewLine, "")
        strValue = Replace(strValue, vbCr, "")
        strValue = Replace(strValue, Chr(10), "")
        Return Trim(strValue)
    End Function

    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Dim strScript As String = ""
        ' One FnTaskGroupsProp call is written per row with a non-empty CTLID, and the flag values
        ' are lowercased. For example, a row with CTLID VLBMatAmt and ENABLE "TRUE" yields
        ' FnTaskGroupsProp('VLBMatAmt','true',...). When several rows name a focus control, the
        ' last one wins.
        For Each dtrow As DataRow In dsFlds.Tables("TBLOMTASK").Rows
            Dim CtlId As String = FnChkDBNull(dtrow("CTLID"), "String")
            If CtlId = "" Then Continue For
            strScript &= "FnTaskGroupsProp('" & CtlId & "','" & LCase(FnChkDBNull(dtrow("ENABLE"), "String")) & "','" & LCase(FnChkDBNull(dtrow("VISIBLE"), "String")) & "','" &
                LCase(FnChkDBNull(dtrow("READONLY"), "String")) & "','" & LCase(FnChkDBNull(dtrow("ROWHIDE"), "String")) & "','" & LCase(FnChkDBNull(dtrow("CLEARCTL"), "String")) & "')" & vbCrLf
            Dim strToFocusCtrl As String = FnChkDBNull(dtrow("FOCUSTOCTRL"), "String")
            If strToFocusCtrl <> "" Then
                ViewState("FocusToCtrl") = strToFocusCtrl
                SetFocus(strToFocusCtrl)
            End If
        Next
        Return strScript
    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Dim strOMTaskScript As String = FnOMTaskGroupsProp(dsFlds)
        ' The script is stored only when it is non-empty. An OM reply without task rows therefore
        ' keeps the earlier ViewState script, which PreRender registers again.
        If strOMTaskScript <> "" Then
            ViewState("OMTaskGroup") = strOMTaskScript
            ProcRegStartOMTask(strOMTaskScript, Page.IsStartupScriptRegistered("OMTask"))
        End If
    End Function

    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        ' The resource text is used only when it is non-empty and the caption XML has a Table
        ' whose PageCtlName matches StrName and which has a PageCtlCaption. In that case the
        ' caption node is overwritten so the stored XML carries the same text. Otherwise the
        ' default caption passed in is returned, and the XML is left unchanged.
        If ResValue <> Nothing Then
            Dim node As XmlNode = xmlDoc.SelectSingleNode("DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName")
            If Not IsNothing(node) Then
                Dim nodeList As XmlNodeList = node.ParentNode.SelectNodes("PageCtlCaption")
                If nodeList.Count > 0 Then
                    nodeList.Item(0).InnerText = ResValue
                    Return ResValue
                End If
            End If
        End If
        Return strCaptn
    End Function

    Private Function FnAssgnSessValFrmOM()
        If FnRtnColValue("evOMSessionValue") = "" Then Exit Function
        ' evOMSessionValue holds comma-separated "key|value" pairs, and each one becomes a Session
        ' entry. For example, "A|1,B|2" sets Session("A") to "1" and Session("B") to "2". Empty
        ' pairs and pairs with an empty key are skipped.
        For Each pair As String In Split(FnRtnColValue("evOMSessionValue"), ",")
            Dim SsValFlds() As String = Split(pair, "|")
            If pair <> "" AndAlso SsValFlds(0) <> "" Then Session(SsValFlds(0)) = SsValFlds(1)
        Next
    End Function

    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        ' A normal call parks the dynamic-toolbar value in ViewState when its action prefix
        ' differs from the current toolbar value. A call made after an error message restores it
        ' only when the prefix matches again.
        If IsFrmErrMsg = False Then
            If HdnDynTlBrChange.Value <> "" AndAlso Split(HdnDynTlBrChange.Value, "#")(0) <> ToolTxt.Value Then
                ViewState("DynTlBar") = HdnDynTlBrChange.Value
                HdnDynTlBrChange.Value = ""
            End If
        ElseIf ViewState("DynTlBar") <> "" AndAlso Split(ViewState("DynTlBar"), "#")(0) = ToolTxt.Value Then
            HdnDynTlBrChange.Value = ViewState("DynTlBar")
            ViewState("DynTlBar") = ""
        End If
    End Function

    Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String
        If Trim(HdnCtlName) = "" Then Return ""
        Dim xmlDs As DataSet = objTdll.FnXMLToDS(HdnCtlName, "")
        ' Mapping every column to Element makes GetXml write the values as child elements rather
        ' than attributes.
        For Each myCol As DataColumn In xmlDs.Tables(0).Columns
            myCol.ColumnMapping = MappingType.Element
        Next
        Return xmlDs.GetXml
    End Function

    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Dim CtrlValue As String = ""
        FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
        Dim ds As DataSet = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
        ' The current selection is remembered before the list is rebuilt, then selected again
        ' below if its value is still offered.
        If Not IsNothing(ctrlName.SelectedItem) Then CtrlValue = ctrlName.SelectedItem.Value
        ctrlName.Items.Clear()
        ctrlName.Items.Add(New ListItem("<Select>", ""))
        If ds.Tables.Count > 0 Then
            For Each dr As DataRow In ds.Tables(0).Rows
                ' Column 0 gives the item text. The value comes from column 1 when the table has
                ' more than one column, and from column 0 otherwise.
                ctrlName.Items.Add(New ListItem(dr(0), dr(If(ds.Tables(0).Columns.Count > 1, 1, 0))))
            Next
        End If
        Dim PrevItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(CtrlValue, "String"))
        If Not IsNothing(PrevItem) Then PrevItem.Selected = True
    End Function
#End Region

End Class
