' Runs the page's toolbar commands, each picked by a one-letter action code. Each command writes
' an audit entry and updates the operation tag read through FnRtnColValue and written through
' FnChangeColValues. It then either runs the matching Proc handler or, when the page is in view
' mode ("V"), saves state and redirects to StrAddPageName. ViewState keeps the tag from before the
' command, and Session gets a per-screen "CALLED" marker plus whatever AsgnEntColintoStorage and
' AsgnDsfldsintoSession store. Every redirect passes False, so execution continues to the shared
' save at the end of the function unless a branch exits first.
Partial Public Class UL_SBInstCreation_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Action is one of F, V, D, N, M, Z, C, A, R, L, P, H, G, U or E. When blnFrmShowMsg is True,
    ''' every branch skips its audit insert but otherwise behaves the same.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False) As Object
        Try
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' Saves the last character of the current tag before any branch overwrites it. Print
            ' and Execute read it back to restore the tag, so this line must stay ahead of the
            ' Select.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            Dim evMnuPath, evScrCd, evMnuId, evACR As String
            ' The hidden query-string value is read by position: 1 is the menu id, 2 the
            ' screen code, 3 the menu path and 4 the ACR. These feed the MID, SCR, MPT and ACR
            ' parameters of every redirect below.
            evMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            evScrCd = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            evMnuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            evACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' A code that matches no Case changes nothing here, but still reaches the storage
            ' calls after End Select.
            Select Case Action

                Case "F" 'Save as Draft
                    If Not blnFrmShowMsg Then
                        ' The audit row uses the menu id (hidden value position 1, the same value
                        ' as evMnuId), today's date formatted with Global_asax.DateFormat, and a
                        ' label naming the command. Every other branch repeats this pattern with
                        ' its own label.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Draft")
                    End If
                    ' In view mode the command is not run on this page. It is handed to the add
                    ' page through Session and a redirect. Outside view mode the matching Proc
                    ' handler runs in place.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The key is the screen code plus "CALLED": screen code "S1" gives
                        ' "S1CALLED" with value "F". Session.Add overwrites an existing item with
                        ' the same name, so only the latest command is kept.
                        Session.Add(evScrCd & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action, False)
                        ' Both storage calls come before the redirect so the target page can read
                        ' the entity columns and dataset fields back from storage and Session.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        ' Child pages get the same query string with "&CHILD=YES" appended. Every
                        ' other redirecting branch repeats this split.
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft and Confirm are the only branches that pass True as the third
                        ' argument when setting the tag.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If
                Case "V" 'View
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "View")
                    End If

                    ' View has no view-mode check and never redirects. It always sets the tag to
                    ' "V" and reopens the main page through ProcMainPgOpenAction.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()

                Case "D" 'Delete
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Delete")
                    End If
                    ' Delete follows the same pattern: redirect from view mode, otherwise set the
                    ' tag and call ProcDeleteAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If

                Case "N" ' Add
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Add")
                    End If
                    ' Add redirects from view mode. Otherwise it sets the tag to "N" and calls
                    ' ProcAddAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcAddAction()
                    End If

                Case "M" ' modify
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Modify")
                    End If
                    ' Modify redirects from view mode. Otherwise it sets the tag to "M" and calls
                    ' ProcEditAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If

                Case "Z" ' Cancel
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Cancel")
                    End If
                    ' Cancel differs from the other branches. In view mode it stores state and
                    ' marks the Session key "Z" for both page kinds, but only a non-child page
                    ' redirects here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                            ' Leaving here skips the final storage calls, which already ran just
                            ' above.
                            Exit Function
                        End If
                    End If

                    ' A child page takes this path from any mode, including view mode after the
                    ' storage above. It calls ProcBtnUp, records "BtnUp" in
                    ' Session("BtnTriggered") and exits. The tag is never set to "Z",
                    ' ProcCancelAction is not called and the final storage is skipped.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    End If
                    ' Only a non-child page gets here, whether or not it started in view mode, and
                    ' it runs the ordinary cancel.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcCancelAction()

                Case "C" 'confirm
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Confirm")
                    End If
                    ' Confirm redirects from view mode. Otherwise it sets the tag with True, as
                    ' Draft does, and calls ProcConfirmAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()

                    End If

                Case "A" 'Approval
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Approval")
                    End If
                    ' Approval redirects from view mode. Otherwise it sets the tag to "A" and
                    ' calls ProcApprovalAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If

                Case "R" 'Reject
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Reject")
                    End If
                    ' Reject redirects from view mode. Otherwise it sets the tag to "R" and calls
                    ' ProcRejectAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If

                Case "L" ' Clear
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Clear")
                    End If
                    ' Clear redirects from view mode like the others. Outside view mode it calls
                    ' ProcClearAction without changing the tag, so the tag keeps its previous
                    ' value.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ProcClearAction()
                    End If
                Case "P" 'print
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Print")
                    End If
                    ' Print sets the tag only while ProcPrintAction runs, then restores the saved
                    ' one. For example, tag "M" is saved as "M", becomes "P" for printing, then
                    ' returns to "M". There is no view-mode redirect, so this also happens from
                    ' "V".
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)

                Case "H" 'History
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "History")
                    End If
                    ' History redirects from view mode. Otherwise it sets the tag to "H" and calls
                    ' ProcGetHistoryAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If

                Case "G" ' GetDraft
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    ' GetDraft redirects from view mode. Otherwise it sets the tag to "G" and
                    ' calls ProcGetDraftAction.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If

                Case "U" ' GetUnAuthorised
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    ' GetUnauthorised redirects from view mode. Otherwise it sets the tag to "U"
                    ' and calls ProcGetUnauthorised.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If

                Case "E" ' Execute
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date, Global_asax.DateFormat), "Execute")
                    End If
                    ' Execute redirects from view mode like the others. Outside view mode it runs
                    ' ProcExecuteAction and then restores the tag saved in
                    ' ViewState("PreTBAction"), as Print does.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(evScrCd & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & evACR & "&MID=" & evMnuId & "&SCR=" & evScrCd & "&MPT=" & evMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' The restore happens only in this branch. After a view-mode redirect the
                        ' tag is left as "E" for the add page.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    End If
            End Select
            ' Every branch ends here except the Cancel exits. For branches that redirected, this
            ' is a second call to the same storage methods, made after any tag change done in the
            ' branch.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch
            ' A bare Throw rethrows the caught exception with its original stack trace. No cleanup
            ' runs, and partly stored Session or storage state stays as written.
            Throw
        End Try

    End Function

End Class
