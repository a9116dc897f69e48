' Runs the page's toolbar and navigation actions, keeps the screen's entity collection and field
' dataset in Session between requests, and fills the header and status bar from Session values.
' Most action methods call an Fn* helper and compare its result with "-1". Any other value shows a
' message for the current toolbar code. On "-1" the methods reload from the dataset, put the
' toolbar code in front of HdnDynTlBrChange, and set the ViewState flags ClrKeyFlds and
' ClrNonKeyFlds, which ProcClearAction reads later. Every method rethrows exceptions unchanged.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls


Imports System.Xml
Imports TTADVTextBox.ADVCONTROLS
Imports OM_DEPOSITS.OM_DEPOSITS
Imports OM_DEPOSITS.OMTASK_DET
Imports OMTASK_LATEST_DET = OM_DEPOSITS.OM_DEPOSITS.OMTASK_LATEST_DET

Partial Public Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page

#Region "Variable declaration"
#End Region

#Region "Controls"
#End Region

#Region "Private Methods"

#Region "First Toolbar Actions Procedures"

    ''' <summary>
    ''' Looks up the menu entry one level up and registers a client script that calls FnLinkUp with
    ''' its link. It does nothing when the lookup returns no table or no rows.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim ObjDSMenuUp As New DataSet
        Dim strLink As String
        Dim strJavaFuncn As String
        Dim StrLvlType As String
        Dim StrSave As String
        Dim MenuLink As String

        Try
            ' The first argument joins the screen id, the user id and the current time of day, so
            ' it differs from one call to the next.
            ObjDSMenuUp = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Session("evUsrId"), Session("evJobRole"))
            If ObjDSMenuUp.Tables.Count > 0 AndAlso ObjDSMenuUp.Tables(0).Rows.Count > 0 Then
                ' Both the table count and the row count are checked. If the first table has no
                ' rows, nothing is done.
                With ObjDSMenuUp.Tables(0).Rows(0)
                    ' HdnPageQryStrVal is swapped for the target row's
                    ' "MId|ScrId|MenuPath|AccessRights" so that FnRetPageHdnVal can read the
                    ' target's values. The original is restored once MenuLink is built.
                    StrSave = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    strLink = FnChkDBNull(.Item("link"), "String").Trim
                    StrLvlType = FnChkDBNull(.Item("MnuType"), "String").Trim
                    ' For MnuType "M" the link is used as it is. For any other type the target's
                    ' ACR, MID, SCR and MPT values are added as query parameters, read from the
                    ' temporary pipe string, not from the current page.
                    If StrLvlType = "M" Then MenuLink = strLink Else MenuLink = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.ACR) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MPT)
                    HdnPageQryStrVal.Value = StrSave
                End With
                ' The script runs on page load. RegisterStartupScript registers a key only once
                ' per request, so a second call with "UpMenu" in the same request is ignored.
                strJavaFuncn = "<SCRIPT language='javascript'>FnLinkUp('" & MenuLink & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strJavaFuncn)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as ProcBtnUp, but it looks up the top menu entry with FnGetTopMenuDetl and
    ''' registers under the key "CloseMenu". It still navigates through FnLinkUp.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim ObjDSMenuTop As New DataSet
        Dim strLink As String
        Dim strJavaFuncn As String
        Dim StrSave As String
        Dim StrLvlType As String
        Dim MenuLink As String

        Try
            ObjDSMenuTop = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Session("evUsrId"), Session("evJobRole"))
            If ObjDSMenuTop.Tables.Count > 0 AndAlso ObjDSMenuTop.Tables(0).Rows.Count > 0 Then
                With ObjDSMenuTop.Tables(0).Rows(0)
                    StrSave = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim
                    strLink = FnChkDBNull(.Item("link"), "String").Trim
                    StrLvlType = FnChkDBNull(.Item("MnuType"), "String").Trim
                    If StrLvlType = "M" Then MenuLink = strLink Else MenuLink = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.ACR) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MPT)
                    HdnPageQryStrVal.Value = StrSave
                End With
                strJavaFuncn = "<SCRIPT language='javascript'>FnLinkUp('" & MenuLink & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strJavaFuncn)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Collection and Dataset Procs"
    ''' <summary>
    ''' Saves ColnEntVar in Session under the screen id plus "EntColl", so screens with different
    ''' ids in one session use separate entries. Both branches leave the current collection stored.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Dim StrStorename As String
        Try
            StrStorename = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            If Session(StrStorename + "EntColl") Is Nothing Then
                Session.Add(StrStorename + "EntColl", ColnEntVar)
            Else
                Session(StrStorename + "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Restores ColnEntVar from the entry written by AsgnEntColintoStorage for the same screen id.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Dim StrStorename As String
        Try
            StrStorename = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            If Not Session(StrStorename + "EntColl") Is Nothing Then
                ColnEntVar = Session(StrStorename + "EntColl")
            Else
                ' If nothing was stored for this screen, a fresh collection is built instead, so
                ' ColnEntVar is never left unassigned here.
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Saves dsFlds in Session under the screen id plus "Dsflds", the key that GetDsfldsFrmSession
    ''' reads.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Dim StrStorename As String
        Try
            StrStorename = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            If Session(StrStorename + "Dsflds") Is Nothing Then
                Session.Add(StrStorename + "Dsflds", dsFlds)
            Else
                Session(StrStorename + "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' When no entry exists, dsFlds keeps its current value. Unlike the entity collection, nothing
    ''' is initialised here.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Dim StrStorename As String
        Try
            StrStorename = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            If Not Session(StrStorename + "Dsflds") Is Nothing Then
                dsFlds = Session(StrStorename + "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Page Related procedures"
    ''' <summary>
    ''' Reloads the language, business date, current date and screen type on each request.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            ' The user's browser language takes priority, and the branch default language is used
            ' only when that Session value is missing.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            tdBusDt.InnerText = CType(Session("evBusnsDt"), String)
            ' CType turns the server's current date into a string using the current culture's date
            ' format.
            sbDatePnl.InnerText = CType(Now().Date, String)

            FnRecModifyStatus(False)
            ' StrScrType comes from the SCRTYP query parameter. ProcMainPgOpenAction passes it on
            ' in its redirect URL, so it carries over to the opened page.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Copies the menu and screen ids from the pipe-separated hidden value into their own hidden
    ''' fields and fills the header and status bar from Session. For example, user "u1" with job
    ''' role "CLERK" shows as "u1[CLERK]".
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try

            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.Menupath)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub
#End Region

#End Region

#Region " TOOLBAR ACTION PROCEDURES  "


    ''' <summary>
    ''' Saves the record as a draft. On success both ViewState clear flags are set to True, so the
    ''' next ProcClearAction empties key and non-key fields. Message code "F" then reports the
    ''' result.
    ''' </summary>
    Private Sub ProcDraftAction()
        Dim strSaveAction As Object
        Try
            strSaveAction = FnSaveValues()
            If strSaveAction <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' The toolbar code goes in front of the existing value. For example, code "S" with
                ' a prior value of "X" gives "S#X".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads history values and keeps the fields filled, because both clear flags are False. It
    ''' shows non-key fields with FnShowNonKeyFlds(False, True), moves focus to txtGetIt, and marks
    ''' the child menu for loading before building it for the current toolbar code.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Dim strGetDataAction As Object
        Try
            strGetDataAction = FnGetHistoryValues()
            If strGetDataAction <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
                ViewState("DoLdCMenu") = "Y"
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same as the history load, but it shows non-key fields with FnShowNonKeyFlds(True, True) and
    ''' does not set focus or build the child menu.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Dim strGetDataAction As Object
        Try
            strGetDataAction = FnGetDraftValues()
            If strGetDataAction <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads unauthorised data. Unlike the history load, it also disables key and sub-key controls,
    ''' so the loaded key cannot be edited, while buttons stay enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Dim strGetDataAction As Object
        Try
            strGetDataAction = FnGetUnauthorised()
            If strGetDataAction <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, False)

                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
                ViewState("DoLdCMenu") = "Y"
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Approval goes through the same FnSaveValues as the draft. Only the success message code "AP"
    ''' is different.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Dim strAuthAction As Object
        Try
            strAuthAction = FnSaveValues()
            If strAuthAction <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Rejection also goes through FnSaveValues, and message code "R" reports success.
    ''' </summary>
    Private Sub ProcRejectAction()
        Dim strAuthAction As Object
        Try
            strAuthAction = FnSaveValues()
            If strAuthAction <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Confirmation marks the child menu for loading before reloading from the dataset, which
    ''' approval and rejection do not do. Message code "CN" reports success.
    ''' </summary>
    Private Sub ProcConfirmAction()
        Dim strAuthAction As Object
        Try
            strAuthAction = FnSaveValues()
            If strAuthAction <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Me.ViewState("DoLdCMenu") = "Y"
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On success, execution only reports message code "E". It does not reload fields, change the
    ''' toolbar string or touch the clear flags.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Dim strExecuteActnResult As Object
        Try
            strExecuteActnResult = FnExecuteValues()
            If strExecuteActnResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Printing follows the same pattern as execution, with message code "P".
    ''' </summary>
    Private Sub ProcPrintAction()
        Dim strPrintActnResult As Object
        Try
            strPrintActnResult = FnPrintValues()
            If strPrintActnResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("P", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On success, deletion reloads and updates the toolbar string but leaves both clear flags
    ''' unchanged. The next ProcClearAction therefore uses whatever flags the previous action set.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Dim strActionRes As Object
        Try
            strActionRes = FnDeleteValues()
            If strActionRes <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Resets the screen to its empty state. Parent-frame controls are cleared only when this is
    ''' not a child page.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            If Not Me.IsChildPage Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            Me.ViewState("DoLdCMenu") = "N"

            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            ' The record status columns are blanked in the entity collection as well as in the
            ' status bar, so stale values do not come back on the next reload.
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' Removes this screen's stored parent toolbar action from Session, using the same
            ' screen-id key prefix as the other Session entries.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID) + "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            Me.FnChangeColValues("evTaskName", "", False)

            ' Non-key controls and the dataset are cleared before the key controls, and the
            ' non-key fields are then shown with FnShowNonKeyFlds(False, True).
            FnClearCtls()

            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)

        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Clears fields according to the flags set by the last action. A flag that was never set is
    ''' Nothing, and Nothing = True evaluates to False, so that group is left alone. The dataset is
    ''' always cleared.
    ''' </summary>
    Private Sub ProcClearAction()
        Try

            If Me.ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not Me.IsChildPage Then FnClearParentFrmKeyCtls()

                ' Focus moves to the first key control only if no "focus" startup script is
                ' already registered, so an earlier focus request in this request takes
                ' precedence.
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstKCtl()
            End If
            If Me.ViewState("ClrNonKeyFlds") = True Then

                FnClearCtls()
                If Not Me.IsChildPage Then FnClearParentFrmCtls()
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstCtl()
            End If
            FnClearDataset()

        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Loads a record for editing. A result other than "-1" shows the message and returns without
    ''' touching the fields.
    ''' </summary>
    Private Sub ProcEditAction()
        Dim retValue As Object
        Try
            retValue = FnRetValues()
            If retValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                FnRetriveFromDs()
                ' A modified record adds "D|Y:" after the separator. For example, code "M" with a
                ' prior value of "X" gives "M#D|Y:X" instead of "M#X".
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
                Else
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                End If
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                ' When HDNDisableAll is "Y", the main and sub controls are disabled after the
                ' buttons have been enabled, so the record is shown read-only while buttons still
                ' work.
                If HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                End If
                Me.ViewState("DoLdCMenu") = "Y"
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Prepares a new entry. Controls are cleared before FnRetriveFromDs so that retrieved values
    ''' are not wiped afterwards.
    ''' </summary>
    Private Sub ProcAddAction()
        Dim retValue As Object
        Try
            retValue = FnRetValues()
            If retValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                If Not IsChildPage Then FnClearParentFrmCtls()
                FnClearCtls()
                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ' Key fields are kept and non-key fields are marked for clearing, so a later
                ' ProcClearAction empties only the entry fields.
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                Me.ViewState("DoLdCMenu") = "Y"
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens the page named by StrOpenPageName with the current menu, screen, path and access
    ''' values. The four values are read before FnRetValues runs.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Dim StrMenu As String
        Dim StrPage As String
        Dim StrScrPath As String
        Dim StrAccRight As String
        Dim retValue As Object
        Try
            StrMenu = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID)
            StrPage = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            StrScrPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MPT)
            StrAccRight = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.ACR)

            retValue = FnRetValues()
            ' On failure the child menu is marked not to load, and no state is saved.
            If retValue <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Me.ViewState("DoLdCMenu") = "N"
                Exit Sub
            Else
                ' The entity collection and field dataset are put into Session under this screen
                ' id before redirecting. A page using the same id can then restore them with
                ' GetEntColFrmStorage and GetDsfldsFrmSession.
                AsgnEntColintoStorage()
                AsgnDsfldsintoSession()
                Me.ViewState("DoLdCMenu") = "Y"
                If IsChildPage Then
                    ' Response.Redirect with False does not end the response, so the rest of the
                    ' page lifecycle still runs after this call. Child pages also add CHILD=YES.
                    Response.Redirect(StrOpenPageName & "?ACR=" & StrAccRight & "&MID=" & StrMenu & "&SCR=" & StrPage & "&MPT=" & StrScrPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                Else
                    Response.Redirect(StrOpenPageName & "?ACR=" & StrAccRight & "&MID=" & StrMenu & "&SCR=" & StrPage & "&MPT=" & StrScrPath & "&SCRTYP=" & StrScrType, False)
                End If

            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shows the record read-only. ToolTxt is set to "V" first, so both FnChangeToPreTBAction and
    ''' the toolbar string see the view code.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            ' Main and sub controls are disabled while buttons stay enabled, and focus goes to
            ' txtGetIt.
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

#End Region


End Class
