' Dispatches a one-letter toolbar code to the matching handler on this page, first writing a
' screen audit entry unless the caller suppresses it. The operation tag, read through
' FnRtnColValue and written through FnChangeColValues, chooses the path. While the tag is "V",
' most codes record the chosen code in Session, push entity columns and dataset fields into
' storage and session, and redirect to StrAddPageName with the same MID, SCR, MPT and ACR values.
' Otherwise the matching Proc handler runs in place. Every path that does not exit early ends by
' storing entity columns and dataset fields again.
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient


Partial Public Class UL_ProductEnt_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Action is a one-letter code such as "N", "M" or "E", and an unknown letter matches no Case,
    ''' so it only gets the closing storage calls. Passing blnFrmShowMsg as True skips the audit
    ''' write in every branch and changes nothing else. No value is ever assigned to the function
    ''' result, so callers can rely only on its side effects.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try

            ' Runs on every call, before any branch changes the tag, so ViewState always holds the
            ' last character of the tag as it was before the most recent toolbar action. For
            ' example, a tag of "M" stores "M". The "E" branch reads this value back to restore
            ' the tag.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' HdnPageQryStrVal carries the page's query values in one hidden field, and positions
            ' 1 to 4 are read out here. They are sent back as MID, SCR, MPT and ACR on every
            ' redirect, so the target page gets the same context.
            Dim strMainPgid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim strScrid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim strMptVal As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ' The ACR value is read at position 4 even though it comes first in the rebuilt query
            ' string. The query order and the hidden-field order differ, so keep each position
            ' paired with its own key.
            Dim StrACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)


            ' Each branch follows the same pattern: an audit row tagged with a readable action
            ' name, then a split on whether the tag is currently "V". The exceptions are "V",
            ' which never redirects, "P", which only sets the tag, and "Z", which also depends on
            ' IsChildPage.
            Select Case Action
                Case "F"
                    If Not blnFrmShowMsg Then

                        ' The audit call takes the session's unique id, the user id, the page id
                        ' from hidden position 1, and today's date with its time part dropped,
                        ' formatted with the application-wide DateFormat. The last argument
                        ' ("Draft" here) is the label that marks which button was used.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' When the page is in view mode, the action is not handled here. The state is
                    ' handed over through Session and the request is redirected to the entry page.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The key is the screen id plus "CALLED", so each screen keeps its own
                        ' pending action. Session.Add replaces any earlier value for the same key,
                        ' so only the latest action survives.
                        Session.Add(strScrid & "CALLED", "F")
                        ' Only "F" and "C" pass True as the third argument in their non-view
                        ' branches. Every view-mode hand-off passes False.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ' The tag must be changed before the state is stored, so that the stored
                        ' copy already carries the new action code when the redirected page reads
                        ' it.
                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Redirect with endResponse False does not stop this method. Execution
                            ' leaves the Select and still runs the closing AsgnEntColintoStorage
                            ' and AsgnDsfldsintoSession calls before the response is sent. The
                            ' CHILD=YES flag is added only when IsChildPage is true.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If
                    Else
                        ' This is the path when the page is already outside view mode: the tag
                        ' changes in place and the draft handler runs on this request without a
                        ' redirect.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                Case "V"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    ' "V" has no view-mode check, so choosing it always resets the tag to "V" and
                    ' reopens the main page data, whatever the current mode.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()
                Case "D"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrid & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If

                    Else
                        ' Delete, Add and Modify all follow the same order outside view mode: set
                        ' the tag first, then call the handler, so each handler sees its own
                        ' action code as the current tag.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                Case "N"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrid & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If
                Case "M"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strScrid & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcEditAction()
                    End If
                ' Cancel is the only branch whose result depends on IsChildPage as well as the
                ' view-mode check.
                Case "Z"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrid & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' In view mode, a child page does not redirect. It has already set the tag
                        ' to "Z" and stored state, and then falls through to the child handling
                        ' below.
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                            ' Exiting here skips the closing storage calls, which already ran a
                            ' few lines up for this case.
                            Exit Function
                        End If
                    End If
                    ' On a child page, cancel always ends with ProcBtnUp, whatever the mode. The
                    ' tag is not set to "Z" unless the view-mode block above already did it.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        ' The early exit means a child-page cancel never reaches the closing
                        ' storage calls. Session("BtnTriggered") is left as "BtnUp" for later
                        ' requests to read.
                        Exit Function
                    Else
                        ' A non-child page outside view mode is the only cancel path that runs
                        ' ProcCancelAction and then the closing storage calls.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcCancelAction()
                    End If


                Case "C"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strScrid & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If

                    Else
                        ' Like "F", confirm passes True here, unlike the other in-place actions.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                Case "A"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then


                        Session.Add(strScrid & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If
                Case "R"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrid & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If
                Case "L"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrid & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If

                    Else
                        ' Clear outside view mode leaves the tag unchanged, so ProcClearAction
                        ' runs under whatever action code was already set.
                        ProcClearAction()
                    End If
                Case "P"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' Print has no view-mode branch and calls no handler here: it only records the
                    ' audit entry and sets the tag to "P".
                    FnChangeColValues("evOprtnTag", Action, False)

                Case "H"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrid & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If
                Case "G"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrid & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If

                    Else

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()

                    End If

                Case "U"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrid & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If

                    Else

                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()

                    End If

                ' Execute is the only action that puts the previous tag back after its handler
                ' runs.
                Case "E"
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrid & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()

                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrACR & "&MID=" & strMainPgid & "&SCR=" & strScrid & "&MPT=" & strMptVal, False)
                        End If

                    Else
                        ' The tag is "E" only while ProcExecuteAction runs.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' This restores the code saved at the start of the call. For example, if
                        ' the tag was "M" before, it reads "M" again after execution. Because only
                        ' the last character was saved, a longer tag comes back as that single
                        ' character.
                        FnChangeColValues("evOprtnTag", CStr(Me.ViewState("PreTBAction")), False)

                    End If

            End Select

            ' This storage call runs for every action that does not exit early, including the
            ' view-mode hand-offs whose redirect did not end the response. Entity columns and
            ' dataset fields therefore reflect any tag change or handler result from the branch
            ' above.
            AsgnEntColintoStorage()

            AsgnDsfldsintoSession()

        Catch

            ' Any exception from a handler, audit call or redirect reaches the caller with its
            ' original stack trace. Nothing is caught or logged here.
            Throw

        End Try
    End Function
End Class
