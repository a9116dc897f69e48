' Dispatches the page's toolbar buttons. A one-letter action code is written into the operation
' tag column, a screen audit entry is recorded, and the matching page handler runs. When the
' current tag is "V", most codes instead record the chosen code in session under the screen id,
' save the entity and dataset state, and redirect to StrAddPageName. The redirect query string is
' rebuilt from the four values held in the hidden HdnPageQryStrVal field. The tag's previous last
' character is kept in ViewState "PreTBAction", so ProcMainPgOpenAction and the Execute path can
' recover the action that was active before this call.
Imports TTSQLCOMMON_DEPOSITS
Imports DAL_DEPOSITS
Imports TTActivityLog
Imports System.Web.Services
Imports TTDataAccess
Imports Validations_Deposits
Imports OM_DEPOSITS
Imports TTGlobal
Imports TTDeposits

Partial Class UL_ProdCharges_View
    Inherits System.Web.UI.Page
#Region "Toolbar Actions"
    ''' <summary>
    ''' Action is the one-letter toolbar code, matched case-sensitively by the Select below. When
    ''' blnFrmShowMsg is True, every branch skips its audit insert and the rest of the branch runs
    ''' unchanged.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If

            '---Here "PreTBAction" changes choice is made so that the stroed initial button action is passed to "ProcMainPgOpenAction()" to continue the operation
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' Positions 1 to 4 of the hidden field give menu id, screen id, menu path and access
            ' rights. For access rights a, menu b, screen c and path d, each redirect below builds
            ' StrAddPageName & "?ACR=a&MID=b&SCR=c&MPT=d", with "&CHILD=YES" appended when
            ' IsChildPage is True.
            Dim strSCRID As String = "", strMenuId As String = "", strMenuPath As String = "", strAccessRights As String = ""
            strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strSCRID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strMenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strAccessRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            ' All fifteen cases share the audit call, which passes the session values "UNQID" and
            ' "evUsrId", the menu id from position 1 and today's date formatted with
            ' Global_asax.DateFormat; only the label differs. A code that matches no case changes
            ' nothing and falls straight through to the storage calls after End Select.
            Select Case Action
                ' The "F" branch is audited as "Draft". Together with "C", it is one of only two
                ' branches that pass True as the third argument to FnChangeColValues.
                Case "F"
                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")

                    ' The tag is tested before it is overwritten, so this branch is taken only
                    ' while the screen is in "V". It must come before the FnChangeColValues call,
                    ' which would otherwise make the test fail.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The session key is built from the screen id, so a value written by one
                        ' screen id does not collide with another's. Session.Add with an existing
                        ' key replaces the earlier value.
                        Session.Add(strSCRID & "CALLED", "F")

                        FnChangeColValues("evOprtnTag", Action)
                        ' The new tag and the session key are stored before the redirect is
                        ' queued, so the saved state already carries the chosen action.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            ' With False as the second argument, the redirect does not end the
                            ' request. Execution continues past End Select, and the two storage
                            ' calls there run a second time.
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else
                        ' This path is for a tag other than "V": the page stays where it is and
                        ' the draft handler runs with the tag already set to "F".
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' "V" never redirects. It sets the tag and reopens the main page, which can read
                ' the previous action from ViewState "PreTBAction" saved above.
                Case "V"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                ' "D" is audited as "Delete". On the non-redirect path, it is the only branch that
                ' passes False explicitly as the third argument to FnChangeColValues.
                Case "D"
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")

                    'Session Varibale to identify window called with Delete
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else

                        ' ProcDeleteAction runs only after the tag reads "D".
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                ' "N" is audited as "Add" and follows the same redirect-or-handle pattern as "F",
                ' calling ProcAddAction when the tag is not "V".
                Case "N"
                    '===== Audit Trail Insert 
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    '----Session Varibale to identify window called with New

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                ' "M" is audited as "Modify". It redirects from "V"; otherwise it sets the tag and
                ' calls ProcEditAction.
                Case "M"

                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")

                    'Session Varibale to identify window called with Modify
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' "Z" (audited as "Cancel") differs from the other branches: from "V" it redirects
                ' only when the page is not a child page, and then leaves the function at once.
                Case "Z"
                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    '----Session Varibale to identify window called with Cancel
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' A child page in "V" gets no redirect here. Its session key, tag and
                        ' storage are already set, and it continues to the child check below.
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                            ' Exiting here skips the storage calls after End Select; they already
                            ' ran just above.
                            Exit Function
                        End If
                    End If
                    ' This runs for child pages whatever the earlier tag. ProcBtnUp runs, session
                    ' "BtnTriggered" is set to "BtnUp", and the function returns without changing
                    ' the tag on this path and without the final storage calls. For example, a
                    ' child page whose tag is "M" keeps "M".
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only non-child pages whose tag was not "V" get here. The tag becomes "Z"
                        ' before ProcCancelAction runs.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If
                ' "C" is audited as "Confirm". Like "F", it passes True as the third argument to
                ' FnChangeColValues before ProcConfirmAction.
                Case "C"
                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    '----Session Varibale to identify window called with Confirm

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                ' "A" is audited as "Approval" and calls ProcApprovalAction when the tag is not
                ' "V".
                Case "A"
                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    '----Session Varibale to identify window called with Approval
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If
                ' "R" is audited as "Reject" and calls ProcRejectAction when the tag is not "V".
                Case "R"
                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    '----Session Varibale to identify window called with Reject
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                ' "L" is audited as "Clear".
                Case "L"
                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    '----Session Varibale to identify window called with Clear

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else
                        ' Unlike every other non-redirect path, this one leaves the tag unchanged
                        ' before calling ProcClearAction, so the tag still holds the code in
                        ' effect before the button.
                        ProcClearAction()
                    End If

                ' "P" is audited as "Print". It only records the tag: there is no redirect and no
                ' handler call, so the page state changes only through the storage calls after End
                ' Select.
                Case "P"
                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    FnChangeColValues("evOprtnTag", Action)

                ' "H" is audited as "History" and calls ProcGetHistoryAction when the tag is not
                ' "V".
                Case "H"
                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    '----Session Varibale to identify window called with History
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If

                ' "G" is audited as "GetDraft" and calls ProcGetDraftAction when the tag is not
                ' "V".
                Case "G"
                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    '----Session Varibale to identify window called with Draft

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                ' "U" is audited as "GetUnauthorised" and calls ProcGetUnauthorised when the tag
                ' is not "V".
                Case "U"
                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    '----Session Varibale to identify window called with UnAuthorised
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' "E" is audited as "Execute". It is the only branch that resets the tag after its
                ' handler returns.
                Case "E"
                    '=====To insert Audit trail===============
                    If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    '----Session Varibale to identify window called with Execute

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strSCRID & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath, False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMenuId & "&SCR=" & strSCRID & "&MPT=" & strMenuPath & "&CHILD=YES", False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' The tag is put back to the character captured in "PreTBAction" at the
                        ' start. For example, with a tag of "M" it becomes "E" for
                        ' ProcExecuteAction and then returns to "M", so Execute does not leave the
                        ' screen in a new mode. If ProcExecuteAction throws, this line is skipped
                        ' and the tag stays "E".
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If
            End Select
            ' Every path that does not exit early reaches these two calls, so the final tag and
            ' field values are saved on each toolbar action, including unmatched codes.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch
            ' Exceptions are rethrown unchanged. Any tag or session change made before the failure
            ' is not rolled back.
            Throw
        End Try
    End Function
#End Region
End Class
