' Dispatches the page's toolbar buttons, each identified by a single-letter action code, and keeps
' the operation tag "evOprtnTag" in step with the chosen action. Most actions first write a screen
' audit entry. When the page is in view mode ("V"), the action is recorded in session under the
' screen id plus "CALLED", the entity columns and dataset fields are saved, and the request is
' redirected to the add page built from the hidden query-string values. Otherwise the matching
' Proc handler runs in place. The previous tag's last character is held in ViewState so that Print
' and Execute can restore it afterwards.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml.Serialization

Partial Public Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page

#Region "Functions"

#Region "FnToolbarActions"

    ''' <summary>
    ''' Routes Action (F, V, D, N, M, Z, C, A, R, L, P, H, G, U or E) to its handler. When
    ''' blnFrmShowMsg is True, no audit row is written for any action, and every other step runs the
    ''' same. An Action outside these letters matches no case, so only the PreTBAction save, the
    ''' hidden-value reads and the two storage calls at the end run.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim strHd_Mnu_ID As String
            Dim strHd_SMnu_ID As String
            Dim strHd_Scrn_Id As String
            Dim strHd_ACR_ID As String
            If (blnFrmShowMsg = False) And (Right(FnRtnColValue("evOprtnTag"), 1) = Action) Then
            End If
            ' Captured before any case changes the tag, and only its last character is kept. For a
            ' current tag of "M", PreTBAction becomes "M", which Print and Execute write back
            ' after their handlers.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            ' HdnPageQryStrVal packs the page's query values by position. Positions 1 to 4 give
            ' menu id, screen id, sub-menu id and ACR id in that order, which differs from the
            ' order they take in the redirect URLs (ACR, MID, SCR, MPT).
            strHd_Mnu_ID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strHd_Scrn_Id = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strHd_SMnu_ID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strHd_ACR_ID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' F, D, N, M, C, A, R, L, H, G, U and E share one shape: optional audit, then either a
            ' view-mode redirect or an in-place handler. V and P never redirect, and Z has its own
            ' child-page path.
            Select Case Action
                Case "F"
                    If (blnFrmShowMsg = False) Then
                        ' Audit arguments are the session's unique id, the literal "Screen", the
                        ' user id, the menu id (hidden position 1 again), today's date formatted
                        ' with Global_asax.DateFormat, and the action label, here "Draft".
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' This compares the full tag exactly against "V", unlike PreTBAction, which
                    ' holds only its last character.
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        ' The key is the screen id followed by "CALLED", so a screen id of 105
                        ' gives the key "105CALLED" holding "F". Session.Add overwrites an
                        ' existing key, so only the latest requested action is kept per screen.
                        Session.Add(strHd_Scrn_Id & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action)
                        ' The tag is changed before the two storage calls so that the saved
                        ' columns carry the new action letter into the redirected page.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' Redirecting with endResponse False does not stop the request.
                            ' Execution continues past End Select, so the storage calls at the end
                            ' run a second time before the response completes. CHILD=YES carries
                            ' child-page status into the new request.
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Only Draft and Confirm pass True as the third argument, Delete passes
                        ' False, and the other cases omit it.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                Case "V"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    ' View always sets the tag to "V" and reopens the main page through
                    ' ProcMainPgOpenAction, with no redirect branch.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcMainPgOpenAction()
                Case "D"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")

                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        ' Same session key as the other cases, now holding "D", so it replaces any
                        ' earlier requested action for this screen.
                        Session.Add(strHd_Scrn_Id & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Delete runs in place with tag "D", passing False explicitly as the third
                        ' argument.
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If
                Case "N"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strHd_Scrn_Id & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Add runs ProcAddAction with the tag already set to "N", so the handler
                        ' sees the new mode.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If
                Case "M"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strHd_Scrn_Id & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Modify sets tag "M" before ProcEditAction. A later Cancel then takes the
                        ' redirect path, because Cancel accepts "M" as well as "V".
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If
                Case "Z"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' Cancel redirects from Modify mode as well as View mode, unlike every other
                    ' action, which checks for "V" only.
                    If (FnRtnColValue("evOprtnTag") = "V") Or (FnRtnColValue("evOprtnTag") = "M") Then
                        Session.Add(strHd_Scrn_Id & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Child pages skip the redirect and fall through to ProcBtnUp below, with
                        ' the tag already "Z" and storage saved.
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                            ' Leaving here skips the storage calls after End Select, so a Cancel
                            ' redirect saves storage once, where other redirects save it twice.
                            Exit Function
                        End If
                    End If
                    ' On a child page every Cancel ends here, whatever the tag was. ProcBtnUp
                    ' runs, the BtnTriggered flag is set, and the function exits without the final
                    ' storage calls. ProcCancelAction is never reached for child pages.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Reached only on non-child pages whose tag was neither "V" nor "M", since
                        ' those cases already exited after redirecting.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If
                Case "C"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strHd_Scrn_Id & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Confirm passes True as the third argument, as Draft does, before
                        ' ProcConfirmAction runs with tag "C".
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If
                Case "A"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strHd_Scrn_Id & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)

                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ' Approval runs in place with tag "A". Reject below follows the same
                        ' pattern with "R".
                        ProcApprovalAction()
                    End If
                Case "R"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strHd_Scrn_Id & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If
                Case "L"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strHd_Scrn_Id & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Clear is the only in-place branch that leaves the tag unchanged, so
                        ' ProcClearAction sees the mode that was active before the button.
                        ProcClearAction()
                    End If
                Case "P"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If
                    ' Print never redirects, even from view mode. It temporarily sets the tag to
                    ' "P" for ProcPrintAction.
                    FnChangeColValues("evOprtnTag", Action)
                    ProcPrintAction()
                    ' This restores the saved letter. With a tag of "M" before printing, the tag
                    ' goes "M" to "P" to "M", so the screen stays in its earlier mode.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                Case "H"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strHd_Scrn_Id & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ' History runs in place with tag "H". Get Draft and Get Unauthorised below
                        ' follow the same pattern with "G" and "U".
                        ProcGetHistoryAction()
                    End If
                Case "G"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strHd_Scrn_Id & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                Case "U"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strHd_Scrn_Id & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                Case "E"
                    If (blnFrmShowMsg = False) Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If
                    If (FnRtnColValue("evOprtnTag") = "V") Then
                        Session.Add(strHd_Scrn_Id & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strHd_ACR_ID & "&MID=" & strHd_Mnu_ID & "&SCR=" & strHd_Scrn_Id & "&MPT=" & strHd_SMnu_ID & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcExecuteAction()
                        ' Like Print, Execute restores the previous letter after its handler. This
                        ' happens only in the in-place branch; the view-mode redirect leaves the
                        ' tag as "E".
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
                    End If
            End Select

            ' Every path except Cancel's early exits reaches here, so the tag as changed by the
            ' cases is persisted. Entity columns are saved before dataset fields, the same order
            ' used inside each case.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch ex As Exception
            ' A bare Throw rethrows with the original stack trace, so callers see exceptions from
            ' the audit, storage and Proc handlers unchanged.
            Throw
        End Try
    End Function

#End Region


#End Region

End Class
