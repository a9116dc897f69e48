' Runs the toolbar actions of the product charges view page: cancel, clear, add, edit, view and
' open main page, plus the draft, history, unauthorised and Get It jumps to other screens. These
' methods also register the page's startup scripts and fill control captions from XML and
' resources. They share two kinds of state. The ViewState flags ClrKeyFlds and ClrNonKeyFlds are
' set by the cancel, add, edit and view actions and read later by ProcClearAction.
' HdnPageQryStrVal holds four pipe-separated segments, read by position: menu id, screen code,
' menu path and access rights. Add, edit and open-main-page go on only when FnRetValues returns
' "-1".
#Region "Imports"
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports System.Web
Imports System.Web.Mail
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.Configuration.ConfigurationSettings
Imports AjaxControlToolkit
Imports TagLib
Imports TTTextFile
Imports Obout.Grid
Imports Obout.SuperForm
Imports Obout.Interface
Imports TTWebDate
Imports TTDBCommon
Imports WELNONO.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTAction
Imports WELNONO.FEIconizer.DAL_FieldEdictIcon
Imports TTUIFunctions
Imports System.Web.Services
Imports TTTAKAFUL.DAL_TAKAFUL
Imports TTTAKAFUL.CO_TAKAFUL
Imports WELNONO.DAL_DEPOSITS

#End Region

Partial Public Class UL_ProdCharges_View
    Inherits System.Web.UI.Page

