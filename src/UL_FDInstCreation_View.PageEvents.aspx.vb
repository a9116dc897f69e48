Imports System.Xml
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports WELNONOFRW
Imports OM_DEPOSITS

Imports Microsoft.VisualBasic
Imports System.Web

Partial Public Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page
    'related to validations in page

#Region " Web Form Designer Generated Code "

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        Try
            InitializeComponent()
        Catch ex As Exception
            '1. Publish the exception.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            '2. Redirect it to error page if the error is unhandled
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region
    'Page load starts from here
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Script for Session timeout in client side
            Dim StrSessionscript As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            ' Session.Timeout is in minutes and setTimeout wants milliseconds. For example, 20
            ' minutes gives 20 * 60 * 1000 = 1200000.
            RegisterStartupScript("SessionExp", StrSessionscript)
            'Login Validation and Redirection
            If Session("evUsrId") = "" Then
                ' With no user id, only the login redirect script is registered. Security, audit
                ' and data loading are all skipped.
                Dim Strscript As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", Strscript)
                Exit Sub
            End If
            'Identifying Calling Page
            If Not IsPostBack Then
                'To verify if the page is called from the menu
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                ' IsChildPage is a field and starts empty on each request. On postbacks it comes
                ' back from ViewState, because FnVerifyChildPage runs only on first load.
                IsChildPage = CType(ViewState("IsChildPage"), Boolean)
            End If
            Session("UNQID") = Session.SessionID
            'Calling Security function
            Dim RetSecurity As String()
            ' Element 0 of the result is "-1" when the menu is allowed. Otherwise element 1
            ' carries the message. The timestamp is the formatted date, two spaces, then the time
            ' of day.
            RetSecurity = objSecurity.FuncisMnuValid(Session("UNQID"), CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), CStr(Session("evJobRole")), StrErrMsg)
            'If not error stop and dont process
            If RetSecurity(0) <> "-1" Then
                'Back End Validation
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    ' The first failed security check only marks the page and shows the message
                    ' page. A later postback that fails again goes straight up to the parent
                    ' through ProcBtnUp.
                    ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = RetSecurity(1)
                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If
            End If
            ' The screen type is copied into ViewState and the hidden field, then cleared in
            ' session, so it is read only once.
            If Session("evScrType") <> Nothing And Trim(CStr(Session("evScrType"))) <> "" Then
                ViewState("ScrType") = Trim(CStr(Session("evScrType")))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If
            GetEntColFrmStorage()
            'Calling function for Assigning Session Variables To Global Variables
            ProcRefreshSessions()
            'Calling function to Validate User Access to Various Option
            If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                ' Outside view mode the child menu is built only when DoLdCMenu is "Y". In view
                ' mode it is always built.
                If ViewState("DoLdCMenu") = "Y" Then
                    'Function to set the Sub Menu Links
                    ProcChildMenu(ToolTxt.Value.Trim)
                End If
            Else
                'Function to set the Sub Menu Links
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
            'First Time Loading of the Page,Will happen for OnLoad
            If Not IsPostBack Then
                'Based on child page or Stand alone page Back and Close Buttons are set
                If Not IsChildPage Then
                    BtnParent.Visible = False
                End If
                ' Both buttons start hidden. They are shown again further down only for non-view
                ' operations, Back for child pages and Close for pages opened from the menu.
                BtnClose.Visible = False
                'Calling the procedure to Initialise the dataset if its not child page
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' Outside view mode a fresh dataset is created. View mode reuses the one kept
                    ' in session.
                    FnInitDataset()
                    'Call to function which initialises the Session Variables
                    procInitEntVar()
                Else
                    ' The record comes from Add's dataset (Double columns) under the same session key:
                    ' its values are read into View's own all-String tables, which View writes "" into.
                    FnInitDataset()
                    For Each dtView As DataTable In dsFlds.Tables : dtView.Rows.Clear() : Next
                    dsFlds.ReadXml(New IO.StringReader(CType(Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID) + "Dsflds"), DataSet).GetXml()), XmlReadMode.IgnoreSchema)
                End If
                'Assigning Collection values to class variables
                ProcAsgnEntValues()
                StrXmlCaption = FnXMLforCaption()
                Dim Doc As New XmlDocument
                Doc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(Doc)
                StrXmlCaption = Doc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ' Caption XML and schema are kept in ViewState because postbacks do not rebuild
                ' them. They are restored into the OM object at the else branch below.
                ViewState("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema
                ' The audit entry is written only on first load, not on postbacks.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                'To fill the combo while Page Load
                FnFillcombo(CBOAccType, "AcctTyp")
                ' All lists are filled only on first load, before any view-mode or parent action
                ' that may depend on their items.
                FnFillcombo(CBOSplAcctType, "SPLACTYPE")
                FnFillcombo(CBOonMaturity, "Renew")
                FnFillcombo(CBOPayModeID, "PAYMODEFD")
                FnFillcombo(CBOPrdSplRateID, "SplRt")
                FnFillChkList(CKLChargeID, "pchrge", HDNCharge)
                FnFillcombo(CBOIntDev, "IntDv")
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If
                'Sub main Menu click/Double click actions
                If Session("BtnTriggered") IsNot Nothing Then
                    'To find out the button triggered the postback
                    If Session("BtnTriggered") = "btnGetIt" Then
                        ' The marker is removed before acting on it, so it is handled once even if
                        ' the action fails.
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        'To handle parent page actions
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        'Get the updated session values from the child page functions when the BtnUp is triggered from parent screen.
                        Dim EvPrntToolBarAction As String = CType(Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID) & "PrntTlBarAXN"), String)
                        ' If the parent left no toolbar action, load stops here, so the
                        ' collections and dataset are not written back at the end of this method
                        ' on this request.
                        If EvPrntToolBarAction = "" Then
                            Exit Sub
                        End If
                        'function to change the column values
                        FnChangeColValues("evOprtnTag", EvPrntToolBarAction, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The page-tagged dataset is copied into the shared "Dsflds" slot for the
                        ' steps below. It is read back into dsFlds and the slot removed
                        ' afterwards, so the slot holds it only within this block.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID) & "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = CType(Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID) & "PrntTlBarAXN"), String)
                        FnToolbarActions(ToolTxt.Value, True)
                        ' The dataset is taken back from the shared slot after the toolbar
                        ' actions, then read again into the controls.
                        dsFlds = CType(Session("Dsflds"), DataSet)
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' A child page rebuilds its dataset and then takes the key field values from
                    ' the parent through session.
                    If IsChildPage Then
                        'Visibility of Back button according it call type(Child or by menu)
                        BtnParent.Visible = True
                        FnInitDataset()
                        'To get the value for the key fields from the parent screen
                        FnRetSessionVar()
                    Else
                        'Visibility of Close button according it call type(Child or by menu)
                        BtnClose.Visible = True
                        ' A menu-opened page with no toolbar action, empty or "Z", starts in the
                        ' cancelled state.
                        If (ToolTxt.Value = "Z" Or ToolTxt.Value = "") Then ProcCancelAction()
                    End If
                    Dim ReturnVal As Object = FnPageInitFuncs()
                    ' Any value other than "-1" counts as a failure. The message page is shown and
                    ' load exits early, which also skips the final write-back of collections and
                    ' dataset.
                    If ReturnVal <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    Else
                        FnRetriveFromDs()
                        ' The current toolbar value is prepended with "#". For example, "A" and an
                        ' existing "B" give "A#B".
                        HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                        ' The task group of the initial load is kept as the default.
                        ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                    End If
                End If
            Else
                ' On postback the caption and schema come back from ViewState into the OM object
                ' before the stored collections are reloaded.
                StrDetXmlSchema = CStr(ViewState("StrDetXmlSchema"))
                StrXmlCaption = CStr(ViewState("StrXmlCaption"))
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' This runs only when load reaches the end. Every early Exit Sub above leaves storage
            ' and session as they were before this request.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            '1. Publish the exception.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            '2. Redirect it to error page if the error is unhandled
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    'page pre render handles client side click events like group
    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        Try
            Dim StrScript As String
            Dim StrPgHdnTag As String
            StrPgHdnTag = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            If Not IsPostBack Then
                ' On first load these page-tagged keys are cleared after Page_Load has already
                ' read PrntTlBarAXN. Clearing them here means a later load does not replay the
                ' parent action.
                If Session(StrPgHdnTag & "PrntTlBarAXN") IsNot Nothing Then Session.Remove(StrPgHdnTag & "PrntTlBarAXN")
                If Session(StrPgHdnTag & "CALLED") IsNot Nothing Then Session.Remove(StrPgHdnTag & "CALLED")
            End If
            'Execute Task
            If Not IsStartupScriptRegistered("ExecuteTask") Then FnExecuteTask(True)
            ' A registered task group is started again on every render, postbacks included.
            If ViewState("OMTaskGroup") <> Nothing Then
                'Procedure to Execute the Registered Task
                ProcRegStartOMTask(CStr(ViewState("OMTaskGroup")), False)
            End If
            StrScript = "<script language=JavaScript>"
            StrScript = StrScript & "fnOnProcessEnd();<"
            StrScript = StrScript & "/script>"
            ' This script is registered on every render.
            RegisterStartupScript("OnProcessEnd", StrScript)
        Catch ex As Exception
            '1. Publish the exception.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            '2. Redirect it to error page if the error is unhandled
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    'Handles the toolbar events
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            'Function for performing tool bar button actions
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            '1. Publish the exception.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            '2. Redirect it to error page if the error is unhandled
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Dim ReturnVal As Object
        Dim ShowPBstring As String
        Try
            'Event Handler for Each Server Control
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")
            'Calling Generic Function for User Defined events
            ReturnVal = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            ' A non "-1" result marks the event source in ViewState, shows the message page and
            ' refreshes the task group, without reading the dataset back into the controls.
            If ReturnVal <> "-1" Then
                ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            ' A non-empty evOMSplValue is emitted as a startup script. An empty value emits
            ' nothing.
            If FnRtnColValue("evOMSplValue") <> "" Then
                ShowPBstring = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", ShowPBstring)
            End If
        Catch ex As Exception
            '1. Publish the exception.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            '2. Redirect it to error page if the error is unhandled
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    'Button execute when the page is waiting for some response from the server
    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' A value of "1" resets both toolbar fields to "Z" before reverting to the previous
            ' toolbar action.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                'Function for performing tool bar button actions for gonext and gonext and waiting for results
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            '1. Publish the exception.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            '2. Redirect it to error page if the error is unhandled
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    'Handles the back button click event
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' The marker stays in session and is checked on a later first load in Page_Load.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            '1. Publish the exception.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            '2. Redirect it to error page if the error is unhandled
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    'Handles the close event
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            '1. Publish the exception.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            '2. Redirect it to error page if the error is unhandled
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    'This function handles the getit button click
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            '1. Publish the exception.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            '2. Redirect it to error page if the error is unhandled
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
