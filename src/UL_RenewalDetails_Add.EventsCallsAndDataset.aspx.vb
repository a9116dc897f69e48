Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports WELNONOFRW.FRW.TTErrorHandler

''' <summary>
''' The page events and the members the other pieces of the renewal page call, written on the FD account page's pattern
''' (UL_FDInstCreation_Add) against this page's controls. The dataset is the one View shares (FnRenewalDataset).
''' </summary>
Partial Public Class UL_RenewalDetails_Add
    Inherits System.Web.UI.Page

#Region "Page and control events"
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
            ' The timeout is in minutes, so it is turned into milliseconds for window.setTimeout:
            ' a 20-minute session gives 20 * 60 * 1000 = 1,200,000. The script is registered
            ' before the login check, so every response carries it.
            RegisterStartupScript("SessionExp", "<script language=javascript> window.setTimeout('FnSessionEnded()'," & ((Session.Timeout * 60) * 1000) & ")</script>")
            ' With no user id the browser is sent to the login page and the rest of the load is
            ' skipped, so no entity collection or dataset is built or stored. Because the session
            ' value is compared as a string, a missing key (Nothing) also equals "" and takes this
            ' branch.
            If Session("evUsrId") = "" Then
                RegisterStartupScript("Login", "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>")
                Exit Sub
            End If
            ' On the first request the page reads CHILD and rebuilds the "MID|SCR|MPT|ACR" hidden
            ' value from the query string. On postbacks the child flag comes back from ViewState,
            ' since the field is not kept between requests.
            If Not IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = CBool(ViewState("IsChildPage"))
            End If
            ' The session id is what the menu check, the audit call and the OM calls receive as
            ' UNQID.
            Session("UNQID") = Session.SessionID

            ' Part 2 of the hidden query value is the screen id. The call returns an array, and
            ' the page treats "-1" in element 0 as success, as it does everywhere. On any other
            ' value, element 1 carries the message.
            Dim MnuStat() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            ' When the menu is not valid, the first pass marks IsFromPostBack and shows the
            ' message. The answer returns through btnHdnErrMsg, which sees the flag and goes up a
            ' menu. A later load that still fails with the flag set goes up directly.
            If MnuStat(0) <> "-1" Then
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                Else
                    ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = MnuStat(1)
                    FnShowMsgPage("PB", False)
                End If
                Exit Sub
            End If

            ' The screen type is moved from the session into ViewState and the hidden field, then
            ' blanked in the session. That way it is read once, and the next screen opened does
            ' not pick up the same type.
            If CBool(Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "") Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            ' The entity collection must be loaded before ProcRefreshSessions and the later
            ' FnRtnColValue calls read from it. If nothing is stored for this screen, a fresh
            ' collection is built.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If ViewState("DoLdCMenu") = "Y" Then ProcChildMenu(ToolTxt.Value.Trim)

            If Not IsPostBack Then
                If Not IsChildPage Then BtnParent.Visible = False
                BtnClose.Visible = False
                ' View keeps the record it shows in the same dataset shape under the same session key.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' Every mode other than View starts from an empty renewal dataset and a fresh
                    ' entity collection, which replaces whatever GetEntColFrmStorage loaded. View
                    ' instead keeps the dataset stored under the screen's key.
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                ProcAsgnEntValues()

                ' The caption XML is filled with resource texts, then kept, together with the
                ' dataset's schema, in objOMan and ViewState. Postbacks restore both from
                ' ViewState instead of rebuilding them. FuncGetXMLString later reads OM replies
                ' against that schema.
                Dim xmlDoc As New XmlDocument
                xmlDoc.LoadXml(FnXMLforCaption())
                ProcAsgnValToCaptn(xmlDoc)
                StrXmlCaption = xmlDoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                ' Part 1 of the hidden query value, the menu id, is recorded with the date as a
                ' "PageLoad" audit entry.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                ' The three drop-downs are filled from the OM only on the first load; ViewState
                ' carries their items across postbacks. They must be filled before any
                ' FnRetriveFromDs call, because that call selects each combo's value with
                ' FindByValue.
                FnCtlSpecTasks("CBOIntDev")
                FnCtlSpecTasks("CBOPrdSplRateID")
                FnCtlSpecTasks("CBOonMaturity")

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then ProcViewPgOpenAction()

                ' BtnTriggered is left in the session by an earlier request (BtnParent or BtnUp
                ' from this page's handlers). Each marker is removed before it is acted on, so it
                ' is handled only once.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The parent's toolbar action is stored under the screen id followed by
                        ' "PrntTlBarAXN". Without it nothing is replayed, and the load ends here.
                        Dim pTaskAction As String = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        If pTaskAction = "" Then Exit Sub
                        FnChangeColValues("evOprtnTag", pTaskAction, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The stored dataset is parked under the plain "Dsflds" key while the
                        ' toolbar action runs. Afterwards it is taken back into dsFlds and the key
                        ' removed, so the page shows the stored record rather than what the action
                        ' left.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = pTaskAction
                        ' A parent action of "U" is not replayed as such: the tag and ToolTxt
                        ' become "Z" before FnToolbarActions runs.
                        If ToolTxt.Value = "U" Then
                            FnChangeColValues("evOprtnTag", "Z", False)
                            ToolTxt.Value = "Z"
                        End If
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If

                ' Outside View, a child page shows the parent button and takes the parent's action
                ' into a fresh dataset. A top-level page shows Close, and cancels when there is no
                ' action or the action is "Z".
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    If IsChildPage Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then ProcCancelAction()
                    End If
                    ' FnPageInitFuncs returns "-1" on success. Any other value shows its message
                    ' for the first letter of the operation tag. IsFromPostBack is set so that
                    ' answering the message goes up a menu.
                    If FnPageInitFuncs() <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    ' FnRecModifyStatus later compares the part before "#" with ToolTxt. With
                    ' ToolTxt "M" and a hidden value of "abc", the result is "M#abc".
                    HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If
            Else
                ' On postbacks the caption and schema come back from ViewState into objOMan before
                ' any handler calls the OM. The stored collection and dataset are also reloaded
                ' for this screen.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Each load that reaches the end writes the collection and dataset back under keys
            ' built from the screen id. For a screen id "RN01" the keys are "RN01EntColl" and
            ' "RN01Dsflds", so two screens in one session keep separate state.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            ' On the first request the parent action and the GetIt keyword string are removed once
            ' Load has used them. A later visit to the same screen therefore does not replay them.
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not IsPostBack Then
                Session.Remove(strScrId + "PrntTlBarAXN")
                Session.Remove(strScrId + "CALLED")
            End If
            ' FnExecuteTask(True) runs only when nothing earlier in the request registered the
            ' "ExecuteTask" script, for example through FnCallOM.
            If Not IsStartupScriptRegistered("ExecuteTask") Then FnExecuteTask(True)
            ' The OM task script saved in ViewState is registered again on every render. Control
            ' states set by the last OM reply therefore stay in force on postbacks that make no OM
            ' call.
            If ViewState("OMTaskGroup") <> Nothing Then ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            ' Registered last, after the other scripts; it pairs with the fnOnProcessStart handler
            ' that ProcButtonEvent adds to buttons.
            RegisterStartupScript("OnProcessEnd", "<script language=JavaScript>fnOnProcessEnd();</script>")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Only references are dropped here; the collection and dataset were already written to the
    ''' session at the end of Page_Load.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            objOMan = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            objErr = Nothing
            dsXML = Nothing
            dsFlds = Nothing
            objAudTrl = Nothing
            objSecurity = Nothing
            ObjWELNONO = Nothing
            objXmlMsg = Nothing
            ObjOmMgr = Nothing
            ColnEntVar = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The client toolbar puts the pressed action letter in ToolTxt before posting this
            ' hidden button.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' "1": the letter already current was pressed again, which goes back to cancel.
            If HdnErrMsgvalue.Value = "1" Then
                ' Both the current and previous letters become "Z", so FnChangeToPreTBAction
                ' returns the toolbar to its cancel state.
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

    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>The answer to a message box: "Y" to an override question replays the action with the override allowed.</summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            ' HdnErrMsgvalue holds the user's answer, and ViewState("StrRtnErrMsg") holds the
            ' message that was answered; the branches below choose by both.
            Dim blnMsgExecute As Boolean = False
            Dim strHdnErrMsgvalue As String = HdnErrMsgvalue.Value
            Dim Result() As String
            ' The operation tag is set back to the action that raised the question, and
            ' blnAllowOverride is set. FnCallOM passes that flag to the OM, so the replayed save
            ' may go past the business-rule exception.
            If strHdnErrMsgvalue = "Y" And FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            ElseIf ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                If IsChildPage Then Session("BtnTriggered") = "BtnUp"
                ViewState("IsFromPostBack") = "False"
                Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "EntColl") = Nothing
                Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds") = Nothing
                Exit Sub
            ElseIf Not IsNothing(ViewState("IsFromEvent")) Then
                Result = ViewState("IsFromEvent").Split("#")
                Select Case Result.Length
                    Case 0
                        ViewState("IsFromEvent") = "False"
                    Case 1
                        ViewState("IsFromEvent") = Result(0)
                    Case 2
                        ViewState("IsFromEvent") = Result(0)
                        SetFocus(Result(1))
                End Select
            End If
            ' Only toolbar messages reach this block; button-event messages just reset the flag
            ' and leave the fields as they are.
            If ViewState("IsFromEvent") <> "True" Then
                ' For a Create that returned a Process message, "N" cancels the entry. On a page
                ' with child pages, the tag is kept in OprtnTagTemp and the toolbar moves to
                ' Modify.
                If ToolTxt.Value = "C" AndAlso FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("Process")) Then
                    If strHdnErrMsgvalue = "N" Then
                        blnMsgExecute = True
                    ElseIf blnHasChildPage Then
                        ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                        ViewState("PreTBAction") = "M"
                    End If
                End If
                ' The fields are refreshed from the dataset the OM reply filled before the toolbar
                ' state is restored.
                FnRetriveFromDs()
                If blnMsgExecute Then
                    ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                    ViewState("PreTBAction") = "Z"
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    FnToolbarActions(ViewState("PreTBAction"), True)
                End If
                ' The tag and ToolTxt go back to PreTBAction. FnRecModifyStatus(True) restores the
                ' dynamic toolbar value saved under DynTlBar when its letter matches.
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ToolTxt.Value = ViewState("PreTBAction")
                FnRecModifyStatus(True)
                FnChangeToPreTBAction()
            Else
                ViewState("IsFromEvent") = "False"
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BTNROint_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNROint.ServerClick
        ProcButtonEvent(BTNROint)
    End Sub

    Private Sub BTNMaturityAmt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNMaturityAmt.ServerClick
        ProcButtonEvent(BTNMaturityAmt)
    End Sub

    Private Sub BTNintparam_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNintparam.ServerClick
        ProcButtonEvent(BTNintparam)
    End Sub

    ''' <summary>A button answered by the OM (rate, maturity, interest parameters): the reply fills the page, a refusal shows its message.</summary>
    Private Sub ProcButtonEvent(ByVal Btn As System.Web.UI.HtmlControls.HtmlInputButton)
        Try
            ' The client handler is added to the button as rendered in this response, so later
            ' clicks on it show the process indicator.
            Btn.Attributes.Add("onclick", "fnOnProcessStart();")
            ' Any result other than "-1" is a refusal. Its message is shown, and the "True#id"
            ' flag makes the answer only restore focus to the button. The OM task group from the
            ' reply is still applied.
            If FnUIEventRtnFuncs(Btn.ID, "ServerClick") <> "-1" Then
                ViewState("IsFromEvent") = "True#" & Btn.ID
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            ' On success the fields come from the reply. For the interest-parameter button, its
            ' XML has attributes turned into elements. Session values named by the OM are set, and
            ' any special script is registered under the button's own id.
            FnRetriveFromDs()
            If Btn Is BTNintparam Then HDNintparameters.Value = FnChangeAttribute(HDNintparameters.Value)
            FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then RegisterStartupScript(Btn.ID, FnRtnColValue("evOMSplValue"))
            SetFocus(Btn.ID)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Session, entity collection and menus"
    Private Sub procInitEntVar()
        ' There are 24 entries; each becomes a Collection holding its value under "INNERTEXT" and
        ' its name under "NAME". Menu, screen and access rights come from parts 1, 2 and 4 of the
        ' hidden query value. The operation tag starts as "Z" and the unique id is the session id.
        Dim names() As String = {"evUsrId", "evJobRole", "evLogDt", "evLogTime", "evMnuId", "evScrId", "evOprtnTag", "evRecStatus", "evTaskName", "evBrId", "evBrName", "evBusnsDt",
            "evBrCyId", "evBrDefLangId", "evAccessRights", "evDateTime", "evUsrBrwLang", "evGenUniqueID", "evOMSplValue", "evOMSessionValue", "evCmpName", "evRecModifiedStatus", "evModifiedBy", "evModifiedDate"}
        ' ReDim with 23 gives indices 0 to 23, that is 24 slots, one for each name in the list.
        ReDim ColnEntVar(23)
        For i As Integer = 0 To 23
            Dim value As Object
            Select Case names(i)
                Case "evMnuId" : value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
                Case "evScrId" : value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                Case "evAccessRights" : value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
                Case "evOprtnTag" : value = "Z"
                Case "evGenUniqueID" : value = Session.SessionID
                Case "evRecStatus", "evTaskName", "evOMSplValue", "evOMSessionValue", "evRecModifiedStatus", "evModifiedBy", "evModifiedDate" : value = ""
                ' The remaining names are read from the session key of the same name, for example
                ' evUsrId or evBrId.
                Case Else : value = Session(names(i))
            End Select
            ColnEntVar(i) = New Collection
            ColnEntVar(i).Add(value, "INNERTEXT")
            ColnEntVar(i).Add(names(i), "NAME")
        Next
    End Sub

    Private Sub AsgnEntColintoStorage()
        Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "EntColl") = ColnEntVar
    End Sub

    Private Sub GetEntColFrmStorage()
        Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
        ' The collection is kept per screen id. Without a stored one, a new collection is built
        ' from the session and the query values.
        If Not Session(strScrId & "EntColl") Is Nothing Then
            ColnEntVar = Session(strScrId & "EntColl")
        Else
            procInitEntVar()
        End If
    End Sub

    Private Sub AsgnDsfldsintoSession()
        Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds") = dsFlds
    End Sub

    Private Sub GetDsfldsFrmSession()
        Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
        ' When nothing is stored for this screen, dsFlds keeps whatever it already holds.
        If Not Session(strScrId & "Dsflds") Is Nothing Then dsFlds = Session(strScrId & "Dsflds")
    End Sub

    Private Sub ProcRefreshSessions()
        ' The browser language takes precedence, and the branch default language is used only when
        ' no browser language is in the session.
        If Not IsNothing(Session("evUsrBrwLang")) Then
            strlang = Session("evUsrBrwLang")
        Else
            strlang = Session("evBrDefLangId")
        End If
        ' The business date and today's date are shown on every request. The screen type is read
        ' again from SCRTYP each time, so it follows the current URL.
        tdBusDt.InnerText = Session("evBusnsDt")
        sbDatePnl.InnerText = Now.Date
        FnRecModifyStatus(False)
        StrScrType = Request.QueryString("SCRTYP")
    End Sub

    Private Sub ProcAsgnEntValues()
        HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
        tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
        tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
        LBLCmpName.Text = Session("evCmpName")
        tdPrdDesc.InnerText = Session("evPrdDesc")
        sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
    End Sub

    ''' <summary>
    ''' The hidden value is rebuilt as four "|"-joined parts in the order MID, SCR, MPT, ACR,
    ''' positions 1 to 4 as FnRetPageHdnVal reads them. An empty query value keeps the part at the
    ''' same position in the old hidden value. With MPT missing, "10|RN|Deposits|X" keeps
    ''' "Deposits".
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
        ' A non-empty access-rights part is copied to HdnStrTag; an empty one leaves HdnStrTag
        ' unchanged.
        If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
    End Function

    Private Function FnVerifyChildPage()
        ' CHILD values other than "YES" or "NO" leave IsChildPage as it was. The result is kept in
        ' ViewState for postbacks.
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
        ' The GetIt action runs only when both the parent action and the keyword string ("CALLED")
        ' are stored for this screen.
        If Not Session(PgPrefix & "PrntTlBarAXN") Is Nothing AndAlso Not Session(PgPrefix & "CALLED") Is Nothing Then
            FnChangeColValues("evOprtnTag", CStr(Session(PgPrefix & "PrntTlBarAXN")), False)
            ProcRetKeyFldValFrmSes(CStr(Session(PgPrefix & "CALLED")))
        End If
    End Function

    ''' <summary>"Acronym,ScrType,Mode,BrID,PrdID,OldAcctID" from GetIt: the keys into their fields, then the mode's action (C opens for modify).</summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        ' Parts 3 to 5 fill branch, product and old account; the loop bound stops at the array's
        ' end, so shorter strings leave later fields as they are. "ACR,S,C,01,FD1,123" sets branch
        ' "01", product "FD1" and account "123". Its mode "C" keeps ToolTxt "C" but runs the
        ' Modify action.
        Dim strKeywords() As String = Split(KeyWords, StrSeperator)
        For intKeyCntr As Integer = 3 To strKeywords.Length - 1
            Select Case intKeyCntr
                Case 3 : TXTBrID.Text = strKeywords(3)
                Case 4 : TXTPrdID.Text = strKeywords(4)
                Case 5 : TXTOldAcctID.Text = strKeywords(5)
            End Select
        Next
        ' With fewer than three parts there is no mode: ToolTxt becomes "Z" and no toolbar action
        ' runs.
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

    ''' <summary>A child page takes the parent's action (View screens show V).</summary>
    Public Function FnRetSessionVar()
        ToolTxt.Value = If(StrScrType = "V", "V", Session("ParentPgAction"))
        FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
        ' The tag is set before the controls are written to the dataset, so the dataset and
        ' collection agree on the action.
        FnAssignToDataset()
    End Function

    Private Sub ProcBtnUp()
        ' The call key joins screen id, user and time of day, giving a different key on each call.
        ' Part 1 of the hidden value, the menu id, tells the OM where the page sits.
        ProcLinkToMenu(ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole")), "UpMenu")
    End Sub

    Private Sub ProcBtnClose()
        ProcLinkToMenu(ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole")), "CloseMenu")
    End Sub

    ''' <summary>Opens the menu row's link (with ACR, MID, SCR and MPT unless it is a menu) through FnLinkUp.</summary>
    Private Sub ProcLinkToMenu(ByVal dsMenu As DataSet, ByVal ScriptKey As String)
        ' An empty reply registers nothing, and the page stays where it is.
        If dsMenu.Tables.Count = 0 OrElse dsMenu.Tables(0).Rows.Count = 0 Then Exit Sub
        Dim drMenu As DataRow = dsMenu.Tables(0).Rows(0)
        Dim strLink As String = FnChkDBNull(drMenu("link"), "String")
        ' Rows whose MnuType is "M" link to a menu and get no query string. Screen links get ACR,
        ' MID, SCR and MPT, the values FnInitScrSessions reads back on arrival.
        If FnChkDBNull(drMenu("MnuType"), "String") <> "M" Then
            strLink += "?ACR=" + FnChkDBNull(drMenu("AccessRights"), "String") + "&MID=" + FnChkDBNull(drMenu("MId"), "String") +
                "&SCR=" + FnChkDBNull(drMenu("ScrId"), "String") + "&MPT=" + FnChkDBNull(drMenu("MenuPath"), "String")
        End If
        ' JavaScriptStringEncode keeps quotes or backslashes in the link from ending the script's
        ' string literal.
        RegisterStartupScript(ScriptKey, "<SCRIPT language='javascript'>FnLinkUp('" + System.Web.HttpUtility.JavaScriptStringEncode(strLink) + "')</SCRIPT>")
    End Sub
