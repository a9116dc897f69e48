' Handles the toolbar buttons of the product entry add page: one dispatcher turns a single-letter
' action code into an audit entry, a change of the "evOprtnTag" column, and a call to the matching
' Proc*Action routine. The page's state is shared through that column, the hidden field
' HdnPageQryStrVal, ViewState "PreTBAction" and several Session keys. When the current tag is "V",
' most actions do not run their routine here. Instead they store the pending action in Session,
' save the entry columns and dataset fields, and redirect to StrAddPageName, where the action is
' picked up. After a branch finishes, the entry state is saved again unless the Cancel path exits
' early.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TA.WebMsgBox
Imports Microsoft.VisualBasic
Imports DAL_DEPOSITS.clsCommon
Imports System.Data.OleDb
Imports System.Web
Partial Public Class UL_ProductEnt_Add
    Inherits System.Web.UI.Page

#Region " Function FnToolbarActions "

    'CHANGE FnToolbarActions FOR FRM TOOL BAR ACTION
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' Action is one uppercase letter matched against the Select Case below; a letter with no
        ' Case only updates ViewState and saves state at the end. blnFrmShowMsg = True skips the
        ' audit insert, so a caller re-running an action from a message box does not log it twice.
        Try

            ' The four values below come from positions 1 to 4 of HdnPageQryStrVal and are written
            ' back into the redirect query string as MID, SCR, MPT and ACR.
            Dim strMenuId As String
            Dim strScreenId As String
            Dim strModeTyp As String
            Dim strAcr As String
            Dim strFnAction As String

            If blnFrmShowMsg = False And Microsoft.VisualBasic.Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If


            'maintain the Last tbAction in ViewState
            Me.ViewState("PreTBAction") = Microsoft.VisualBasic.Right(FnRtnColValue("evOprtnTag"), 1)

            ' Position 1 (menu id) is also read again directly in every audit call below.
            strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strScreenId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strModeTyp = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' Copied so the Select Case and every FnChangeColValues call use the same code that
            ' was passed in.
            strFnAction = Action

            'By passing Action into Select Case Switch 
            Select Case strFnAction

                ' "F" and the other cases that follow it share one shape: optional audit, then
                ' either hand the action to the add page (when the tag is "V") or run the local
                ' routine.
                Case "F"
                    If blnFrmShowMsg = False Then
                        ' The audit date is today's date with no time part, formatted with
                        ' Global_asax.DateFormat; the last argument is the label for the action.
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' A tag of "V" means the page is in view mode, so the action is forwarded to
                    ' the add page rather than processed here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Keyed by screen id so the target page can tell which toolbar action
                        ' brought it there; Session.Add overwrites an existing value under the
                        ' same key.
                        Session.Add(strScreenId & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        ' State must be saved before the redirect, because the target page
                        ' rebuilds the entry from storage and Session, not from this page's
                        ' controls.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' IsChildPage adds CHILD=YES to the URL. Passing False to Redirect does
                        ' not end the response, so the code after the Select Case still runs and
                        ' saves the state a second time.
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If
                    Else
                        ' Only "F" and "C" pass True as the third argument to FnChangeColValues;
                        ' every other branch uses the two-argument form.
                        FnChangeColValues("evOprtnTag", strFnAction, True)
                        ProcDraftAction()
                    End If
                ' "V" has no redirect path: it always sets the tag to "V" and reopens the main
                ' page through ProcMainPgOpenAction.
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", strFnAction)
                    ProcMainPgOpenAction()
                ' Same forwarding logic as "F"; otherwise the tag becomes "D" before
                ' ProcDeleteAction, so the routine sees the new mode.
                Case "D"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", strFnAction)
                        ProcDeleteAction()
                    End If
                ' Same forwarding logic; in place, the tag is set to "N" before ProcAddAction
                ' runs.
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", strFnAction)
                        ProcAddAction()
                    End If
                ' Same forwarding logic; in place, the tag is set to "M" before ProcEditAction
                ' runs.
                Case "M"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", strFnAction)
                        ProcEditAction()
                    End If
                ' Cancel differs from the other cases: its exits and its child handling depend on
                ' whether the tag is "V" and on IsChildPage together.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    'If the main entry cancel is clicked from child windows
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' In view mode the cancel is still stored and the state saved, but the
                        ' redirect happens only on a non-child page.
                        Session.Add(strScreenId & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                            ' Exit Function skips the final save, which has already happened just
                            ' above.
                            Exit Function
                        End If
                    End If

                    'If the child entry cancel is clicked from child child windows
                    If IsChildPage = True Then
                        ProcBtnUp()
                        Session.Item("BtnTriggered") = "BtnUp"
                        ' Exiting here skips the final save, so ProcBtnUp's effects are not
                        ' followed by AsgnEntColintoStorage or AsgnDsfldsintoSession.
                        Exit Function
                    Else
                        ' Only a non-child page that was not in view mode reaches here, so the tag
                        ' is set to "Z" just before ProcCancelAction.
                        FnChangeColValues("evOprtnTag", strFnAction)
                        ProcCancelAction()

                    End If
                ' Confirm follows the same pattern as "F", including the True third argument to
                ' FnChangeColValues.
                Case "C"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", strFnAction, True)
                        ProcConfirmAction()
                    End If
                ' Approval: forwarded from view mode, otherwise the tag is set to "A" and
                ' ProcApprovalAction runs.
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", strFnAction)
                        ProcApprovalAction()
                    End If
                ' Reject: forwarded from view mode, otherwise the tag is set to "R" and
                ' ProcRejectAction runs.
                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", strFnAction)
                        ProcRejectAction()
                    End If
                ' Clear forwards like the others, but the in-place branch does not change the tag,
                ' so the previous mode stays after ProcClearAction.
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If
                    Else
                        ProcClearAction()
                    End If
                ' Print only audits and sets the tag; no routine is called, and there is no
                ' view-mode redirect.
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", strFnAction)
                ' History: forwarded from view mode, otherwise the tag is set to "H" and
                ' ProcGetHistoryAction runs.
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", strFnAction)
                        ProcGetHistoryAction()
                    End If
                ' Get draft: forwarded from view mode, otherwise the tag is set to "G" and
                ' ProcGetDraftAction runs.
                Case "G"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", strFnAction)
                        ProcGetDraftAction()
                    End If
                ' Get unauthorised: forwarded from view mode, otherwise the tag is set to "U" and
                ' ProcGetUnauthorised runs.
                Case "U"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", strFnAction)
                        ProcGetUnauthorised()
                    End If
                ' Execute forwards like the others from view mode; in place, the tag is "E" only
                ' while ProcExecuteAction runs.
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CType(Session.Item("UNQID"), String), "Screen", CType(Session.Item("evUsrId"), String), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenId & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", strFnAction)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuId & "&SCR=" & strScreenId & "&MPT=" & strModeTyp, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", strFnAction)
                        ProcExecuteAction()
                        ' The tag is restored from ViewState, captured at the top before any
                        ' change. For example, if the tag ended in "M" and Action is "E",
                        ' PreTBAction holds "M", the tag is "E" during ProcExecuteAction, then
                        ' returns to "M".
                        FnChangeColValues("evOprtnTag", CStr(Me.ViewState("PreTBAction")))
                    End If
            End Select
            ' This runs after every branch except the Cancel exits, including unmatched letters
            ' and the redirect paths. Those have already saved once, so their save repeats here
            ' with the same values.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch ex As Exception
            ' Throw without an argument rethrows the exception with its stack trace intact, so
            ' callers see where the failure started inside the Proc*Action routines.
            Throw
        End Try
    End Function


#End Region

End Class
