' Dispatches the page's toolbar commands. FnToolbarActions takes a one-letter action code and
' records an audit entry unless the call comes from the message path. It then does one of two
' things. If the stored "evOprtnTag" value is "V", it saves the page state and redirects to
' StrAddPageName so that page carries out the action. Otherwise it sets the tag and runs the
' matching Proc handler in place. Values move between requests through the "evOprtnTag" column
' value (read by FnRtnColValue, written by FnChangeColValues), ViewState("PreTBAction"), and a
' session key built from the page code plus "CALLED".
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TagLibraryTT.Text
Imports System.Net.Mail.MailMessage
Imports System.Web.Mail
Imports System.Web.UI.Page
Imports System.Web.HttpServerUtility
Imports System.Security.Cryptography
Imports System.Web.Security.FormsAuthentication
Imports Microsoft.Security.Application
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Transactions
Imports TTSession
Imports System.Web.UI.HtmlControls
Imports System.Convert
Imports System.Web.Configuration
Imports System.Activator
Imports System.AppDomain
Imports System.BitConverter
Imports System.Console
Imports System.Buffer
Imports System.Data.Objects
Imports System.Data.TTConnectionManager
Imports System.DBNull
Imports System.Web.Services
Imports TTUserCntrl
Imports TTDateWeb
Imports System.EventArgs
Imports TTDataAccess.DBAccess
Partial Public Class UL_PDC_IssueScreen_Add
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Runs one toolbar action, chosen by the code in Action. When blnFrmShowMsg is True, no audit
    ''' row is written for the action; everything else follows the same path. A code that matches no
    ''' Case does no action-specific work, but it still reaches the two storage calls after the
    ''' Select.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Keeps the last character of the current tag as the previous action, so Print and
            ' Execute can put it back afterwards. For example, with a tag of "M" this stores "M".
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            ' Positions 1 to 4 of the hidden query-string field are the values later sent back as
            ' MID, SCR, MPT and ACR. strPgeCode also forms the session key, so a page code of "X1"
            ' gives the key "X1CALLED".
            Dim strMnuId As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
            Dim strPgeCode As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2)
            Dim strMnuPath As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 3)
            Dim strAccRights As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 4)
            ' Each branch below follows the same pattern. It writes an audit row with the action's
            ' label and today's date formatted by Global_asax.DateFormat. Then, in view mode, it
            ' hands off by redirect; outside view mode, it sets the tag and runs the matching
            ' handler.
            Select Case Action
                Case "F"
                    ' The fourth audit argument is position 1 of the hidden field, the same value
                    ' as strMnuId. Every branch below passes it in the same way.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    ' A tag of "V" means the screen is in view mode. In that case the action is
                    ' not run here: it is recorded in session and the add page is loaded to
                    ' perform it.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' HttpSessionState.Add overwrites an existing key, so only the most recent
                        ' action code for this page code is kept.
                        Session.Add(strPgeCode & "CALLED", "F")
                        ' The tag is changed before the storage calls, so the stored state already
                        ' holds the new action when the redirected page reads it.
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Child pages get the extra CHILD=YES parameter. Because endResponse
                            ' is False, execution continues after the redirect, and the storage
                            ' calls after the Select run again.
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft and Confirm are the only branches that pass True as the third
                        ' argument to FnChangeColValues.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                ' View has no redirect branch: it always sets the tag to "V" in place and reopens
                ' the main page view.
                Case "V"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    ' Setting the tag to "V" here is what makes later toolbar actions take the
                    ' redirect path until another action changes the tag.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                Case "D"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    ' Same hand-off as Draft, recorded in session under the code "D".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode, the tag becomes "D" before ProcDeleteAction runs, so
                        ' the handler sees the delete state.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcDeleteAction()
                    End If
                Case "N"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    ' Add in view mode hands off to the add page with the code "N".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                Case "M"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    ' Modify in view mode hands off with the code "M".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                Case "Z"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    ' Cancel in view mode only redirects for a non-child page. A child page in
                    ' view mode records the session code and storage, then falls through to the
                    ' child handling below.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then 'Consider Separate Page/ Foldered Page 
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                            ' Leaving here skips the final storage calls, which already ran just
                            ' above for this path.
                            Exit Function
                        End If
                    End If
                    ' Every child page, whether or not it was in view mode, goes through ProcBtnUp
                    ' instead of ProcCancelAction. Its tag is left as it stands at this point.
                    If IsChildPage Then
                        ProcBtnUp()
                        ' The session flag marks that the up button was triggered for this
                        ' request. Exit Function then skips the final storage calls.
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a non-child page in edit-style modes reaches the tag change and
                        ' ProcCancelAction.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If
                Case "C"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    ' Confirm in view mode hands off with the code "C".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                Case "A"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    ' Approval in view mode hands off with the code "A".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcApprovalAction()
                    End If
                Case "R"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    ' Reject in view mode hands off with the code "R".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                Case "L"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    ' Clear in view mode hands off with the code "L".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Unlike the other branches, Clear outside view mode calls ProcClearAction
                        ' without changing the tag.
                        ProcClearAction()
                    End If
                ' Print has no view-mode redirect and runs in place from any mode.
                Case "P"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    ' The tag is "P" only while ProcPrintAction runs. With a previous tag of "M",
                    ' it goes "M" to "P" to "M".
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' Restores the tag captured in PreTBAction, so printing does not change the
                    ' screen's mode.
                    FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")))
                Case "H"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    ' History in view mode hands off with the code "H".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetHistoryAction()
                    End If
                Case "G"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    ' Get Draft in view mode hands off with the code "G".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                Case "U"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    ' Get Unauthorised in view mode hands off with the code "U".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                Case "E"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    ' Execute in view mode hands off with the code "E". In that case the tag stays
                    ' "E" and is not restored.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strPgeCode & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strPgeCode & "&MPT=" & strMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Outside view mode, Execute is handled like Print: the tag is "E" only
                        ' while ProcExecuteAction runs, then the previous tag is put back.
                        FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")))
                    End If
            End Select
            ' Any path that does not exit early reaches these calls, including the redirect paths
            ' and unmatched codes. The state saved here therefore reflects any tag change and
            ' handler work done above.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            Exit Function
        Catch
            Throw
        End Try
    End Function
End Class
