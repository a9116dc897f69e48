' Runs the page lifecycle and postback handlers for a data-entry screen that adds and views
' product charge records. Page_Load checks the login and menu access, then builds or restores the
' shared state: the entity collections, the dsFlds dataset, and the caption XML and schema kept in
' ViewState. Button handlers send toolbar codes from the hidden ToolTxt field to the toolbar
' routines. ViewState keys IsFromPostBack, IsFromEvent and PreTBAction, and the session key
' BtnTriggered, pass state from one request to the next so that a later postback or page load
' knows what came before. Every handler publishes any exception, stores a message in
' Session("TTErrMsg") and redirects to the shared error page.
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONO.FRW
Imports WELNONO.SAM
Imports DAL_DEPOSITS.DAL_DEPOSITS
Imports OM_DEPOSITS.OM_DEPOSITS

Imports System.Xml
Imports System.Xml.XPath

Partial Public Class UL_ProdCharges_Add
    Inherits System.Web.UI.Page

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        Try
            InitializeComponent()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' The message is built from the VB Err object, which a Catch fills, together with the
            ' exception and the strlang language setting.
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Starting the Session for TimeOut
            Dim strSessionTimeOutScript As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            ' The script calls FnSessionEnded once the server session has timed out, converting
            ' minutes to milliseconds; a 20-minute timeout gives 20 * 60 * 1000 = 1,200,000 ms.
            RegisterStartupScript("SessionExp", strSessionTimeOutScript)

            'Check the user Session
            If (Session("evUsrId") = "") Then
                ' With no user id, a client script sends the user to the login page and the rest
                ' of the load is skipped, so no state is built or saved.
                Dim strUnload As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strUnload)
                Exit Sub
            End If

            'For First Time Access 
            If (Not IsPostBack) Then
                FnVerifyChildPage() 'Verifying the child page, if so get the parent value
                FnInitScrSessions()
            Else
                ' Page fields are rebuilt on each request, so the child-page flag is read back
                ' from ViewState on postbacks.
                IsChildPage = CType(ViewState("IsChildPage"), Boolean)
            End If

            'Access is there or not validation
            Session("UNQID") = Session.SessionID
            Dim strMnuacc() As String
            ' Checks menu access for the user, branch and job role, with a timestamp made of the
            ' date in Global_asax.DateFormat, two spaces and the time of day.
            strMnuacc = objSecurity.FuncisMnuValid(CType(Session("UNQID"), String), CType(Session("evUsrId"), String), _
                        FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now().Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString(), _
                        CType(Session("evBrId"), String), CType(Session("evJobRole"), String), StrErrMsg)

            ' A first element other than "-1" stops normal loading. The first time, the message in
            ' the second element is shown with code "PB" and IsFromPostBack is set; when the load
            ' runs again with that flag, the page goes up a level instead.
            If Not strMnuacc(0) = "-1" Then
                If (ViewState("IsFromPostBack") = "True") Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = strMnuacc(1)
                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If
            End If


            'This is For Grid, to whome you have to send the Screen Type 
            If ((Session("evScrType") <> Nothing) And Not Trim(CType(Session("evScrType"), String)) = "") Then
                ' The session screen type is used once: it is copied to ViewState and to the
                ' hidden field for the grid, then cleared so later loads do not pick it up again.
                ViewState("ScrType") = Trim(CType(Session("evScrType"), String))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(CType(ViewState("ScrType"), String))
            End If

            GetEntColFrmStorage()  'Get the entities from the storage to the collection
            ProcRefreshSessions()  'Refresh the Session variable which are used temporarly.
            If Not ViewState("OMTaskGroup") = Nothing Then
                ' A task group kept in ViewState from an earlier request is registered again on
                ' each load.
                ProcRegStartOMTask(CType(ViewState("OMTaskGroup"), String), False)
            End If

            If Not IsPostBack Then
                ' Both navigation buttons start hidden; further down, one of them is shown again,
                ' depending on whether this is a child page.
                BtnParent.Visible = False
                BtnClose.Visible = False
                'Creating a Dataset, if not already existing, by Postback.
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ' An operation tag that does not start with "V" (add or edit) gets a fresh
                    ' dataset and entity variables; view mode reloads the dataset from the session
                    ' instead.
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                'Assignig the value from collection to the enities.
                ProcAsgnEntValues()

                StrXmlCaption = FnXMLforCaption()
                'Assigning the values for the Entire controls
                Dim doc As XmlDocument = New XmlDocument
                ' The caption XML is loaded into a document so ProcAsgnValToCaptn can change it,
                ' then written back to a string.
                doc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(doc)
                StrXmlCaption = doc.InnerXml

                'Assigning the Caption to the OM Manager and Viewstate 
                objOMan.ScrXmlCaption = StrXmlCaption
                ' Caption and schema are stored in ViewState because the postback branch below
                ' restores them from there instead of building them again.
                ViewState("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema
                objAudTrl.FnCallFrmUIInsertAudit(CType(Session("UNQID"), String), "Screen", CType(Session("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now().Date, Global_asax.DateFormat), "PageLoad")
                ' Fills the currency, the three slab-type lists and the charge-type list from
                ' their code keys.
                FnFillcombo(CBOCyID, "CY")
                FnFillcombo(CBODurSlabType, "DST")
                FnFillcombo(CBOAmtSlabType, "AST")
                FnFillcombo(CBOPercSlabType, "PST")
                FnFillcombo(CBOChrgType, "ChrgTyp")

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If
                ' BtnTriggered is set by an earlier request (the parent button handler, or the
                ' error dialog on a child page) and is removed as soon as it is acted on.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' Returning from another screen: the operation tag is restored from that
                        ' screen's saved toolbar action, the collections and dataset are reloaded,
                        ' and the screen's saved dataset is copied into Session("Dsflds").
                        FnChangeColValues("evOprtnTag", CType(Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID) + "PrntTlBarAXN"), String), False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID) + "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = CType(Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID) + "PrntTlBarAXN"), String)
                        ' The toolbar action is run again with the restored code, and then dsFlds
                        ' is reloaded from the copied session dataset, so the fields show that
                        ' data and not what the replay produced.
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = CType(Session("Dsflds"), DataSet)
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If

                End If
                'If the Page Operation tag 1st letter is not equal to "V" either Add or Edit Process, Then go for child or Close
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    If IsChildPage Then
                        BtnParent.Visible = True
                        ' To prevent Child page error
                        FnInitDataset()
                        ' The dataset is built again before the session values are read back, so a
                        ' child page does not fail for lack of a dataset.
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        ' On a top-level page, an empty or "Z" toolbar code resets the screen
                        ' through the cancel action.
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If
                    Dim retVal As Object
                    retVal = FnPageInitFuncs()
                    ' Any init result other than "-1" shows a message keyed by the first letter of
                    ' the operation tag and stops before the fields are filled.
                    If retVal <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If

                    FnRetriveFromDs()


                    ' The current task group is kept as the default for later requests.
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                End If
            Else
                ' On a postback, caption and schema come back from ViewState and the collections
                ' and dataset from storage.
                StrDetXmlSchema = CType(ViewState("StrDetXmlSchema"), String)
                StrXmlCaption = CType(ViewState("StrXmlCaption"), String)
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Collections and dataset are saved only when the load gets this far; the early exits
            ' above return without saving them.
            AsgnEntColintoStorage() 'Assigning the collections to the storage
            AsgnDsfldsintoSession() 'Assigning the dataset to the respective session variable
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Dim strExecTaskScript As String
        Dim strPrntPg As String
        Try
            ' The screen id prefixes the session keys that this screen shares with the screens it
            ' opens.
            strPrntPg = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID)
            'Clearing the Session Variables

            If Not IsPostBack Then
                ' On first render, the screen's saved parent toolbar action and CALLED marker are
                ' cleared, because Page_Load has already used them.
                If Not Session(strPrntPg + "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(strPrntPg + "PrntTlBarAXN")
                End If

                If Not Session(strPrntPg + "CALLED") Is Nothing Then
                    Session.Remove(strPrntPg + "CALLED")
                End If
            End If

            If Not (IsStartupScriptRegistered("ExecuteTask")) Then
                ' The task is run only if nothing earlier in this request registered the
                ' ExecuteTask script.
                FnExecuteTask(True)
            End If

            'Reset the Progress Bar
            strExecTaskScript = "<script language=JavaScript>"
            strExecTaskScript += "fnOnProcessEnd();<"
            strExecTaskScript += "/script>"
            ' Registered on every render so that the client's process indicator ends when the page
            ' arrives.
            RegisterStartupScript("OnProcessEnd", strExecTaskScript)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub
    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The toolbar code comes from the hidden ToolTxt field, which is set on the client
            ' before this postback.
            FnToolbarActions(ToolTxt.Value.Trim(), False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim objTTCSrcpt As Object 'To assign any Server side script from Code txn.
            ' A result of "-1" means the event completed normally; any other value shows a message
            ' and records "True#btnHidden" so the error-dialog handler can later give focus back
            ' to btnHidden.
            objTTCSrcpt = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If objTTCSrcpt <> "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()

            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim strOMSplScr As String = FnRtnColValue("evOMSplValue")
                ' A special script kept in the collection value evOMSplValue is sent to the client
                ' after the event.
                RegisterStartupScript("btnHidden", strOMSplScr)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' A dialog value of "1" sets the toolbar code back to "Z" and reverts to the previous
            ' action instead of running the toolbar action.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim(), False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' Set after going up a level so that the next first load restores the parent's state
            ' (see Page_Load).
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Dim strBtnVlue As String
        Try
            strBtnVlue = HdnErrMsgvalue.Value

            ' "Y" means the user chose to override. The operation tag is set back to the previous
            ' toolbar action and that action is run again, and the hidden value is cleared so the
            ' choice is not used a second time.
            If strBtnVlue = "Y" Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim(), True)
                HdnErrMsgvalue.Value = ""
            Else
                ' When the message came from the access check in Page_Load, the answer goes up a
                ' level; on a child page it also marks BtnUp for the next load.
                If ViewState("IsFromPostBack") = "True" Then
                    Call ProcBtnUp()
                    If IsChildPage Then Session("BtnTriggered") = "BtnUp"
                    ViewState("IsFromPostBack") = "False"
                    Exit Sub
                End If
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    ' For "True#btnHidden" the split gives two parts, so IsFromEvent becomes
                    ' "True" and focus returns to btnHidden; with more than two parts the value is
                    ' left unchanged.
                    Dim strEvData() As String = ViewState("IsFromEvent").Split("#")
                    Select Case strEvData.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = strEvData(0)
                        Case 2
                            ViewState("IsFromEvent") = strEvData(0)
                            SetFocus(strEvData(1))
                    End Select
                End If
                If ViewState("IsFromEvent") <> "True" Then
                    If ToolTxt.Value = "C" Then
                        ' After a "C" action whose stored message includes a Process type, a page
                        ' with children keeps its current operation tag and sets the previous
                        ' action to "M", so the parent id is kept.
                        If FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("Process")) Then
                            'if Child, Parent id has to be retained.
                            If blnHasChildPage = True Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If

                        End If
                    End If
                    FnRetriveFromDs()
                    ' Restores the operation tag and toolbar code from PreTBAction, marks the
                    ' record as modified and switches back to that action.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ' The event marker is reset to "False", so the next dialog answer takes the
                    ' revert path.
                    ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
