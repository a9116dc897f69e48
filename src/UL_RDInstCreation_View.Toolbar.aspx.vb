' Dispatches a one-letter toolbar action code for the UL_RDInstCreation_View page. It writes an
' audit record, then either hands the action off to the add page or runs the matching Proc routine
' on this page. The current mode lives in the "evOprtnTag" column, read with FnRtnColValue and set
' with FnChangeColValues, and that value decides the route. When the tag is "V", most actions
' store their code in session under the screen ID plus "CALLED", save page state and redirect to
' StrAddPageName; otherwise the tag is switched and the local handler runs. Page state is saved
' through AsgnEntColintoStorage and AsgnDsfldsintoSession after each switch, and again once the
' Select ends. Menu values packed in HdnPageQryStrVal go into every redirect, so the target page
' opens under the same screen.
#Region "Imports..."

Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports System.Math

Imports WELNONO.WELNONOFunctions
Imports WELNONOFRW.FRW

#End Region

Partial Public Class UL_RDInstCreation_View
    Inherits System.Web.UI.Page


#Region "Toolbar Actions..."

    '****************************************
    ''This Function is used to call when request come from Toolbar Btn
    ''-------------
    ''Input Parameter :Action as string (Draft,View,Delete,Add,Modify,Cancel,Confirm,Approve,Reject,Clear,Print,History,GetDraft,GetUnauthorised,Execute Values :"F","V","D","N","M","Z","C","A","R","L","P","H","G","U","E")
    ''Return Type     :void
    ''--------------
    ''Withdraw  this function is used  perform all toolbar actions( btnDraft_Click(),btnDelete_Click,btnVerify_Click                    
    ''                                                               btnAdd_Click,btnModify_Click,btnCancel_Click,btnConfirm_Click    
    ''                                                               ,btnApprove_Click,btnReject_Click,btnClear_Click                  
    ''                                                               ,btnPrint_Click,btnGetDraft_Click,btnGetUnauthorised_Click)       
    '******************************************


    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = Nothing)

        ' Action is one of the single letters listed above. Any other value matches no Case, so
        ' only the saves after the Select run. blnFrmShowMsg defaults to Nothing, which for a
        ' Boolean is False, so a plain call writes the audit row; only callers that pass True skip
        ' it.
        Try

            ' Keeps the last character of the mode tag as it was before this action, for example
            ' "M" while modifying. The Print and Execute branches use it to put the tag back after
            ' they finish, and ViewState keeps it across postbacks of this page.
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)
            ' The four menu values come from positions 1 to 4 of the hidden field. They are sent
            ' back in the redirect query string as MID, SCR, MPT and ACR respectively.
            Dim ModuleID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ' MnuPageTransID also prefixes the "CALLED" session key, so each screen has its own
            ' slot for a deferred action code.
            Dim MnuPageTransID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim MnuLinkPosition As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim MnuAcrTag As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            ' Every branch opens with the same audit call and differs only in the label written.
            ' Most then follow one pattern: defer to the add page when in view mode, or otherwise
            ' set the tag and run the local routine.
            Select Case Action
                ' Draft: from view mode the draft is passed to the add page rather than handled
                ' here.
                Case "F"
                    If blnFrmShowMsg = False Then
                        ' The audit record holds the session's UNQID and evUsrId, the module ID
                        ' from position 1 of the hidden field, and today's date formatted with
                        ' Global_asax.DateFormat.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                            FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                            "Draft")
                    End If
                    ' In view mode the action is not run on this page. The add page receives the
                    ' action code through session after the redirect.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add replaces any value already stored under the same key, so
                        ' only the latest deferred action code is kept for this screen.
                        Session.Add(MnuPageTransID & "CALLED", "F")
                        ' The tag is switched and state saved before redirecting, so the stored
                        ' state already shows the new mode when the next request reads it.
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' Passing False to Redirect does not end the response, so execution
                            ' continues past the Select and the final saves run a second time.
                            ' CHILD=YES is added only when the page is open as a child.
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        ' Draft and Confirm pass True as a third argument to FnChangeColValues;
                        ' every other tag change in this method passes only two.
                        FnChangeColValues("evOprtnTag", Action, True)

                        ProcDraftAction()
                    End If

                ' View has no view-mode check. It always sets the tag to "V" and runs
                ' ProcMainPgOpenAction, and "V" is the value the other branches test for before
                ' deferring.
                Case "V"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                           FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                           "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action)

                    ProcMainPgOpenAction()
                ' Delete follows the shared pattern; outside view mode ProcDeleteAction runs with
                ' the tag already set to "D".
                Case "D"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                        FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                        "Delete")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)

                        ProcDeleteAction()
                    End If

                ' Add follows the shared pattern; outside view mode ProcAddAction runs with the
                ' tag set to "N".
                Case "N"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                         FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                         "Add")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
                    End If

                ' Modify follows the shared pattern; outside view mode ProcEditAction runs with
                ' the tag set to "M".
                Case "M"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                          FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                          "Modify")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
                    End If

                ' Cancel differs from the other branches: a child page never redirects, and both
                ' Exit Function paths skip the saves after the Select.
                Case "Z"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                         FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                         "Cancel")
                    End If
                    ' From view mode a top-level page saves state, redirects and leaves. A child
                    ' page saves state but stays, falling through to the child handling below with
                    ' its tag already "Z".
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = False Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                            ' Leaving here skips the saves after the Select, since state was saved
                            ' just above.
                            Exit Function
                        End If
                    End If
                    ' A child page cancels through ProcBtnUp instead of ProcCancelAction. Outside
                    ' view mode its tag is left unchanged, because only the non-child path sets
                    ' "Z" here.
                    If IsChildPage = True Then
                        ProcBtnUp()
                        ' Written after ProcBtnUp returns, so the session flag is not set if
                        ' ProcBtnUp throws.
                        Session("BtnTriggered") = "BtnUp"
                        ' Exiting here means a child cancel never reaches the final saves.
                        Exit Function
                    Else
                        ' Only a top-level page outside view mode reaches this point; it switches
                        ' to "Z" before ProcCancelAction runs.
                        FnChangeColValues("evOprtnTag", Action)
                        ProcCancelAction()
                    End If

                ' Confirm follows the shared pattern; outside view mode ProcConfirmAction runs
                ' with the tag set to "C".
                Case "C"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                        FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                        "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        ' As with Draft, the third argument True is passed here.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                ' Approve: the audit label written is "Approval". Outside view mode
                ' ProcApprovalAction runs with the tag set to "A".
                Case "A"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                       FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                       "Approval")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)

                        ProcApprovalAction()
                    End If

                ' Reject follows the shared pattern; outside view mode ProcRejectAction runs with
                ' the tag set to "R".
                Case "R"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                       FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                       "Reject")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcRejectAction()
                    End If

                ' Clear defers to the add page from view mode like the others.
                Case "L"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                       FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                       "Clear")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        ' Unlike every other branch, the tag is not changed here, so
                        ' ProcClearAction runs and the page stays in its current mode.
                        ProcClearAction()
                    End If

                ' Print has no view-mode check and calls no Proc routine.
                Case "P"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                       FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                       "Print")
                    End If
                    ' Print only audits. Nothing is printed and there is no redirect on this page;
                    ' the tag goes back to the mode saved at entry, as after Execute.
                    FnChangeColValues("evOprtnTag", Action)
                    ' Leaves the tag equal to the value saved at entry. For example, from mode "N"
                    ' the tag goes from "N" to "P" and back to "N" before the final saves.
                    FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")))
                ' History follows the shared pattern; outside view mode ProcGetHistoryAction runs
                ' with the tag set to "H".
                Case "H"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                  FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                                  "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)

                        ProcGetHistoryAction()
                    End If
                ' GetDraft follows the shared pattern; outside view mode ProcGetDraftAction runs
                ' with the tag set to "G".
                Case "G"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                   FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                                   "GetDraft")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetDraftAction()
                    End If
                ' GetUnauthorised follows the shared pattern; outside view mode
                ' ProcGetUnauthorised runs with the tag set to "U".
                Case "U"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                                   FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                                   "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)
                        ProcGetUnauthorised()
                    End If
                ' Execute is, with Print, one of only two branches that restore the tag saved at
                ' entry.
                Case "E"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), _
                                         FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), _
                                         "Execute")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(MnuPageTransID & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & MnuAcrTag & "&MID=" & ModuleID & "&SCR=" & MnuPageTransID & "&MPT=" & MnuLinkPosition, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action)

                        ' ProcExecuteAction runs while the tag reads "E". For example, Execute
                        ' pressed in mode "M" sets "E", executes, then restores "M". If
                        ' ProcExecuteAction throws, the restore on the next line is skipped and
                        ' the tag stays "E".
                        ProcExecuteAction()
                        FnChangeColValues("evOprtnTag", CStr(ViewState("PreTBAction")))
                    End If
            End Select
            ' Runs for every branch that does not exit early, including those that have already
            ' redirected. The final tag and any changes made by a Proc routine are saved for the
            ' next request.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch ex As Exception
            ' Throw with no argument rethrows the same exception with its original stack trace.
            ' Nothing is logged or undone here, so a failure in any step above leaves whatever
            ' state had already been saved.
            Throw
        End Try

    End Function

#End Region

End Class
