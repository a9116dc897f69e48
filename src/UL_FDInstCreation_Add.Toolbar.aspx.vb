' Dispatches the page's toolbar commands, each a one-letter action code, and keeps the operation
' tag column "evOprtnTag" in step with them. When blnFrmShowMsg is False, every command first
' writes a screen audit row labelled with its action. While the tag is "V", most commands hand off
' instead of acting: they record the code in Session, set the tag, copy entity and dataset fields
' into storage and Session, and redirect to StrAddPageName. In any other mode the matching
' Proc*Action routine runs on this page. After the Select, the same two storage calls run again
' unless a branch exits early.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTSharedCompLogicWeb
Imports TTControlsWeb
Imports TTCControlWeb.TT
Imports TTDateWeb.DateControlWeb
Imports TTTextWeb.TextControlWeb
Imports System.Web
Imports System.Web.Script.Services
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.UI.HtmlControls
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports TTAuditTrail
Imports COMMON_DEPOSITS
Imports ProjConst.ProjectConstants
Imports THEDAL
Partial Public Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page
    '
#Region "Private Function"
    '--------------------------------------------------------------------------------------------------
    ' Function      : FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
    ' Purpose       : This function makes generate call to the business layer to take the action whether 
    '                 Save/Delete depending on user action
    '--------------------------------------------------------------------------------------------------
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)   '
        ' The Catch only rethrows, so any failure in the audit, redirect or Proc*Action calls
        ' reaches the caller unchanged and the final storage calls are skipped.
        Try
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' The last character of the current tag is kept across postbacks so that one-time
            ' commands (Print, and Execute outside view mode) can put the tag back to this value
            ' once they finish.
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1) ' save previous action state
            ' Positions 1 to 4 of the hidden query-string value supply the menu id, page name,
            ' page mode and ACR. They are only used to rebuild the redirect URL and the Session
            ' key; the audit calls read position 1 again directly.
            Dim strMenuID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)    '
            Dim strPageName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)  '
            Dim strPageMode As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)  '
            Dim strAcr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)         '
            ' These Object holders are used only by the Confirm branch, where they carry period
            ' text, effective date text and the computed maturity date string.
            Dim ObjEffDt As Object
            Dim ObjMatDt As Object
            Dim ObjPerdMnth As Object
            Select Case Action
                Case "F" 'Draft
                    ' When blnFrmShowMsg is True, the audit row is skipped, so a second pass for
                    ' the same action is not logged twice.
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                       FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' In view mode the command is not carried out here. The code is stored under
                    ' the page name plus "CALLED" so the target page can see which command to
                    ' continue. For example, page name "ABC" gives the key "ABCCALLED" with value
                    ' "F".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName + "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        ' The fields are pushed into storage and Session before the redirect so
                        ' the target page can rebuild the same record from them.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)          ''
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)   ''
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' Unlike the other commands, V never redirects: it sets the tag and reopens the
                ' main page in place, whatever the current mode.
                Case "V" 'Finalize
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                      FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)  'Resetting the operation tag 
                    ProcMainPgOpenAction()
                ' Delete follows the common pattern: hand off from view mode, otherwise set the
                ' tag to "D" and delete on this page.
                Case "D" 'Delete
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                      FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName + "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)   ''
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)  'Resetting the operation tag
                        ProcDeleteAction()
                    End If
                ' Add follows the same pattern. The Session key here is built with & while Draft
                ' and Delete use +, which yields the same string for these String operands.
                Case "N" 'Add
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                   FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)   ''
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        ProcAddAction()
                    End If
                ' Modify follows the same pattern, ending in ProcEditAction outside view mode.
                Case "M" ' MODIFY
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                     FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)   ''
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        ProcEditAction()
                    End If
                ' Cancel has three outcomes. In view mode on a non-child page, it hands off and
                ' exits. On a child page it goes back up through ProcBtnUp in either mode.
                ' Otherwise it cancels in place.
                Case "Z" 'Cancel
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                     FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' On a child page in view mode, the Session key and tag are set and the fields
                    ' are stored, but there is no redirect. Control drops to the child check
                    ' below.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    ' This exits before the final storage calls as well. The tag is changed only
                    ' if the view-mode block above ran, so outside view mode a child page keeps
                    ' its previous tag.
                    If IsChildPage = True Then '
                        ProcBtnUp()
                        ' Records that the last trigger was the up action, under a Session key
                        ' shared beyond this method.
                        Session("BtnTriggered") = "BtnUp"   '
                        Exit Function
                    Else '
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        ProcCancelAction()
                    End If '
                ' The audit row is written before the maturity check, so a refused confirm is
                ' still logged.
                Case "C" 'confirm
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                        FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    ' This check runs before the V-mode redirect, so it applies in both modes.
                    ' ObjEffDt is read from the effective date box, and ObjMatDt receives that date
                    ' plus ObjPerdMnth months and the days. DateAdd keeps the day of month and clamps it to the
                    ' last day when the target month is shorter, so the 31st plus one month into a
                    ' 30-day month gives the 30th.
                    ObjPerdMnth = TTNPerdMnth.Text
                    ObjEffDt = TTDDepEffDt.Text
                    ' The dates are dd/MM/yyyy text: read and compared in that format, so that a
                    ' blank or unreadable period, date or maturity date refuses with the alert below.
                    Dim dtEff As Date
                    ' AndAlso stops at a non-numeric period, so TryParseExact never runs on it.
                    ' Example: with the effective date on the 10th of a month, period 3 and days
                    ' 5, DateAdd gives the 10th three months later, and AddDays moves it to the
                    ' 15th before formatting.
                    ObjMatDt = If(IsNumeric(ObjPerdMnth) AndAlso Date.TryParseExact(ObjEffDt, Global_asax.DateFormat, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dtEff), Format(DateAdd("M", ObjPerdMnth, dtEff).AddDays(TTNPerdDays.NumericValue), Global_asax.DateFormat), "")
                    ' Both an unreadable input, which gives an empty ObjMatDt, and a mismatch with
                    ' the maturity date shown on screen stop the confirm.
                    If ObjMatDt = "" OrElse LBLMatDt.Text <> ObjMatDt Then
                        ClientScript.RegisterStartupScript(GetType(String), "alert", "alert('Deposit Effective Date is Modified.!');", True)
                        ' The shown maturity amount is cleared. The early exit then skips the mode
                        ' hand-off, the tag change and the final storage calls.
                        LBLMatAmt.Text = ""
                        Exit Function
                    End If
                    ' Only after the maturity check passes does Confirm follow the common
                    ' view-mode hand-off or run ProcConfirmAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)   ''
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)  'Resetting the operation tag 
                        ProcConfirmAction()
                    End If

                ' Approval follows the common pattern, ending in ProcApprovalAction outside view
                ' mode.
                Case "A" 'Approval
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                   FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)   ''
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        ProcApprovalAction()
                    End If
                ' Reject follows the common pattern, ending in ProcRejectAction outside view mode.
                Case "R" 'Reject
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                        FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)   ''
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        ProcRejectAction()
                    End If
                ' Outside view mode, Clear is the only command that leaves the tag untouched
                ' before acting.
                Case "L" 'Clear
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                     FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ProcClearAction()
                    End If

                Case "P" 'Print
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                      FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action)  'Resetting the operation tag 
                    ProcPrintAction()
                    'one time operation     -- No need to generate call for reset of the operation tag --
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))

                ' History follows the common pattern, ending in ProcGetHistoryAction outside view
                ' mode.
                Case "H" 'History
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                      FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)   ''
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        ProcGetHistoryAction()
                    End If

                ' Get Draft follows the common pattern, ending in ProcGetDraftAction outside view
                ' mode.
                Case "G" 'Get Draft
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                       FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)   ''
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        ProcGetDraftAction()
                    End If


                ' Get Unauthorised follows the common pattern, ending in ProcGetUnauthorised
                ' outside view mode.
                Case "U" 'Get Unauthorised
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                      FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)   ''
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)  'Resetting the operation tag 
                        ProcGetUnauthorised()
                    End If
                ' Execute hands off from view mode like the others. The restore to the saved tag
                ' happens only in the in-place branch.
                Case "E" 'Execute
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), _
                      FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPageName & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAcr & "&MID=" & strMenuID & "&SCR=" & strPageName & "&MPT=" & strPageMode & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action) 'Resetting the operation tag
                        ProcExecuteAction()
                        'one time operation     -- No need to generate call for reset of the operation tag --
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If
            End Select
            ' This runs for every branch that did not exit early, including after a Redirect with
            ' False. It saves the tag and field changes made above.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' A bare Throw keeps the original exception and stack trace rather than starting a new
            ' one here.
            Throw
        End Try
    End Function
#End Region

End Class