#End Region

#Region "Toolbar actions"
    Private Sub ProcDraftAction()
        ' FnSaveValues returns "-1" on success; any other value shows the OM's message for the
        ' current letter and leaves the fields as entered.
        If FnSaveValues() <> "-1" Then
            FnShowMsgPage(ToolTxt.Value.Trim(), False)
        Else
            ' After a saved draft the reply is shown and both key and non-key fields are marked to
            ' be cleared. The message page is called with "F"; approval and rejection follow the
            ' same steps with "AP" and "R".
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("F", True)
        End If
    End Sub

    Private Sub ProcGetHistoryAction()
        ' A fetch that fails shows its message and leaves the page; on success the fetched record
        ' is shown with the focus in the GetIt box.
        If FnGetHistoryValues() <> "-1" Then
            FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Exit Sub
        End If
        FnRetriveFromDs()
        HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
        ViewState("ClrKeyFlds") = False
        ViewState("ClrNonKeyFlds") = False
        FnShowNonKeyFlds(False, True)
        FnEnableBtnCtls(True)
        SetFocus("txtGetIt")
    End Sub

    Private Sub ProcGetDraftAction()
        If FnGetDraftValues() <> "-1" Then
            FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Exit Sub
        End If
        FnRetriveFromDs()
        HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
        ViewState("ClrKeyFlds") = False
        ViewState("ClrNonKeyFlds") = False
        FnShowNonKeyFlds(True, True)
        FnEnableBtnCtls(True)
    End Sub

    Private Sub ProcGetUnauthorised()
        If FnGetUnauthorised() <> "-1" Then
            FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Exit Sub
        End If
        FnRetriveFromDs()
        HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
        ViewState("ClrKeyFlds") = False
        ViewState("ClrNonKeyFlds") = False
        ' Unlike history and draft, unauthorised records show with the key and sub-key controls
        ' disabled, so only the buttons stay usable.
        FnShowNonKeyFlds(False, False)
        FnEnableKeyCtls(False)
        FnEnableSubKeyCtls(False)
        FnEnableBtnCtls(True)
        SetFocus("txtGetIt")
    End Sub

    Private Sub ProcApprovalAction()
        If FnSaveValues() <> "-1" Then
            FnShowMsgPage(ToolTxt.Value.Trim(), False)
        Else
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("AP", True)
        End If
    End Sub

    Private Sub ProcRejectAction()
        If FnSaveValues() <> "-1" Then
            FnShowMsgPage(ToolTxt.Value.Trim(), False)
        Else
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("R", True)
        End If
    End Sub
