' Routes a toolbar action code for the charges entry page to the matching page procedure, and
' first writes a screen audit record unless the caller suppresses it. The current operation tag,
' read with FnRtnColValue and set with FnChangeColValues, decides the path. When the tag is "V",
' most actions save the entry columns and dataset fields to session, record the action under the
' form name plus "CALLED", and redirect to StrAddPageName with the menu, screen, path and access
' values taken from HdnPageQryStrVal. Otherwise the tag is set to the action and the page's own
' Proc procedure runs in place. The entry columns and dataset fields are saved to session again at
' the end, except on the cancel paths that leave early.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Math
Imports System.Web.Mail
Imports WELNONO.Global_asax
Imports WELNONO.Global_ASPXDeclarations
Imports WELNONO.UL_ProdCharges_ASPXCommon
Imports WELNONO.UL_ProdCharges_ASPXDeclarations
Imports TTSharedData.SharedData
Imports DAL_DEPOSITS

Partial Class UL_ProdCharges_Add
    Inherits System.Web.UI.Page

#Region "Page Specific FnToolbarActions"
    ''' <summary>
    ''' Action is a single-letter toolbar code. If no Case matches it, only the ViewState write and
    ''' the two storage calls at the end take effect. Setting blnFrmShowMsg to True skips only the
    ''' audit insert in each case; the routing stays the same.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim strMnuTrnCode As String
            'New form and Screen code parameter
            Dim strFormName As String
            Dim strAccessRights As String
            Dim strMPT As String

            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If

            ' Captures the last character of the tag before any case changes it. Because it is
            ' kept in ViewState, it is still there on the postback. The execute case later writes
            ' this value back, so the tag reverts after execution.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' Positions 1 to 4 of the hidden page value are the menu code, form name, MPT and
            ' access rights. They are sent back unchanged as MID, SCR, MPT and ACR when the entry
            ' page is reopened.
            strMnuTrnCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId)
            strFormName = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID)
            strMPT = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuPath)
            strAccessRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.AccessRights)

            ' Each case audits under its own label and then branches on whether the tag is "V".
            ' Four cases break the pattern: "V" and "P" have no redirect branch, "L" leaves the
            ' tag unchanged in its in-page branch, and "Z" has its own child-page handling.
            Select Case Action
                ' Every case calls the audit with the same arguments: the session's UNQID and
                ' evUsrId, the menu code, today's date formatted with DateFormat, and a label.
                ' Only the label differs, here "Draft".
                Case "F"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "Draft")
                    End If
                    ' When the tag is "V", the action is handed over rather than run here. The
                    ' entry columns and dataset fields are saved to session and the browser is
                    ' sent to StrAddPageName. The same menu, screen, path and access values that
                    ' opened this page are passed along.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "F")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        ' The two URLs differ only by the trailing CHILD flag. For example, with
                        ' menu code M01, screen FRM1, path P and rights R, a child page goes to
                        ' StrAddPageName?ACR=R&MID=M01&SCR=FRM1&MPT=P&CHILD=YES.
                        If IsChildPage Then
                            ' Passing False to Redirect does not end the response, so execution
                            ' carries on past the Select. The two storage calls at the end
                            ' therefore run a second time after the redirect is issued.
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        ' The draft case passes True as a third argument to FnChangeColValues, as
                        ' the confirm case does. All other cases use the two-argument form.
                        FnChangeColValues("evOprtnTag", Action, True)
                        Call ProcDraftAction()
                    End If

                ' View has no redirect branch. It always sets the tag to "V" and calls
                ' ProcMainPgOpenAction, so a later toolbar click takes the "V" handover branch in
                ' the other cases.
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                    Call ProcMainPgOpenAction()

                ' Delete, add and modify follow the draft pattern: a handover from "V", otherwise
                ' the tag is set to the action and the matching Proc procedure runs on this page.
                Case "D"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "D")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcDeleteAction()
                    End If
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "N")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcAddAction()
                    End If

                Case "M"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "M")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcEditAction()
                    End If

                ' Cancel is the one case whose outcome also depends on IsChildPage outside the "V"
                ' branch, and two of its paths exit before the final storage calls.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "Cancel")
                    End If
                    ' From "V", the session handover runs for both page kinds. Only a non-child
                    ' page then redirects and exits, skipping the final storage calls that were
                    ' just made inside this branch.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                            Exit Function
                        End If
                    End If
                    ' A child page never reaches ProcCancelAction. For example, with tag "N" on a
                    ' child page, Action "Z" audits "Cancel", skips the "V" block, calls
                    ' ProcBtnUp, sets BtnTriggered to "BtnUp" and exits. The tag stays "N" and the
                    ' end-of-function storage is skipped.
                    If IsChildPage Then
                        Call ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a non-child page whose tag is not "V" sets the tag to "Z" and runs
                        ' ProcCancelAction, and then falls through to the final storage calls.
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcCancelAction()
                    End If
                ' Confirm follows the common pattern, except that its in-page branch uses the
                ' three-argument form of FnChangeColValues.
                Case "C"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "C")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        ' As in the draft case, True is passed as the third argument before
                        ' ProcConfirmAction runs.
                        FnChangeColValues("evOprtnTag", Action, True)
                        Call ProcConfirmAction()
                    End If

                ' Approval, reject, history, get-draft, get-unauthorised and execute use the same
                ' two branches as add and modify. Each has its own audit label and its own Proc
                ' procedure in the in-page branch.
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "A")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcApprovalAction()
                    End If
                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "R")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcRejectAction()
                    End If
                ' Clear keeps the usual handover from "V", but its in-page branch differs.
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "L")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        ' The tag is not changed before ProcClearAction, so it keeps its earlier
                        ' value; for example, a clear during modification leaves the tag at "M".
                        Call ProcClearAction()
                    End If
                ' Print only audits and sets the tag to "P". It calls no procedure and never
                ' redirects, even when the tag was "V".
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "Print")
                    End If
                    FnChangeColValues("evOprtnTag", Action)
                ' History hands over from "V" like the others; otherwise it sets the tag to "H"
                ' and runs ProcGetHistoryAction.
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "H")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcGetHistoryAction()
                    End If
                ' Get-draft follows the same shape, with the audit label "GetDraft" and
                ' ProcGetDraftAction in the in-page branch.
                Case "G"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "G")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcGetDraftAction()
                    End If

                ' Get-unauthorised follows the same shape, with the audit label "GetUnauthorised"
                ' and ProcGetUnauthorised in the in-page branch.
                Case "U"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "U")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcGetUnauthorised()
                    End If

                ' Execute is the only case that resets the tag after its procedure has run.
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Format(Now.Date, DateFormat), "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strFormName + "CALLED", "E")  '' on pressing the update button then only the session value is sent to decide the action
                        FnChangeColValues("evOprtnTag", Action)
                        Call AsgnEntColintoStorage()
                        Call AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT + "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName + "?ACR=" + strAccessRights + "&MID=" + strMnuTrnCode + "&SCR=" + strFormName + "&MPT=" + strMPT, False)
                        End If
                    Else
                        ' The tag is "E" only while ProcExecuteAction runs.
                        FnChangeColValues("evOprtnTag", Action)
                        Call ProcExecuteAction()
                        ' Writes back the value captured in ViewState at the start. For example, a
                        ' tag of "M" becomes "E" during execution and "M" again afterwards, so the
                        ' page returns to the mode it was in before the click.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If
            End Select

            ' These calls run after every case except the cancel paths that exit early. On the
            ' redirect branches they run for a second time, because the response was not ended.
            Call AsgnEntColintoStorage()
            Call AsgnDsfldsintoSession()
        Catch
            ' The bare Throw passes any exception to the caller unchanged with its original stack
            ' trace; nothing is handled or logged here.
            Throw
        End Try
    End Function

#End Region

End Class
