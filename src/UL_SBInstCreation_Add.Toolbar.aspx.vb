' Dispatches a one-letter toolbar action for this page. It records an audit entry, then either
' runs the matching Proc routine in place or, when the page is in view mode, hands the action to
' the entry page by redirect. The current mode is the evOprtnTag column value, read through
' FnRtnColValue and written through FnChangeColValues. Its last character is saved in
' ViewState("PreTBAction") before any case runs, so Print and Execute can restore it. Entry
' columns and dataset fields are copied into storage and session after the dispatch, and in view
' mode also before the redirect, so the next page sees the current values.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports TTUtils
Imports TTUtils.CommonUtils
Imports System.Web.UI
Imports TTSERVICES.CommonWeb
Imports TTSERVICES.DataAccess
Imports TTSERVICES.StaticData
Imports System.Web
Imports System.Math
Imports System.String

Partial Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page

#Region "Main Program Functions"

#Region "Toolbar Actions Function"
    ''' <summary>
    ''' Action is one of the letters F, V, D, N, M, Z, C, A, R, L, P, H, G, U or E. Any other letter
    ''' matches no case, so only the two storage calls after the Select run. Passing True for
    ''' blnFrmShowMsg skips every audit insert below and changes nothing else. The function assigns
    ''' no result and works only through its effects on the tag, session, view state and response.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)

        ' The Catch block only rethrows with Throw, which keeps the original stack trace. A
        ' failure in an audit insert, a Proc routine or a redirect therefore reaches the caller,
        ' and the storage calls at the end are skipped.
        Try

            'Storing the previous toolbar action
            If blnFrmShowMsg = False And Right(FnRtnColValue("evOprtnTag"), 1) = Action Then
            End If
            ' This is taken before any case changes the tag, so it holds the mode the page was in
            ' when the button was pressed. It is overwritten on every call. For example, if the
            ' tag ends in "V" and Action is "P", PreTBAction becomes "V".
            ViewState("PreTBAction") = Right(FnRtnColValue("evOprtnTag"), 1)

            Dim StrMenuPath, StrScreenID, StrMenuID, StrAccessRights As String
            ' The hidden field holds positions 1 to 4: menu id, screen id, menu path and access rights. They
            ' are rebuilt into the ACR, MID, SCR and MPT query values on every redirect, so their
            ' order must match what the entry page parses.
            StrMenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScreenID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrMenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrAccessRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            ' Most cases follow one pattern: an audit row labelled with the action's name, then a
            ' branch on view mode. Outside view mode the tag is set to the action letter and the
            ' matching Proc routine runs on this page. View (V), Cancel (Z), Clear (L) and Print
            ' (P) depart from this pattern, as noted at each.
            Select Case Action
                Case "F"

                    If blnFrmShowMsg = False Then
                        ' The audit row takes the session's UNQID and evUsrId, the menu id from
                        ' position 1 of the hidden field, and today's date with no time part,
                        ' formatted by Global_asax.DateFormat. The last argument names the action,
                        ' here Draft.
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Draft")
                    End If

                    ' In view mode the action is not run here. The requested letter is saved in
                    ' session under StrScreenID & "CALLED", the tag is switched, and entry columns
                    ' and dataset fields are stored before redirecting to the entry page. The
                    ' entry page reads those values back.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' The key is the screen id followed by CALLED; with a screen id of SB01 it
                        ' is SB01CALLED. Session.Add overwrites an existing item under that name,
                        ' so only the latest deferred letter is kept.
                        Session.Add(StrScreenID & "CALLED", "F")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Redirecting with False for endResponse does not stop the request.
                            ' Execution continues past the Select, and the storage calls at the
                            ' end run a second time after the redirect is issued. The child form
                            ' of the URL differs only by the trailing CHILD=YES. For example,
                            ' rights R, menu 12, screen 34 and path P give
                            ' ?ACR=R&MID=12&SCR=34&MPT=P&SCRTYP= followed by StrScrType.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft and Confirm are the only cases that pass True as the third
                        ' argument of FnChangeColValues; every other call in this method passes
                        ' False.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcDraftAction()
                    End If

                ' View never redirects. Whatever the current mode, the tag becomes "V" and
                ' ProcMainPgOpenAction runs, which also puts the page into the mode that sends the
                ' other actions to the entry page.
                Case "V"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "View")
                    End If
                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcMainPgOpenAction()

                Case "D"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Delete")
                    End If

                    ' Delete follows the common pattern, so ProcDeleteAction never runs while the
                    ' page is in view mode; the entry page receives "D" through the session key
                    ' instead.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "D")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcDeleteAction()
                    End If

                Case "N"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Add")
                    End If

                    ' Add from view mode is deferred like the rest. Otherwise the tag becomes "N"
                    ' before ProcAddAction runs, so ProcAddAction sees Add as the current mode.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "N")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else

                        FnChangeColValues("evOprtnTag", Action, False)

                        ProcAddAction()


                    End If


                Case "M"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Modify")
                    End If

                    ' Modify follows the same two-way branch. ProcEditAction runs only when the
                    ' page is already outside view mode.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "M")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcEditAction()
                    End If


                ' Cancel departs from the pattern. In view mode, only a non-child page redirects,
                ' and it returns at once, so the storage calls at the end are skipped. A child
                ' page, whether or not it was in view mode, runs ProcBtnUp and returns, also
                ' skipping those calls; its tag becomes "Z" only if the view-mode block already
                ' changed it. Only a non-child page outside view mode sets the tag and runs
                ' ProcCancelAction.
                Case "Z"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Cancel")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "Z")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If Not IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                            Exit Function
                        End If
                    End If
                    If IsChildPage Then
                        ProcBtnUp()
                        ' The flag is set after ProcBtnUp returns, so ProcBtnUp still sees the
                        ' previous BtnTriggered value in session.
                        Session("BtnTriggered") = "BtnUp"
                        Exit Function
                    End If

                    FnChangeColValues("evOprtnTag", Action, False)
                    ProcCancelAction()

                Case "C"
                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Confirm")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "C")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Confirm passes True here, as Draft does, before ProcConfirmAction runs.
                        FnChangeColValues("evOprtnTag", Action, True)
                        ProcConfirmAction()
                    End If

                Case "A"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Approval")
                    End If

                    ' Approval and Reject below both use the common pattern with their own audit
                    ' labels, Approval and Reject.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "A")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcApprovalAction()
                    End If

                Case "R"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Reject")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "R")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcRejectAction()
                    End If

                Case "L"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Clear")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "L")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Clear does not set the tag to "L" outside view mode. The page keeps its
                        ' previous mode while ProcClearAction runs, and that mode is what the
                        ' storage calls persist afterwards.
                        ProcClearAction()
                    End If

                Case "P"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Print")
                    End If

                    ' Print has no view-mode branch and never redirects. The tag is "P" only while
                    ' ProcPrintAction runs and is then set back from PreTBAction. For example,
                    ' from Modify the tag ends in "M", the print runs under "P", and the tag ends
                    ' back at "M".
                    FnChangeColValues("evOprtnTag", Action, False)

                    ProcPrintAction()
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)

                Case "H"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If

                    ' History, GetDraft and GetUnauthorised share the common pattern. Their audit
                    ' labels are History, GetDraft and GetUnauthorised.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetHistoryAction()
                    End If


                Case "G"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetDraftAction()
                    End If

                Case "U"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If

                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcGetUnauthorised()
                    End If

                Case "E"

                    If blnFrmShowMsg = False Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "Execute")
                    End If

                    ' Execute also defers in view mode, and that branch keeps the "E" tag for the
                    ' entry page.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScreenID & "CALLED", "E")
                        FnChangeColValues("evOprtnTag", Action, False)
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuID & "&SCR=" & StrScreenID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", Action, False)
                        ProcExecuteAction()
                        ' Outside view mode the tag is restored from PreTBAction after
                        ' ProcExecuteAction, as Print does. The page therefore ends in the mode it
                        ' had before Execute was pressed.
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)

                    End If


            End Select

            ' This runs after every case except the early Exit Function paths of Cancel. It also
            ' runs after the view-mode redirects, because those leave the request running. It
            ' saves the values as they stand after the tag change or Proc routine. For an
            ' unmatched letter it is the only work done.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch
            Throw
        End Try

    End Function
#End Region

#End Region

End Class