#Region "Toolbar Action Procedures"
    ''' <summary>
    ''' Resets the page to its initial state. It blanks the status bar and the matching entity
    ''' columns, hides Xml2, and restarts the default OM task. It then sets both clear flags so that
    ''' a later ProcClearAction wipes key and non-key controls.
    ''' </summary>
    Private Sub ProcCancelAction()
        Try
            ' Parent form controls are cleared only when this page is not itself a child page.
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
            ' Both flags set to True mean the next ProcClearAction clears key fields as well as
            ' all other fields.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The key is the screen code plus "PrntTlBarAXN", the same key FnGetIt writes for a
            ' target screen. Clearing it drops any toolbar mode passed in by a calling screen.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            '' Resetting the task group to the default one
            ViewState("OMTaskGroup") = ViewState("DefaultOMTask")
            '' if default is there then starting the OmTask
            If ViewState("OMTaskGroup") <> Nothing Then ProcRegStartOMTask(ViewState("OMTaskGroup"), True)
            ' The task name is blanked before the controls, dataset and key controls are cleared,
            ' and the non-key fields are hidden last.
            FnChangeColValues("evTaskName", "", False)
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)
        Catch ex As Exception
            ' Rethrows the exception unchanged so the caller gets the original stack trace. Every
            ' method in this file uses the same pattern.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' What this clears depends on the flags set by the last action. After cancel, both groups are
    ''' cleared. After add, only non-key fields are cleared. After edit or view, nothing but the
    ''' dataset is cleared.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then FnClearParentFrmKeyCtls()
                ' Focus moves to the first key control only if no script is already registered
                ' under the "focus" key. A focus set earlier in the request through SetFocus
                ' therefore wins.
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstKCtl()
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then FnClearParentFrmCtls()
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstCtl()
            End If
            ' The dataset is cleared whatever the flags hold.
            FnClearDataset()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Switches the page to edit mode for the current record. The record is validated first through
    ''' FnRetValues, which must return "-1". Any other value shows the message page for the current
    ''' toolbar action and stops.
    ''' </summary>
    Private Sub ProcEditAction()
        Try
            Dim StrRetMsg As Object
            StrRetMsg = FnRetValues()
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                'Set dynamic toolbar if current record is modified
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y"
            End If
            FnRetriveFromDs()
            ' Both flags are set to False, so a later clear keeps the key and non-key values of
            ' the record being edited.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the page for a new record after the same "-1" check as edit. The current page
    ''' controls are cleared before values are reloaded from the dataset.
    ''' </summary>
    Private Sub ProcAddAction()
        Try
            Dim StrRetMsg As Object
            StrRetMsg = FnRetValues()
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            '' If this is not child page then clear all the parent form fields              
            If Not IsChildPage Then FnClearParentFrmCtls()
            '' Clearing all the controls that are on Current Page    
            FnClearCtls()
            FnRetriveFromDs()
            ' The key fields are kept and non-key fields are cleared on a later clear, so a new
            ' record can reuse the current key values.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Opens the main entry page for the current screen. The four segments of HdnPageQryStrVal are
    ''' carried into the redirect query string as ACR, MID, SCR and MPT.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        Try
            Dim MenuPath, ScrCode, MenuId, ACR As String
            Dim StrRetMsg As Object
            MenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ScrCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            MenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            StrRetMsg = FnRetValues()
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' DoLdCMenu is "N" when validation fails and "Y" once the redirect is about to
                ' happen.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Entity columns and dataset fields are saved before redirecting, so the opened page
            ' can read them back.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage = True Then
                ' Redirect is called with False, so the response is not ended here and the rest of
                ' the page lifecycle still runs. CHILD=YES is added only for child pages.
                Response.Redirect(StrOpenPageName & "?ACR=" & ACR & "&MID=" & MenuId & "&SCR=" & ScrCode & "&MPT=" & MenuPath & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & ACR & "&MID=" & MenuId & "&SCR=" & ScrCode & "&MPT=" & MenuPath, False)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Puts the page in read-only view mode. It sets the toolbar action to "V", rebuilds the
    ''' toolbar and loads the record. Controls and sub-controls are disabled, but the buttons stay
    ''' enabled.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ' Controls & Sub Controls are made disable
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            ' The second argument is False here but True in the add, edit and cancel paths.
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Picks the toolbar menu code in this order: the ViewState ScrType if set, else "Y" when the
    ''' page has a child page, else "N". The same code is stored in HdnScrType and passed to both
    ''' objTB.Build and objTB.fnChangeTBBtn in the startup script.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strAction As String
            Dim TBMenus As String
            If ViewState("ScrType") <> Nothing Then
                TBMenus = ViewState("ScrType")
            ElseIf blnHasChildPage Then
                TBMenus = "Y"
            Else
                TBMenus = "N"
            End If
            HdnScrType.Value = Trim(TBMenus)
            strAction = "<SCRIPT language='javascript'>objTB.Build('" & Trim(TBMenus) & "');objTB.fnChangeTBBtn('" & Trim(TBMenus) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strAction)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strJs As String
            ' The control id is placed into the script as given, so it must be the client-side id
            ' of the element.
            strJs = "<SCRIPT language='javascript'>document.getElementById('" & ctrl & "').focus() </SCRIPT>"
            ' Registering under the "focus" key is what makes ProcClearAction skip its own default
            ' focus later in the same request.
            RegisterStartupScript("focus", strJs)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the given script text in a script tag and registers it. The key is "OMTask" normally
    ''' or "DefaultOMTask" when IsFromPB is True. Because the keys differ, a task and the default
    ''' task can both be registered in one request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strAction1 As String
            strAction1 = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strAction1)
            Else
                RegisterStartupScript("DefaultOMTask", strAction1)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the seven control-behaviour columns on every row of TBLOMTASK and keeps the rows
    ''' themselves. With no rows, LoLen is -1 and the loop does not run.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim LoLen As Integer
            LoLen = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            For intLoop As Integer = 0 To LoLen
                With dsFlds.Tables("TBLOMTASK").Rows(intLoop)
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next intLoop
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Overwrites captions in the XML with values from the DataView. For each row, the first
    ''' DETAIL/Table element whose PageCtlName matches is found, and its first PageCtlCaption child
    ''' gets the row's Value. Rows with no matching element or no caption child are skipped without
    ''' error.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Try

            Dim strMenuId As String
            Dim LOLen As Integer
            Dim strNode As String
            Dim xmlSelNode As XmlNode
            Dim xmlSelNodeList As XmlNodeList
            strMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            LOLen = DView.Count - 1
            For intLoop As Integer = 0 To LOLen
                ' The control name is the "Name" value with the first strMenuId.Length + 1
                ' characters removed, since Mid is 1-based. For example, strMenuId "AB" and Name
                ' "AB_PrdID" give "PrdID".
                strNode = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(intLoop)("Name"), strMenuId.Length + 2) & "']" & "/PageCtlName"
                ' SelectSingleNode returns only the first match, so duplicate PageCtlName entries
                ' beyond the first are left unchanged.
                xmlSelNode = xmlDoc.SelectSingleNode(strNode)
                If Not IsNothing(xmlSelNode) Then
                    xmlSelNodeList = xmlSelNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlSelNodeList.Count > 0 Then
                        xmlSelNodeList.Item(0).InnerText = DView.Item(intLoop)("Value")
                    End If
                End If
            Next intLoop

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Sets the text of each label on the page through FnAsgnCaptn. Each call gets the XML, an
    ''' English default text, the control key and a resource caption in the language strlang. The
    ''' resource key is the menu id, an underscore and the control key. For example, menu id "AB"
    ''' reads "AB_PrdID" for the product id label.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            Dim MenuId As String
            MenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Product Charges Entity", "PGCaption", objTdll.FNReadResource(MenuId & "_PGCaption", strlang, "CAPTION"))
            LVLBPerSlab.Text = FnAsgnCaptn(xmlDoc, "Percentage Slab", "PerSlab", objTdll.FNReadResource(MenuId & "_PerSlab", strlang, "CAPTION"))
            LVLBPrdChrgID.Text = FnAsgnCaptn(xmlDoc, "Product Charge ID", "PrdChrgID", objTdll.FNReadResource(MenuId & "_PrdChrgID", strlang, "CAPTION"))
            LCHKAllowOverride.Text = FnAsgnCaptn(xmlDoc, "Allow Override", "AllowOverride", objTdll.FNReadResource(MenuId & "_AllowOverride", strlang, "CAPTION"))
            LVLBAmtSlab.Text = FnAsgnCaptn(xmlDoc, "Amount Slab", "AmtSlab", objTdll.FNReadResource(MenuId & "_AmtSlab", strlang, "CAPTION"))
            LVLBDurSlab.Text = FnAsgnCaptn(xmlDoc, "Duration Slab", "DurSlab", objTdll.FNReadResource(MenuId & "_DurSlab", strlang, "CAPTION"))
            LCBODurSlabType.Text = FnAsgnCaptn(xmlDoc, "Duration Slab Type", "DurSlabType", objTdll.FNReadResource(MenuId & "_DurSlabType", strlang, "CAPTION"))
            LCBOAmtSlabType.Text = FnAsgnCaptn(xmlDoc, "Amount Slab Type", "AmtSlabType", objTdll.FNReadResource(MenuId & "_AmtSlabType", strlang, "CAPTION"))
            LCBOPercSlabType.Text = FnAsgnCaptn(xmlDoc, "Percentage Slab Type", "PercSlabType", objTdll.FNReadResource(MenuId & "_PercSlabType", strlang, "CAPTION"))
            LCBOChrgType.Text = FnAsgnCaptn(xmlDoc, "Charge Type", "ChrgType", objTdll.FNReadResource(MenuId & "_ChrgType", strlang, "CAPTION"))
            LVLBChrgAmt.Text = FnAsgnCaptn(xmlDoc, "Charge Value", "ChrgAmt", objTdll.FNReadResource(MenuId & "_ChrgAmt", strlang, "CAPTION"))
            LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(MenuId & "_PrdID", strlang, "CAPTION"))
            LCBOCyID.Text = FnAsgnCaptn(xmlDoc, "Currency ID", "CyID", objTdll.FNReadResource(MenuId & "_CyID", strlang, "CAPTION"))
            LTXTChrgID.Text = FnAsgnCaptn(xmlDoc, "Charge ID", "ChrgID", objTdll.FNReadResource(MenuId & "_ChrgID", strlang, "CAPTION"))
            ' For this label the default text and the control key are the same string.
            LTXTGN_ChargeDetails.Text = FnAsgnCaptn(xmlDoc, "ChargeDetails", "ChargeDetails", objTdll.FNReadResource(MenuId & "_ChargeDetails", strlang, "CAPTION"))

        Catch ex As Exception
            Throw
        End Try


    End Sub

    ''' <summary>
    '''     This function allows to Open GHU Open Action supported UI(Other Pages) 
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' Handles three toolbar actions: "G" (draft), "H" (history) and "U" (unauthorised); any
        ' other action does nothing. Each branch writes an audit entry unless blnFrmShowMsg is
        ' True. When evOprtnTag is "V", it stores the action letter and saves state, then
        ' redirects to the add page. Otherwise it runs the matching local procedure and saves
        ' state afterwards.
        Try
            Dim MenuPath As String
            Dim MenuId, ScrCode, ACR As String
            MenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ScrCode = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            MenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ACR = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            If ToolTxt.Value.Trim = "G" Then
                ' The audit entry uses today's date in the application date format and the action
                ' name "GetDraft". The other branches use "History" and "GetUnauthorised".
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' The screen code plus "CALLED" tells the add page which action to perform
                    ' after the redirect; Session.Add replaces any earlier value under the same
                    ' key.
                    Session.Add(ScrCode & "CALLED", "G")
                    ' The operation tag is changed to the action letter before entity columns are
                    ' saved, so the stored columns already carry the new tag.
                    FnChangeColValues("evOprtnTag", "G", False)
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MenuId & "&SCR=" & ScrCode & "&MPT=" & MenuPath & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MenuId & "&SCR=" & ScrCode & "&MPT=" & MenuPath, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "G", False)
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(ScrCode & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H", False)
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MenuId & "&SCR=" & ScrCode & "&MPT=" & MenuPath & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MenuId & "&SCR=" & ScrCode & "&MPT=" & MenuPath, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H", False)
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(ScrCode & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U", False)
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MenuId & "&SCR=" & ScrCode & "&MPT=" & MenuPath & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MenuId & "&SCR=" & ScrCode & "&MPT=" & MenuPath, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U", False)
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' This function opens the screen entered in the Get It box.
    ''' </summary>
    Private Function FnGetIt()
        ' Opens the screen whose acronym the user typed in the Get It box, upper-casing it first.
        ' FnGetItCommon returns Nothing when no screen can be opened, and focus then goes back to
        ' the box. The target screen's details are passed through session keys built from its
        ' screen id.
        Try
            Dim ValuesToPass As String
            Dim StrAcr As String = Request.Form("txtGetIt").ToUpper()
            Dim CallingPageValues As New Collection
            CallingPageValues = objUIFunctions.FnGetItCommon(StrAcr, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), (Session("evJobRole")))
            If IsNothing(CallingPageValues) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' Navigation happens only when HasValues is -1. Otherwise only BtnTriggered is set.
            If CallingPageValues("HasValues") = -1 Then
                ValuesToPass = HdnPageQryStrVal.Value
                ' HdnPageQryStrVal is swapped for the target's four segments and restored
                ' afterwards. For example, menu "M1", screen "S1", path "P" and rights "R" give
                ' "M1|S1|P|R".
                HdnPageQryStrVal.Value = CallingPageValues("MnuId") + "|"
                HdnPageQryStrVal.Value += CallingPageValues("ScreenId") + "|"
                HdnPageQryStrVal.Value += CallingPageValues("MenuPath") + "|"
                HdnPageQryStrVal.Value += CallingPageValues("AccessRights")
                ' The CALLED entry joins acronym, screen type, mode and key fields with
                ' StrSeperator, in that order.
                Session.Item(CallingPageValues("ScreenId") & "CALLED") = CallingPageValues("ScrAcronym") + StrSeperator
                Session.Item(CallingPageValues("ScreenId") & "CALLED") += CallingPageValues("ScrType") + StrSeperator
                Session.Item(CallingPageValues("ScreenId") & "CALLED") += CallingPageValues("Mode") + StrSeperator
                Session.Item(CallingPageValues("ScreenId") & "CALLED") += CallingPageValues("KeyFields")
                ' The target's mode is also stored under its own PrntTlBarAXN key, the same key
                ' ProcCancelAction clears for this screen.
                Session.Item(CallingPageValues("ScreenId") & "PrntTlBarAXN") = CallingPageValues("Mode")
                ' When SplitLength is above 1, screen types "EV" and "N" register PageType as
                ' startup script text, and "EV" also sets evScrType. Any other type, or a
                ' SplitLength of 1 or less, redirects to PageType as a URL.
                If CallingPageValues("SplitLength") > 1 Then
                    Select Case UCase(CallingPageValues("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", CallingPageValues("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", CallingPageValues("PageType"))
                        Case Else
                            Response.Redirect(CallingPageValues("PageType"), False)
                    End Select
                Else
                    Response.Redirect(CallingPageValues("PageType"), False)
                End If
                ' The original value is restored after the redirect or script registration.
                ' Because Redirect was called with False, this line still runs.
                HdnPageQryStrVal.Value = ValuesToPass
            End If
        Catch ex As Exception
            Throw

        End Try
    End Function

#Region "Function call for master entity"
#End Region


End Class
