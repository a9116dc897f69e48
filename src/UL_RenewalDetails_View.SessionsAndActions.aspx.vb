' Implements the toolbar and navigation actions of a renewal-details view page, which is one part
' of a partial page class whose other members (the Fn* helpers, toolbar controls and data calls)
' live elsewhere in the class. Most actions follow one pattern: call a value function, send any
' result other than "-1" to the message page as a validation failure, and otherwise reload from
' the dataset, prepend the toolbar code to HdnDynTlBrChange, and set the ViewState clear flags
' that ProcClearAction reads later. Page state is shared through HdnPageQryStrVal, whose
' pipe-separated positions hold menu id, screen id, menu path and access rights. Session keys are
' prefixed with the screen id, so each screen keeps its own field dataset and entity collection
' across redirects.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports TTDataAccess
Imports DAL_DEPOSITS.COMMON

#End Region

Partial Class UL_RenewalDetails_View
    Inherits System.Web.UI.Page

#Region "GlobalConstants"

    ''' <summary>
    ''' Display language for the session; ProcRefreshSessions fills it from the user's browser
    ''' language, or from the branch default when that is absent.
    ''' </summary>
    Private strlang As String
    ''' <summary>
    ''' Field and definition dataset for the screen; its tables TBLCONTROLDEF and TBLOMTASK are read
    ''' here. It survives redirects under the session key screen id + "Dsflds".
    ''' </summary>
    Private dsFlds As DataSet
    ''' <summary>
    ''' Entity variable collections, kept in session under screen id + "EntColl"; procInitEntVar
    ''' supplies defaults when nothing is stored.
    ''' </summary>
    Private ColnEntVar() As Collection
    ''' <summary>
    ''' Screen type taken from the SCRTYP query value, passed on unchanged in the redirect built by
    ''' ProcMainPgOpenAction.
    ''' </summary>
    Private StrScrType As String
    ''' <summary>
    ''' Read to choose between child-page and parent-form behaviour: parent-form clearing and the
    ''' CHILD=YES flag on the redirect.
    ''' </summary>
    Private IsChildPage As Boolean
#End Region

