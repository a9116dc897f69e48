#Region "Imports"
Imports System
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports WELNONO.UTILITIES
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW
Imports WELNONO.MSG.LCL
Imports WELNONO.SAM
Imports WELNONO.FuncClientProcs
Imports WELNONOFRW.FuncGenClientProcs
Imports OM_DEPOSITS.DEPOSITS_OM
Imports DAL_DEPOSITS.DEPOSITS_DAL
Imports System.Web.UI.Page
#End Region

Partial Public Class UL_ProductEnt_Add
    Inherits System.Web.UI.Page

#Region "Variable Declaration"

#End Region

#Region "Private Function"

#Region "Page_Load"
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'To avoid Jscript within the HTML file 
            Dim sessionScript As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            ' Session.Timeout is in minutes. For example, 20 minutes gives 20 * 60 * 1000 =
            ' 1,200,000 ms before FnSessionEnded runs.
            RegisterStartupScript("SessionExp", sessionScript)
            'Execute When Session is Timed-out
            If Session("evUsrId") = "" Then
                ' In VB a missing session value also equals "", so an expired session goes to
                ' login before anything else runs.
                Dim Err_Script As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", Err_Script)
                Exit Sub
            End If
            'For First Load of the Page
            If IsPostBack = False Then
                FnVerifyChildPage()  'To Varify whether the page is child page or not
                FnInitScrSessions()
            Else
                ' Page fields do not survive between requests, so the child flag is read back from
                ' ViewState on postbacks.
                IsChildPage = Viewstate("IsChildPage")
            End If

            Session("UNQID") = Session.SessionID
            ' Menu rights are checked on every request, postbacks included.
            Dim strRetStrArr() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            ' Any value other than "-1" in element 0 is a refusal. Element 1 holds the message,
            ' and the rest of the load is skipped.
            If Not strRetStrArr(0) = "-1" Then
                ' With IsFromPostBack set to "True", the error message handler goes up to the
                ' parent page instead of restoring the previous toolbar action.
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = strRetStrArr(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            End If

            'To reset the "ScrType" value if its present in the session variables
            If Session("evScrType") <> Nothing And Not Trim(Session("evScrType")) = "" Then
                ' ScrType is used once: it is copied to ViewState and the hidden field, then
                ' cleared in session so other pages do not pick it up.
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            'First Function to be called in frm load inorder to get the entity collecion from storage
            GetEntColFrmStorage()

            ProcRefreshSessions()  'Refresh Session Variables
            'To start the optg with the main task gr specified as the first task
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            'For First Load of the Page
            If IsPostBack = False Then
                'visible is false at first
                BtnParent.Visible = False
                BtnClose.Visible = False

                ' An operation tag starting with "V" means view. The dataset then comes from
                ' session instead of being created empty.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then 'Not to initialize DS if the page is opened to view 
                    FnInitDataset()  'Dataset Initialize
                    procInitEntVar() 'Proc to init the entity variables to blank
                Else 'Retrieve DS fields from session for 'View' case
                    GetDsfldsFrmSession()
                End If

                ProcAsgnEntValues()  'Function to assign Page values to the entity variables

                StrXmlCaption = FnXMLforCaption()  'To retrieve XML caption
                Dim XmlDoc As New XmlDocument
                XmlDoc.LoadXml(StrXmlCaption)  'To Load the Xml String to Xml Document 
                ProcAsgnValToCaptn(XmlDoc)  'To assign value to tags
                StrXmlCaption = XmlDoc.InnerXml  'To Retrieve the value from XML doc 
                objOMan.ScrXmlCaption = StrXmlCaption

                ' Caption and schema are kept in ViewState because postbacks rebuild objOMan from
                ' them in the Else branch below.
                ViewState("StrXmlCaption") = StrXmlCaption

                ' dsFlds must already be set by FnInitDataset or GetDsfldsFrmSession before its
                ' schema is read.
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema

                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                ' The audit entry is written only on first load, not on postbacks.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                '----- For Combos ------

                FnFillcombo(CBOPrdType, "PTYP")
                FnFillcombo(CBOPrdCatgry, "PCAT")
                FnFillcombo(CBOAcctTxnEntrySeq, "txnEnt")
                FnFillcombo(CBOBalnType, "BALNTYP")

                ' Each of these checkboxes posts back as soon as it is toggled. The setting is
                ' kept in ViewState after first load.
                CHKIsMinBaln.AutoPostBack = True
                CHKIsReqMinIntDue.AutoPostBack = True
                CHKIsReqMonthBaln.AutoPostBack = True

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()  'when page opening in view
                End If

                'Code added for restarting Tasks on a PostBack due to a session time out
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        ' BtnTriggered is removed before acting on it, so the restart runs only
                        ' once.
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The operation tag is restored from the parent's toolbar action, stored
                        ' in session under the page key from the hidden query string value.
                        FnChangeColValues("evOprtnTag", Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN"), False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The parent's dataset is staged under "Dsflds" so it can be put back into
                        ' dsFlds after the toolbar action and then removed.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If

                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    If IsChildPage Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        ' A stand-alone page with no toolbar action, empty or "Z", starts in the
                        ' cancelled state.
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If

                    Dim CusReturn As Object
                    CusReturn = FnPageInitFuncs()

                    ' "-1" means success. Any other value shows the message for the operation type
                    ' and stops the load.
                    If CusReturn <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    Else
                        FnRetriveFromDs()  'Move values from Data Set to Fields to be displayed 
                        ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                    End If
                End If

            Else
                'Retrieving DS schema before each postback so as to use it while updating the DS to the DB
                StrDetXmlSchema = ViewState("StrDetXmlSchema")

                ' objOMan is rebuilt on each request, so caption and schema are reassigned from
                ' ViewState before storage is read.
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If

            ' Entity collection and dataset are saved back on every load that gets this far,
            ' because the event handlers run after Load and later requests read them from storage.
            ' The Exit Sub paths above skip this save.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ' The exception is published, its message is left in session for the error page, and
            ' the request is redirected there.
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Page_PreRender"
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim StrJvaScript As String
            Dim KeyVal As String

            ' The second part of the hidden query string value is the prefix for this page's
            ' session keys.
            KeyVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If IsPostBack = False Then
                'Remove the session Variable if it exists 
                If Not Session(KeyVal + "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(KeyVal + "PrntTlBarAXN")
                End If

                'Remove the session Variable if it exists 
                If Not Session(KeyVal + "CALLED") Is Nothing Then
                    Session.Remove(KeyVal + "CALLED")
                End If
            End If

            ' The task runs here only if nothing has registered the "ExecuteTask" script earlier
            ' in this request.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            StrJvaScript = "<script language=JavaScript>"
            ' Registered on every PreRender that does not fail, so the client resets ToolTxt after
            ' each request.
            StrJvaScript += "fnOnProcessEnd();<"   'To set ToolTxt after success/failure of any transaction
            StrJvaScript += "/script>"
            RegisterStartupScript("OnProcessEnd", StrJvaScript)
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "ToolBar"
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            'Save/retrieve data from dataset depending on the actions (Add,Modify,Delete,Revert,Query,Close,Firstrecord,Previous,Next,Lastrecord)
            'Submit the task depending on the user's Action(Enter/Authorise/Query)  
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Hidden Button"

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            ''Hidden button is required to fire by itself (on click of itself) from Custom functions
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")

            Dim CusReturn As Object  'To collect the return value from validation function
            Dim strSPLValue As String  'To collect special function Value

            'User Defined PostBack Event Actions
            CusReturn = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If CusReturn <> "-1" Then
                ' Format is "<flag>#<control id>". btnHdnErrMsg splits it on "#", keeps the flag
                ' and sets focus on the named control, here btnHidden.
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)  'Function to create OM Task group 
                Exit Sub
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()  'To Assign Session Value from OM Entity to the Session variables 
                'Special function to be executed after the UIEvent function if specified in the Operation Manual
                If Not FnRtnColValue("evOMSplValue") = "" Then
                    strSPLValue = FnRtnColValue("evOMSplValue")
                    ' The special value is sent to the client as startup script under the key
                    ' "btnHidden".
                    RegisterStartupScript("btnHidden", strSPLValue)
                End If
            End If

        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Group Header Unload"

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' "1" resets both current and previous toolbar values to "Z" before restoring the
            ' previous action. Any other value runs the group header unload action.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If

        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Parent Button Event"
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' Set after ProcBtnUp; Page_Load reads and clears this on the next first load to
            ' replay the parent action.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Close Button Event"
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "GetIt Button Event"
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Error Msg Button Event"

    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim KeyVal As String  'Kry value of the pending task

            KeyVal = HdnErrMsgvalue.Value

            If KeyVal = "Y" Then
                'To CAll Current action when clicked (YES), 
                blnAllowOverride = True

                'Change the OprtnTag value back to the the value previously - (Used after after Verification)
                'Value is changed to "U" when called from Verify 
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                'If yes chosen, change to the Previous Action - Server Side (Save/Delete)
                FnToolbarActions(ToolTxt.Value.Trim, True)

                ' Cleared so the same "Y" answer is not applied to a later message.
                HdnErrMsgvalue.Value = ""

            Else
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage Then
                        ' Only a child page records BtnUp, so a restarted load can replay the
                        ' parent action.
                        Session("BtnTriggered") = "BtnUp"
                    End If

                    ViewState("IsFromPostBack") = "False"
                    Exit Sub
                End If

                If Not IsNothing(ViewState("IsFromEvent")) Then
                    Dim SplitArr As String()
                    SplitArr = ViewState("IsFromEvent").Split("#")

                    ' With three or more parts no case matches and the value is left as it is.
                    Select Case SplitArr.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = SplitArr(0)  'Looadded when redirection to Current Page is required
                        Case 2
                            ViewState("IsFromEvent") = SplitArr(0) 'Looadded when redirection to Current Page is required
                            SetFocus(SplitArr(1))  'Loaded when redirection to a Control is required
                    End Select
                End If

                'If the process is being terminated by the user
                If ViewState("IsFromEvent") <> "True" Then
                    'This part executes only in a terminal continuation process in a stacking process by the user
                    'To execute child pages if the process is being terminated by the user
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("Process")) Then  'If the terminated process is user initiated
                            'Check if there is any pending Child Page and if SO Initiate THEM - Client Side
                            If blnHasChildPage = True Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ' With a child page pending, the restore below goes back to modify
                                ' ("M") instead of the stored previous action.
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If

                    ' Order matters: reload fields from the dataset, restore the operation tag and
                    ' toolbar value, reset modify status, then run the previous action.
                    FnRetriveFromDs()
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    'Change the tool bar action value to the previous action
                    ToolTxt.Value = ViewState("PreTBAction")
                    'To Reset the Record Modify Status
                    FnRecModifyStatus(True)
                    'Change to the Previous Action - Server Side
                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If

        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region


#Region "Page Entity variables"

#End Region

#End Region
End Class
