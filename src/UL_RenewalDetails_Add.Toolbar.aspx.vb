' Runs one toolbar action code for the renewal-details page: unless the call comes from a message
' prompt it writes a screen audit entry, then it either calls the matching Proc routine in place
' or, when the operation tag is "V", stores the requested code in session and redirects to the add
' page. The operation tag evOprtnTag is the shared state: FnRtnColValue reads it,
' FnChangeColValues writes it, and ViewState("PreTBAction") keeps its last character so Print and
' Execute can put it back. Menu id, screen name, menu path and access rights are read by position
' from the HdnPageQryStrVal hidden field. After any branch that does not exit early, the entity
' collection and dataset fields are pushed to storage and session.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTUtils.CommonUtils
Imports WELNONO.Themesetup.TableDef
Imports WELNONO.Themesetup.ScreenDef
Imports WELNONO.CustomEntityColl
Imports OM.Collections

Partial Class UL_RenewalDetails_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Action is a one-letter toolbar code; codes not listed in the Select fall through with no
    ''' audit and no Proc call, and still reach the storage step at the end. When blnFrmShowMsg is
    ''' True (a re-entry after a message), every audit write is skipped but the rest of the branch
    ''' runs the same way.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)

        Try

            If Not blnFrmShowMsg And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If


            ' Only the last character of the tag is kept. For example, a tag "XM" stores "M" and a
            ' tag "V" stores "V". Print and Execute write this value back after their work, so the
            ' tag seen by later postbacks is the one from before the button press.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            ' Positions 1 to 4 of the hidden value are menu id, screen name, menu path and access
            ' rights. They are read once here and reused in every redirect URL as MID, SCR, MPT
            ' and ACR.
            Dim StrMnuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim ScrName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMnuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAccRights As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' Most branches follow one pattern: audit, then a test on the full tag value. A tag of
            ' "V" means stash and redirect; any other tag means set the tag to Action and run the
            ' Proc routine in this request. The test compares the whole tag, while PreTBAction
            ' above holds only its last character.
            Select Case Action
                Case "F" 'Draft

                    If Not blnFrmShowMsg Then
                        ' The audit date is Now.Date formatted with the application date format,
                        ' so only the day is recorded, with no time of day. The menu id is read
                        ' again from hidden position 1, the same source as StrMnuId.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If


                    ' The branch is chosen from the tag value before this button changed it. For
                    ' example, pressing Draft while the tag is "V" sends the user to the add page
                    ' instead of saving a draft here.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The session key is the screen name plus "CALLED". For screen "RN" the
                        ' key is "RNCALLED" holding "F", so the add page can tell which toolbar
                        ' action sent the user there.
                        Session.Add(ScrName & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action, False)

                        ' The entity collection and dataset fields are stored before the redirect
                        ' so the add page can pick them up from storage and session instead of
                        ' reloading them.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Redirect is called with endResponse False, so the request is not
                            ' ended here. Execution goes on past End Select and stores the
                            ' collections again at the end. The CHILD=YES flag is the only
                            ' difference from the non-child URL.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft and Confirm are the only branches that pass True as the third
                        ' argument in the non-redirect path. Every other call in this method
                        ' passes False.
                        FnChangeColValues("evOprtnTag", Action, True)

                        ProcDraftAction()
                    End If

                Case "V" 'View

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If


                    ' View never redirects: it always sets the tag to "V" and reopens the main
                    ' page data. Setting "V" here is what makes later toolbar presses take the
                    ' redirect path.
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()

                Case "D" 'Delete

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If


                    ' Delete, Add, Modify, Confirm, Approve, Reject, History, GetDraft,
                    ' GetUnauthorised and Execute repeat the Draft pattern. They differ only in
                    ' the audit label, the stored session code and the Proc routine called.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcDeleteAction()
                    End If

                Case "N" 'Add

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If


                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcAddAction()
                    End If


                Case "M" 'Modify

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcEditAction()
                    End If


                ' Cancel is the one branch with early exits. Both of them skip the
                ' AsgnEntColintoStorage and AsgnDsfldsintoSession calls at the end of the method.
                Case "Z" 'Cancel

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If


                    ' On a non-child page with tag "V" this redirects and exits at once. On a
                    ' child page with tag "V" it sets the tag to "Z" and stores the collections,
                    ' then falls through to the child handling below.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If

                    ' A child page never calls ProcCancelAction. It runs ProcBtnUp and records
                    ' "BtnUp" in Session("BtnTriggered"), whatever the tag was before.
                    If IsChildPage Then
                        ProcBtnUp()
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    Else
                        ' Only a non-child page whose tag was not "V" reaches here. The tag
                        ' becomes "Z" before ProcCancelAction runs.
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcCancelAction()
                    End If

                Case "C" 'Confirm

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If


                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, True)

                        ProcConfirmAction()
                    End If


                Case "A" 'Approved

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If


                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcApprovalAction()
                    End If


                Case "R" 'Reject

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If


                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcRejectAction()
                    End If

                ' Clear differs from the other branches in its non-redirect path: the tag is left
                ' unchanged before ProcClearAction runs.
                Case "L" 'Clear

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If


                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        ProcClearAction()
                    End If


                ' Print has no "V" test and never redirects. It runs on the current page in every
                ' case.
                Case "P" 'Print

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If


                    ' The tag is set to "P" only while ProcPrintAction runs. The following line
                    ' restores the last character saved in PreTBAction. For example, a tag of "M"
                    ' becomes "P" during printing and "M" again afterwards.
                    FnChangeColValues("evOprtnTag", Action, False)

                    ProcPrintAction()
                    ' The restore happens only if ProcPrintAction returns normally. An exception
                    ' leaves the tag at "P" and rethrows through the Catch below.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                Case "H" 'History

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If


                    ' History uses the same redirect-or-run pattern. In the non-redirect case it
                    ' calls ProcGetHistoryAction with the tag set to "H".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If

                    Else
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcGetHistoryAction()
                    End If


                Case "G" 'GetDraft

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcGetDraftAction()
                    End If

                Case "U" 'GetUnauthorised

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcGetUnauthorised()
                    End If

                ' Execute is handled like Print in its non-redirect path. The tag is "E" only for
                ' the duration of ProcExecuteAction.
                Case "E" 'Execute

                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(ScrName & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)

                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & ScrName & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' This restores the saved last character, so that after Execute the tag is
                        ' whatever was active before the button press, not "E".
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    End If

            End Select

            ' Every path that does not exit early reaches these calls, including the paths that
            ' already called them before a redirect. Those paths therefore store the entity
            ' collection and dataset fields a second time after the Proc routine or redirect.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()


        Catch
            ' The handler only rethrows. Any failure in auditing, a Proc routine or a redirect
            ' reaches the caller with its original stack, and any tag change made before the
            ' failure stays in place.
            Throw
        End Try

    End Function



End Class