#End Region

#Region "Calls to the OM"
    ''' <summary>Sends the screen to the OM (FnSetToDB, FnFetchFrmDB or FnDeleteFrmDB) and reads its reply back; "-1" on success.</summary>
    Private Function FnCallOM(ByVal Call_ As String) As String
        ' Controls are written into the dataset first, so the request carries what is on screen,
        ' and the call is stamped with the current date and time. Any call name other than "Set"
        ' or "Delete" fetches.
        FnAssignToDataset()
        FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
        Dim strXml As String = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)
        Dim StrTemp() As String
        Select Case Call_
            Case "Set" : StrTemp = objOMan.FnSetToDB(strXml, blnAllowOverride)
            Case "Delete" : StrTemp = objOMan.FnDeleteFrmDB(strXml, blnAllowOverride)
            Case Else : StrTemp = objOMan.FnFetchFrmDB(strXml, blnAllowOverride)
        End Select
        ' Element 1 of the reply is the XML, read back into the collection and dataset against the
        ' stored schema; its message lands in StrRtnErrMsg. Element 0 is the status returned to
        ' the caller, "-1" meaning success.
        objXmlMsg.FuncGetXMLString(StrTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
        FnExecuteTask(False)
        Return StrTemp(0)
    End Function

    Public Function FnSaveValues()
        Return FnCallOM("Set")
    End Function

    Public Function FnRetValues() As String
        Return FnCallOM("Fetch")
    End Function

    ''' <summary>
    ''' The four fetch wrappers make the same call; what differs is the collection and dataset at
    ''' the time of the call, such as evOprtnTag.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Return FnCallOM("Fetch")
    End Function

    Public Function FnGetHistoryValues() As String
        Return FnCallOM("Fetch")
    End Function

    Public Function FnGetDraftValues() As String
        Return FnCallOM("Fetch")
    End Function

    Public Function FnDeleteValues() As String
        Return FnCallOM("Delete")
    End Function
