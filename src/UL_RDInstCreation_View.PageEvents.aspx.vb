' Runs the page lifecycle and server-click handlers for this screen. Page_Load sets up the client
' session-timeout script, sends users with no id to login, and checks menu access. On first load
' it builds the dataset, captions, schema and combos, or handles a return from a parent or Up
' action; on postback it restores those from ViewState and session. It then writes entity columns
' and the dataset back to storage. Click handlers pass toolbar codes to the toolbar routines, and
' btnHdnErrMsg resumes after a client message using the ViewState keys "IsFromPostBack",
' "IsFromEvent" and "PreTBAction". Every handler publishes exceptions and redirects to the error
' page.
#Region "NameSpaces Used"

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports WELNONO.UTILITIES

Imports System.Xml
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports OM_DEPOSITS.DEPOSITS_OM
Imports WELNONO.AMDUTIL

#End Region

Partial Public Class UL_RDInstCreation_View
    Inherits System.Web.UI.Page

#Region " Global Variable Declaration "


#End Region

#Region " Controls "

#End Region

#Region " Page_Load Handler: For Performing Tasks on Every Loading of Page"

    ''' <summary>
    ''' The order matters: the login and menu checks come before any dataset work. Storage and
    ''' session are persisted only when no early Exit Sub is taken.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim StrScript As String

            ' Session.Timeout is in minutes, and setTimeout needs milliseconds, so for example 20
            ' minutes becomes 20*60*1000 = 1200000.
            StrScript = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & CStr(Session.Timeout * 60 * 1000) & ")</script>"
            RegisterStartupScript("SessionExp", StrScript)
            ' An empty user id means no logged-in user, so a client redirect to login is
            ' registered and the rest of the load is skipped.
            If Session("evUsrId") = "" Then

                Dim scr As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", scr)
                Exit Sub
            End If
            ' IsChildPage does not survive between requests, so on postback it is read back from
            ' ViewState.
            If Not IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = Me.ViewState.Item("IsChildPage")
            End If

            Session("UNQID") = Session.SessionID ' CURRENT USER SESSION IS GETTING ASSIGNED TO UNIQUE ID SESSION VARIABLE

            ' The result array's element 0 is "-1" when the menu is valid; otherwise element 1
            ' holds the message. The page id is taken from position 1 of the hidden query-string
            ' value.
            Dim StrMnuVld() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            ' On the first refusal, IsFromPostBack is set and the message page is shown. On a
            ' later load with the flag already "True", the page goes up instead; btnHdnErrMsg
            ' checks the same flag.
            If StrMnuVld(0) <> "-1" Then
                If Me.ViewState.Item("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    Me.ViewState.Item("IsFromPostBack") = "True"
                    StrRtnErrMsg = StrMnuVld(1)
                    FnShowMsgPage("PB", False)
                    Exit Sub
                End If
            End If
            ' The screen type is moved from session into ViewState and the hidden field, then
            ' cleared from session so it applies to one page only.
            If Session("evScrType") <> Nothing And (Trim(Session("evScrType")) <> "") Then
                Me.ViewState.Item("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState.Item("ScrType"))
            End If
            GetEntColFrmStorage()
            ProcRefreshSessions()
            If Me.ViewState.Item("OMTaskGroup") <> Nothing Then ProcRegStartOMTask(Me.ViewState.Item("OMTaskGroup"), False)
            ' The child menu is always loaded in view mode (operation tag starting "V"); otherwise
            ' it loads only when DoLdCMenu is "Y".
            If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                If Me.ViewState.Item("DoLdCMenu") = "Y" Then ProcChildMenu()
            Else
                ProcChildMenu()
            End If
            If Not IsPostBack Then
                BtnParent.Visible = False
                BtnClose.Visible = False
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' Outside view mode, the dataset and entity variables start fresh.
                    FnInitDataset() : procInitEntVar()
                Else
                    ' The record comes from Add's dataset (Double columns) under the same session key:
                    ' its values are read into View's own all-String tables, which View writes "" into.
                    FnInitDataset()
                    ' ReadXml adds rows to the tables that already exist, so clearing them first
                    ' leaves only the copied record. If the session key is missing, the cast
                    ' yields Nothing and GetXml throws, which ends on the error page.
                    For Each dtView As DataTable In dsFlds.Tables : dtView.Rows.Clear() : Next
                    dsFlds.ReadXml(New IO.StringReader(CType(Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds"), DataSet).GetXml()), XmlReadMode.IgnoreSchema)
                End If
                ProcAsgnEntValues()
                ' The caption XML is built, filled with values and kept in ViewState, so postbacks
                ' can restore it without rebuilding.
                StrXmlCaption = FnXMLforCaption()
                Dim xmldoc As New XmlDocument
                xmldoc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(xmldoc)
                StrXmlCaption = xmldoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                Me.ViewState.Item("StrXmlCaption") = StrXmlCaption
                ' The dataset schema is saved the same way and handed to objOMan alongside the
                ' captions.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState.Item("StrDetXmlSchema") = StrDetXmlSchema
                ' BEGPH
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                ' ENDPH
                FnFillcombo(CBOAccType, "AcctTyp")
                ' The combos and checklist are filled only on first load; on postback the controls
                ' keep their items.
                FnFillcombo(CBOPrdSplRateID, "SplRt")
                FnFillChkList(CKLChargeID, "pchrge", HDNHDNCharge)
                FnFillcombo(CBOIntDev, "IntDv")

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If
                ' BtnTriggered is set by BtnParent or btnHdnErrMsg before leaving a page. It is
                ' removed as soon as it is read, so the re-entry work runs only once.
                If Session("BtnTriggered") IsNot Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The parent's toolbar action stored under page id + "PrntTlBarAXN"
                        ' becomes the operation tag. PreRender deletes that key on first load, so
                        ' it is only readable during this request.
                        FnChangeColValues("evOprtnTag", Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN"), False)
                        GetEntColFrmStorage()

                        GetDsfldsFrmSession()

                        ' The dataset sits under the generic "Dsflds" key while the task and
                        ' toolbar action run, then is read back into dsFlds and the key is
                        ' removed.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If
                ' Outside view mode, a child page shows Parent and restores its session values. A
                ' top-level page shows Close and cancels when the toolbar code is "Z" or empty.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then ProcCancelAction()
                    End If

                    Dim objResult As Object
                    objResult = FnPageInitFuncs()
                    ' FnPageInitFuncs returns "-1" on success. Any other value sets
                    ' IsFromPostBack, so the message reply later goes up, and shows the message
                    ' page for the first letter of the operation tag.
                    If objResult <> "-1" Then
                        Me.ViewState.Item("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    ' The current task group is remembered as the default for later requests.
                    Me.ViewState.Item("DefaultOMTask") = Me.ViewState.Item("OMTaskGroup")
                End If

            Else
                ' On postback, the schema and captions come from ViewState and the entity columns
                ' and dataset from storage and session.
                StrDetXmlSchema = Me.ViewState.Item("StrDetXmlSchema")
                StrXmlCaption = Me.ViewState.Item("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If

            ' These run on every request that gets this far, so the next postback finds the
            ' current entity columns and dataset.
            AsgnEntColintoStorage()

            AsgnDsfldsintoSession()

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Page_PreRender:"

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Dim StrScript As String
        Dim StrPageID As String
        Try
            StrPageID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' The per-page parent-action and CALLED keys are removed only on first load, after
            ' Page_Load has used them.
            If Not Page.IsPostBack Then

                If Not Session(StrPageID & "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(StrPageID & "PrntTlBarAXN")
                End If

                If Session(StrPageID & "CALLED") IsNot Nothing Then
                    Session.Remove(StrPageID & "CALLED")
                End If
            End If

            ' The pending task runs here only if no "ExecuteTask" script was registered earlier in
            ' this request, so it does not run twice.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            ''''Makes dynamic menus enable or disable etc
            StrScript = "<script language=JavaScript>"
            ' The client runs fnOnProcessEnd after each response; per the existing note, it
            ' enables or disables the dynamic menus.
            StrScript += "fnOnProcessEnd();<"
            StrScript += "/script>"
            RegisterStartupScript("OnProcessEnd", StrScript)

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Button Tool Hidden ServerClick Event "

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The toolbar code is trimmed so stray spaces from the hidden field do not change
            ' which action is matched.
            FnToolbarActions(ToolTxt.Value.Trim(), False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region " Button Hidden Server Click Event"

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            ' The attribute is added during the click, so it shows in this response's markup and
            ' later ones.
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim objResult As Object
            objResult = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            ' "-1" means success. Otherwise IsFromEvent becomes "True#btnHidden", which
            ' btnHdnErrMsg later splits on "#" to restore the flag and set focus back to
            ' btnHidden.
            If objResult <> "-1" Then
                Me.ViewState.Item("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' Calling a function to capture the Pop up messages returned by the OMController.
            FnAssgnSessValFrmOM()

            ' A non-empty evOMSplValue is registered as a startup script exactly as it is, so it
            ' must be complete script markup.
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim strscript As String
                strscript = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", strscript)
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region " GHUHidden_Server Click Event"

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' A "1" reply resets both toolbar fields to "Z" and returns to the previous action;
            ' any other value runs the GHU toolbar action.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim(), False)
            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "close Button code"

    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' The flag is set after ProcBtnUp, so the next first load of the page handles it at
            ' the BtnTriggered check in Page_Load.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "GetIt Button Server Click"

    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Hidden Error Message Button Server Click"

    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Dim StrErrMsgVal As String
        Dim StrEventArr As String() = Nothing

        Try
            StrErrMsgVal = HdnErrMsgvalue.Value

            ' "Y" accepts the message. The override is allowed, the operation tag goes back to
            ' PreTBAction, the same toolbar code runs again, and the reply is cleared.
            If StrErrMsgVal = "Y" Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", Me.ViewState.Item("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim(), True)
                HdnErrMsgvalue.Value = ""

            Else

                ' This is the reply to a refused menu or failed page init. The page goes up; child
                ' pages also set BtnUp for the page loaded next. The flag is then reset.
                If Me.ViewState.Item("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage = True Then
                        Session("BtnTriggered") = "BtnUp"
                    End If

                    Me.ViewState.Item("IsFromPostBack") = "False"
                    Exit Sub
                End If

                If Not IsNothing(Me.ViewState.Item("IsFromEvent")) Then

                    StrEventArr = Me.ViewState.Item("IsFromEvent").Split("#")

                    ' For example, "True#btnHidden" splits into two parts, so the flag becomes
                    ' "True" and focus moves to btnHidden. A value with more than two parts is
                    ' left unchanged.
                    Select Case StrEventArr.Length
                        Case 0
                            Me.ViewState.Item("IsFromEvent") = "False"

                        Case 1
                            Me.ViewState.Item("IsFromEvent") = StrEventArr(0)

                        Case 2
                            Me.ViewState.Item("IsFromEvent") = StrEventArr(0)
                            SetFocus(StrEventArr(1))

                    End Select
                End If

                If Me.ViewState.Item("IsFromEvent") <> "True" Then
                    ' After a "C" action whose returned message includes a PROCESS type on a page
                    ' with a child page, the operation tag is stored in OprtnTagTemp and the
                    ' previous action is forced to "M".
                    If ToolTxt.Value = "C" Then
                        If Me.FnIsMsgTypeExist(Me.ViewState.Item("StrRtnErrMsg"), UCase("Process")) Then
                            If blnHasChildPage = True Then
                                Me.ViewState.Item("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                Me.ViewState.Item("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    ' The dataset, operation tag and toolbar code are all put back to the state
                    ' before the action, and the record is marked as modified.
                    FnRetriveFromDs()
                    FnChangeColValues("evOprtnTag", Me.ViewState.Item("PreTBAction"), False)
                    ToolTxt.Value = Me.ViewState.Item("PreTBAction")
                    FnRecModifyStatus(True)

                    FnChangeToPreTBAction()
                Else
                    ' A reply to an event message only clears the flag and leaves the screen as it
                    ' is.
                    Me.ViewState.Item("IsFromEvent") = "False"
                End If

            End If

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

End Class
