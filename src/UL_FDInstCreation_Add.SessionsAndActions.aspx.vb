' Drives the toolbar and navigation actions of a page that edits one entity record, and keeps its
' working data between requests. A pipe-delimited hidden field carries the menu id, screen id,
' menu path and access rights in positions 1 to 4, and most methods read the screen id from
' position 2 to key their session entries. Most toolbar handlers call one values routine and treat
' the return "-1" as success; any other value shows a message for the current toolbar code. On
' success they refresh controls from the dataset and set the ClrKeyFlds and ClrNonKeyFlds
' view-state flags that ProcClearAction reads later. Every method rethrows any exception
' unchanged.
Imports System.Web.UI.WebControls.WebControl
Imports System.Text.RegularExpressions
Imports TTServerAccess.TTCommonTypes
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient
Partial Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub ProcBtnUp()
        ' Looks up the menu row above the current one and emits a startup script that calls
        ' FnLinkUp with that row's link. When the lookup returns no table or no rows, nothing is
        ' emitted and the hidden field is left untouched.
        Try
            Dim _SpName As String
            Dim dsData As New DataSet                   'Dataset used to retrieve resultset
            Dim drData As DataRow                       'Datarow to process the records into dataset
            Dim strLink As String                       'Store the link to the screen
            Dim strFinLink As String                    'Final link for the screen
            Dim strMnuType As String                    'Used to capture the menutype in the query string
            Dim strTmpVar As String                     'Temparory variable
            '----------------------------------------------------------------------------
            '   This code is used to get the record which is immediately above
            '   the current record being displayed 
            '----------------------------------------------------------------------------
            _SpName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString
            ' The first argument joins the screen id, the session user id and the current time of
            ' day, so it differs on each call. The menu id from position 1, the user id and the
            ' job role go in as the remaining arguments.
            dsData = ObjOmMgr.FnGetUpMenuDetl(_SpName, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
                drData = dsData.Tables(0).Rows(0)
                strTmpVar = HdnPageQryStrVal.Value
                ' The hidden field is overwritten with the found row's values in the same
                ' MId|ScrId|MenuPath|AccessRights order, so FnRetPageHdnVal can pick them out by
                ' position below. It is restored from strTmpVar once the link is built.
                HdnPageQryStrVal.Value = FnChkDBNull(drData("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drData("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drData("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drData("AccessRights"), "String").Trim()
                strLink = FnChkDBNull(drData("link"), "String").Trim()

                strMnuType = FnChkDBNull(drData("MnuType"), "String").Trim()
                ' Menu type "M" uses the stored link as is. Any other type gets the row's values
                ' as a query string. For example, link "X.aspx" with rights "R", MId 10, ScrId 20
                ' and path "P" becomes "X.aspx?ACR=R&MID=10&SCR=20&MPT=P".
                If strMnuType = "M" Then
                    strFinLink = strLink
                Else
                    strFinLink = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' Restoring here keeps later reads of positions 1 to 4 pointing at the current
                ' screen rather than at the neighbouring row.
                HdnPageQryStrVal.Value = strTmpVar
                drData = Nothing
                Dim _Script As String
                ' The link is JavaScript-string encoded so that quotes or backslashes in it cannot
                ' end the literal passed to FnLinkUp.
                _Script = "<SCRIPT language='javascript'>FnLinkUp('" + System.Web.HttpUtility.JavaScriptStringEncode(strFinLink) + "')</SCRIPT>"
                ' Registration is keyed, so a second script under "UpMenu" in the same response is
                ' ignored.
                RegisterStartupScript("UpMenu", _Script)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcBtnClose()
        ' Follows the same flow as ProcBtnUp, but asks FnGetTopMenuDetl for the target row and
        ' registers under the "CloseMenu" key. It still calls FnLinkUp on the client.
        Try
            Dim _SpName As String
            Dim dsData As New DataSet                   'Dataset used to retrieve resultset
            Dim drData As DataRow                       'Datarow to process the records into dataset
            Dim strLink As String                       'Store the link to the screen
            Dim strFinLink As String                    'Final link for the screen
            Dim strMnuType As String                    'Used to capture the menutype in the query string
            Dim strTmpVar As String                     'Temparory variable
            _SpName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString
            dsData = ObjOmMgr.FnGetTopMenuDetl(_SpName, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
                drData = dsData.Tables(0).Rows(0)
                strTmpVar = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drData("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drData("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drData("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drData("AccessRights"), "String").Trim()
                strLink = FnChkDBNull(drData("link"), "String").Trim()

                strMnuType = FnChkDBNull(drData("MnuType"), "String").Trim()
                If strMnuType = "M" Then
                    strFinLink = strLink
                Else
                    strFinLink = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = strTmpVar
                drData = Nothing
                Dim _Script As String
                _Script = "<SCRIPT language='javascript'>FnLinkUp('" + System.Web.HttpUtility.JavaScriptStringEncode(strFinLink) + "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", _Script)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub AsgnEntColintoStorage()
        ' Saves ColnEntVar in session under the screen id plus "EntColl", so each screen keeps its
        ' own copy within the user's session. Either branch leaves the key holding the current
        ' collection.
        Try
            Dim strScrId As String
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "EntColl") Is Nothing Then
                Session.Add(strScrId & "EntColl", ColnEntVar)
            Else
                Session(strScrId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub GetEntColFrmStorage()
        ' Reads back the collection that AsgnEntColintoStorage stored for this screen. When none
        ' is stored, procInitEntVar is called instead.
        Try
            Dim strScrId As String
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strScrId & "EntColl") Is Nothing Then
                ColnEntVar = Session(strScrId & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub AsgnDsfldsintoSession()
        ' Uses the same per-screen pattern as AsgnEntColintoStorage, for dsFlds under the screen
        ' id plus "Dsflds".
        Try
            Dim strScrId As String
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "Dsflds") Is Nothing Then
                Session.Add(strScrId & "Dsflds", dsFlds)
            Else
                Session(strScrId & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub GetDsfldsFrmSession()
        ' Unlike GetEntColFrmStorage there is no fallback: if nothing is stored for this screen,
        ' dsFlds keeps whatever value it already had.
        Try
            Dim strScrId As String
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strScrId & "Dsflds") Is Nothing Then
                dsFlds = Session(strScrId & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------

    Private Sub ProcRefreshSessions()
        ' Refreshes request-level values from session. The browser language wins over the branch
        ' default language when it is set. The screen type comes from the SCRTYP query parameter,
        ' which ProcMainPgOpenAction passes on when redirecting.
        Try
            '******Code for session 
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            '******End of Code for session
            FnRecModifyStatus(False)
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcAsgnEntValues()
        ' Copies the menu and screen ids (positions 1 and 2 of the hidden field) into their own
        ' hidden fields and shows the menu path and session header values. The user panel reads as
        ' the user id followed by the job role in brackets, e.g. "U1[CLERK]".
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcDraftAction()
        ' The result is compared as a string, and only "-1" counts as success.
        Try
            Dim strSave As Object
            strSave = FnSaveValues()
            If (strSave <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                ' Prefixes the toolbar code and "#" to the pending toolbar change string; for
                ' example, code "F" and prior value "X" give "F#X".
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ' Both flags are set so that the next ProcClearAction wipes key and non-key fields
                ' once the draft is saved.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                ' On the success path, HdnErrMsgTxt is set to "-1" and FnShowMsgPage gets an
                ' action code with True; the failure branch passes the current toolbar code with
                ' False instead.
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetHistoryAction()
        ' On success the record is shown with both clear flags off, so ProcClearAction leaves the
        ' loaded values in place. Focus then goes to txtGetIt and the child menu for the toolbar
        ' code is loaded.
        Try
            Dim strGetHistory As Object
            strGetHistory = FnGetHistoryValues()
            If (strGetHistory <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
                ViewState("DoLdCMenu") = "Y"
                ProcChildMenu(ToolTxt.Value.Trim())
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetDraftAction()
        ' Differs from ProcGetHistoryAction in passing True as the first FnShowNonKeyFlds argument
        ' and in leaving focus and the child menu alone.
        Try
            Dim strGetDraft As Object
            strGetDraft = FnGetDraftValues()
            If (strGetDraft <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcGetUnauthorised()
        ' On success the key and sub-key controls are disabled while the button controls stay
        ' enabled. Focus goes to txtGetIt and the child menu is loaded.
        Try
            Dim strGetUnauthorised As Object
            strGetUnauthorised = FnGetUnauthorised()
            If (strGetUnauthorised <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
                ViewState("DoLdCMenu") = "Y"
                ProcChildMenu(ToolTxt.Value.Trim())
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcApprovalAction()
        ' Approval goes through FnSaveValues like Draft, Reject and Confirm; only the message code
        ' passed on success differs ("AP" here).
        Try
            Dim strApproval As Object
            strApproval = FnSaveValues()
            If (strApproval <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcRejectAction()
        ' Works the same as ProcApprovalAction, with success code "R".
        Try
            Dim strReject As Object
            strReject = FnSaveValues()
            If (strReject <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcConfirmAction()
        ' Uses the same save path with success code "CN". Here DoLdCMenu is set to "Y" before the
        ' dataset refresh rather than after it.
        Try
            Dim strConfirm As Object
            strConfirm = FnSaveValues()
            If (strConfirm <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                ViewState("DoLdCMenu") = "Y"
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcExecuteAction()
        ' Reports success without calling FnRetriveFromDs or changing the clear flags.
        Try
            Dim strExecute As Object
            strExecute = FnExecuteValues()
            If (strExecute <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcPrintAction()
        ' On success, takes the URL column of the first TBLCONTROLDEF row in dsFlds and hands it
        ' to ProcGenerateRpt. dsFlds must hold that table with at least one row, or the lookup
        ' throws.
        Try
            Dim drDataRow As DataRow
            Dim strPrint As Object
            strPrint = FnPrintValues()
            If (strPrint <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                drDataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(drDataRow("URL"))
                drDataRow = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcDeleteAction()
        ' Refreshes from the dataset and reports "D", but leaves the clear flags as they were.
        Try
            Dim strDelete As Object
            strDelete = FnDeleteValues()
            If (strDelete <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcCancelAction()
        ' Resets the screen to empty. Parent-frame controls are cleared only on a page that is not
        ' a child page. The status-bar texts and their matching columns are blanked, and the
        ' screen's toolbar-action session entry and task group are dropped.
        Try
            If Not (IsChildPage) Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            ViewState("DoLdCMenu") = "N"
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ' Both flags are set so that a following ProcClearAction also clears everything.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcClearAction()
        ' Clears according to the flags left by the last action. A flag that was never set
        ' compares as False, so in that case only the dataset is cleared.
        Try
            If (ViewState("ClrKeyFlds") = True) Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus is set only if no "focus" startup script is already registered, so focus
                ' chosen earlier in the request is kept; the key-field branch runs before the
                ' non-key one.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If
            If (ViewState("ClrNonKeyFlds") = True) Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If
            ' The dataset is cleared regardless of the flags.
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcEditAction()
        ' On failure it shows the message and returns before any control or flag changes.
        Try
            Dim strEdit As Object
            strEdit = FnRetValues()
            If (strEdit <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ' When the record is flagged modified, "D|Y:" is inserted after the toolbar code. For
            ' example, code "M" and prior value "X" give "M#D|Y:X" instead of "M#X".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            End If
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' With HDNDisableAll set to "Y", every main and sub control is disabled, and then only
            ' these four checkboxes are enabled again.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
                CHKIsMinor.Enabled = True
                CHKIfExists.Enabled = True
                CHKAcctLvlAddr.Enabled = True
                CHKAutoRenwl.Enabled = True
            End If

            ViewState("DoLdCMenu") = "Y"
            ProcChildMenu(ToolTxt.Value.Trim())
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcAddAction()
        ' Clears the non-key controls, plus the parent-frame ones when not a child page, before
        ' refreshing from the dataset. It marks only the non-key fields for the next clear.
        Try
            Dim strAdd As Object
            strAdd = FnRetValues()
            If (strAdd <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            If Not (IsChildPage) Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ViewState("DoLdCMenu") = "Y"
            ProcChildMenu(ToolTxt.Value.Trim())
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcMainPgOpenAction()
        ' Validates through FnRetValues, then stores the entity collection and field dataset under
        ' this screen's session keys. It then redirects to StrOpenPageName with the four
        ' hidden-field values and the screen type; child pages add CHILD=YES.
        Try
            Dim strMenuID As String
            Dim strScrId As String
            Dim strMnPth As String
            Dim strAccRights As String
            Dim strResp As Object
            strMenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strMnPth = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strAccRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            strResp = FnRetValues()
            If (strResp <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                ' On failure, DoLdCMenu is turned off and no redirect happens.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Storing before the redirect carries the data past this request; the screen-keyed
            ' session entries are what GetEntColFrmStorage and GetDsfldsFrmSession read.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If (IsChildPage) Then
                ' Passing False does not end the response at once, so the rest of the current
                ' request still runs after this call.
                Response.Redirect(StrOpenPageName + "?ACR=" + strAccRights + "&MID=" + strMenuID + "&SCR=" + strScrId + "&MPT=" + strMnPth + "&SCRTYP=" + StrScrType + "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName + "?ACR=" + strAccRights + "&MID=" + strMenuID + "&SCR=" + strScrId + "&MPT=" + strMnPth + "&SCRTYP=" + StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcViewPgOpenAction()
        ' Forces the toolbar code to "V" before FnChangeToPreTBAction; the toolbar prefix then
        ' uses ToolTxt as it stands after that call. All main and sub controls are disabled, the
        ' buttons stay enabled, and focus goes to txtGetIt.
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

End Class