#End Region

#Region "Dataset and controls"
    Public Function FnInitDataset()
        ' Each call replaces dsFlds with a new dataset, so anything the page held in the old one
        ' is dropped.
        dsFlds = FnRenewalDataset()
    End Function

    ''' <summary>
    ''' The renewal's DETAIL dataset, one row a table, every column a String; Add and View both use it, so either page
    ''' reads the record the other stored under the screen's session key. Beside the columns the pages clear
    ''' (FnClearDataset): the old account's interest type and action (CBOINTTYPE, CBOACTION) and what the FD rules answer
    ''' in TBLCONTROL (RateofInt, MaturityAmt, param).
    ''' </summary>
    Friend Shared Function FnRenewalDataset() As DataSet
        ' Shared, so View builds the same shape without an instance of this page.
        Dim ds As New DataSet("DETAIL")
        Dim tables As String(,) = {
            {"DEP_tDepAcctMst", "DBrID,BrID,DPrdID,PrdID,RenwlPenalAmt,AcctID,AccType,ApplntLName,DepDt,DepEffDt,AcctCyID,PerdMnth,PerdDays,ODInterest," &
                "TTNaddDepAmt,CBOonMaturity,TXTIFSC,TXTIFSCAcctID,TXTBankName,TXTBrName,TXTURNNO,TXTUINO,TXTMICR,DepAmt,PrdSplRateID,IntDev,IntDevPerc,MatDt,MatAmt,CBOINTTYPE,CBOACTION"},
            {"TBLCONTROL", "DOldAcctID,OldAcctID,ROI,BusnsDate,intparameters,OprtnBranch,MnuID,ScrMVal,ODInt,Int,IsODReq,OldDepAmt,intparam,ROint,RateofInt,MaturityAmt,param"},
            {"DEP_tAcctBaln", "TotIntDueTo"},
            {"TBLCONTROLDEF", "HDU_PK_ID,URL,DynTlBrChange,DisableAll"},
            {"TBLOMTASK", "CTLID,ENABLE,VISIBLE,READONLY,ROWHIDE,CLEARCTL,FOCUSTOCTRL"}}
        ' GetLength(0) counts the five table rows of the array. Each comma list becomes String
        ' columns; TBLCONTROLDEF, for example, gets four. One empty row is added to each table, so
        ' Rows(0) exists for every read and write.
        For i As Integer = 0 To tables.GetLength(0) - 1
            Dim dt As DataTable = ds.Tables.Add(tables(i, 0))
            For Each col As String In tables(i, 1).Split(","c)
                dt.Columns.Add(col, GetType(String))
            Next
            dt.Rows.Add(dt.NewRow())
        Next
        Return ds
    End Function

    Function FnAssignToDataset()
        ' A reply may leave a table with no rows; an empty row is added back before Rows(0) is
        ' written.
        For Each dt As DataTable In dsFlds.Tables
            If dt.Rows.Count <= 0 Then dt.Rows.Add(dt.NewRow())
        Next
        With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
            .Item("DBrID") = DTXTBrID.Text
            .Item("BrID") = TXTBrID.Text
            .Item("DPrdID") = DTXTPrdID.Text
            .Item("PrdID") = TXTPrdID.Text
            .Item("RenwlPenalAmt") = HDNRenwlPenalAmt.Value
            .Item("AcctID") = LBLAcctID.Text
            .Item("AccType") = LBLAccType.Text
            .Item("ApplntLName") = LBLApplntLName.Text
            .Item("DepDt") = LBLDepDt.Text
            .Item("DepEffDt") = TTDDepEffDt.Text
            .Item("AcctCyID") = LBLAcctCyID.Text
            ' Numeric controls give NumericValue here, while FnRetriveFromDs writes back their
            ' Text from a "Double" read, where DBNull becomes 0.
            .Item("PerdMnth") = TTNPerdMnth.NumericValue
            .Item("PerdDays") = TTNPerdDays.NumericValue
            .Item("ODInterest") = LBLODInterest.Text
            .Item("TTNaddDepAmt") = TTNaddDepAmt.NumericValue
            .Item("CBOonMaturity") = CBOonMaturity.SelectedItem.Value
            .Item("TXTIFSC") = TXTIFSC.Text
            .Item("TXTIFSCAcctID") = TXTIFSCAcctID.Text
            .Item("TXTBankName") = TXTBankName.Text
            .Item("TXTBrName") = TXTBrName.Text
            .Item("TXTURNNO") = TXTURNNO.Text
            .Item("TXTUINO") = TXTUINO.Text
            .Item("TXTMICR") = TXTMICR.Text
            .Item("DepAmt") = TTNDepAmt.NumericValue
            .Item("PrdSplRateID") = CBOPrdSplRateID.SelectedItem.Value
            .Item("IntDev") = CBOIntDev.SelectedItem.Value
            .Item("IntDevPerc") = TTNIntDevPerc.NumericValue
            .Item("MatDt") = LBLMatDt.Text
            .Item("MatAmt") = LBLMatAmt.Text
        End With
        With dsFlds.Tables("TBLCONTROL").Rows(0)
            .Item("DOldAcctID") = DTXTOldAcctID.Text
            .Item("OldAcctID") = TXTOldAcctID.Text
            .Item("ROI") = HDNROI.Value
            .Item("BusnsDate") = HDNBusnsDate.Value
            .Item("intparameters") = HDNintparameters.Value
            .Item("OprtnBranch") = HDNOprtnBranch.Value
            .Item("MnuID") = HDNMnuID.Value
            .Item("ScrMVal") = HDNScrMVal.Value
            .Item("ODInt") = HDNODInt.Value
            .Item("Int") = HDNInt.Value
            .Item("IsODReq") = FnRtnBlnValue(CHKIsODReq)
            .Item("OldDepAmt") = LBLOldDepAmt.Text
        End With
        dsFlds.Tables("DEP_tAcctBaln").Rows(0)("TotIntDueTo") = LBLTotIntDueTo.Text
        With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value
            .Item("URL") = HDN_URL.Value
            .Item("DynTlBrChange") = HdnDynTlBrChange.Value
            .Item("DisableAll") = HDNDisableAll.Value
        End With
        ' The task table is cleared before sending, so the last reply's control states are not
        ' sent back to the OM.
        ProcClearOMTaskDS(dsFlds)
    End Function

    Function FnRetriveFromDs()
        ' The status bar texts come from the entity collection, which the last OM reply refreshed.
        sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
        sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
        sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
        sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
        For Each dt As DataTable In dsFlds.Tables
            If dt.Rows.Count <= 0 Then dt.Rows.Add(dt.NewRow())
        Next
        With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
            DTXTBrID.Text = FnChkDBNull(.Item("DBrID"), "String")
            TXTBrID.Text = FnChkDBNull(.Item("BrID"), "String")
            DTXTPrdID.Text = FnChkDBNull(.Item("DPrdID"), "String")
            TXTPrdID.Text = FnChkDBNull(.Item("PrdID"), "String")
            HDNRenwlPenalAmt.Value = FnChkDBNull(.Item("RenwlPenalAmt"), "String")
            LBLAcctID.Text = FnChkDBNull(.Item("AcctID"), "String")
            LBLAccType.Text = FnChkDBNull(.Item("AccType"), "String")
            LBLApplntLName.Text = FnChkDBNull(.Item("ApplntLName"), "String")
            LBLDepDt.Text = FnChkDBNull(.Item("DepDt"), "String")
            TTDDepEffDt.Text = FnChkDBNull(.Item("DepEffDt"), "String")
            LBLAcctCyID.Text = FnChkDBNull(.Item("AcctCyID"), "String")
            TTNPerdMnth.Text = FnChkDBNull(.Item("PerdMnth"), "Double")
            TTNPerdDays.Text = FnChkDBNull(.Item("PerdDays"), "Double")
            LBLODInterest.Text = FnChkDBNull(.Item("ODInterest"), "String")
            TTNaddDepAmt.Text = FnChkDBNull(.Item("TTNaddDepAmt"), "Double")
            CBOonMaturity.ClearSelection()
            ' Each combo's selection is cleared before the stored value is selected with
            ' FindByValue, so the stored value must be one of the items FnFillcombo loaded.
            CBOonMaturity.Items.FindByValue(FnChkDBNull(.Item("CBOonMaturity"), "String")).Selected = True
            TXTIFSC.Text = FnChkDBNull(.Item("TXTIFSC"), "String")
            TXTIFSCAcctID.Text = FnChkDBNull(.Item("TXTIFSCAcctID"), "String")
            TXTBankName.Text = FnChkDBNull(.Item("TXTBankName"), "String")
            TXTBrName.Text = FnChkDBNull(.Item("TXTBrName"), "String")
            TXTURNNO.Text = FnChkDBNull(.Item("TXTURNNO"), "String")
            TXTUINO.Text = FnChkDBNull(.Item("TXTUINO"), "String")
            TXTMICR.Text = FnChkDBNull(.Item("TXTMICR"), "String")
            TTNDepAmt.Text = FnChkDBNull(.Item("DepAmt"), "Double")
            CBOPrdSplRateID.ClearSelection()
            CBOPrdSplRateID.Items.FindByValue(FnChkDBNull(.Item("PrdSplRateID"), "String")).Selected = True
            CBOIntDev.ClearSelection()
            CBOIntDev.Items.FindByValue(FnChkDBNull(.Item("IntDev"), "String")).Selected = True
            TTNIntDevPerc.Text = FnChkDBNull(.Item("IntDevPerc"), "Double")
            LBLMatDt.Text = FnChkDBNull(.Item("MatDt"), "String")
            LBLMatAmt.Text = FnChkDBNull(.Item("MatAmt"), "String")
        End With
        With dsFlds.Tables("TBLCONTROL").Rows(0)
            DTXTOldAcctID.Text = FnChkDBNull(.Item("DOldAcctID"), "String")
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
            LBLOldDepAmt.Text = FnChkDBNull(.Item("OldDepAmt"), "String")
        End With
        LBLTotIntDueTo.Text = FnChkDBNull(dsFlds.Tables("DEP_tAcctBaln").Rows(0)("TotIntDueTo"), "String")
        With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")
        End With
        ' The task table the reply filled becomes the control-state script, kept for the later
        ' renders.
        FnGetOMTaskGroup(dsFlds)
    End Function

    Function FnClearParentFrmCtls()
    End Function

    Function FnClearParentFrmKeyCtls()
    End Function

    ''' <summary>Blanks the non-key fields; branch and product stay (FnClearKeyCtls clears the account).</summary>
    Public Function FnClearCtls()
        ' Old account and product key fields are left to FnClearKeyCtls. The check box is set to
        ' "N", which unchecks it.
        For Each txt As TextBox In New TextBox() {LBLAcctID, LBLAccType, LBLApplntLName, LBLDepDt, LBLAcctCyID, TTNPerdMnth, TTNPerdDays, TTNaddDepAmt, TXTIFSC,
                TXTIFSCAcctID, TXTBankName, TXTBrName, TXTURNNO, TXTUINO, TXTMICR, LBLOldDepAmt, LBLTotIntDueTo, LBLODInterest, TTNDepAmt, TTNIntDevPerc, LBLMatDt, LBLMatAmt}
            txt.Text = ""
        Next
        TTDDepEffDt.Text = ""
        CBOonMaturity.ClearSelection()
        CBOPrdSplRateID.ClearSelection()
        CBOIntDev.ClearSelection()
        FnSetBlnValue(CHKIsODReq, "N")
        For Each hdn As System.Web.UI.HtmlControls.HtmlInputHidden In {HDNROI, HDNintparameters, HDNRenwlPenalAmt, HDNODInt, HDNInt, HDNMnuID, HDNScrMVal,
                HDN_HDU_PK_ID, HDN_URL, HdnDynTlBrChange, HDNDisableAll}
            hdn.Value = ""
        Next
    End Function

    Public Function FnClearKeyCtls()
        ' Branch and product stay as they are; only the old account and the renewal product fields
        ' are blanked.
        DTXTOldAcctID.Text = ""
        TXTOldAcctID.Text = ""
        DTXTRPrdID.Text = ""
        TXTRPrdID.Text = ""
    End Function
#End Region

#Region "Helpers"
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
        ' Dataset flags are "Y" or "N", matching what FnSetBlnValue reads back.
        Return If(Ctrl.Checked = True, "Y", "N")
    End Function

    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        ' Only an exact "Y" checks the box; "", "y" or any other text unchecks it.
        Ctrl.Checked = (CtrlValue = "Y")
    End Function

    Public Function FnChkDBNull(ByVal strValue, ByVal StrType) As Object
        ' The type name is matched trimmed and in upper case. DBNull becomes "" for "String" and 0
        ' for the numeric names; other types pass through. Line breaks are then removed and the
        ' result trimmed, so " 12" followed by a line break becomes "12".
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

    ''' <summary>The TBLOMTASK rows as FnTaskGroupsProp calls (the last focus control named gets the focus).</summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Dim strScript As String = ""
        ' Each row with a control id adds one FnTaskGroupsProp line, with its flags lower-cased. A
        ' row TXTIFSC with ENABLE "TRUE" passes 'true'. Rows with a focus control each call
        ' SetFocus, so the last one named wins and is kept in ViewState.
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
        ' An empty script leaves the previous group in ViewState, so the last non-empty reply's
        ' control states stay in force.
        If strOMTaskScript <> "" Then
            ViewState("OMTaskGroup") = strOMTaskScript
            ProcRegStartOMTask(strOMTaskScript, Page.IsStartupScriptRegistered("OMTask"))
        End If
    End Function

    ''' <summary>The resource text for a caption (written into the caption XML) or, without one, the default caption.</summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        ' Comparing with Nothing treats "" as Nothing, so an empty resource text also keeps the
        ' default caption. Only the first PageCtlCaption of the Table whose PageCtlName matches is
        ' changed.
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

    ''' <summary>evOMSessionValue "name|value,name|value" into the session.</summary>
    Private Function FnAssgnSessValFrmOM()
        If FnRtnColValue("evOMSessionValue") = "" Then Exit Function
        ' Each comma-separated pair sets one session key. "evPrdDesc|Fixed,evX|1" sets evPrdDesc
        ' to "Fixed" and evX to "1", and empty pairs or names are skipped.
        For Each pair As String In FnSplit(FnRtnColValue("evOMSessionValue"), ",")
            Dim SsValFlds() As String = FnSplit(pair, "|")
            If pair <> "" AndAlso SsValFlds(0) <> "" Then Session(SsValFlds(0)) = SsValFlds(1)
        Next
    End Function

    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Return Split(Value, Splitter)
    End Function

    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        ' Each combo id maps to its own purpose code for FnFillcombo; other ids do nothing.
        Select Case CtlID
            Case "CBOIntDev"
                FnFillcombo(CBOIntDev, "IntDv")
            Case "CBOPrdSplRateID"
                FnFillcombo(CBOPrdSplRateID, "SplRt")
            Case "CBOonMaturity"
                FnFillcombo(CBOonMaturity, "Renew")
        End Select
    End Function

    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        ' On normal loads, a hidden value saved for another letter moves to ViewState: "M#x" while
        ' ToolTxt is "A" is kept and the field cleared. After a message answer, it comes back when
        ' ToolTxt is "M" again.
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

    ''' <summary>The interest parameters XML with its attributes turned into elements.</summary>
    Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String
        ' Blank input returns "" without parsing. Setting each column's mapping to Element makes
        ' GetXml write a value held as attribute a="1" as an element <a>1</a>.
        If Trim(HdnCtlName) = "" Then Return ""
        Dim xmlDs As DataSet = objTdll.FnXMLToDS(HdnCtlName, "")
        For Each myCol As DataColumn In xmlDs.Tables(0).Columns
            myCol.ColumnMapping = MappingType.Element
        Next
        Return xmlDs.GetXml
    End Function

    ''' <summary>The list of a purpose from the OM, "&lt;Select&gt;" first, keeping the selection.</summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Dim CtrlValue As String = ""
        ' The request is stamped with the current date and time and carries the whole entity
        ' collection and dataset with the purpose code.
        FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
        Dim ds As DataSet = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
        ' The current selection is remembered before the list is cleared, then selected again if
        ' its value is still in the new list.
        If Not IsNothing(ctrlName.SelectedItem) Then CtrlValue = ctrlName.SelectedItem.Value
        ctrlName.Items.Clear()
        ' "<Select>" with an empty value always comes first, so a cleared combo has an item to
        ' select.
        ctrlName.Items.Add(New ListItem("<Select>", ""))
        If ds.Tables.Count > 0 Then
            For Each dr As DataRow In ds.Tables(0).Rows
                ' Column 0 is the text; column 1 is the value when present, otherwise the text is
                ' used as the value too.
                ctrlName.Items.Add(New ListItem(dr(0), dr(If(ds.Tables(0).Columns.Count > 1, 1, 0))))
            Next
        End If
        Dim PrevItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(CtrlValue, "String"))
        If Not IsNothing(PrevItem) Then PrevItem.Selected = True
    End Function
#End Region

End Class
