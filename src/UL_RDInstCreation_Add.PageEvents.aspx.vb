' Drives the page lifecycle of a deposit account creation form through Init, Load, PreRender and
' three hidden-button postbacks. Load registers a session-timeout script, sends users without a
' login to the login page and checks menu rights. On the first request it then builds the field
' dataset, captions and combos, and replays a stored toolbar action when returning from parent or
' child navigation; on postbacks it restores the caption XML and schema from ViewState and the
' dataset from session. A Load that runs to its end writes the entered columns and dataset back to
' storage and session, so the button handlers and PreRender work on the same state. Every handler
' publishes an exception, stores a message in Session("TTErrMsg") and redirects to the shared
' error page.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports OM_DEPOSITS
Imports System.Xml.Linq
Imports System.Xml
Imports System.Data
Imports System.Web.Services
Imports System.Web.HttpServerUtility
Imports System.Convert
Imports TTtext
Imports System.Threading
Imports WELNONOFRW.FRW.TTErrorHandler
Imports Sql = System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports TTDataAccess.FRW
Imports System.Drawing
Imports System.Web.UI.HtmlControls
Imports System.ComponentModel

Partial Public Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page


#Region "Page Events"

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            'CODEGEN: This method call is required by the Web Form Designer
            'Do not modify it using the code editor.
            InitializeComponent()
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
            ' Inside a Catch block VB fills Err from the caught exception, so the number and
            ' description passed here describe ex.
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Page_Load restores or builds all screen state; several early Exit Sub paths skip the storage
    ''' writes at its end.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Put user code to initialize the page here

        Dim StrScript As String
        Dim strMnuVld() As String
        Dim ValidScript As String
        Dim objXmlDe As XmlDocument
        Dim strChildLastAction As String
        Dim objErrCol As Object

        Try
            '(re)register the javascript to end session
            StrScript = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & ((Session.Timeout * 60 * 1000)) & ")</script>"
            ' The timeout is in minutes, so it is converted to milliseconds; for example 20
            ' minutes gives 20 * 60 * 1000 = 1,200,000, calling FnSessionEnded on the client when
            ' the server session lapses.
            RegisterStartupScript("SessionExp", StrScript)

            ' A blank user id means no login: the browser is sent to the login page and nothing
            ' else loads, though the timeout script is already registered.
            If Session("evUsrId") = "" Then
                ValidScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", ValidScript)
                Exit Sub
            End If

            ' Child status is worked out only on the first request; page fields do not survive
            ' between requests, so postbacks read it back from ViewState.
            If IsPostBack = False Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                'Get IsChildPage from ViewState
                IsChildPage = Me.ViewState("IsChildPage")
            End If


            Session("UNQID") = Session.SessionID
            strMnuVld = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)

            ' Any first element other than "-1" is a refusal. The first refusal sets
            ' IsFromPostBack and shows the message from element 1; a later load with the flag set
            ' calls ProcBtnUp instead. Either way the rest of Load is skipped.
            If Not strMnuVld(0) = "-1" Then
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    Me.ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = strMnuVld(1)
                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If
            End If

            'Verify If Called from Passport
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                ' The screen type is moved out of session into ViewState and the hidden field, and
                ' the session value is cleared so it applies to this page only once.
                Me.ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState("ScrType"))
            End If

            GetEntColFrmStorage()
            ProcRefreshSessions()
            ' The child menu is rebuilt only after storage and sessions are refreshed, using the
            ' current toolbar action.
            If Me.ViewState("DoLdCMenu") = "Y" Then
                ProcChildMenu(ToolTxt.Value.Trim)
            End If

            If IsPostBack = False Then
                'This part of the code will execute when the page is loaded for the 1'st time

                'Disable parent button on page load for 1'st time
                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If

                'Disable Close Button on page load
                BtnClose.Visible = False

                ' An operation tag starting with "V" marks view mode; any other tag gets a fresh
                ' dataset and entry variables.
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    'Create DataSet
                    FnInitDataset()
                    procInitEntVar()
                Else
                    ' The View page keeps its own all-String dataset under the same session key: the
                    ' stored values are copied into Add's tables (a blank stays empty in a number column).
                    Dim dsStored As DataSet = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds")
                    FnInitDataset()
                    For Each dtAdd As DataTable In dsFlds.Tables
                        Dim dtStored As DataTable = dsStored.Tables(dtAdd.TableName)
                        ' Only row 0 is read, so stored tables that are missing or have no rows
                        ' are skipped rather than indexed.
                        If dtStored Is Nothing OrElse dtStored.Rows.Count = 0 Then Continue For
                        For Each dc As DataColumn In dtAdd.Columns
                            ' String columns take the stored text as is; other columns take it
                            ' only when IsNumeric passes, so "1500" is copied while "" leaves the
                            ' fresh default.
                            If dtStored.Columns.Contains(dc.ColumnName) AndAlso (dc.DataType Is GetType(String) OrElse IsNumeric(dtStored.Rows(0)(dc.ColumnName))) Then dtAdd.Rows(0)(dc) = dtStored.Rows(0)(dc.ColumnName)
                        Next
                    Next
                End If

                ProcAsgnEntValues()

                ' The caption XML is filled with values, then handed to objOMan and kept in
                ' ViewState so postbacks restore it without rebuilding.
                StrXmlCaption = FnXMLforCaption()
                objXmlDe = New XmlDocument
                objXmlDe.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(objXmlDe)
                StrXmlCaption = objXmlDe.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption

                Me.ViewState("StrXmlCaption") = StrXmlCaption
                ' The dataset schema is kept the same way for the postback branch.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema
                ' One audit row tagged "PageLoad" is written per first request.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")


                'Fill Combo Boxes
                FnFillcombo(Me.CBOAccType, "AcctTyp")
                FnFillcombo(Me.CBOSplAcctType, "SPLACTYPE")
                FnFillcombo(Me.CBOTitle_DEP_tApplntNomneeDetl, "Title")
                Format(Me.TTDDOB_DEP_tApplntNomneeDetl.Text, Global_asax.DateFormat)
                Format(Me.TTDDepDt.Text, Global_asax.DateFormat)
                Format(Me.TTDDepEffDt.Text, Global_asax.DateFormat)
                FnFillcombo(Me.CBOAcctCyID, "CurrID")

                FnFillcombo(Me.CBOPrdSplRateID, "SplRt")
                FnFillChkList(CKLChargeID, "pchrge", HDNHDNCharge)
                FnFillcombo(Me.CBOIntDev, "IntDv")

                ' These fields post back on change so the server can react to customer, nominee,
                ' address and guardian edits.
                TXTCusID.AutoPostBack = True

                TXTNominID.AutoPostBack = True
                CHKAcctLvlAddr.AutoPostBack = True
                TXTGuardID_DEP_tAcctGuardLnk.AutoPostBack = True

                '--------*****************This op tag is written to disable the values in Add mode according to perticular opearation(assgned in storage ,Not in session)*****************----------
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If
                ' BtnTriggered records which navigation button led here; it is removed before
                ' acting so the action runs once.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")

                        ' The last toolbar action saved under this page's key; when it is empty
                        ' Load exits before the mode setup and storage writes.
                        strChildLastAction = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        If strChildLastAction = "" Then
                            Exit Sub
                        End If

                        ' The operation tag is set to the saved action, and the page-keyed dataset
                        ' is copied to the generic Session("Dsflds") that FnExecuteTask and the
                        ' toolbar action use.
                        FnChangeColValues("evOprtnTag", strChildLastAction, False)

                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        ' A saved "U" action is replayed as "Z" in both the tag and ToolTxt.
                        If ToolTxt.Value = "U" Then
                            FnChangeColValues("evOprtnTag", "Z", False)
                            ToolTxt.Value = "Z"
                        End If
                        FnToolbarActions(ToolTxt.Value, True)
                        ' The dataset is taken back after the toolbar action and the generic key
                        ' removed so it does not carry into other pages.
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If



                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ' A child page shows the parent button and rebuilds its dataset; a top-level
                    ' page shows Close and runs the cancel action when the toolbar action is blank
                    ' or "Z".
                    If IsChildPage = True Then

                        'Enable parent button onmouseover
                        BtnParent.Visible = True

                        'Create Dataset
                        FnInitDataset()
                        '-----write Session var when Not ViewMod
                        FnRetSessionVar()
                    Else
                        'Enable Close onmouseover
                        BtnClose.Visible = True

                        ''-----write Session var when Ent. in Add md
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If

                    ' "-1" means success; any other result marks IsFromPostBack and shows a
                    ' message keyed by the first letter of the operation tag, exiting before the
                    ' storage writes.
                    objErrCol = FnPageInitFuncs()

                    If objErrCol <> "-1" Then
                        Me.ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()

                    ' The current action is prefixed with a "#" separator, so "A" with an empty
                    ' field gives "A#".
                    HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value

                    Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                End If
            Else
                ' Postback path: caption XML and schema come from ViewState, entered columns and
                ' dataset from storage and session.
                StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
                'Fetch XMLData from Viewstate
                StrXmlCaption = Me.ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ''-----TO get the Enterd col in Add ,View md when not Postback
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If

            ' Persisting here lets the event handlers and the next request see this request's
            ' state.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    ''' <summary>
    ''' PreRender runs after Load and the button handlers, so values they read from session are
    ''' still present here.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Dim StrScript, StrPageName As String
        Try
            StrPageName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' PrntTlBarAXN and CALLED are one-shot keys, removed after the first load has read
            ' them.
            If Not IsPostBack Then
                If Not (Session((StrPageName) & "PrntTlBarAXN") Is Nothing) Then
                    Session.Remove((StrPageName) & "PrntTlBarAXN")
                End If
                If Not (Session((StrPageName) & "CALLED") Is Nothing) Then
                    Session.Remove((StrPageName) & "CALLED")
                End If
            End If

            ' FnExecuteTask is skipped when a script under "ExecuteTask" is already registered, so
            ' the task is not queued twice.
            If Not (IsStartupScriptRegistered("ExecuteTask")) Then
                FnExecuteTask(True)
            End If
            If Me.ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(Me.ViewState("OMTaskGroup"), False)
            End If

            ' The pieces join into a closing script tag, so fnOnProcessEnd runs on every rendered
            ' response, pairing with fnOnProcessStart added in btnHidden.
            StrScript = "<script language=JavaScript>"
            StrScript = StrScript + "fnOnProcessEnd();<"
            StrScript = StrScript + "/script>"
            RegisterStartupScript("OnProcessEnd", StrScript)
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the toolbar action currently held in ToolTxt.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Dim objErrCol As Object
        Dim ValidScript As String

        Try
            ' The client onclick takes effect from the next render of the button.
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")

            ' "-1" means success; otherwise the event source is recorded in ViewState, a message
            ' shown and the OM task group recomputed from dsFlds.
            objErrCol = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If objErrCol <> "-1" Then
                Me.ViewState("IsFromEvent") = "True" & "#" & "btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            ' On success controls are refreshed from the dataset and session values from the OM
            ' results; a non-blank evOMSplValue is sent to the browser as a startup script.
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()

            If FnRtnColValue("evOMSplValue") <> "" Then
                ValidScript = FnRtnColValue("evOMSplValue")

                RegisterStartupScript("btnHidden", ValidScript)

            End If

        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' An error flag of "1" resets both toolbar fields to "Z" and returns to the previous
            ' toolbar action; otherwise the GHU toolbar action runs with the current one.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)

            End If
        Catch ex As System.Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

End Class
