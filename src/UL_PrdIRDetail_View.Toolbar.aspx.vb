' Dispatches the page's toolbar buttons: FnToolbarActions takes a one-letter action code and
' either performs it on this page or hands it off to the add page. Before dispatching, it records
' the current operation tag's last character in ViewState and reads four values from the hidden
' query-string field. Unless called with blnFrmShowMsg set, it writes an audit entry for the
' action. When the current tag is "V" for most actions, it marks the action in Session, sets the
' tag, saves state and redirects to StrAddPageName; otherwise it sets the tag and calls the
' matching Proc handler. Afterwards it saves entity columns and dataset fields again.
#Region "Imports/Namespace"
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web

Imports TTConstants
Imports TTConstants.TTCustomException

Imports System.Data.SqlClient
Imports System.Transactions
Imports DAL_DEPOSITS.DAL_Deposits
Imports OM_DEPOSITS.OM_DEPOSITS
Imports System.Web.Services

Imports WELNONO.OM_ThmProc

Imports WELNONO.FRW.TTAuditTrail
Imports WELNONO.CMN
Imports System.Security.Principal
#End Region

Partial Public Class UL_PrdIRDetail_View
    Inherits System.Web.UI.Page

#Region "Screen Operation (Code for Toolbar Action)"

    ''' <summary>
    ''' Action is one of F, V, D, N, M, Z, C, A, R, L, P, H, G, U or E; any other letter matches no
    ''' case and only reaches the two storage calls at the end. blnFrmShowMsg only suppresses the
    ''' audit entry; every branch still runs as usual.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If

            ' Keeps the tag's last character from before this action changes it, so Print and
            ' Execute can put it back once their handler finishes. For example, a tag of "M"
            ' stores "M".
            Me.ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' Indexes 1 to 4 select parts of the hidden field HdnPageQryStrVal. They are passed on
            ' unchanged as the MID, SCR, MPT and ACR query parameters of every redirect, and the
            ' screen alias also prefixes the Session key.
            Dim strMid As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim strScreenAlis As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim strMtPrnt As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim strACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            Select Case Action
                'Draft
                Case "F"
                    ' The audit row carries the session's UNQID and evUsrId, the MID value,
                    ' today's date formatted with Global_asax.DateFormat, and an action label.
                    ' Every case follows this pattern, and a call with blnFrmShowMsg True writes
                    ' no entry.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")

                    ' While the page is in view mode ("V"), Draft is not carried out here. The
                    ' request moves to the add page, which can read which button was pressed from
                    ' the Session key set next.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The key is the screen alias followed by "CALLED", so alias X stores "F"
                        ' under "XCALLED". Session.Add overwrites any value left there by an
                        ' earlier click.
                        Session.Add(strScreenAlis & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' The tag is changed before the save, so the stored columns already carry
                        ' the new action letter when the add page loads.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Child pages get an extra &CHILD=YES parameter; the rest of the query
                        ' string is identical in both branches.
                        If IsChildPage Then
                            ' Passing False to Redirect does not end the response, so execution
                            ' continues past the Select and the two storage calls at the end run a
                            ' second time.
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft and Confirm pass True as the third argument here, while the other
                        ' handlers pass False or omit it. Changing that argument changes what
                        ' FnChangeColValues does with the tag.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If

                    'View
                Case "V"
                    ' View has no view-mode check: it always sets the tag to "V" and reopens the
                    ' main page through ProcMainPgOpenAction.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()

                    'Delete
                Case "D"
                    ' Delete follows the same pattern as Draft: in view mode it redirects with "D"
                    ' recorded, otherwise it sets the tag and runs ProcDeleteAction.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenAlis & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                    'New
                Case "N"
                    ' The New button is audited under the label "Add", not "New".
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenAlis & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode the tag is set to "N" before ProcAddAction, so the
                        ' handler sees the new mode.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If

                    'Modify
                Case "M"
                    ' Modify uses the same redirect-or-handle split, and ProcEditAction runs only
                    ' when the page is not in view mode.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenAlis & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If

                    'Cancel
                Case "Z"
                    ' Cancel differs from the other actions: it exits early on several paths, and
                    ' those early exits skip the final storage calls.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' always perform the cancelaction
                        Session.Add(strScreenAlis & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' A child page in view mode neither redirects nor exits. It only records
                        ' "Z" and saves, then drops into the cancel block below.
                        If IsChildPage Then
                            'do nothing
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                            ' The exit stops the cancel block below from also running after the
                            ' redirect, and it also skips the final storage calls.
                            Exit Function
                        End If
                    End If
                    ' always perform the cancelaction
                    If IsChildPage Then
                        ' On a child page, cancelling calls ProcBtnUp instead of ProcCancelAction
                        ' and leaves a "BtnUp" marker in Session("BtnTriggered"). The tag is not
                        ' changed here.
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        ' Returning here means the child-page cancel path never reaches the
                        ' closing AsgnEntColintoStorage and AsgnDsfldsintoSession calls.
                        Exit Function
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If

                    'Confirm
                Case "C"
                    ' Confirm, like Draft, passes True to FnChangeColValues before running its
                    ' handler.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenAlis & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                    'Authorise
                Case "A"
                    ' The Authorise button is audited under the label "Approval".
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenAlis & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If

                    'Reject
                Case "R"
                    ' Reject redirects with "R" recorded in view mode; otherwise it runs
                    ' ProcRejectAction.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenAlis & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If

                    'Clear
                Case "L"
                    ' Clear redirects in view mode like the others.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenAlis & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Unlike the other handlers, Clear does not change the tag, so
                        ' ProcClearAction runs with the tag from before the click.
                        ProcClearAction()
                    End If

                    'Print
                Case "P"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    ' The tag is "P" only while ProcPrintAction runs. The next statement restores
                    ' the saved character, so a tag of "M" becomes "P" and then "M" again. Print
                    ' has no view-mode redirect.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' The saved character comes from PreTBAction in ViewState, set at the top of
                    ' the function before any case changed the tag.
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))

                    'History
                Case "H"
                    ' History redirects with "H" recorded in view mode; otherwise it runs
                    ' ProcGetHistoryAction.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenAlis & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If
                    'GetDraft
                Case "G"
                    ' GetDraft follows the same redirect-or-handle split, with ProcGetDraftAction
                    ' as its handler.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenAlis & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If
                    'GetUnauthorised
                Case "U"
                    ' GetUnauthorised is audited and routed the same way, with ProcGetUnauthorised
                    ' as its handler.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenAlis & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If
                Case "E"
                    ' Execute is audited under the label "Execute".
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScreenAlis & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strACR & "&MID=" & strMid & "&SCR=" & strScreenAlis & "&MPT=" & strMtPrnt & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode, Execute briefly sets the tag to "E" and then restores
                        ' the previous character, as Print does. In view mode it redirects and the
                        ' tag stays "E".
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"))
                    End If

            End Select
            ' Every path that does not exit early reaches these two calls, including paths that
            ' just issued a non-ending redirect. The final state of the tag and fields is
            ' therefore saved after each handler.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception

            ' A bare Throw rethrows the exception with its original stack trace, so callers see
            ' where the failure happened inside the handler.
            Throw
        End Try
    End Function


#End Region
End Class
