' Handles the toolbar actions of a data-entry screen and keeps its per-screen state in Session and
' ViewState. Each action procedure calls an Fn routine and treats the result "-1" as success. Any
' other result shows the message page for the current ToolTxt code. On success most of them reload
' fields from the dataset, prepend the toolbar code to HdnDynTlBrChange and set the
' ClrKeyFlds/ClrNonKeyFlds ViewState flags, which ProcClearAction reads later. Session entries are
' keyed by the screen id, read as field 2 of the pipe-separated HdnPageQryStrVal. Client-side
' behaviour (focus, toolbar rebuild, menu link, task scripts) is sent as keyed startup scripts,
' and every Catch simply rethrows.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports NorletroBD
Imports DO_Front_DEPOSITS
Imports DAL_Front_DEPOSITS
Imports NorletroBD.TBaseEntry

#Region " Class UL_FRWprdIRDetail_Add "
Partial Class UL_FRWprdIRDetail_Add
    Inherits Page

#Region " Variable Declaration "
    'For Table Data in English/Other Language
#End Region

#Region " Web Form Designer Generated Code "

#End Region
#Region "Proc To Close Window"

    ''' <summary>
    ''' Looks up the top menu entry for the current user and job role, builds the link to that entry
    ''' and registers a startup script that calls FnLinkUp with it. If the lookup returns no table
    ''' or no rows, no script is registered.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim DsTop As New DataSet, LstrScript As String
            Dim LstrQString As String
            Dim LstrPrevQStr As String, LdrTop As DataRow
            Dim LstrOpenMnuLnk As String, LstrMnuType As String

            ' The first argument joins the screen id, the user id and the current time of day, so
            ' its value differs on each call.
            DsTop = ObjOmMgr.FnGetTopMenuDetl(CStr(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If DsTop.Tables.Count > 0 AndAlso DsTop.Tables(0).Rows.Count > 0 Then
                LdrTop = DsTop.Tables(0).Rows(0)
                LstrPrevQStr = HdnPageQryStrVal.Value
                ' HdnPageQryStrVal is overwritten for a moment in the order
                ' MId|ScrId|MenuPath|AccessRights, so that FnRetPageHdnVal can read these fields
                ' back by positions 1 to 4 below.
                HdnPageQryStrVal.Value = CStr(FnChkDBNull(LdrTop.Item("MId"), "String")).Trim + "|"
                HdnPageQryStrVal.Value += CStr(FnChkDBNull(LdrTop.Item("ScrId"), "String")).Trim + "|"
                HdnPageQryStrVal.Value += CStr(FnChkDBNull(LdrTop.Item("MenuPath"), "String")).Trim + "|"
                HdnPageQryStrVal.Value += CStr(FnChkDBNull(LdrTop.Item("AccessRights"), "String")).Trim
                LstrOpenMnuLnk = CStr(FnChkDBNull(LdrTop.Item("link"), "String")).Trim
                LstrMnuType = CStr(FnChkDBNull(LdrTop.Item("MnuType"), "String")).Trim

                ' A menu type "M" link is used as it is. Any other type gets the query parameters
                ' ACR, MID, SCR and MPT. For example, link "X.aspx" with fields "10|S1|Home|RW"
                ' gives "X.aspx?ACR=RW&MID=10&SCR=S1&MPT=Home".
                If LstrMnuType = "M" Then
                    LstrQString = LstrOpenMnuLnk
                Else
                    LstrQString = LstrOpenMnuLnk & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' Restores this page's own value, because every later read of the screen id from
                ' HdnPageQryStrVal must see this screen and not the top menu.
                HdnPageQryStrVal.Value = LstrPrevQStr
                LdrTop = Nothing
                LstrScript = "<SCRIPT language='javascript'>" & "FnLinkUp('" & LstrQString & "')" & "</SCRIPT>"
                RegisterStartupScript("CloseMenu", LstrScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Procedures to Store and Retrieve Values from Memory"
    ''' <summary>
    ''' Saves ColnEntVar in Session under the key screen id + "EntColl", so each screen has its own
    ''' slot. Whether the key is added or overwritten, Session ends up holding the current
    ''' collection.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim StrScrId As String
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(StrScrId & "EntColl") Is Nothing Then
                Session.Add(StrScrId & "EntColl", ColnEntVar)
            Else
                Session(StrScrId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads back what AsgnEntColintoStorage saved. When the key is missing, the entity variables
    ''' are reinitialised through procInitEntVar instead.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim StrScrId As String
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrScrId & "EntColl") Is Nothing Then
                ColnEntVar = Session(StrScrId & "EntColl")
            Else
                'Don't Restore back the entries to Controls, if collection is empty(Session Expire)
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores dsFlds in Session under screen id + "Dsflds", in the same add-or-overwrite way as the
    ''' entity collection.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim StrScrId As String
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(StrScrId & "Dsflds") Is Nothing Then
                Session.Add(StrScrId & "Dsflds", dsFlds)
            Else
                Session(StrScrId & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike GetEntColFrmStorage, a missing Session entry leaves dsFlds unchanged and nothing is
    ''' reinitialised.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim StrScrId As String
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrScrId & "Dsflds") Is Nothing Then
                dsFlds = Session(StrScrId & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Refresh Session Values"

    ''' <summary>
    ''' Reloads the per-request display values from Session. When the user's browser language is
    ''' absent, the language falls back to the branch default language id.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            tdBusDt.InnerText = CStr(Session("evBusnsDt"))

            sbDatePnl.InnerText = Now.Date

            FnRecModifyStatus(False)

            ' StrScrType comes from the SCRTYP query parameter, and ProcMainPgOpenAction passes it
            ' on in its redirect.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub

#End Region
#Region "Assign Entity Field Screen Values"
    ''' <summary>
    ''' Fields 1 and 2 of HdnPageQryStrVal go into the hidden menu and screen id fields, and field 3
    ''' becomes the displayed menu path. The user panel reads as user id plus job role in brackets,
    ''' for example "u1[Teller]".
    ''' </summary>
    Private Sub ProcAsgnEntValues()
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
#End Region
#Region "Action for Draft"
    ''' <summary>
    ''' Saves the record as a draft. On success it reloads from the dataset and sets both clear
    ''' flags True, so the next ProcClearAction wipes key and non-key fields. The message page is
    ''' then shown with the fixed code "F" and True, not with ToolTxt and False.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim objResetTBAct As Object
            objResetTBAct = FnSaveValues()
            If objResetTBAct <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' The toolbar code is prepended with a "#" separator: ToolTxt "A" and an existing
                ' value "X" give "A#X".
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
#End Region
#Region "Action for GetHistory"

    ''' <summary>
    ''' Retrieves history values. Both clear flags are False, so the retrieved values survive the
    ''' next clear action. Non-key fields are shown with (False, True), buttons are enabled and
    ''' focus goes to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim objResetTBAct As Object
            objResetTBAct = FnGetHistoryValues()
            If objResetTBAct <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region
#Region "Action for GetDraft"

    ''' <summary>
    ''' Follows the same path as ProcGetHistoryAction, except that True is the first argument to
    ''' FnShowNonKeyFlds and focus is not moved.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim objResetTBAct As Object
            objResetTBAct = FnGetDraftValues()
            If objResetTBAct <> "-1" Then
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
#End Region
#Region "Action on Get Unauthorised"

    ''' <summary>
    ''' Besides the GetHistory-style reload, this disables the key and sub-key controls, so the
    ''' retrieved record's keys can't be changed while the buttons stay enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim objResetTBAct As Object
            objResetTBAct = FnGetUnauthorised()
            If objResetTBAct <> "-1" Then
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
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Actions for Approval Process"

    ''' <summary>
    ''' Approval, reject and confirm share the FnSaveValues path of the draft action. Only the
    ''' message code passed on success differs: "AP", "R" or "CN".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim objResetTBAct As Object
            objResetTBAct = FnSaveValues()
            If objResetTBAct <> "-1" Then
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

    Private Sub ProcRejectAction()
        Try
            Dim objResetTBAct As Object
            objResetTBAct = FnSaveValues()
            If objResetTBAct <> "-1" Then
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

    Private Sub ProcConfirmAction()
        Try
            Dim objResetTBAct As Object
            objResetTBAct = FnSaveValues()
            If objResetTBAct <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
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

#End Region
#Region "Action for Execute"

    ''' <summary>
    ''' On success Execute does not reload from the dataset, touch HdnDynTlBrChange or set the clear
    ''' flags. It only sets the error text to "-1" and shows code "E".
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim objResetTBAct As Object
            objResetTBAct = FnExecuteValues()
            If objResetTBAct <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region
#Region "Actions for Print"

    ''' <summary>
    ''' On success the report URL is read from the first row of TBLCONTROLDEF in dsFlds. That table
    ''' must hold at least one row, otherwise Rows(0) throws and the exception is rethrown.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            Dim objResetTBAct As Object
            Dim LdrCtlDef As DataRow

            objResetTBAct = FnPrintValues()
            If objResetTBAct <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                LdrCtlDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(CStr(LdrCtlDef("URL")))
                LdrCtlDef = Nothing

                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region
#Region "Action for Delete"

    ''' <summary>
    ''' Follows the save path but leaves ClrKeyFlds and ClrNonKeyFlds as they were before the
    ''' delete, then shows code "D".
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim objResetTBAct As Object
            objResetTBAct = FnDeleteValues()
            If objResetTBAct <> "-1" Then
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
#End Region
#Region "Action for Cancel"

    ''' <summary>
    ''' Resets the screen. It empties the status bar texts and their entity columns, hides Xml2,
    ''' sets both clear flags, and drops the focus target, the parent toolbar action entry and the
    ''' task group. Then it clears the controls and the dataset.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            'Clear Related Bar Parent Form Values
            If IsChildPage = False Then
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

            ' Uses the same per-screen key scheme as the Session storage procedures, with the
            ' suffix "PrntTlBarAXN".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing

            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)

            ' Clear all controls
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()

            ' After everything is cleared, the non-key fields are shown with (False, True), the
            ' same arguments that GetHistory uses.
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Actions for Clear"

    ''' <summary>
    ''' Clears only what the last action asked for through the two ViewState flags. Key fields are
    ''' handled first and non-key fields second, and the dataset is cleared in every case.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' RegisterStartupScript keeps only the first script per key, and SetFocus uses the
                ' key "focus". This check therefore lets a focus already set during this request
                ' win over the default first-control focus.
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstKCtl()
                End If
            End If

            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If
                If IsStartupScriptRegistered("focus") = False Then
                    FnFocusToFirstCtl()
                End If
            End If

            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Action for Edit"

    ''' <summary>
    ''' Loads the record for editing and returns early on failure. When evRecModifiedStatus is "Y",
    ''' "D|Y:" is inserted after the separator, e.g. code "E" with existing "X" gives "E#D|Y:X".
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim objResetTBAct As Object

            objResetTBAct = FnRetValues()
            If objResetTBAct <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            FnRetriveFromDs()

            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If

            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

            ' HDNDisableAll "Y" disables the main and sub controls after the buttons have been
            ' enabled, so the record is shown in edit mode but can't be changed.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Action for Add"

    ''' <summary>
    ''' Clears the non-key controls before reloading from the dataset. ClrKeyFlds False keeps the
    ''' entered keys through the next clear action, while ClrNonKeyFlds True lets that action wipe
    ''' the other fields.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim objResetTBAct As Object
            objResetTBAct = FnRetValues()
            If objResetTBAct <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            If IsChildPage = False Then
                FnClearParentFrmCtls()
            End If

            FnClearCtls()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Processes Called from Main Page on Open Window"
    ''' <summary>
    ''' Opens the target page from the main page. The four fields are read before FnRetValues. On
    ''' failure DoLdCMenu becomes "N" and the page stays. On success the entity collection and
    ''' dataset are stored in Session under screen-id keys, and the same ACR/MID/SCR/MPT/SCRTYP
    ''' values are passed on.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim objResetTBAct As Object, LstrScrId As String, LstrMenuId As String
            Dim LstrMenuPath As String, LstrAcr As String
            LstrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            LstrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            LstrMenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            LstrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            objResetTBAct = FnRetValues()
            If objResetTBAct <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            AsgnEntColintoStorage()
            'Store Dataset Collection to Session Variable
            'This can be done only here, because, Further code, session is being used for Ajax call
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            ' Child pages add CHILD=YES to the query string, and this is the only difference
            ' between the two redirects.
            If IsChildPage = True Then
                ' Passing False to Response.Redirect does not end the response, so the rest of
                ' this request's page lifecycle still runs.
                Response.Redirect(StrOpenPageName & "?ACR=" & LstrAcr & "&MID=" & LstrMenuId & "&SCR=" & LstrScrId & "&MPT=" & LstrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & LstrAcr & "&MID=" & LstrMenuId & "&SCR=" & LstrScrId & "&MPT=" & LstrMenuPath & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' ToolTxt is forced to "V" before the toolbar is rebuilt, so HdnDynTlBrChange gets the "V#"
    ''' prefix. The main and sub controls are then disabled while the buttons stay enabled, which
    ''' gives a read-only view.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            'Do all Action of "OnView" [Add,Edit, Delete, Verify, Close]
            ToolTxt.Value = "V"
            'Disable Add Edit Delete Verify Close in View Mode
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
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

#End Region
#Region "Change Toolbar during Form Open(Display and OnView)"

    ''' <summary>
    ''' The toolbar type is the ViewState "ScrType" value if it is set. Otherwise it is "Y" or "N"
    ''' from blnHasChildPage. It is stored in HdnScrType and passed to both objTB.Build and
    ''' objTB.fnChangeTBBtn in one startup script.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrTBDet As String, TStrScrType As String

            If ViewState("ScrType") <> Nothing Then
                TStrScrType = CStr(ViewState("ScrType"))
            Else
                If blnHasChildPage = True Then
                    TStrScrType = "Y"
                Else
                    TStrScrType = "N"
                End If
            End If

            HdnScrType.Value = Trim(TStrScrType)
            StrTBDet = "<SCRIPT language='javascript'>" & "objTB.Build('" & Trim(TStrScrType) & "');" & "objTB.fnChangeTBBtn('" & Trim(TStrScrType) & "');" & "</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", StrTBDet)
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Set Control Focus"

    ''' <summary>
    ''' The client script focuses the element only when it is not disabled. Because of the shared
    ''' "focus" key, only the first SetFocus call in a request takes effect.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strFocus As String
            strFocus = "<SCRIPT language='javascript'>" & "if (document.getElementById('" & ctrl & "').disabled == false)" & "{document.getElementById('" & ctrl & "').focus()};" & "</SCRIPT>"
            RegisterStartupScript("focus", strFocus)
        Catch
            Throw
        End Try
    End Sub

#End Region
#Region "Process on OnLoad To Execute OMTask"

    ''' <summary>
    ''' Wraps the given script text in a script block. Using the separate keys "OMTask" and
    ''' "DefaultOMTask" lets both the normal and the IsFromPB task script be registered in the same
    ''' request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strOMTaskGrp As String
            strOMTaskGrp = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strOMTaskGrp)
            Else
                RegisterStartupScript("DefaultOMTask", strOMTaskGrp)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region
#Region "Process For clearing the OMTask dataset"

    ''' <summary>
    ''' Empties the seven task columns of every TBLOMTASK row in the dataset passed in; the rows
    ''' themselves are kept. The ByRef parameter shares its name with the dsFlds field and hides it
    ''' inside this method.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim ldrTaskFlds As DataRow
            'Assign Array Value from Dataset
            Dim intLpCnt As Integer
            For intLpCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                ldrTaskFlds = dsFlds.Tables("TBLOMTASK").Rows(intLpCnt)
                ldrTaskFlds("CTLID") = ""
                ldrTaskFlds("ENABLE") = ""
                ldrTaskFlds("VISIBLE") = ""
                ldrTaskFlds("READONLY") = ""
                ldrTaskFlds("ROWHIDE") = ""
                ldrTaskFlds("CLEARCTL") = ""
                ldrTaskFlds("FOCUSTOCTRL") = ""
                ldrTaskFlds = Nothing
            Next
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' For each DView row, the prefix is stripped by taking Name from position length + 2 of field
    ''' 1 of HdnPageQryStrVal. For example, "ENT" (length 3) and Name "ENT_Amount" give "Amount".
    ''' The first PageCtlCaption under the matching DETAIL/Table node is then set to the row's
    ''' Value, and rows with no matching node are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strEntName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Try
            Dim LxmlNodList As XmlNodeList, LxmlNod As XmlNode, LstrXpath As String

            For ind As Integer = 0 To DView.Count - 1
                ' The control name is placed between single quotes in the XPath expression, so the
                ' name itself can't contain one without breaking the expression.
                LstrXpath = "DETAIL/Table[PageCtlName='" & Mid(CStr(DView(ind)("Name")), strEntName.Length + 2) & "']/PageCtlName"

                LxmlNod = xmlDoc.SelectSingleNode(LstrXpath)
                If Not IsNothing(LxmlNod) Then
                    LxmlNodList = LxmlNod.ParentNode.SelectNodes("PageCtlCaption")
                    If LxmlNodList.Count > 0 Then
                        LxmlNodList.Item(0).InnerText = CStr(DView(ind)("Value"))
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub


#End Region

End Class
#End Region
