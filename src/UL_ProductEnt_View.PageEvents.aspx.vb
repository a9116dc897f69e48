' Handles the server-side postbacks of a product entry page: a prerender step that clears
' per-request session flags on first load and registers client scripts, and click handlers for
' hidden buttons that run toolbar actions, message replies, navigation and retrieval. Each handler
' passes the work to the class's Fn and Proc helpers. The handlers share state through the
' ViewState keys IsFromEvent, IsFromPostBack and PreTBAction, the hidden fields ToolTxt and
' HdnErrMsgvalue, and session entries prefixed by the request id. Each handler catches any
' exception, publishes it, stores a localized message in Session("TTErrMsg") and redirects to the
' shared error page.
Imports System.Resources
Imports System.Data.SqlClient
Imports TTDataAccess
Imports TTDataAccess.DBHelper
Imports System
Imports System.Data
Imports DAL_DEPOSITS
Imports DAL_DEPOSITS.DAL_DEPOSITS
Imports DAL_DEPOSITS.DAL_DEPOSITS.Tran_Banking_Default
Imports DAL_DEPOSITS.DAL_DEPOSITS.InvestProc_Banking_Default
Imports WELNONOFRW.FRW

Partial Class UL_ProductEnt_View
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "
#End Region

    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Dim strScript As String
        Dim strScrId As String
        Try
            ' The request id is the second value held in the hidden page query string field, and
            ' session keys are prefixed with it so that requests in one session keep separate
            ' flags.
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) 'request id
            If Not IsPostBack Then
                ' On first load only, the toolbar-action and called flags left under this request
                ' id are removed, while postbacks keep them.
                If Not Session(strScrId & "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(strScrId & "PrntTlBarAXN")
                End If
                If Not Session(strScrId & "CALLED") Is Nothing Then
                    Session.Remove(strScrId & "CALLED")
                End If
            End If

            ' FnExecuteTask is skipped when a startup script keyed ExecuteTask is already
            ' registered for this response.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True) 'Added for execute task after process end
            End If
            strScript = "<script language=JavaScript>"
            strScript += "fnOnProcessEnd();<"
            strScript += "/script>"
            ' The fixed key OnProcessEnd means fnOnProcessEnd is registered once per response and
            ' runs on the client after the page loads.
            RegisterStartupScript("OnProcessEnd", strScript)
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' ToolTxt carries the toolbar action code set on the client, and False marks the
            ' normal path, whereas btnHdnErrMsg passes True after the user accepts a message.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Dim Rtn_Val As Object
        Dim strOMSplValue As String
        Try
            ' Later clicks on this button call fnOnProcessStart on the client before posting back.
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")

            Rtn_Val = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            ' A return other than "-1" shows a message page and stops before retrieval. The flag
            ' "True#btnHidden" splits in btnHdnErrMsg into {"True", "btnHidden"}, so IsFromEvent
            ' becomes "True" and focus returns to btnHidden.
            If Rtn_Val <> "-1" Then
                Me.ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            ' Otherwise data is reloaded and session values are refreshed, and any script text in
            ' evOMSplValue is emitted as a startup script keyed btnHidden.
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            If FnRtnColValue("evOMSplValue") <> "" Then
                strOMSplValue = FnRtnColValue("evOMSplValue")
                Me.RegisterStartupScript("btnHidden", strOMSplValue)
            End If
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' The value "1" sets both the current and previous toolbar codes to "Z" before
            ' reverting to the previous toolbar action, while other values continue the normal
            ' toolbar flow.
            If HdnErrMsgvalue.Value = "1" Then                  'GHU on itself
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else                                                'GHU others & continue Normal flow
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' BtnTriggered records which navigation button fired after ProcBtnUp completes.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Dim strHdnErrMsg As String
        Dim arrMsg() As String

        Try
            strHdnErrMsg = HdnErrMsgvalue.Value
            'Check: if error messages are not for process purpose
            If strHdnErrMsg = "Y" Then                      '-- Yes
                blnAllowOverride = True
                'Change the movement of action
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else                                            '-- Change message reverse effect
                ' For any other reply, a message raised during a postback moves back up one level,
                ' sets BtnTriggered to BtnUp on child pages and resets the flag.
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    'Handle the BtnTriggered session value properly
                    If IsChildPage Then
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    Me.ViewState("IsFromPostBack") = "False"
                    Exit Sub
                End If
                ' IsFromEvent is reduced to the part before "#", and when a second part exists,
                ' focus moves to the control it names.
                If Not IsNothing(Me.ViewState("IsFromEvent")) Then
                    arrMsg = Me.ViewState("IsFromEvent").Split("#")
                    Select Case arrMsg.Length
                        Case 0
                            Me.ViewState("IsFromEvent") = "False"
                        Case 1
                            Me.ViewState("IsFromEvent") = arrMsg(0)
                        Case 2
                            Me.ViewState("IsFromEvent") = arrMsg(0)
                            SetFocus(arrMsg(1))
                    End Select
                End If
                ' When the message did not come from an event and the action was "C" with a
                ' Process-type message on a page with child pages, the current evOprtnTag is saved
                ' in OprtnTagTemp and the previous action is forced to "M". The record is then
                ' reloaded, and the tag and ToolTxt are set back to the previous action.
                If Me.ViewState("IsFromEvent") <> "True" Then
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(Me.ViewState("StrRtnErrMsg"), UCase("Process")) Then
                            If blnHasChildPage Then
                                Me.ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                Me.ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    FnRetriveFromDs()
                    'Change the movement of action
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ' A message from an event only resets the flag to "False", so the next reply
                    ' takes the reversal path.
                    Me.ViewState("IsFromEvent") = "False"
                End If

            End If
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

End Class
