' Handles a toolbar action letter on this page by writing an audit entry, updating the
' "evOprtnTag" operation tag and either running the matching handler or redirecting to the add
' page. Each branch follows the same pattern: when the current tag is "V", the action letter is
' stored in Session under the screen name plus "CALLED", the entity columns and dataset fields are
' saved, and the browser is sent to StrAddPageName. Otherwise the tag is changed in place and a
' Proc* handler does the work. After the Select, the entity columns and dataset fields are saved
' again, so every path except the early exits leaves storage and Session up to date.
Imports Microsoft.VisualBasic
Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls
Imports TTConvertCS
Imports TTDataAccess
Imports TTForms
Imports TTXMLTags
Imports TTConventions
Imports TTCBSActions
Imports TTConfig
Imports TTNumberRoutines
Imports TTDateRoutines
Imports TTNEWFrmWrk
Imports TTShrdReadFrmXML
Imports TTSession
Imports TTUtils
Imports WELNONOFRW
Imports TTCache


Partial Public Class UL_PrdIRDetail_Add
Inherits System.Web.UI.Page

#Region " FnToolbarActions "

#Region " Converted Code "
    ''' <summary>
    ''' Action is a single letter chosen by the Select below; a letter with no Case only saves state
    ''' at the end. blnFrmShowMsg set to True skips every audit insert, for calls that repeat an
    ''' action already audited. No return value is assigned, so callers get Nothing.
    ''' </summary>
    Private Function FnToolbarActions(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)

		Try

			' Keeps only the last character of the current tag. Print and Execute write it back
			' after their handler runs, so a tag ending in "M" returns as "M" once printing is
			' done. It is overwritten on every call, even for an unknown letter.
			ViewState("PreTBAction") = Microsoft.VisualBasic.Right(FnRtnColValue("evOprtnTag"), 1)

			' All four values come from the same hidden field, so they survive postbacks. They are
			' reused to rebuild the query string for the add page, as ACR, MID, SCR and MPT.
			Dim strMNUID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID)
			Dim strScreenName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID)
			Dim strMenuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUPATH)
			Dim strAccessRights As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.ACCESSRIGHT)
			' Each case below writes its own audit label: Draft, View, Delete, Add, Modify,
			' Cancel, Confirm, Approval, Reject, Clear, Print, History, GetDraft, GetUnauthorised
			' or Execute.
			Select Case Action

				' The audit entry records the unique session id, the user id, the menu id and
				' today's date in the application date format, with "Screen" as the source.
				Case "F"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "Draft")
					End If
					' A "V" tag means the page is only viewing a record. To act on it, the action
					' is handed to the add page through Session, and that page reads the "CALLED"
					' key for this screen.
					If FnRtnColValue("evOprtnTag") = "V" Then
						' Session.Add replaces any earlier value under the same key, so only the
						' latest action for this screen is kept.
						Session.Add(strScreenName + "CALLED", "F")
						FnChangeColValues("evOprtnTag", Action)
						' State is saved before the redirect so the add page can reload the entity
						' columns and dataset fields from storage and Session.
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
						' Child pages add CHILD=YES to the query string; otherwise the URL is the
						' same.
						If IsChildPage = True Then
                            ' Passing False to Redirect lets execution continue, so the saves
                            ' after the Select still run on this request.
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Draft passes True as the third argument, as Confirm does; the other
                        ' branches that change the tag use two arguments.
                        FnChangeColValues("evOprtnTag", Action, True)
						ProcDraftAction()
					End If

				' View never redirects: it always sets the tag and reopens the main page, whatever
				' the current tag is.
				Case "V"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "View")
					End If
					FnChangeColValues("evOprtnTag", Action)
					ProcMainPgOpenAction()

				' Delete follows the same hand-off rule. The record is only removed through
				' ProcDeleteAction when the page is not in view mode.
				Case "D"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "Delete")
					End If

					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName + "CALLED", "D")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
						FnChangeColValues("evOprtnTag", Action)
						ProcDeleteAction()
					End If

				' Add starts on the add page itself when coming from view mode. Otherwise
				' ProcAddAction runs on the current page.
				Case "N"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "Add")
					End If
					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName + "CALLED", "N")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
						FnChangeColValues("evOprtnTag", Action)
                        ProcAddAction()
					End If

				' Modify uses the same pattern, with ProcEditAction for the in-place edit.
				Case "M"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "Modify")
					End If
					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName + "CALLED", "M")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
						FnChangeColValues("evOprtnTag", Action)
                        ProcEditAction()
					End If

				' Cancel is handled differently from the other actions because child pages never
				' redirect here.
				Case "Z"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "Cancel")
					End If
					' From view mode the Session key and tag are set for both page kinds, but only
					' a non-child page redirects and leaves at once, skipping the final saves.
					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName + "CALLED", "Z")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
						If IsChildPage = False Then
							Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
							Exit Function
						End If
					End If
					' A child page, whether or not it came from view mode, goes back up through
					' ProcBtnUp and exits without the final saves.
					If IsChildPage = True Then
						ProcBtnUp()
						' Records which button caused the navigation so later code can tell a
						' return to the parent apart from other triggers.
						Session.Item("BtnTriggered") = "BtnUp"
						Exit Function
					Else
						' Only a non-child page that was not in view mode reaches this point and
						' runs the normal cancel.
						FnChangeColValues("evOprtnTag", Action)
						ProcCancelAction()
					End If

				' Confirm, like Draft, passes True when setting the tag before ProcConfirmAction.
				Case "C"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "Confirm")
					End If
					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName + "CALLED", "C")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
						FnChangeColValues("evOprtnTag", Action, True)
						ProcConfirmAction()
					End If

				' Approval and Reject both hand off to the add page from view mode and otherwise
				' run their own handler.
				Case "A"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "Approval")
					End If
					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName + "CALLED", "A")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
						FnChangeColValues("evOprtnTag", Action)
						ProcApprovalAction()
					End If

				Case "R"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "Reject")
					End If
					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName + "CALLED", "R")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
						FnChangeColValues("evOprtnTag", Action)
						ProcRejectAction()
					End If

				' Clear redirects from view mode like the others, but outside view mode it leaves
				' the tag unchanged and only clears the form.
				Case "L"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "Clear")
					End If
					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName + "CALLED", "L")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
						ProcClearAction()
					End If

				' Print never redirects. The tag is set to "P" only while ProcPrintAction runs,
				' then set back to the saved letter so the page stays in its earlier mode.
				Case "P"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "Print")
					End If
					FnChangeColValues("evOprtnTag", Action)
					ProcPrintAction()
					' ViewState("PreTBAction") holds a single character, so the tag written back
					' is always one letter long.
					FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))

				' History, GetDraft and GetUnauthorised use the same hand-off from view mode;
				' otherwise they fetch data through their handlers.
				Case "H"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "History")
					End If
					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName & "CALLED", "H")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
						FnChangeColValues("evOprtnTag", Action)
						ProcGetHistoryAction()
					End If

				Case "G"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
					End If
					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName & "CALLED", "G")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
						FnChangeColValues("evOprtnTag", Action)
						ProcGetDraftAction()
					End If

				Case "U"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
					End If
					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName & "CALLED", "U")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
						FnChangeColValues("evOprtnTag", Action)
						ProcGetUnauthorised()
					End If

				' Execute hands off from view mode like most actions. When it runs in place, the
				' tag is put back to the saved letter afterwards, as Print does.
				Case "E"
					If blnFrmShowMsg = False Then
						objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "Execute")
					End If
					If FnRtnColValue("evOprtnTag") = "V" Then
						Session.Add(strScreenName & "CALLED", "E")
						FnChangeColValues("evOprtnTag", Action)
						AsgnEntColintoStorage()
						AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccessRights & "&MID=" & strMNUID & "&SCR=" & strScreenName & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
						FnChangeColValues("evOprtnTag", Action)
						ProcExecuteAction()
						FnChangeColValues("evOprtnTag", ViewState("PreTBAction"))
					End If

			End Select

			' Runs after every case that does not exit early, including redirect branches, because
			' Redirect was called with False. Storage and Session then hold the state left by the
			' handler.
			AsgnEntColintoStorage()
			AsgnDsfldsintoSession()

		Catch
			' Rethrows the original exception unchanged. Nothing is saved or audited on failure
			' beyond what already ran before the error.
			Throw
		End Try

	End Function

#End Region 

#End Region 

End Class
