' Handles the page lifecycle and the hidden-button postbacks for a data-entry page. Page_Load
' checks for a logged-in user and for menu rights. On the first request it then builds the
' dataset, caption XML and schema, fills the combos, and replays any action that an earlier
' request recorded in Session("BtnTriggered"). On postbacks it restores the caption and schema
' from ViewState instead. Each load that passes the rights check ends by saving the entity columns
' and dsFlds, so the next request can read them back. The click handlers send client actions to
' the toolbar, get-it, parent, close and message-confirmation logic, sharing state through
' ViewState keys such as IsFromPostBack, IsFromEvent and PreTBAction.
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTDataAccess.TTUser
Imports System.Web.HttpServerUtility
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.FTTFunctions
Imports Microsoft.VisualBasic


Partial Public Class UL_ProdCharges_View
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' Any exception is published, its message is stored in Session("TTErrMsg"), and the user is
    ''' redirected to the shared error page; every handler in this class uses the same catch
    ''' pattern.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        Try
            InitializeComponent()
        Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim CallSession As String                                           'variable for set time out of session
        Dim StrRedirect_Login As String                                     'Redirection to login page
        Dim ValidMnuSts() As String
        Dim xmlScrCapt As XmlDocument

        Try
            ' Session.Timeout is in minutes and setTimeout needs milliseconds, so a 20-minute
            ' timeout gives 20 * 60 * 1000 = 1,200,000 ms before the client calls FnSessionEnded.
            CallSession = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & (Session.Timeout * 60 * 1000) & ")</script>"
            Me.RegisterStartupScript("SessionExp", CallSession)
            ' Without a user id the page only registers a client redirect to the login page and
            ' returns, so no data, rights check or storage work runs.
            If Session("evUsrId") = "" Then
                StrRedirect_Login = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Me.RegisterStartupScript("Login", StrRedirect_Login)
                Exit Sub
            Else

                ' IsChildPage does not survive between requests as a field, so it is set on the
                ' first request and read back from ViewState on postbacks.
                If Not Page.IsPostBack Then
                    FnVerifyChildPage()

                    'Initialize some of the session variables
                    FnInitScrSessions()

                Else
                    IsChildPage = CType(ViewState("IsChildPage"), Boolean)         'Will be true if it is child page in popup window
                End If

                Session("UNQID") = Session.SessionID
                ' The menu-rights check receives the session id, user, the first value held in
                ' HdnPageQryStrVal, the current date and time, branch and job role; element 0 of
                ' the result is "-1" when access is allowed.
                ValidMnuSts = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), Me.StrErrMsg)

                ' When access is denied, the first pass marks IsFromPostBack and shows the
                ' returned message; the next pass (for example after the message is confirmed)
                ' goes up via ProcBtnUp. Both paths exit before the storage writes at the end of
                ' the load.
                If ValidMnuSts(0) <> "-1" Then
                    If CType(ViewState("IsFromPostBack"), String) = "True" Then
                        Me.ProcBtnUp()
                    Else
                        Me.ViewState("IsFromPostBack") = "True"
                        Me.StrRtnErrMsg = ValidMnuSts(1)
                        Me.FnShowMsgPage("PB", False) 'NO RIGHTS
                    End If
                    Exit Sub
                End If

                ' A screen type handed over through Session is copied into ViewState and the
                ' hidden field, then cleared, so it is used by one load only.
                If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then                'Retrieving screen type from session if i is redirected to this page 
                    ViewState("ScrType") = Trim(Session("evScrType"))
                    Session("evScrType") = ""
                    HdnScrType.Value = Trim(ViewState("ScrType"))
                End If
                Me.GetEntColFrmStorage()                                                           'Retrieve all the entity column  that saved at page level tbl

                ProcRefreshSessions()

                If ViewState("OMTaskGroup") <> Nothing Then 'This will be set after inserting the values to the content audit trail table
                    ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
                End If

                If Not Page.IsPostBack Then
                    BtnParent.Visible = False
                    BtnClose.Visible = False
                    ' When the operation tag starts with "V", the dataset is taken from the
                    ' session rather than created again.
                    If Not (Left(FnRtnColValue("evOprtnTag"), 1) = "V") Then                         'To initialize dataset object
                        Me.FnInitDataset()
                        Me.procInitEntVar()
                    Else
                        GetDsfldsFrmSession()
                    End If

                    Me.ProcAsgnEntValues()

                    ' The caption XML is built, passed through ProcAsgnValToCaptn, and the result
                    ' is given to objOMan and kept in ViewState, so postbacks reuse it without
                    ' rebuilding it.
                    Me.StrXmlCaption = Me.FnXMLforCaption()
                    xmlScrCapt = New XmlDocument

                    xmlScrCapt.LoadXml(Me.StrXmlCaption)
                    Me.ProcAsgnValToCaptn(xmlScrCapt)
                    Me.StrXmlCaption = xmlScrCapt.InnerXml
                    objOMan.ScrXmlCaption = Me.StrXmlCaption
                    ViewState("StrXmlCaption") = Me.StrXmlCaption


                    Me.StrDetXmlSchema = dsFlds.GetXmlSchema
                    objOMan.ScrXmlSchema = Me.StrDetXmlSchema

                    ViewState("StrDetXmlSchema") = Me.StrDetXmlSchema
                    ' Writes a "PageLoad" screen entry to the audit trail on the first request
                    ' only.
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                    ''Fill the combo controls
                    FnFillcombo(CBOCyID, "CY")
                    FnFillcombo(CBODurSlabType, "DST")
                    FnFillcombo(CBOAmtSlabType, "AST")
                    FnFillcombo(CBOPercSlabType, "PST")
                    FnFillcombo(CBOChrgType, "ChrgTyp")

                    if (Left(FnRtnColValue("evOprtnTag"), 1) = "V")
                        ProcViewPgOpenAction()
                    End If
                    ' BtnTriggered is set by BtnParent or by confirming a message on a child page.
                    ' It is removed before acting, so the replay happens once.
                    If Not Session("BtnTriggered") Is Nothing Then
                        If Session("BtnTriggered") = "btnGetIt" Then
                            Session.Remove("BtnTriggered")
                            FnGetItAction()
                        ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                            Session.Remove("BtnTriggered")
                            Session.Remove("PrntIDs")
                            ' The parent's toolbar action is kept under a per-page key, built from
                            ' the second value held in HdnPageQryStrVal plus "PrntTlBarAXN". It
                            ' becomes the operation tag, the data is reloaded, and the action is
                            ' applied again as a replay. dsFlds is then taken from
                            ' Session("Dsflds"), and that key is removed.
                            Me.FnChangeColValues("evOprtnTag", Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN"), False)
                            Me.GetEntColFrmStorage()                                                           'Retrieve all the entity column  that saved at page level tbl
                            Me.GetDsfldsFrmSession()
                            Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds")
                            Me.FnExecuteTask(False)
                            Me.FnRetriveFromDs()                                                                'Assign values to entity column after retriving the data from DB
                            ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                            FnToolbarActions(ToolTxt.Value, True)
                            dsFlds = Session("Dsflds")
                            Session.Remove("Dsflds")
                            Me.FnRetriveFromDs()
                        End If
                    End If


                    ' Outside view mode, a child page shows the parent button and rebuilds its
                    ' dataset from session values. A top-level page shows the close button and
                    ' cancels when the toolbar value is empty or "Z".
                    If (Left(FnRtnColValue("evOprtnTag"), 1) <> "V") Then
                        If IsChildPage = True Then
                            BtnParent.Visible = True
                            Me.FnInitDataset()
                            Me.FnRetSessionVar()
                        Else
                            BtnClose.Visible = True
                            If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                                Me.ProcCancelAction()
                            End If
                        End If
                        Dim l_resInitFunc As Object

                        l_resInitFunc = Me.FnPageInitFuncs()
                        ' Any result other than "-1" shows the message page and stops.
                        ' IsFromPostBack is set to "True" so that confirming the message in
                        ' btnHdnErrMsg goes up.
                        If l_resInitFunc <> "-1" Then
                            Me.ViewState("IsFromPostBack") = "True"
                            Me.FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                            Exit Sub
                        End If
                        Me.FnRetriveFromDs()
                        Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")

                    End If

                Else
                    ' On postbacks the schema and caption come back from ViewState, because
                    ' objOMan and the page fields are rebuilt on each request.
                    Me.StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
                    Me.StrXmlCaption = Me.ViewState("StrXmlCaption")
                    objOMan.ScrXmlCaption = Me.StrXmlCaption
                    objOMan.ScrXmlSchema = Me.StrDetXmlSchema
                    Me.GetEntColFrmStorage()                                                          'Retrieve all the entity column  that saved at page level tbl
                    Me.GetDsfldsFrmSession()

                End If

                ' Runs on every load that passes the rights check, so the state changed above is
                ' available to the click handlers and to the next request.
                Me.AsgnEntColintoStorage()
                Me.AsgnDsfldsintoSession()

            End If


        Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Dim l_strScript As String
        Dim l_strSesPage As String
        Try

            ' The second value held in HdnPageQryStrVal prefixes the per-page session keys. They
            ' are cleared on the first request so that a parent action or call marker left by
            ' another page is not picked up again.
            l_strSesPage = Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not IsPostBack Then
                If Not Session(l_strSesPage & "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(l_strSesPage & "PrntTlBarAXN")
                End If
                If Not Session(l_strSesPage & "CALLED") Is Nothing Then
                    Session.Remove(l_strSesPage & "CALLED")
                End If
            End If

            ' Skipped if something earlier in the request already registered the ExecuteTask
            ' script, so the task script is not registered twice.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                Me.FnExecuteTask(True)
            End If

            ' Closes the busy state that the client opens with fnOnProcessStart, which is attached
            ' to btnHidden.
            l_strScript = "<script language=JavaScript>"
            l_strScript = l_strScript & "fnOnProcessEnd();<"
            l_strScript = l_strScript & "/script>"
            Page.RegisterStartupScript("OnProcessEnd", l_strScript)

        Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick

        Try
            ' Runs the toolbar action the client placed in ToolTxt; False marks it as a direct
            ' request, not a replay.
            Me.FnToolbarActions(ToolTxt.Value.Trim, False)

        Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Dim l_objResult As Object
        Dim l_strScript As String
        Try
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")
            ' "-1" means the event completed. Otherwise IsFromEvent is set to "True#btnHidden", so
            ' that when the message is confirmed btnHdnErrMsg sets focus back on btnHidden and
            ' does not revert the toolbar action.
            l_objResult = Me.FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If l_objResult <> "-1" Then
                Me.ViewState("IsFromEvent") = "True#btnHidden"
                Me.FnShowMsgPage(ToolTxt.Value.Trim, False)
                Me.FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            Me.FnRetriveFromDs()
            Me.FnAssgnSessValFrmOM()
            'To assign user defined client side script executed when entity values changed
            If FnRtnColValue("evOMSplValue") <> "" Then
                l_strScript = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", l_strScript)
            End If
        Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick

        Try

            ' A value of "1" resets both the current and the previous toolbar action to "Z" before
            ' returning to the previous toolbar state.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()

            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If

        Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick

        Try

            ' The flag is read by the next Page_Load, which replays the parent's toolbar action
            ' from the session.
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"

        Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick

        Try
            ProcBtnClose()
        Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub


    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Dim l_varErrMsg As String
        Dim strEvData() As String
        Try
            l_varErrMsg = HdnErrMsgvalue.Value
            ' "Y" means the user chose to override. The operation tag is restored from
            ' PreTBAction, and the toolbar action is run again as a replay with blnAllowOverride
            ' set.
            If l_varErrMsg = "Y" Then
                blnAllowOverride = True
                Me.FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else
                ' Pairs with the denied-rights and failed-init paths in Page_Load. The page goes
                ' up, a child page also sets BtnUp for the next load to replay, and the flag is
                ' reset.
                If CType(Me.ViewState("IsFromPostBack"), String) = "True" Then
                    Me.ProcBtnUp()
                    If IsChildPage = True Then
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    Me.ViewState("IsFromPostBack") = "False"
                    Exit Sub
                ElseIf Not IsNothing(Me.ViewState("IsFromEvent")) Then
                    ' The value has the form "flag#control". For "True#btnHidden" the split gives
                    ' two parts: IsFromEvent becomes "True" and focus goes to btnHidden. A value
                    ' without "#" gives one part and keeps just the flag.
                    strEvData = CType(Me.ViewState("IsFromEvent"), String).Split("#")
                    Select Case strEvData.Length()
                        Case 0
                            Me.ViewState("IsFromEvent") = "False"
                        Case 1
                            Me.ViewState("IsFromEvent") = strEvData(0)
                        Case 2
                            Me.ViewState("IsFromEvent") = strEvData(0)
                            SetFocus(strEvData(1))
                    End Select
                End If
                ' When the message did not come from an event, the record is reloaded and the page
                ' returns to the toolbar action saved in PreTBAction. For "C" with a Process
                ' message on a page that has a child page, the current tag is kept in OprtnTagTemp
                ' and the return action becomes "M".
                If Not CType(Me.ViewState("IsFromEvent"), String) = "True" Then
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(Me.ViewState("StrRtnErrMsg"), UCase("Process")) Then
                            If blnHasChildPage = True Then
                                Me.ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                Me.ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    Me.FnRetriveFromDs()
                    Me.FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = CType(Me.ViewState("PreTBAction"), String)
                    Me.FnRecModifyStatus(True)
                    Me.FnChangeToPreTBAction()
                Else
                    ' After an event message the toolbar action is left as it is; the flag is only
                    ' cleared.
                    Me.ViewState("IsFromEvent") = "False"
                End If



            End If
        Catch Exp As Exception
            ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
