Option Explicit On

Imports System.Xml

Partial Public Class UL_PDC_IssueScreen_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Holds the language id: the browser language from the session when there is one, otherwise
    ''' the branch default language (see ProcRefreshSessions).
    ''' </summary>
    Private strlang As String
    ''' <summary>
    ''' The page's working dataset. FnRetriveFromDs and FnClearDataset work on row 0 of its tables.
    ''' Between requests it lives in Session under the screen id plus "Dsflds".
    ''' </summary>
    Private dsFlds As DataSet
    ''' <summary>
    ''' Entity variables kept across requests in Session under the screen id plus "EntColl".
    ''' GetEntColFrmStorage restores them, or calls procInitEntVar when nothing is stored.
    ''' </summary>
    Private ColnEntVar() As Collection
    ''' <summary>
    ''' Refreshed from the SCRTYP query-string value on every call to ProcRefreshSessions.
    ''' </summary>
    Private StrScrType As String
    ''' <summary>
    ''' When False, the cancel, clear and add flows also call the parent-page clear hooks.
    ''' FnFocusToFirstCtl branches on it too.
    ''' </summary>
    Private IsChildPage As Boolean

    '''<summary>
    '''Xml2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml

    '''<summary>
    '''HdnPageQryStrVal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnScrType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''txtGetIt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtGetIt As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''ToolTxt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnErrMsgTxt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnErrMsgTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnMenuID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnMenuID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HdnScreenID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HdnScreenID As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''LBLCmpName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LBLCmpName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tdMenuPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdMenuPath As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdBankName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdBankName As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdPrdDesc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdPrdDesc As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tdBusDt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdBusDt As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbModifiedBy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbModifiedBy As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbModifiedDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbModifiedDate As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbRecStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbRecStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbRecModifiedStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbRecModifiedStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbUsrPnl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbUsrPnl As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''sbDatePnl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents sbDatePnl As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''HDNDynTlBrChange control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNDynTlBrChange As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''HDNDisableAll control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HDNDisableAll As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    ''' <summary>
    ''' Looks up the top menu entry for this screen through ObjOmMgr and builds its URL. It then
    ''' registers a startup script that calls FnLinkUp with that URL. If the returned dataset has no
    ''' table or no row, no script is registered.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim dsMenu As DataSet
        Dim strLink, strUrl, strMnuType, strScript, strPrevQryStr As String
        Dim exError As Exception
        Try
            dsMenu = New DataSet
            ' HdnPageQryStrVal is pipe-delimited. As rebuilt below, field 1 is the menu id, 2 the
            ' screen id, 3 the menu path and 4 the access rights. The first argument joins the
            ' screen id, the user id and the current time of day.
            dsMenu = ObjOmMgr.FnGetTopMenuDetl(CStr(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString()), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), CStr(Session("evUsrId")), CStr(Session("evJobRole")))
            If dsMenu.Tables.Count > 0 AndAlso dsMenu.Tables(0).Rows.Count > 0 Then
                With dsMenu.Tables(0).Rows(0)
                    ' The current value is saved first because HdnPageQryStrVal is overwritten
                    ' with the target menu's fields, so that FnRetPageHdnVal can read them back
                    ' one by one.
                    strPrevQryStr = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = CStr(FnChkDBNull(.Item("MId"), "String")).Trim + "|"
                    HdnPageQryStrVal.Value += CStr(FnChkDBNull(.Item("ScrId"), "String")).Trim + "|"
                    HdnPageQryStrVal.Value += CStr(FnChkDBNull(.Item("MenuPath"), "String")).Trim + "|"
                    HdnPageQryStrVal.Value += CStr(FnChkDBNull(.Item("AccessRights"), "String")).Trim
                    strLink = CStr(FnChkDBNull(.Item("link"), "String")).Trim
                    strMnuType = CStr(FnChkDBNull(.Item("MnuType"), "String")).Trim
                    ' A menu type of "M" uses the link as it is; any other type gets the four
                    ' fields appended. Example: link "X.aspx", MId "10", ScrId "20", MenuPath
                    ' "A>B", AccessRights "RW" gives "X.aspx?ACR=RW&MID=10&SCR=20&MPT=A>B".
                    If strMnuType = "M" Then
                        strUrl = strLink
                    Else
                        strUrl = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    ' Restored so that the rest of this request still reads the current screen's
                    ' menu, screen id, path and rights.
                    HdnPageQryStrVal.Value = strPrevQryStr
                End With
                ' JavaScriptStringEncode escapes the URL so it stays inside the single-quoted
                ' JavaScript string passed to FnLinkUp.
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & System.Web.HttpUtility.JavaScriptStringEncode(strUrl) & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strScript)
            End If
        Catch exError
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores ColnEntVar under a per-screen session key, so screens open in the same session do not
    ''' overwrite each other. Either branch ends with the key holding the current ColnEntVar.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "EntColl") Is Nothing Then
                Session.Add(strScrId & "EntColl", ColnEntVar)
            Else
                Session(strScrId & "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of AsgnEntColintoStorage. When the per-screen key is empty, procInitEntVar
    ''' builds fresh entity variables instead.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "EntColl") IsNot Nothing Then
                ' The stored object must be a Collection array; any other type makes CType throw
                ' an InvalidCastException.
                ColnEntVar = CType(Session(strScrId & "EntColl"), Collection())
            Else
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same per-screen session pattern as AsgnEntColintoStorage, applied to dsFlds under the screen
    ''' id plus "Dsflds".
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "Dsflds") Is Nothing Then
                Session.Add(strScrId & "Dsflds", dsFlds)
            Else
                Session(strScrId & "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' When no dataset is stored for this screen, dsFlds keeps whatever it already holds. This
    ''' differs from GetEntColFrmStorage, which initialises the entity variables in that case.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "Dsflds") IsNot Nothing Then dsFlds = CType(Session(strScrId & "Dsflds"), DataSet)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes per-request values from the session: language, business date, today's date and the
    ''' screen type. It also calls FnRecModifyStatus(False).
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = CStr(Session("evUsrBrwLang"))
            Else
                strlang = CStr(Session("evBrDefLangId"))
            End If
            tdBusDt.InnerText = CStr(Session("evBusnsDt"))
            ' This shows the server's current date, while tdBusDt above shows the business date
            ' taken from the session.
            sbDatePnl.InnerText = CStr(Now.Date)
            FnRecModifyStatus(False)
            StrScrType = Request.QueryString("SCRTYP")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Fills the header: hidden menu and screen ids from fields 1 and 2 of HdnPageQryStrVal, the
    ''' menu path from field 3, and bank, company, product and user details from the session.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ' Bank and branch names are joined with a hyphen, for example "BankName-BranchName".
            tdBankName.InnerText = CStr(Session("evBnkName") & "-" & Session("evBrName"))
            LBLCmpName.Text = CStr(Session("evCmpName"))
            tdPrdDesc.InnerText = CStr(Session("evPrdDesc"))
            sbUsrPnl.InnerText = CStr(Session("evUsrId") & "[" & Session("evJobRole") & "]")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves through FnSaveValues. Every action in this file treats a return of "-1" as success;
    ''' any other value shows the message held in ToolTxt. On success it reloads the controls from
    ''' dsFlds, marks both field groups for clearing and shows message code "F".
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim objRet As Object = FnSaveValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                ' The toolbar action is prefixed to the existing value with "#". For example,
                ' after ProcViewPgOpenAction sets ToolTxt to "V", a value of "abc" becomes
                ' "V#abc".
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                ' ProcClearAction reads these two flags to decide which field groups to clear
                ' later.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads history values and returns early on failure. Both clear flags are set False, so
    ''' ProcClearAction keeps the loaded fields. Focus moves to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim objRet As Object = FnGetHistoryValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, True)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as ProcGetHistoryAction, but FnShowNonKeyFlds receives True as its first argument
    ''' and no focus script is registered.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim objRet As Object = FnGetDraftValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Like the other load actions, but it also disables the key controls and the lookup links,
    ''' which get the "finddisabled" class, while leaving the buttons enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim objRet As Object = FnGetUnauthorised()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, False)
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same save-and-reload flow as ProcDraftAction, with message code "AP" on success.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim objRet As Object = FnSaveValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same save-and-reload flow as ProcDraftAction, with message code "R" on success.
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim objRet As Object = FnSaveValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same save-and-reload flow as ProcDraftAction, with message code "CN" on success.
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim objRet As Object = FnSaveValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the save actions, success neither reloads the controls nor changes the clear flags.
    ''' It only sets HdnErrMsgTxt and shows message code "E".
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim objRet As Object = FnExecuteValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On success the report address is taken from the URL column of TBLCONTROLDEF row 0. That
    ''' table must hold a row, and CStr throws if the column is DBNull.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            Dim objRet As Object = FnPrintValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                    ProcGenerateRpt(CStr(.Item("URL")))
                End With
                FnFocusToFirstCtl()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On success the controls are reloaded and message code "D" is shown. The ViewState clear
    ''' flags keep the values set by the previous action.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim objRet As Object = FnDeleteValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen to an empty state: the status bar, the record status columns, the XML
    ''' panel, the focus target, the per-screen parent toolbar action and the OM task group. It then
    ''' clears the controls and the dataset.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            If Not IsChildPage Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The session key is the screen id followed by "PrntTlBarAXN", so only this screen's
            ' entry is dropped.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            FnClearCtls()
            ' FnClearDataset resets row 0 of each table instead of removing it, so a later
            ' FnRetriveFromDs still finds a row to bind.
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Clears only the groups flagged by the last action, then always resets the dataset. Example:
    ''' after ProcAddAction the flags are False and True, so only the non-key controls are cleared
    ''' and the key fields stay.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            ' If the flag was never set, ViewState returns Nothing. Comparing that with True gives
            ' False, so the group is left untouched.
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then FnClearParentFrmKeyCtls()
                ' SetFocus registers its script under the key "focus", and a second registration
                ' with that key has no effect. This check therefore keeps any focus target already
                ' chosen during this request.
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstKCtl()
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then FnClearParentFrmCtls()
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstCtl()
            End If
            FnClearDataset()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the record for editing. When the record's modified status is "Y", "D|Y:" is inserted
    ''' after "#". For example, ToolTxt "E" and "abc" give "E#D|Y:abc". If HDNDisableAll, loaded
    ''' from TBLCONTROLDEF, is "Y", the non-key and sub controls are disabled.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim objRet As Object = FnRetValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HDNDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HDNDynTlBrChange.Value
            Else
                HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
            End If
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Non-key controls are cleared before FnRetriveFromDs reloads them. The flags keep the key
    ''' fields but mark the non-key fields for the next clear.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim objRet As Object = FnRetValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            If Not IsChildPage Then FnClearParentFrmCtls()
            FnClearCtls()
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens the screen from the main menu. If FnRetValues fails, DoLdCMenu becomes "N" and nothing
    ''' is stored. Otherwise the entity variables and the dataset are stored per screen in the
    ''' session before the view flow runs.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim strAccRights As String
            Dim objRet As Object
            Dim strMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim strMenuPath As String
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strMenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strAccRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            objRet = FnRetValues()
            If objRet <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Storing here lets later postbacks restore the same objects through
            ' GetEntColFrmStorage and GetDsfldsFrmSession under this screen id.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            ProcViewPgOpenAction()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Forces the toolbar action to "V" and rebuilds the toolbar script. It loads the controls,
    ''' disables the non-key and sub controls, and enables the buttons.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HDNDynTlBrChange.Value = ToolTxt.Value & "#" & HDNDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the screen type: the ViewState ScrType value if set, otherwise "Y" when the page has
    ''' a child page and "N" when it has none. The value goes to HdnScrType and to a startup script
    ''' that builds the toolbar.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strScript, strScrTyp As String
            ' ViewState returns Object, so both a missing entry and an empty string compare equal
            ' to Nothing. A stored "" therefore falls through to the child-page check.
            If ViewState("ScrType") <> Nothing Then
                strScrTyp = CStr(ViewState("ScrType"))
            ElseIf blnHasChildPage Then
                strScrTyp = "Y"
            Else
                strScrTyp = "N"
            End If
            HdnScrType.Value = Trim(strScrTyp)
            strScript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strScrTyp) & "');objTB.fnChangeTBBtn('" & Trim(strScrTyp) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScript)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Registers a script that focuses the element with the given id only while it is not disabled.
    ''' The id must exist in the rendered page, or getElementById returns null and the script fails.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strScript As String
            ' The key is always "focus", so within one request only the first SetFocus call takes
            ' effect.
            strScript = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strScript)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the given script text in a SCRIPT tag. Separate keys, "OMTask" and "DefaultOMTask",
    ''' let both variants be registered in the same request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strScript As String = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", strScript)
            Else
                RegisterStartupScript("DefaultOMTask", strScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the seven OM task columns on every row of TBLOMTASK but keeps the rows. The parameter
    ''' shadows the dsFlds field; FnClearDataset passes that field in.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim intRow As Integer
            For intRow = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(intRow)
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies captions into the XML document. Each view row's Name loses the menu-id prefix plus
    ''' one separator character, and the rest is matched against PageCtlName under DETAIL/Table.
    ''' Example: prefix "MNU" and Name "MNU_TXTAcctID" give Mid(Name, 5), which is "TXTAcctID".
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strPrefix As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Try
            Dim intRow As Integer
            Dim nodeCaptions As XmlNodeList
            Dim nodeCtl As XmlNode
            Dim strXPath As String
            For intRow = 0 To DView.Count - 1
                strXPath = "DETAIL/Table[PageCtlName='" & Mid(CStr(DView(intRow)("Name")), strPrefix.Length + 2) & "']/PageCtlName"
                nodeCtl = xmlDoc.SelectSingleNode(strXPath)
                ' Names with no matching node are skipped without error.
                If Not IsNothing(nodeCtl) Then
                    nodeCaptions = nodeCtl.ParentNode.SelectNodes("PageCtlCaption")
                    ' Only the first PageCtlCaption under the matched table node receives the
                    ' value.
                    If nodeCaptions.Count > 0 Then nodeCaptions.Item(0).InnerText = CStr(DView(intRow)("Value"))
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