#Region "Controls"
    ''' <summary>
    ''' Error indicator output; ProcCancelAction hides it when the form is reset.
    ''' </summary>
    Protected WithEvents Xml2 As System.Web.UI.WebControls.Xml
    ''' <summary>
    ''' Holds "MId|ScrId|MenuPath|AccessRights"; most methods read one position through
    ''' FnRetPageHdnVal (1 = menu, 2 = screen, 3 = path, 4 = rights).
    ''' </summary>
    Protected WithEvents HdnPageQryStrVal As System.Web.UI.HtmlControls.HtmlInputHidden
#End Region

#Region "BottomSectionProcFunDef"

#Region "Button Click Procs"

    ''' <summary>
    ''' Looks up the top-menu row for the current screen and user, then registers client script that
    ''' calls FnLinkUp with that row's link. If no row comes back, nothing is registered.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dsTopStatic As New DataSet
            Dim drwscrid As DataRow
            Dim strLink, strMnuTyp, LnkWthQryStr, strHdnVal, strOpnFunc As String
            ' The first argument joins the screen id, the user id and the current time of day; the
            ' second argument is the menu id.
            dsTopStatic = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), CStr(Session("evUsrId")), Session("evJobRole"))
            If dsTopStatic.Tables.Count > 0 AndAlso dsTopStatic.Tables(0).Rows.Count > 0 Then
                drwscrid = dsTopStatic.Tables(0).Rows(0)
                ' The hidden value is saved here so it can be rebuilt from the menu row's four
                ' fields for reading. It is restored afterwards so the rest of the page still sees
                ' the current screen.
                strHdnVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drwscrid("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwscrid("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwscrid("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drwscrid("AccessRights"), "String").Trim
                strLink = FnChkDBNull(drwscrid("link"), "String").Trim
                strMnuTyp = FnChkDBNull(drwscrid("MnuType"), "String").Trim
                ' Menu type "M" uses the link as it is. Any other type gets ACR, MID, SCR and MPT
                ' appended from the rebuilt positions 4, 1, 2 and 3, in the same order as the four
                ' fields were joined above.
                If strMnuTyp = "M" Then
                    LnkWthQryStr = strLink
                Else
                    LnkWthQryStr = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
                    LnkWthQryStr += "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' Restores the current screen's hidden value; leaving the menu row's values in
                ' place would change later session keys and query strings.
                HdnPageQryStrVal.Value = strHdnVal
                drwscrid = Nothing
                ' The link is JavaScript-string encoded before it is placed inside the quoted
                ' FnLinkUp argument.
                strOpnFunc = "<SCRIPT language='javascript'>FnLinkUp('" + System.Web.HttpUtility.JavaScriptStringEncode(LnkWthQryStr) + "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strOpnFunc)
            End If
        Catch ex As Exception
            ' A bare Throw rethrows and keeps the original stack trace; every Catch in this part
            ' of the class does the same.
            Throw
        End Try
    End Sub

#End Region

#Region "Session Objects"

#Region "Array List"

    ''' <summary>
    ''' Saves ColnEntVar under the screen id + "EntColl" key. This lets another page request for the
    ''' same screen read it back with GetEntColFrmStorage.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim sKey As String
            ' The key prefix is the screen id (position 2), so two screens in one session do not
            ' overwrite each other.
            sKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(sKey + "EntColl") Is Nothing Then
                Session.Add(sKey + "EntColl", ColnEntVar)
            Else
                Session(sKey + "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Restores ColnEntVar from session. When nothing is stored, it falls back to procInitEntVar
    ''' defaults, so ColnEntVar is set on both paths.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim sKey As String
            sKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session(sKey + "EntColl") Is Nothing) Then
                ' The stored object must be a Collection array; anything else makes CType throw,
                ' and the Catch rethrows it.
                ColnEntVar = CType(Session.Item(sKey + "EntColl"), Collection())
            Else
                Call procInitEntVar() 'Set default values to error collection.
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Dataset"
    ''' <summary>
    ''' Stores dsFlds under screen id + "Dsflds". Used before the main-page redirect so the opened
    ''' page can fetch field values.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim sKey As String
            sKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If (Session(sKey + "Dsflds") Is Nothing) Then
                Session.Add(sKey + "Dsflds", dsFlds)
            Else
                Session(sKey + "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Restores dsFlds from session. Unlike GetEntColFrmStorage, there is no fallback, so dsFlds
    ''' keeps its current value when the key is absent.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim sKey As String
            sKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not (Session(sKey + "Dsflds") Is Nothing) Then
                dsFlds = CType(Session.Item(sKey + "Dsflds"), DataSet)
            End If
        Catch
            Throw
        End Try

    End Sub
#End Region

#End Region

#Region "Top Status Variables"

    ''' <summary>
    ''' Refreshes the top status bar from session for each request: language, business date and
    ''' today's date. It also resets the record-modified status and reads the screen type from the
    ''' query string.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            ' The browser language takes priority; the branch default language is used only when
            ' evUsrBrwLang is not in session.
            If Not IsNothing(Session.Item("evUsrBrwLang")) Then
                strlang = Session.Item("evUsrBrwLang")
            Else
                strlang = Session.Item("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session.Item("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            Call FnRecModifyStatus(False)
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies the menu and screen ids into their hidden fields and fills the header labels with the
    ''' menu path, bank/branch, company, product and user/job role.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = Session.Item("evBnkName") & "-" & Session.Item("evBrName")
            LBLCmpName.Text = Session.Item("evCmpName")
            tdPrdDesc.InnerText = Session.Item("evPrdDesc")
            sbUsrPnl.InnerText = Session.Item("evUsrId") & "[" & Session.Item("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Toolbar Events-Individual"

#Region "Draft Button Action"
    ''' <summary>
    ''' Saves a draft. On a "-1" result it reloads from the dataset, arms both clear flags so the
    ''' next Clear empties key and non-key fields, and shows the "F" message page.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim IntRetVal
            IntRetVal = FnSaveValues() 'DRAFt()

            'N denotes no validation error, -1 indicates update error

            If (IntRetVal <> "-1") Then
                ' Any other return value is treated as validation output and shown with the
                ' current toolbar code; the form is left as it is.
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                'Dynamic Tlbr change
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                ' Both flags True means ProcClearAction will clear key and non-key controls after
                ' the successful save.
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Get History Button Action"
    ''' <summary>
    ''' Loads history values. On success it shows non-key fields read-only with controls left as
    ''' they are, enables buttons, and keeps both clear flags False so Clear does not wipe the
    ''' loaded record.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim IntRetVal
            IntRetVal = FnGetHistoryValues()
            If (IntRetVal <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            'Dynamic Tlbr change
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False
            'Ctl authorised val
            FnShowNonKeyFlds(False, True)
            FnEnableBtnCtls(True)

            'Fouc cannot be used, coz,this button is in common page, so set focus explicitly.
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Get Draft Button Action"
    ''' <summary>
    ''' Loads a saved draft for editing. It differs from ProcGetHistoryAction only in calling
    ''' FnShowNonKeyFlds(True, True) and in not moving focus.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim IntRetVal
            IntRetVal = FnGetDraftValues()
            If (IntRetVal <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            'Dynamic Tlbr change
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False

            'Ctl authorised val
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Get Unauthorised Button Action"
    ''' <summary>
    ''' Loads unauthorised values for review. Key and sub-key controls are disabled so the record
    ''' identity cannot change, while the buttons stay enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim IntRetVal
            IntRetVal = FnGetUnauthorised()
            If (IntRetVal <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            'Dynamic Tlbr change
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False

            'Ctl authorised val
            FnShowNonKeyFlds(False, False)
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
            'Fouc cannot be work, coz,this button is in common page, so set focus explicitly.
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Approve Button Action"
    ''' <summary>
    ''' Approval goes through the same FnSaveValues call as draft, reject and confirm; only the
    ''' message code shown on success differs ("AP" here).
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim intRetVal
            'N denotes no validation error, -1 indicates update error
            intRetVal = FnSaveValues() 'APPROVE()
            If (intRetVal <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                'Dynamic Tlbr change
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Reject Button Action"
    ''' <summary>
    ''' Reject path; on success it matches ProcApprovalAction except that the message code is "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim intRetVal
            intRetVal = FnSaveValues() 'REJECT()
            'N denotes no validation error, -1 indicates update error

            If (intRetVal <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                'Dynamic Tlbr change
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Confirm Button Action"
    ''' <summary>
    ''' Confirm path; on success it matches ProcApprovalAction except that the message code is "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim intRetVal
            intRetVal = FnSaveValues() 'CONFIRM()
            If (intRetVal <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                Me.ViewState("ClrKeyFlds") = True
                Me.ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Execute Button Action"
    ''' <summary>
    ''' Execute does not reload from the dataset and does not touch the toolbar or clear flags; it
    ''' only reports "E" on a "-1" result.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim intRetVal
            intRetVal = FnExecuteValues()
            If (intRetVal <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Print Button Action"

    ''' <summary>
    ''' On a "-1" result from FnPrintValues, it generates the report from the URL column of the
    ''' first TBLCONTROLDEF row, then moves focus to the first control.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            Dim intRetVal
            intRetVal = FnPrintValues()
            If (intRetVal <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                Dim drwMain As DataRow
                ' Needs dsFlds to hold TBLCONTROLDEF with at least one row; otherwise the indexer
                ' throws and the Catch rethrows.
                drwMain = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(drwMain("URL"))
                drwMain = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "Delete Button Action"
    ''' <summary>
    ''' Delete reloads authorised values and reports "D", but leaves the ViewState clear flags as
    ''' the previous action set them.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim IntRetVal
            IntRetVal = FnDeleteValues() 'DELETE()

            If (IntRetVal <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                'Retrive from ds-retain old authorised val
                FnRetriveFromDs()
                'Dynamic Tlbr change
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If

        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Cancel Button Action"
    ''' <summary>
    ''' Resets the form completely: parent-form controls (when not a child page), the top status
    ''' texts, their session copies, the error indicator, toolbar session state, the task group,
    ''' controls, the dataset and key controls.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            If (Me.IsChildPage = False) Then
                'Parent form clearing
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            'Clear Top Static Blk-Modified by,record status, record auth status
            sbRecStatus.InnerText = ""
            ' The four status texts are blanked on screen here, and their stored copies are
            ' emptied next through FnChangeColValues, so both stay in step.
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            'change session values to empty(row,described by fields)
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)


            'Clear error indicator & set it to invisible
            Xml2.Visible = False

            'set clear flg --tb funs not to clear ctl

            Me.ViewState("ClrKeyFlds") = True
            ' Arming both flags makes a later Clear empty key and non-key fields alike.
            Me.ViewState("ClrNonKeyFlds") = True
            ' Dropping FocusToCtrl stops a focus target from the previous record carrying over.
            Me.ViewState("FocusToCtrl") = Nothing
            'Clear Menu session values
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN") = Nothing
            Me.ViewState("OMTaskGroup") = Nothing
            'Remove the current task name going to be performed in the form
            FnChangeColValues("evTaskName", "", False)

            'Clear ctls
            FnClearCtls()

            'clear dataset
            FnClearDataset()

            'Clear Key ctls
            FnClearKeyCtls()

            'changed to control defaults
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Clear Button Action"
    ''' <summary>
    ''' Clears only what the last action armed through the ViewState flags. The dataset is always
    ''' cleared, even when neither flag is True.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            ' For example, after ProcAddAction (key False, non-key True) only the non-key controls
            ' and parent-form controls are cleared, and the entered key stays.
            If (Me.ViewState("ClrKeyFlds") = True) Then
                FnClearKeyCtls()
                If (Me.IsChildPage = False) Then
                    FnClearParentFrmKeyCtls()
                End If
                ' SetFocus registers its script under the key "focus"; if such a script is already
                ' registered, this default focus step is skipped.
                If (Not IsStartupScriptRegistered("focus")) Then
                    FnFocusToFirstKCtl()
                End If

            End If

            If (Me.ViewState("ClrNonKeyFlds") = True) Then
                FnClearCtls()
                If (Me.IsChildPage = False) Then
                    FnClearParentFrmCtls()
                End If
                ' Same guard as for key fields: if an earlier step already registered "focus",
                ' this non-key focus step is skipped.
                If (Not IsStartupScriptRegistered("focus")) Then
                    FnFocusToFirstCtl()
                End If

            End If
            ' Runs on every Clear, whatever the two flags say.
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Edit Button Action"
    ''' <summary>
    ''' Loads a record for editing. On success it reloads authorised values, marks the toolbar,
    ''' enables buttons, and may lock every control when HDNDisableAll is "Y".
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim intRetVal

            intRetVal = FnRetValues()
            If (intRetVal <> "-1") Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False) 'Show validation errors
                Exit Sub
            Else
                'Retrive from ds-retain old authorised val
                FnRetriveFromDs()
                ' When the record is flagged modified, "D|Y:" is inserted after the "#". For
                ' example, code X with an existing value abc becomes "X#D|Y:abc" instead of
                ' "X#abc".
                If (FnRtnColValue("evRecModifiedStatus") = "Y") Then
                    'Dynamic Tlbr change
                    HdnDynTlBrChange.Value = ToolTxt.Value + "#" + "D|Y:" + HdnDynTlBrChange.Value
                Else
                    'Dynamic Tlbr change
                    HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                End If
                Me.ViewState("ClrKeyFlds") = False
                Me.ViewState("ClrNonKeyFlds") = False

                'Ctl authorised val
                FnShowNonKeyFlds(True, True)
                'Enable btn
                FnEnableBtnCtls(True)
                'Check if this edit page should work in disable mode
                'if HDNDisableAll = "Y" then disable all ctls & subctls
                If HDNDisableAll.Value = "Y" Then
                    ' The disable step runs after buttons are enabled, so the buttons stay usable
                    ' while data controls and sub-controls are locked.
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If
            End If

        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Add Button Action"
    ''' <summary>
    ''' Starts a new entry. Non-key controls (and parent-form ones on a parent page) are cleared
    ''' while the key fields stay, and the flags record that only non-key fields need clearing
    ''' later.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim IntRetVal
            IntRetVal = FnRetValues()
            If (IntRetVal <> "-1") Then
                'Show validation errors
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            'Parent Form ALone Ctls clear-
            'Duplicate Ctls are cleared partially inthe dup go cancel option
            If Not (Me.IsChildPage) Then
                FnClearParentFrmCtls()
            End If
            ' Clearing happens before FnRetriveFromDs, so anything that call restores is not wiped
            ' afterwards.
            FnClearCtls()
            'Dynamic Tlbr change
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            ' Key False with non-key True lets a later Clear keep the key the user typed.
            Me.ViewState("ClrNonKeyFlds") = True

            'Shows No Of Auth
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

        Catch
            Throw
        End Try
    End Sub

#End Region

#End Region

#Region "Main Page Btn Click"

#Region "Main page open action"
    ''' <summary>
    ''' Validates the current values and then opens the target page. Session storage must be filled
    ''' before the redirect so the opened page can read it under the same screen-id keys.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim mnuid As String
            Dim Scrid As String
            Dim mnuPath As String
            Dim acr As String
            Dim intRetVal As Object

            mnuid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Scrid = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            mnuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            acr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            intRetVal = FnRetValues()
            'N denotes no validation present
            'intRetVal = "-1" or not int,validation error String was returned
            If (intRetVal <> "-1") Then
                'Show validation errors
                FnShowMsgPage(ToolTxt.Value.Trim(), False)

                Me.ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Both stores are written before the redirect; skipping them would leave the opened
            ' page with defaults or no field dataset.
            AsgnEntColintoStorage()
            'Store dsflds into session- mackforms fldval getting may be called
            AsgnDsfldsintoSession()
            Me.ViewState("DoLdCMenu") = "Y"
            If (Me.IsChildPage = True) Then
                ' The query values are joined as they are, with no encoding. Child pages also get
                ' CHILD=YES, so IsChildPage holds across the hop.
                Response.Redirect(Me.StrOpenPageName + "?ACR=" + acr + "&MID=" + mnuid + "&SCR=" + Scrid + _
                                  "&MPT=" + mnuPath + "&SCRTYP=" + Me.StrScrType + "&CHILD=YES", False)
            Else
                ' Redirect(..., False) does not end the response, so the current request finishes
                ' normally.
                Response.Redirect(Me.StrOpenPageName + "?ACR=" + acr + "&MID=" + mnuid + "&SCR=" + Scrid + _
                                  "&MPT=" + mnuPath + "&SCRTYP=" + Me.StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "View page Open Action"
    ''' <summary>
    ''' Opens the record read-only in view mode. ToolTxt is set to "V" before the toolbar script is
    ''' built and before it is prepended to HdnDynTlBrChange. Data controls and sub-controls are
    ''' disabled, while buttons are enabled.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            'Retrive from ds-retain old authorised val
            FnRetriveFromDs()
            'Dynamic Tlbr change
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            Me.ViewState("ClrKeyFlds") = False
            Me.ViewState("ClrNonKeyFlds") = False

            'Ctl authorised val
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            'Fouc cannot be used, coz,this button is in common page, so set focus explicitly.
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Picks the screen-type code and registers client script that rebuilds the toolbar with
    ''' objTB.Build and objTB.fnChangeTBBtn, passing the same code to both.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrArrJs As String
            Dim StrScrcode As String
            ' An empty or missing ScrType in ViewState compares equal to vbNullString, so the
            ' fallback applies: "Y" when blnHasChildPage is True, otherwise "N".
            If (Me.ViewState("ScrType") <> vbNullString) Then
                StrScrcode = CType(Me.ViewState("ScrType"), String)
            Else
                If blnHasChildPage = True Then
                    StrScrcode = "Y"
                Else
                    StrScrcode = "N"
                End If
            End If
            ' Mirrors the chosen code into HdnScrType so the client side sees the same value as
            ' the script.
            HdnScrType.Value = Trim(StrScrcode)
            StrArrJs = "<SCRIPT language='javascript'>objTB.Build('" + System.Web.HttpUtility.JavaScriptStringEncode(Trim(StrScrcode)) + "');objTB.fnChangeTBBtn('" + System.Web.HttpUtility.JavaScriptStringEncode(Trim(StrScrcode)) + "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", StrArrJs)
        Catch
            Throw
        End Try
    End Sub

#End Region

#Region "OM Task Group Actions"
#Region "Set Focus on particular control"
    ''' <summary>
    ''' Set focus on particular control
    ''' </summary>
    ''' <param name="ctrl"></param>
    ''' <remarks></remarks>
    Private Sub SetFocus(ByVal ctrl As String)
        ' The emitted script focuses the element only when it is not disabled, so a locked control
        ' is skipped without an error.
        Try
            Dim StrArrJs As String
            ' ctrl is placed into the script as it is; callers here pass the literal id
            ' "txtGetIt".
            StrArrJs = "<SCRIPT language='javascript'>if (document.getElementById('" + ctrl + "').disabled == false){document.getElementById('" + ctrl + "').focus()};</SCRIPT>"
            ' Registered under "focus", the key ProcClearAction checks; a second registration
            ' under that key in the same request is ignored.
            RegisterStartupScript("focus", StrArrJs)
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Register the Startups for Task Group"
    ''' <summary>
    ''' This method genarates the JS code dynamically and registers with the page.
    ''' This method will be called only if the 'OMTaskGroup' field in the TBLOMLOOKUPDETL
    ''' table is not empty.
    ''' </summary>
    ''' <param name="strTaskGroup">ie. HideCtl('CtlId1','CtlId2');MakeCtlsReadOnly('CtlId1','CtlId2','','')</param>
    ''' <remarks></remarks>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        ' Wraps the task-group script in a script block. Task groups from PB use a separate key,
        ' so a default task group and a normal one can both be registered in one request.
        Try
            Dim StrArrJs As String

            StrArrJs = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", StrArrJs)
            Else
                RegisterStartupScript("DefaultOMTask", StrArrJs)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Clear OMTask dataset"
    ''' <summary>
    ''' This method clears the dataset tblomtask. This is called before inserting the dataview values into
    ''' the dataset
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        ' Blanks the seven control-behaviour columns on every TBLOMTASK row but keeps the rows
        ' themselves. The parameter hides the dsFlds field, so the caller's dataset is the one
        ' changed.
        Try
            Dim intTskCnt As Integer
            With dsFlds
                ' Requires TBLOMTASK to exist in the dataset; with zero rows the loop body never
                ' runs.
                For intTskCnt = 0 To .Tables("TBLOMTASK").Rows.Count - 1
                    With .Tables("TBLOMTASK").Rows(intTskCnt)
                        .Item("CTLID") = ""
                        .Item("ENABLE") = ""
                        .Item("VISIBLE") = ""
                        .Item("READONLY") = ""
                        .Item("ROWHIDE") = ""
                        .Item("CLEARCTL") = ""
                        .Item("FOCUSTOCTRL") = ""
                    End With
                Next
            End With
        Catch
            Throw
        End Try
    End Sub
#End Region

#End Region

#Region "Other procs"
    '''<summary>
    ''' This procedure retrieves the caption values for the page ctls 
    ''' from the dataview
    '''</summary>
    '''<remarks>
    ''' This procedure calls the XMLDOCUMENT CREATION page
    '''</remarks>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        ' The menu id at position 1 is used as the prefix to strip from each view row's Name.
        Dim strEtrCtlPrefix As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Try
            Dim nodeList As XmlNodeList, node As XmlNode, intRow As Integer
            Dim strXPath As String
            For intRow = 0 To DView.Count - 1
                ' Mid is 1-based and starts at prefix length + 2, dropping the prefix and one
                ' separator. For example, prefix "M1" and Name "M1_txtAmt" give "txtAmt", and the
                ' XPath finds the DETAIL/Table whose PageCtlName equals that.
                strXPath = "DETAIL/Table[PageCtlName='" + Mid(CType(DView(intRow).Item("Name"), String), (strEtrCtlPrefix.Length + 2)) + "']/PageCtlName"
                node = xmlDoc.SelectSingleNode(strXPath)
                If Not IsNothing(node) Then
                    ' The caption is a sibling of PageCtlName under the same Table node; only the
                    ' first PageCtlCaption is overwritten.
                    nodeList = node.ParentNode.SelectNodes("PageCtlCaption")
                    If nodeList.Count > 0 Then
                        ' Names with no matching node are skipped, so view rows without a page
                        ' control leave the XML unchanged.
                        nodeList.Item(0).InnerText = CType(DView(intRow).Item("Value"), String)
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
#End Region
#End Region
End Class
