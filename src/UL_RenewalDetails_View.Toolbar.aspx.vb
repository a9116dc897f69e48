' Dispatches a one-letter toolbar action code for the renewal details view page: it writes an
' audit entry, then either hands the action off to another page or runs this page's own handler.
' The page's current mode is kept in the entity column "evOprtnTag". When that mode is "V", most
' actions record the chosen code in session under the screen code plus "CALLED", save the entity
' columns and dataset fields, and redirect to the add page with the query-string values held in
' HdnPageQryStrVal. In any other mode the tag is switched to the action and the matching Proc
' handler runs in place. The entity state is saved again after the dispatch, so the next request
' sees the changed tag.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports WELNONOFRW.FRW.Variables
Imports WELNONOFRW.FRW.TTAuditTrail

Partial Public Class UL_RenewalDetails_View
    Inherits System.Web.UI.Page

#Region "Toolbar Actions"

    ''' <summary>
    ''' Toolbar Action Function
    ''' </summary>
    ''' <param name="Action">Toolbar Action name</param>
    ''' <param name="blnFrmShowMsg">This flag is checked if Audit trail was passed already and no need to pass it again</param>
    ''' <remarks>This function takes Action passed in form of string and execute the respective action</remarks>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If Not blnFrmShowMsg And (Right(FnRtnColValue("evOprtnTag"), 1) = Action) Then
            End If
            ' Keeps the last character of the mode tag as it was before this action changes it.
            ' Print, and Execute outside view mode, read it back to restore the mode once their
            ' handler finishes. It is overwritten on every call, so only the immediately previous
            ' mode is remembered.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' These four values come from fixed positions 1 to 4 of the hidden field's packed
            ' query-string text. Every redirect below forwards them unchanged as MID, SCR, MPT and
            ' ACR. strSCR also prefixes the session key that records which action sent the user
            ' away.
            Dim strMID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim strSCR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim strMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim strACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            ' An Action code that matches no Case does nothing here, but still reaches the storage
            ' calls after End Select. Codes are compared as whole strings, so only the exact
            ' letters below are handled.
            Select Case Action

                Case "F" 'Draft Action

                    ' blnFrmShowMsg skips only the audit insert; the mode switch and the handler
                    ' still run. Every case has this guard, so a second pass after a message
                    ' prompt does not log the same action twice.
                    If Not blnFrmShowMsg Then

                        ' The audit row takes the session's unique ID and user ID, the MID value,
                        ' today's date formatted with Global_asax.DateFormat, and a label naming
                        ' the action. Only the label differs between cases.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If


                    ' Mode "V" means the page is showing a record. From there the action is
                    ' carried out on the add page rather than here, so the state must be saved
                    ' before leaving.
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        ' Session.Add replaces any earlier value under the same key, so the entry
                        ' always holds the latest action sent from this screen. Example: with SCR
                        ' "ABC" and a Draft action, Session("ABCCALLED") becomes "F".
                        Session.Add(strSCR + "CALLED", "F")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        ' Both stores must be written before the redirect, because the target page
                        ' reads state from storage and session, not from this page's controls.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()


                        If IsChildPage Then
                            ' Passing False to Response.Redirect keeps the request running, so
                            ' execution continues past End Select and the storage calls at the end
                            ' of the function run again. CHILD=YES is added only when this page is
                            ' itself a child page, so the target page knows to act as one.
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Unlike most cases, Draft passes True as a third argument when changing
                        ' the tag. Confirm does the same.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()

                    End If


                ' View has no redirect branch. It always sets the tag to "V" and reopens the main
                ' page in place, which puts the page back into the mode the other cases test for.
                Case "V" 'View Action
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()

                Case "D" 'Delete Action
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    ' Same view-mode hand-off as Draft, recording "D" as the calling action.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR + "CALLED", "D")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()


                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()

                    End If
                ' New is audited under the label "Add". Outside view mode it runs ProcAddAction in
                ' place.
                Case "N" 'New Action
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR + "CALLED", "N")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)

                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If

                ' Code "M" is audited as "Modify". Outside view mode it runs ProcEditAction.
                Case "M" 'Update Action
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strSCR + "CALLED", "M")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)

                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)

                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()

                    End If

                ' Cancel breaks the common pattern. In view mode a main page redirects and stops,
                ' while a child page saves its state but does not redirect, and drops to the child
                ' handling below.
                Case "Z" ''Cancel Action
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR + "CALLED", "Z")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                            ' Exit Function here skips the storage calls at the end of the
                            ' function; they already ran just above.
                            Exit Function
                        End If

                    End If

                    ' Reached from view mode on a child page and from any other mode. A child page
                    ' always leaves through ProcBtnUp without changing the tag, while a main page
                    ' switches to "Z" and cancels in place.
                    If IsChildPage Then
                        ProcBtnUp()
                        'EntityState would have been passed from the Child page already
                        Session("BtnTriggered") = "BtnUp"
                        ' Leaving here skips the storage calls after End Select, so the entity
                        ' state passed from the child page is not overwritten by this page.
                        Exit Function
                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()

                    End If

                Case "C" 'Confirm Action

                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCR + "CALLED", "C")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        ' Outside view mode Confirm passes True when changing the tag, as Draft
                        ' does, before ProcConfirmAction runs.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                ' Approve is audited as "Approval". Outside view mode ProcApprovalAction runs.
                Case "A" 'Approve Action
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strSCR + "CALLED", "A")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If

                ' Reject uses the same hand-off from view mode. Otherwise it switches the tag to
                ' "R" and runs ProcRejectAction.
                Case "R" 'Reject Action
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strSCR + "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If


                Case "L" 'Clear Action
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strSCR + "CALLED", "L")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode Clear leaves the tag unchanged, unlike the other
                        ' cases, so the page stays in its current mode while ProcClearAction runs.
                        ProcClearAction()
                    End If

                ' Print has no redirect branch and runs in place from any mode.
                Case "P" 'Print Action
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' Restores the mode saved at the start, so Print only borrows the tag.
                    ' Example: in mode "M", the tag becomes "P" during ProcPrintAction and returns
                    ' to "M" afterwards.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                Case "H" 'Get History Action
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strSCR + "CALLED", "H")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If


                ' Get Draft, History and Get Unauthorised fetch data, yet from view mode they
                ' still hand off to the add page. Their Proc handlers run here only in other
                ' modes.
                Case "G" 'Get Draft Action
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strSCR + "CALLED", "G")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()


                    End If


                ' Audited as "GetUnauthorised". The handler runs in place only when the page is
                ' not in view mode.
                Case "U" 'Get Unauthorised Action
                    If Not blnFrmShowMsg Then

                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strSCR + "CALLED", "U")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()


                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' Execute hands off from view mode like the others. Only when it runs in place
                ' does it restore the previous mode afterwards, as Print does.
                Case "E" 'Execute Action
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                         FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(strSCR + "CALLED", "E")

                        FnChangeColValues("evOprtnTag", Action) 'This will be used for switching button to remain in same mode after coming back from Child Page

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMID & "&SCR=" & strSCR & "&MPT=" & strMPT & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Without this restore the tag would stay "E", and the next call would
                        ' save "E" as the previous mode.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If
            End Select


            ' Saves the tag and fields on every handled path except the two Exit Function points
            ' under Cancel. On redirect paths this repeats the save made before Response.Redirect.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch
            ' A bare Throw rethrows the caught exception with its original stack trace. Any
            ' failure from the audit, storage or handler calls therefore reaches the caller
            ' unchanged; the Try adds no recovery.
            Throw

        End Try

    End Function
#End Region

End Class
