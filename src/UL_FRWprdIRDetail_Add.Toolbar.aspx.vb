' Dispatches a single-letter toolbar command to the matching procedure of this page, and writes a
' screen audit entry first unless the caller passes blnFrmShowMsg as True. Most commands check the
' current operation tag: when it is "V", the command letter is stored in session, the tag is
' switched, state is saved and the browser is redirected to the add page; any other tag runs the
' matching Proc routine in place. Menu id, screen id, menu path and ACR come from positions 1 to 4
' of the hidden query-string field and are used to rebuild the redirect URL. Except where Cancel
' exits early, the entity columns and dataset fields are saved again at the end, so the stored tag
' matches what the branch left.
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW
Imports TTDataAccess.TTDataAccess
Imports OM_DEPOSITS
Imports DAL_DEPOSITS

Partial Public Class UL_FRWprdIRDetail_Add
    Inherits System.Web.UI.Page

#Region "Local Methods"

#Region "CommonCode"

    ''' <summary>
    ''' Action is the command letter and is compared case-sensitively with the literals below. When
    ''' blnFrmShowMsg is True, every branch skips only the audit insert and otherwise behaves the
    ''' same. The function has no Return statement, so callers always receive Nothing. Its effects
    ''' are the operation tag, session entries, ViewState, the saved state and any redirect.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try

            ' These four values are read once from the hidden field and reused in every redirect,
            ' so each branch rebuilds the same query string.
            Dim strMenuId As String
            Dim strMenuPath As String
            Dim strScrId As String
            Dim strACR As String

            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' The last character of the current tag is captured before any branch changes it, so
            ' Print and Execute can restore it afterwards. For example, a tag of "M" stores "M",
            ' and an empty tag stores an empty string.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1) 'Pass Present CMD Action Values In SESSION

            ' Positions 1 to 4 of the hidden field give menu id, screen id, menu path and ACR. The
            ' audit calls below read position 1 again, which is the same value as strMenuId.
            strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strMenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            ' There is no Case Else. A letter not listed here runs no branch and writes no audit
            ' record. It only refreshes PreTBAction and falls through to the save calls at the
            ' end.
            Select Case Action
                Case "F"
                    ' The audit record is stamped with today's date in the application's date
                    ' format and a label naming the command. This block repeats in every case with
                    ' only the label changed, and "Print" is logged even though Print never
                    ' redirects.
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' With tag "V", Draft is not run here. The letter is stored in session under
                    ' the screen id followed by "CALLED" (screen id "S1" gives the key
                    ' "S1CALLED"), the tag becomes "F", and the add page is loaded. Any other tag
                    ' runs the draft procedure directly.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' State is saved before the redirect, so the stored data already carries
                        ' the new tag and the current field values when the add page is requested.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        ' The only difference between the two URLs is the extra CHILD=YES for
                        ' child pages. Redirect is called with endResponse False, so the request
                        ' is not aborted: execution continues past the Select and runs the save
                        ' calls again.
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft, like Confirm, passes True as a third argument to
                        ' FnChangeColValues on the in-place path. Every other command uses the
                        ' two-argument form.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View has no "V" check and never redirects. It always sets the tag to "V" and
                ' reopens the main page, whatever the previous tag was.
                Case "V"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                Case "D"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    ' Delete follows the same pattern as Draft: from "V" it redirects with "D"
                    ' stored in session, otherwise it runs ProcDeleteAction in place with the tag
                    ' set to "D".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If
                Case "N"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    ' Add uses the same redirect-or-run pattern. After a redirect from "V", the
                    ' tag is left as "N" for the next request.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                Case "M"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    ' Modify uses the same pattern. Only the in-place path calls ProcEditAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                ' Cancel is the only command with early exits. Each Exit Function skips the save
                ' calls at the end of the function.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' From tag "V" on a non-child page, Cancel redirects and exits at once. On a
                    ' child page, the tag is switched and state is saved, but nothing is
                    ' redirected, and control drops to the child-page check below.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    ' Every Cancel on a child page ends here, whatever the tag. It calls
                    ' ProcBtnUp, marks BtnTriggered as "BtnUp" in session and exits. For example,
                    ' a child page with tag "M" skips the "V" block, so the tag stays "M".
                    If IsChildPage = True Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' This path is reached only on a non-child page whose tag was not "V".
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If
                Case "C"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    ' Confirm uses the shared redirect pattern from "V". On the in-place path it
                    ' uses the three-argument tag change.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True) 'Updated for Handling Error in Confirm Case
                        ProcConfirmAction()
                    End If
                Case "A"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    ' Approval follows the shared pattern, with ProcApprovalAction on the in-place
                    ' path.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If
                Case "R"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    ' Reject follows the shared pattern, with ProcRejectAction on the in-place
                    ' path.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                Case "L"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    ' Clear redirects from "V" like the other commands.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Unlike the other in-place paths, Clear does not set the tag to "L", so
                        ' the tag keeps its previous value while ProcClearAction runs.
                        ProcClearAction()
                    End If
                ' Print never checks for "V" and never redirects. The tag is "P" only while
                ' ProcPrintAction runs and is then put back from PreTBAction.
                Case "P"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' Trace: with a tag of "M" before the call, PreTBAction holds "M", the tag
                    ' becomes "P" for printing and ends as "M" again.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction")) 'Reset event OperationTag to PreviousAction 
                Case "H"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "History")
                    End If
                    ' History follows the shared pattern, with ProcGetHistoryAction on the
                    ' in-place path.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If
                Case "G"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    ' Get Draft follows the shared pattern, with ProcGetDraftAction on the
                    ' in-place path.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                Case "U"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    ' The unauthorised-records command follows the shared pattern and stores "U"
                    ' in session when redirecting.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                Case "E"
                    If blnFrmShowMsg = False Then
                        'Insert Audit call updated to common call
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(System.DateTime.Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    ' Execute stores "E" in session and redirects from "V". After that redirect
                    ' the tag stays "E", because the restore below runs only on the in-place path.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMenuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' On the in-place path, the tag is "E" only while ProcExecuteAction runs,
                        ' then it returns to its earlier value, in the same way as Print.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction")) 'Reset event OperationTag to PreviousAction 
                    End If
            End Select

            ' These save calls run after every branch except the early Cancel exits. Because the
            ' redirects do not end the response, they also run after a redirect, saving whatever
            ' tag the branch left.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' A bare Throw rethrows the caught exception with its original stack trace. No
            ' recovery happens, so the tag or session may already have changed when an error
            ' reaches the caller.
            Throw
        End Try
    End Function
#End Region

#End Region

End Class
