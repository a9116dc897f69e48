' Runs the page lifecycle and the server-side button handlers of this partial page class.
' Page_Load registers a session-timeout script and sends expired sessions to the login page. It
' then checks the menu through the security object. On a first load it builds the field dataset,
' caption XML and schema, fills the lists and replays any navigation recorded in
' Session("BtnTriggered"). On postbacks it restores the caption and schema from ViewState instead.
' ViewState keys such as IsFromPostBack, IsFromEvent and PreTBAction carry state from one handler
' to the next round trip, and each handler publishes exceptions and redirects to the common error
' page.
#Region "Imports"

Imports WELNONOFRW.FRW.TTErrorHandler

#End Region

Partial Public Class UL_SBInstCreation_View
    Inherits System.Web.UI.Page

#Region "Page Events"

    ''' <summary>
    ''' The order of steps matters here. The session check comes before anything that reads session
    ''' values, and the menu check comes before any data loads. The entity collection and dsFlds are
    ''' read from storage early and written back at the end, so later postbacks and child screens
    ''' see the same state.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim strScript As String
            Dim StrRtnVal() As String
            Dim strLogin As String
            Dim objDom As System.Xml.XmlDocument
            ' Session.Timeout is in minutes, so multiplying by 60 and by 1000 gives the setTimeout
            ' delay in milliseconds. For example, a 20-minute timeout calls FnSessionEnded after
            ' 1,200,000 ms.
            strScript = "<script language=javascript> window.setTimeout('FnSessionEnded()'," + CStr((Session.Timeout * 60) * 1000) + ")</script>"
            Page.RegisterStartupScript("SessionExp", strScript)

            'If Session is Expired
            If Session("evUsrId") = "" Then
                ' An empty user id means there is no logged-in session. The login script is
                ' registered and the rest of the load is skipped, so no page state is built.
                strLogin = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Page.RegisterStartupScript("Login", strLogin)
                Exit Sub
            End If

            ' Child-page detection runs only on the first load. Postbacks read IsChildPage back
            ' from ViewState, so they rely on the value having been kept there.
            If Not IsPostBack Then
                'Variable which decides the screen type(parent/child screen)
                FnVerifyChildPage()
                'Init the Static Session Variables
                FnInitScrSessions()
            Else
                IsChildPage = Me.ViewState("IsChildPage")
            End If
            ' The ASP.NET session id is copied into UNQID, which the menu check and the audit
            ' insert below both receive as the unique id.
            Session("UNQID") = Session.SessionID

            ' The page name comes from the first part of HdnPageQryStrVal. The timestamp is the
            ' date formatted with Global_asax.DateFormat, followed by two spaces and the current
            ' time of day.
            StrRtnVal = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            ' A first element of "-1" lets the load continue, and any other value takes this
            ' branch. On the first pass IsFromPostBack is set and the second element is shown as
            ' the message. When the flag is already "True", ProcBtnUp runs instead. Either way the
            ' load stops here.
            If StrRtnVal(0) <> "-1" Then
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                Else
                    Me.ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = StrRtnVal(1)
                    FnShowMsgPage("PB", False)
                End If
                Exit Sub
            End If

            'StrScrType is used for knowing screen type(V/U...)
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                ' A screen type handed over in Session is moved into ViewState and the hidden
                ' field, then cleared from Session so a later load does not pick it up again.
                Me.ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState("ScrType"))
            End If
            'Retreive the Entity Collection stored in Session in BO
            GetEntColFrmStorage()
            ProcRefreshSessions()
            ' View operations (an operation tag starting with "V") always rebuild the child menu.
            ' Other operations rebuild it only when ViewState DoLdCMenu is "Y".
            If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                If Me.ViewState("DoLdCMenu") = "Y" Then
                    ProcChildMenu(ToolTxt.Value.Trim)
                End If
            Else
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
            ' First-load setup begins here. BtnClose is hidden, and BtnParent is hidden for
            ' non-child pages. For non-view operations one of them is shown again further down,
            ' depending on IsChildPage.
            If Not IsPostBack Then
                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False
                'Init the Dataset with the Fields to be utilised for the Particular screen
                'This is to be Changed depending on the Screen that has to be used
                'The DsFlds dataset is collection of data tables with its fields having default values, property type(editable or not) and data set description
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' Non-view operations build a fresh field dataset and entity variables, while
                    ' view operations reuse the dsFlds kept in Session.
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If

                'Init the Static Session Variables and
                'Assign the Collection of Field properties of dsFlds dataset to Hidden Variables,
                'If IsPostBack is True then Fields will be enabled and viewable depending on Operation used and also Comparision against DsFlds dataset
                'NOTE:The Menu Files does traverse back to its Parent screen and this Start Up process will happen
                ProcAsgnEntValues()

                'This function returns an XML formatted string which contains all columns caption and readonly/editable property from dsFlds
                StrXmlCaption = FnXMLforCaption()

                ' The caption XML is parsed into a DOM so ProcAsgnValToCaptn can edit it. The
                ' edited InnerXml is then handed to the manager and saved in ViewState.
                objDom = New System.Xml.XmlDocument
                objDom.LoadXml(StrXmlCaption)

                'Procedure assigns Caption values from Query String to each and every fields of Dataset(dsFlds)
                ProcAsgnValToCaptn(objDom)

                StrXmlCaption = objDom.InnerXml

                'ScrXmlCaption is a variable of TT.Manager for display caption in Client Side(JavaScript)
                objOMan.ScrXmlCaption = StrXmlCaption
                ' The caption and schema go into ViewState because postbacks skip this block and
                ' restore both from there in the Else branch at the end.
                Me.ViewState("StrXmlCaption") = StrXmlCaption

                'This return a schema of XML data which is utilised by the TT.Manager to a form a JavaScript Dataset Structure
                StrDetXmlSchema = dsFlds.GetXmlSchema()

                'ScrXmlSchema is a variable of TT.Manager for form a JavaScript Dataset Structure in Client Side
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema

                'Inserting the AUDIT TRIAL for screen load
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                ' Each call pairs a list control with a code string. The charge check list also
                ' receives HDNHdnCharge as a third argument.
                FnFillcombo(CBOAccType, "AcctTyp")
                FnFillcombo(CBOSplAcctType, "SPLACTYPE")
                FnFillcombo(CBOSettlemntPur, "SETLPUR")
                FnFillcombo(CBOAcctStatmnt, "ACCST")
                FnFillcombo(CBODeliveryMode, "DLMOD")
                FnFillcombo(CBOPrdSplRateID, "SplRt")
                FnFillChkList(CKLChargeID, "pchrge", HDNHdnCharge)
                FnFillcombo(CBOIntDev, "IntDv")

                'Loading of Values from Database into Screen using DataSet
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ' Only view operations load the record from the database at this point.
                    ProcViewPgOpenAction()
                End If
                ' A button handler on an earlier request sets BtnTriggered, and it is acted on
                ' here. Each branch removes the value first, so a further load does not repeat the
                ' action.
                If Session("BtnTriggered") IsNot Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        ' This branch handles a return from a child screen. The parent toolbar
                        ' action saved under this page's session id is replayed. If none was
                        ' saved, the load stops here, which also skips the final writes of the
                        ' entity collection and dsFlds to storage.
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        Dim StrToolBarVal As String
                        StrToolBarVal = CStr(Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN"))
                        If StrToolBarVal = "" Then
                            Exit Sub
                        End If
                        FnChangeColValues("evOprtnTag", StrToolBarVal, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The parent's saved dsFlds is parked in Session("Dsflds") while
                        ' FnExecuteTask and the toolbar action run. It is then read back into
                        ' dsFlds and removed, and FnRetriveFromDs runs again so the screen shows
                        ' that dataset.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds")
                        ' FnExecuteTask runs with False here, whereas PreRender calls it with True
                        ' and only when no ExecuteTask script is registered yet.
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = CType(Session("Dsflds"), DataSet)
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then

                    ' Child screens show the parent button and rebuild the dataset before reading
                    ' session variables. Top-level screens show the close button and run the
                    ' cancel action when the toolbar value is "Z" or empty.
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If

                    '--- Calling the Page initial Functions
                    Dim objFromPageInitFuncs As Object
                    ' Any result other than "-1" from the page initial functions is handled as a
                    ' message case. IsFromPostBack is set, the message page is shown for the
                    ' current operation, and the load ends before the screen is filled.
                    objFromPageInitFuncs = FnPageInitFuncs()
                    If objFromPageInitFuncs <> "-1" Then
                        Me.ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    ' The current toolbar value is put in front of HdnDynTlBrChange with a "#"
                    ' separator. For example, a ToolTxt of "A" and an existing value of "X" give
                    ' "A#X".
                    HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                    'Special Values Assigned by OM manager to OMValue variable
                    Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                End If
            Else
                ' Postbacks restore the caption XML and schema saved on the first load and reload
                ' the entity collection and dsFlds from storage.
                StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
                StrXmlCaption = Me.ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Every path that reaches this point writes the state back, so the next request and
            ' any child screen read what this request left.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch ex As Exception
            ' The exception is published and a message built with the current language is put into
            ' TTErrMsg before the redirect to the common error page. Every handler below repeats
            ' this pattern.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' PreRender runs after the postback event handlers, so it can see which start-up scripts and
    ''' ViewState values they set.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Try
            Dim sbJavaScript As String
            Dim StrSessId As String
            'Clear the Parent Screen Toolbar Action from Session Variable
            StrSessId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' On the first load, the parent toolbar action and the CALLED marker for this page's
            ' session id are removed, because Page_Load has already consumed any saved action.
            If Not IsPostBack Then
                If Not (Session(StrSessId + "PrntTlBarAXN") Is Nothing) Then
                    Session.Remove(StrSessId + "PrntTlBarAXN")
                End If
                If Not (Session(StrSessId + "CALLED") Is Nothing) Then
                    Session.Remove(StrSessId + "CALLED")
                End If
            End If
            ' FnExecuteTask(True) runs only when nothing earlier in the request has registered the
            ' ExecuteTask script.
            If Not Page.IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            ' A task group still held in ViewState is registered as a start-up OM task on each
            ' render where it remains set.
            If Me.ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(CStr(Me.ViewState("OMTaskGroup")), False)
            End If

            sbJavaScript = "<script language=JavaScript>"
            ' The closing tag is built across two concatenations, and together they form one
            ' script block that calls fnOnProcessEnd.
            sbJavaScript = sbJavaScript & "fnOnProcessEnd();<"
            sbJavaScript = sbJavaScript & "/script>"
            Page.RegisterStartupScript("OnProcessEnd", sbJavaScript)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Clears the references held in page fields at the end of the request. Any state needed later
    ''' has already been written to Session and ViewState in Page_Load.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Unload
        Try
            objOMan = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            objErr = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            blnAllowOverride = Nothing
            StrRtnErrMsg = Nothing
            StrXmlCaption = Nothing
            StrDetXmlSchema = Nothing
            dsFlds = Nothing
            objAudTrl = Nothing
            objSecurity = Nothing
            ObjWELNONO = Nothing
            objXmlMsg = Nothing
            ObjOmMgr = Nothing
            ColnEntVar = Nothing
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "ToolBar ServerClick Events"
    ''' <summary>
    ''' Runs the trimmed toolbar action from ToolTxt with False as the second argument, unlike the
    ''' replay paths, which pass True.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Runs the UI event functions for btnHidden. A result other than "-1" sets IsFromEvent to
    ''' "True#btnHidden", so btnHdnErrMsg can reset the flag and put focus back on btnHidden. It
    ''' then shows the message page and reloads the OM task group from dsFlds.
    ''' </summary>
    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            Dim objFromFunctions As Object
            Dim StrMyScript As String
            ' The next click of btnHidden calls fnOnProcessStart on the client, paired with the
            ' fnOnProcessEnd script registered in PreRender.
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")
            objFromFunctions = FnUIEventRtnFuncs("btnHidden", "ServerClick")

            If objFromFunctions <> "-1" Then
                'If objFromFunctions is not "-1" then any errors encountered in FnUIEventRtnFuncs will be received in objFromFunctions from FnShowUIMsgPage
                Me.ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            FnRetriveFromDs()

            'OMSplValue is the value from TTManager.
            FnAssgnSessValFrmOM()
            ' A non-empty OMSplValue is registered unchanged as a start-up script.
            If FnRtnColValue("evOMSplValue") <> "" Then
                'OMSplValue is the value from TTManager.
                StrMyScript = FnRtnColValue("evOMSplValue")
                Page.RegisterStartupScript("btnHidden", StrMyScript)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub
    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' A HdnErrMsgvalue of "1" resets both toolbar fields to "Z" and switches back to the
            ' previous action. Otherwise the GHU toolbar action runs for the trimmed ToolTxt.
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

#Region "Public Server Click Events"

    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' BtnTriggered is recorded after ProcBtnUp, so the next first load replays the
            ' parent's saved toolbar action in Page_Load.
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
    ''' <summary>
    ''' Only FnGetIt runs here. Page_Load has its own path for a btnGetIt value left in
    ''' Session("BtnTriggered").
    ''' </summary>
    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Runs after a message has been answered, and reads the answer from HdnErrMsgvalue.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Dim blnCancel As Boolean
        Dim strRtnMsg As String
        Dim StrEvent As String()
        Try
            blnCancel = False
            strRtnMsg = HdnErrMsgvalue.Value
            ' A "Y" answer to a BRExceptions message sets the override flag and restores the
            ' operation tag from PreTBAction. It then runs the toolbar action again and clears the
            ' answer.
            If strRtnMsg = "Y" And FnIsMsgTypeExist(Me.ViewState("StrRtnErrMsg"), UCase("BRExceptions")) = True Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else
                ' This branch handles messages raised while IsFromPostBack was set by Page_Load,
                ' after a failed menu check or failed page initial functions. The page goes up,
                ' and child pages record BtnUp for the next load. The flag is reset, and this
                ' page's entity collection and dsFlds are cleared from Session.
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage = True Then
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    Me.ViewState("IsFromPostBack") = "False"
                    Dim StrSessId As String
                    StrSessId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    Session(StrSessId + "EntColl") = Nothing
                    Session(StrSessId + "Dsflds") = Nothing
                    Exit Sub
                End If

                ' IsFromEvent holds "True" or "True#control", and the part after "#" names the
                ' control to focus. For example, "True#btnHidden" leaves "True" and focuses
                ' btnHidden.
                If Not IsNothing(Me.ViewState("IsFromEvent")) Then
                    StrEvent = Me.ViewState("IsFromEvent").Split("#")
                    Select Case StrEvent.Length
                        Case 0
                            Me.ViewState("IsFromEvent") = "False"
                        Case 1
                            Me.ViewState("IsFromEvent") = StrEvent(0)
                        Case 2
                            Me.ViewState("IsFromEvent") = StrEvent(0)
                            SetFocus(StrEvent(1))
                    End Select
                End If

                ' The toolbar state is rolled back only when the message did not come from a
                ' control event. A message raised by an event just clears the flag.
                If Me.ViewState("IsFromEvent") <> "True" Then

                    ' For a "C" action with a Process message, an "N" answer cancels. Otherwise,
                    ' if the screen has a child page, the current operation tag is kept in
                    ' OprtnTagTemp and the previous action becomes "M".
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(Me.ViewState("StrRtnErrMsg"), UCase("Process")) Then
                            If strRtnMsg = "N" Then
                                blnCancel = True
                            ElseIf blnHasChildPage = True Then
                                Me.ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                Me.ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    FnRetriveFromDs()
                    ' Both the cancel case and the view case set PreTBAction to "Z". The lines
                    ' after this block then apply PreTBAction as the operation tag and toolbar
                    ' value and switch back to it.
                    If blnCancel = True Then
                        Me.ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And Me.ViewState("PreTBAction") = "V" Then
                        Me.ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                        FnToolbarActions(Me.ViewState("PreTBAction"), True)
                    End If
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    Me.ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub ADDApplnAddr_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ADDApplnAddr.ServerClick
        Try
            ' The address dialog receives the applicant address and a tag that is "Y" in V, U or H
            ' modes. The str value it returns replaces HDNApplicantAdd on the client.
            HDNApplicantAdd.Value = FnChangeAttrib(HDNApplicantAdd.Value)
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then
                HDNHDNAddr.Value = "Y"
            End If
            Dim StrScript As String = "<script language='javascript'>" & _
                        "var objAdd=new Object();" & _
                        " var argobject=new Object();" & _
                        "argobject.strtag=document.getElementById('HDNHDNAddr').value;" & _
                        " argobject.str=document.getElementById('HDNApplicantAdd').value; " & _
                        "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject," & _
                        " 'dialogHeight: 270px; dialogWidth: 600px;" & _
                        "edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;" & _
                        "location=no; modal=yes;titlebar=no;');" & _
                        "document.getElementById('HDNApplicantAdd').value=objAdd.str;" & _
                        "document.getElementById('ADDApplnAddr').focus();" & _
                        "</script>"
            Page.RegisterStartupScript("Address", StrScript)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub IMGAppSign_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles IMGAppSign.ServerClick
        Try
            ' Purpose and ID, with the customer id taken from VLBCusID, are put into Session
            ' before the script that opens UL_Image.aspx in a new window is registered.
            Session("Purpose") = "Customer"
            Session("ID") = VLBCusID.Text.ToString
            Dim StrScript As String = "<script language='javascript'>" & _
                        "var objAdd=new Object();" & _
                        "objAdd=window.open(""/Includes/UL_Image.aspx"",'Image','height=300,fullscreen=no,width=500,status=yes,toolbar=no,menubar=no,left=150,top=150,resizable=no,location=no');" & _
                        "</script>"
            Page.RegisterStartupScript("Image", StrScript)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

End Class
