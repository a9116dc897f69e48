' Handles the page's toolbar buttons, each identified by a one-letter action code, and routes each
' press either to a redirect or to a per-action handler on this page. For most actions the choice
' depends on the current operation tag read through FnRtnColValue("evOprtnTag"): when it is "V"
' the action is recorded in session, entity and dataset state is saved, and the browser is sent to
' StrAddPageName with the page's query-string values; otherwise the tag is switched and the
' matching Proc handler runs here. The previous tag is kept in ViewState("PreTBAction") so Print
' and Execute can restore it afterwards. Unless Cancel exits early, state is saved again once the
' action is done.
Imports TTsql
Imports Microsoft.VisualBasic
Imports System.Web.UI.WebControls
Imports System.Web
Imports TTCustomer
Imports TTSession
Imports System.Web.UI
Imports TTImplementation
Imports TTTransaction
Imports TTWorkFlow
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Web.HttpContext
Imports System.Xml.XPath
Imports TTDataAccess
Imports DAL_DEPOSITS
Imports OM_DEPOSITS
Imports System.Web.HttpServerUtility
Imports TTDateWeb
Imports TTAuditTrail
Imports TTFrameWork
Imports TTCustomerMx

Partial Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Action is the button's letter code; passing blnFrmShowMsg as True suppresses the audit-trail
    ''' entry that every case otherwise writes before doing its work, so a repeat call for the same
    ''' press does not log it twice.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try

            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Keeps only the last character of the current tag, so a tag of "M" is stored as "M";
            ' Print and Execute read this back to put the tag to its value from before the button
            ' was pressed.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' These four values come from the hidden field HdnPageQryStrVal and become, in order,
            ' the MID, SCR, MPT and ACR parameters of every redirect below; StrPageName also
            ' prefixes the session key that records which button was pressed.
            Dim StrMyId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID)
            Dim StrPageName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            Dim StrMptTitle As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MPT)
            Dim StrAcr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.ACR)
            ' A letter that matches no case changes nothing here, but the storage calls after End
            ' Select still run.
            Select Case Action

                ' Draft: the audit label passed last ("Draft") is the only part of the audit call
                ' that differs between cases; the date is today's, formatted with
                ' Global_asax.DateFormat.
                Case "F" 'Draft
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' In the "V" state the action is not performed here; it is handed to
                    ' StrAddPageName, which can read the pressed letter from Session(StrPageName &
                    ' "CALLED"), e.g. SCR "XYZ" gives key "XYZCALLED" with value "F".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add replaces any value already stored under the key, so only the
                        ' latest button pressed for this page is kept.
                        Session.Add(StrPageName & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' The tag is changed before saving, so the stored columns already carry
                        ' the new action letter when the target page loads them.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Passing False to Response.Redirect does not end the response, so
                            ' execution continues past End Select and the storage calls there run
                            ' a second time; child pages add CHILD=YES so the target page knows
                            ' how it was opened.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Unlike most cases, Draft passes a third argument True to
                        ' FnChangeColValues; Confirm is the only other case that does so.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If

                ' View never redirects: whatever the current tag is, it becomes "V" and the main
                ' page is reopened in place.
                Case "V" 'View

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()

                ' Delete follows the same pattern as Draft: redirect from the "V" state, otherwise
                ' set the tag and run the delete handler here.
                Case "D" 'Delete

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(StrPageName & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If

                ' Add: from the "V" state the add page opens with "N" stored in session; otherwise
                ' ProcAddAction runs on this page.
                Case "N" 'Add
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(StrPageName & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If

                ' Modify, as its audit label shows; same redirect-or-handle split, ending in
                ' ProcEditAction when not in the "V" state.
                Case "M"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(StrPageName & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If

                ' Cancel is the only case that can leave the function early, skipping the storage
                ' calls after End Select.
                Case "Z" 'Cancel
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        ' In the "V" state the tag and session are updated and state is saved
                        ' here, but only a non-child page redirects and exits; a child page falls
                        ' through to the child check below with the tag already set to "Z".
                        Session.Add(StrPageName & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If (Not IsChildPage) Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    ' On a child page Cancel never reaches ProcCancelAction; ProcBtnUp runs and
                    ' Session("BtnTriggered") is set to "BtnUp" instead, then the function exits
                    ' without the final save.
                    If (IsChildPage) Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a non-child page outside the "V" state gets here; it sets "Z" and
                        ' then still reaches the final save after End Select.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If

                ' Confirm: from "V" it redirects; otherwise the tag is changed with the extra True
                ' argument, as in Draft, before ProcConfirmAction.
                Case "C" 'Confirm

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrPageName & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                ' Approval, per its audit label; outside the "V" state ProcApprovalAction runs
                ' with the tag set to "A".
                Case "A"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(StrPageName & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
        & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If

                ' Reject, per its audit label; same shape as Approval, ending in ProcRejectAction.
                Case "R"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrPageName & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
        & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                ' Clear differs from the other redirecting cases in its else branch, which does
                ' not change the tag.
                Case "L" 'Clear

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(StrPageName & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' ProcClearAction therefore runs with the tag left at whatever it was
                        ' before the button was pressed.
                        ProcClearAction()
                    End If

                ' Print has no "V" redirect branch; it always prints in place and then restores
                ' the previous tag.
                Case "P"

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' The tag is set to "P" only while ProcPrintAction runs; for example, a tag of
                    ' "M" becomes "P" and then goes back to "M" from ViewState("PreTBAction").
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))

                ' History: from "V" it redirects with "H" in session; otherwise
                ' ProcGetHistoryAction runs here with the tag set to "H".
                Case "H" 'get History--Previously Approved Version
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(StrPageName & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If

                ' Get Draft follows the same split, running ProcGetDraftAction when the tag is not
                ' "V".
                Case "G" ' Get Draft
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(StrPageName & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                ' Get Unauthorised follows the same split, running ProcGetUnauthorised when the
                ' tag is not "V".
                Case "U" 'Get UnAuthorised

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(StrPageName & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If

                ' Execute redirects from "V" like the other actions, but when handled here it
                ' restores the previous tag afterwards, as Print does.
                Case "E" 'Execute

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then

                        Session.Add(StrPageName & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMyId & "&SCR=" & StrPageName & "&MPT=" & StrMptTitle _
                    & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Restoring from ViewState returns the tag to its pre-Execute value, e.g.
                        ' "A" to "E" and back to "A", so the saved state below does not keep "E".
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If

            End Select
            ' Runs for every case except the two Cancel exits, including after a redirect with
            ' False, so the stored entity columns and session fields reflect the tag and values
            ' left by the handler.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its original stack trace; nothing is
            ' logged or changed here before it reaches the caller.
            Throw
        End Try
    End Function

End Class
