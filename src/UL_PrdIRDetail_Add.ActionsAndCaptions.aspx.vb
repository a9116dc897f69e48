' Runs the toolbar actions of the product interest-rate detail page and provides the helpers they
' use. Each action calls its Fn* worker first. A result other than "-1" shows the error message
' for the current ToolTxt code and stops there. On success the action reloads the screen from the
' dataset, prepends the action code to HdnDynTlBrChange, and sets the ViewState flags ClrKeyFlds
' and ClrNonKeyFlds, which ProcClearAction later reads. The helpers register client scripts under
' fixed keys ("focus", "OpenReport", "OMTask"), build the child-menu XML shown in Xml2, and assign
' label captions from resources and XML.
#Region "Imports"
Option Explicit On
Imports System.Data.OleDb
Imports System.Globalization.CultureInfo
Imports System.Xml

#End Region

Partial Public Class UL_PrdIRDetail_Add
    Inherits System.Web.UI.Page

#Region "I/O Action By Toolbar Button"


    ''' <summary>
    ''' Saves the screen as a draft. Both clear flags are set True, so a later ProcClearAction wipes
    ''' key and non-key controls. HdnErrMsgTxt is set to "-1" before the final FnShowMsgPage call
    ''' with success True and code "F".
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim objResult As Object
            objResult = FnSaveValues()
            ' objResult is an Object, so this is a late-bound comparison with the string "-1". Any
            ' other value, including an error text, counts as failure.
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()                                                                   'for displaying message 
            ' Builds a history of toolbar codes with the newest first, separated by "#". For
            ' example, ToolTxt "F" with an existing value "A" gives "F#A".
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value               'Creating array for change toolbar
            ViewState("ClrKeyFlds") = True                                                      'Flag Added for enabling of Keyfields
            ViewState("ClrNonKeyFlds") = True                                                   'Flag Added for enabling of Nonkeyfields
            HdnErrMsgTxt.Value = "-1"                                                           'Flag set for remove Message
            FnShowMsgPage("F", True)                                                    'Change OK to invoke Clear Proc and Filtering to Control Change datasets

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads history values, then leaves both clear flags False so ProcClearAction keeps the loaded
    ''' key and non-key values. Non-key fields are shown with arguments (False, True), the buttons
    ''' are enabled, and focus is requested on txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim objResult As Object
            objResult = FnGetHistoryValues()
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()                                                                   'for displaying message 
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value               'Creating array for change toolbar
                ViewState("ClrKeyFlds") = False                                                      'Flag Added for enabling of Keyfields
                ViewState("ClrNonKeyFlds") = False                                                   'Flag Added for enabling of Nonkeyfields
                FnShowNonKeyFlds(False, True)                                                       'disable and enable Ctrl Array
                FnEnableBtnCtls(True)                                                               'enable control Array
                ' SetFocus registers its script under the key "focus". ProcClearAction checks that
                ' key, so this focus request is kept if a clear runs later in the same request.
                SetFocus("txtGetIt")
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as ProcGetHistoryAction except that non-key fields are shown with (True, True) and
    ''' no focus script is registered.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim objResult As Object
            objResult = FnGetDraftValues()
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()                                                                   'for displaying message 
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value               'Creating array for change toolbar
            ViewState("ClrKeyFlds") = False                                                     'Flag Added for enabling of Keyfields
            ViewState("ClrNonKeyFlds") = False                                                  'Flag Added for enabling of Nonkeyfields
            FnShowNonKeyFlds(True, True)                                                        'Disable and Enable Ctrl Array
            FnEnableBtnCtls(True)                                                               'Enable Control Array
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads an unauthorised record. Key and sub-key control groups are disabled while only the
    ''' button group is enabled. Both clear flags stay False, so the loaded values survive a later
    ''' clear.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim objResult As Object
            objResult = FnGetUnauthorised()
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)              'Get Unauthorised value 
                Exit Sub
            End If
            FnRetriveFromDs()                                                                   'for displaying message 
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value               'Creating array for change toolbar
            ViewState("ClrKeyFlds") = False                                                     'Flag Added for enabling of Keyfields
            ViewState("ClrNonKeyFlds") = False                                                  'Flag Added for enabling of Nonkeyfields
            FnShowNonKeyFlds(False, False)                                                      'Disable and Enable Ctrl Array
            FnEnableKeyCtls(False)                                                              'Disable Control Array
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)                                                               'Enable Control Array
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Approval, reject and confirm all share this save flow and differ only in the success code
    ''' passed to FnShowMsgPage ("AP", "R" or "CN"). All three set both clear flags True.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim objResult As Object
            objResult = FnSaveValues()
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()                                                                   'for displaying message 
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value               'Creating array for change toolbar
                ViewState("ClrKeyFlds") = True                                                      'Flag Added for enabling of Keyfields
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                ' Passes True with code "AP", so the message page treats the action as successful.
                FnShowMsgPage("AP", True)                                                   'Change OK to invoke Clear Proc and Filtering to Control Change datasets
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same save flow as ProcApprovalAction, finishing with code "R".
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim objResult As Object
            objResult = FnSaveValues()
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                FnRetriveFromDs()                                                                   'for displaying message 
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value               'Creating array for change toolbar
                ViewState("ClrKeyFlds") = True                                                      'Flag Added for enabling of Keyfields
                ViewState("ClrNonKeyFlds") = True                                                   'Flag Added for enabling of Nonkeyfields
                HdnErrMsgTxt.Value = "-1"                                                           'Flag set for remove Message
                FnShowMsgPage("R", True)                                                    'Change OK to invoke Clear Proc and Filtering to Control Change datasets
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same save flow as ProcApprovalAction, finishing with code "CN".
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim objResult As Object
            objResult = FnSaveValues()                                                              'Save Values in Session DataSet
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)                                         'Show the Relavent Error Message
            Else
                FnRetriveFromDs()                                                                   'for displaying message 
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value               'Creating array for change toolbar
                ViewState("ClrKeyFlds") = True                                                      'Flag Added for enabling of Keyfields
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the save actions, a successful execute does not reload from the dataset, does not
    ''' extend the toolbar history and leaves both clear flags as they were. It only clears the
    ''' message flag and reports "E".
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim objResult As Object
            objResult = FnExecuteValues()                                                        'Save Values in Session DataSet
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)                                         'Show the Relavent Error Message
            Else
                HdnErrMsgTxt.Value = "-1"                                                           'Flag set for remove Message
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On success the report URL is read from the first row of TBLCONTROLDEF in dsFlds. An empty
    ''' table raises an exception here, which is rethrown.
    ''' </summary>
    Private Sub ProcPrintAction()
        Try
            Dim objResult As Object
            Dim TblRow As DataRow
            objResult = FnPrintValues()                                                         'Get Print Values 
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
            Else
                TblRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ' ProcGenerateRpt only registers a window.open script, so the report opens in the
                ' browser after this response is rendered.
                ProcGenerateRpt(TblRow("URL"))
                TblRow = Nothing
                FnFocusToFirstCtl()                                                              'To Focus on the First Textbox Control in the Page                  
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Delete does not touch the ClrKeyFlds and ClrNonKeyFlds flags. A following ProcClearAction
    ''' therefore uses whatever the previous action stored.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim objResult As Object
            objResult = FnDeleteValues()
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)              'Delete Values 
            Else
                FnRetriveFromDs()                                                                   'for displaying message 
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value               'Creating array for change toolbar
                HdnErrMsgTxt.Value = "-1"                                                           'Flag set for remove Message
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Resets the page to an empty state. Parent-form controls are cleared only when this is not a
    ''' child page. The four status-bar texts and their matching evRec* and evModified* columns are
    ''' blanked in pairs, and the child menu is hidden.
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
            ViewState("ClrKeyFlds") = True                   'Flag Added for enabling of Keyfields
            ViewState("ClrNonKeyFlds") = True                'Flag Added for enabling of Nonkeyfields
            ViewState("FocusToCtrl") = Nothing
            ' Removes the session entry keyed by screen id plus "PrntTlBarAXN". For a screen id
            ' "S1" the key is "S1PrntTlBarAXN".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID) + "PrntTlBarAXN") = Nothing                                      'AutoSearch related function
            ViewState("OMTaskGroup") = Nothing                                                                                  'AutoSearch related Function
            FnChangeColValues("evTaskName", "", False)
            ' The order is non-key controls, then the dataset, then key controls. Non-key fields
            ' are then shown with (False, True).
            FnClearCtls()           'Subroutine for clearing the Control values in Non Key Fields 
            FnClearDataset()        'Subroutine for clearing the Content in the Dataset 
            FnClearKeyCtls()        'Subroutine for clearing the Control values in Key Fields  
            FnShowNonKeyFlds(False, True)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Clears controls selectively, according to the flags the last action left in ViewState. A
    ''' flag that was never set is Nothing, which compares as False, so its block is skipped.
    ''' FnClearDataset runs in every case.
    ''' </summary>
    Private Sub ProcClearAction()
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus scripts are added only if no "focus" script was registered earlier in this
                ' request, so an earlier explicit SetFocus is not overridden.
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstKCtl()
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstCtl()                          'To Focus on the First Textbox Control in the Page  
            End If
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Retrieves the record for editing. Both clear flags are False, so a later clear keeps the
    ''' loaded values.
    ''' </summary>
    Private Sub ProcEditAction()
        Dim objResult As Object
        Try
            objResult = FnRetValues()
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()                                                                   'for displaying message 
            ' When the record's evRecModifiedStatus is "Y", a "D|Y:" marker follows the "#". For
            ' example, ToolTxt "M" with an existing value "X" gives "M#D|Y:X"; otherwise the
            ' result is "M#X".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value           'Creating array for change toolbar
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value               'Creating array for change toolbar
            End If
            ViewState("ClrKeyFlds") = False                                                     'Flag Added for enabling of Keyfields
            ViewState("ClrNonKeyFlds") = False                                                  ' Flag Added for enabling of Nonkeyfields
            FnShowNonKeyFlds(True, True)                                                        'Disable and Enable Ctrl Array
            FnEnableBtnCtls(True)
            ' This runs after the enabling calls above. With HDNDisableAll "Y" it disables all
            ' controls and sub-controls, overriding them, while the buttons stay enabled.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the page for adding a record. Non-key controls are cleared before FnRetriveFromDs,
    ''' so only values the dataset supplies reappear.
    ''' </summary>
    Private Sub ProcAddAction()
        Dim objResult As Object
        Try
            objResult = FnRetValues()
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            If Not IsChildPage Then
                FnClearParentFrmCtls()  'Subroutine for clearing the Control values in Non Key Fields 
            End If
            FnClearCtls()           'Subroutine for clearing the Control values in Non Key Fields  
            FnRetriveFromDs()                                                                   'for displaying message 
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value               'Creating array for change toolbar
            ' Key fields are kept and non-key fields are marked for clearing, so a following
            ' ProcClearAction wipes only the non-key controls.
            ViewState("ClrKeyFlds") = False                                                     'Flag Added for enabling of Keyfields
            ViewState("ClrNonKeyFlds") = True                                                   'Flag Added for enabling of Nonkeyfields
            FnShowNonKeyFlds(True, True)                                                        'disable and enable Ctrl Array
            FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Positions 1 to 4 of the hidden page value are read as menu id, screen id, menu path and
    ''' access rights. DoLdCMenu records whether the child menu should be loaded.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()
        ' The hidden-value parts are read before FnRetValues so they can be placed in the redirect
        ' URL below.
        Dim objResult As Object
        Dim StrMnuId, StrScrId, StrMenuPath, StrAccessRights As String
        Try
            StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID)
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID)
            StrMenuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUPATH)
            StrAccessRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.ACCESSRIGHT)
            objResult = FnRetValues()
            If objResult <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                ' "N" records that the child menu should not be loaded because the retrieve
                ' failed.
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Entity columns and dsFlds are stored before the redirect; the redirect URL carries
            ' only the menu and screen identifiers.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage Then
                ' With endResponse False, Response.Redirect sets the redirect without aborting the
                ' thread, so the remaining page processing still runs. Child pages get
                ' "&CHILD=YES" appended to the same query string.
                Response.Redirect(StrOpenPageName + "?ACR=" & StrAccessRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType + "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName + "?ACR=" & StrAccessRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Opens the page in view mode. ToolTxt is forced to "V" before the toolbar script is built, so
    ''' the history in HdnDynTlBrChange starts with "V#". All controls and sub-controls are disabled
    ''' and only the buttons are enabled.
    ''' </summary>
    Private Sub ProcViewPgOpenAction()
        Try
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()                                                                       'for displaying message 
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value                   'Creating array for change toolbar
            ViewState("ClrKeyFlds") = False                                                          'Flag Added for enabling of Keyfields
            ViewState("ClrNonKeyFlds") = False                                                       'Flag Added for enabling of Nonkeyfields
            FnShowNonKeyFlds(True, False)                                                           'Disable and Enable Ctrl Array
            FnEnableCtls(False)
            FnEnableSubCtls(False)                                                                  'Enable Control Array
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the screen type: the ViewState "ScrType" value when present, otherwise "Y" if
    ''' blnHasChildPage is true, otherwise "N". The type is stored in HdnScrType and passed to the
    ''' client-side objTB.Build and objTB.fnChangeTBBtn calls.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrToolkey, StrAcType As String
            If (ViewState("ScrType") <> Nothing) Then
                StrAcType = ViewState("ScrType")
            ElseIf (blnHasChildPage) Then
                StrAcType = "Y"
            Else
                StrAcType = "N"
            End If
            HdnScrType.Value = Trim(StrAcType)
            StrToolkey = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrAcType) & "');objTB.fnChangeTBBtn('" & Trim(StrAcType) & "');</SCRIPT>"
            ' RegisterStartupScript ignores a second registration under the same key, so only the
            ' first toolbar script in a request is emitted.
            RegisterStartupScript("ChangeToPreTBAction", StrToolkey)
        Catch
            Throw
        End Try
    End Sub


#End Region


#Region "Procedures and Functions"


    ''' <summary>
    ''' Emits a script that focuses the element with the given id only when it is not disabled. The
    ''' id must exist on the rendered page for getElementById to find it. Because the key "focus" is
    ''' fixed, the first call in a request wins and later calls are ignored.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Dim stFocustr As String
        Try
            stFocustr = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", stFocustr)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the caller's script text in a script tag without changing it. Using two keys lets a
    ''' default task script (IsFromPB True, key "DefaultOMTask") and a regular one (key "OMTask")
    ''' both be emitted in the same request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Dim strStartOMTask As String
        Try
            strStartOMTask = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", strStartOMTask)                                         'Register java script for OM Task
            Else
                RegisterStartupScript("DefaultOMTask", strStartOMTask)                                         'Register java script for OM Task
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the seven control-behaviour columns in every TBLOMTASK row but keeps the rows
    ''' themselves. An empty table leaves the loop body unrun, and a missing table raises an
    ''' exception that is rethrown. The dataset is changed in place through the reference passed in.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Dim intcnt As Integer
        Dim TblRow As DataRow
        Try
            For intcnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                TblRow = dsFlds.Tables("TBLOMTASK").Rows(intcnt)
                TblRow("CTLID") = ""
                TblRow("ENABLE") = ""
                TblRow("VISIBLE") = ""
                TblRow("READONLY") = ""
                TblRow("ROWHIDE") = ""
                TblRow("CLEARCTL") = ""
                TblRow("FOCUSTOCTRL") = ""
                TblRow = Nothing
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies caption values from the view into the caption XML. Each row's Name is taken to be the
    ''' menu id, one separator character and the control name.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim strMnuId As String
        Dim intCnt As Integer
        Dim ctrlNode As XmlNode
        Dim ctrlNodeList As XmlNodeList
        Dim strXPath As String
        Try
            strMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID)
            For intCnt = 0 To DView.Count - 1
                ' Mid starting at the menu id length plus 2 strips that prefix. For menu id "M10"
                ' (3 characters), Name "M10_PrdID" gives Mid from position 5, which is "PrdID".
                strXPath = "DETAIL/Table[PageCtlName='" & Mid(DView(intCnt)("Name"), strMnuId.Length + 2) & "']/PageCtlName"
                ctrlNode = xmlDoc.SelectSingleNode(strXPath)
                ' Rows with no matching PageCtlName node, or whose parent has no PageCtlCaption
                ' child, are skipped. Otherwise only the first caption node is overwritten.
                If Not (IsNothing(ctrlNode)) Then
                    ctrlNodeList = ctrlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If ctrlNodeList.Count > 0 Then
                        ctrlNodeList.Item(0).InnerText = DView(intCnt)("Value")                                                 'Asgn. text value 
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds the nested menu XML shown in Xml2. The menu id comes from the MID query value when it
    ''' is not empty, otherwise from the hidden page value.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Dim ds As DataSet = New DataSet

        Try
            Dim rel As DataRelation
            Dim cntr, intcntr As Integer
            Dim xmlstring As String
            Dim xmlDoc As New XmlDocument
            Dim StrMenuId As String

            If Request.QueryString("MID") <> "" Then                                            'Get the Menu Id
                StrMenuId = Request.QueryString("MID")
            Else
                StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID)
            End If
            With ObjOmMgr
                ' The first argument joins user id, screen id, today's date in
                ' Global_asax.DateFormat, two spaces and the time of day. For example, "U1" and
                ' "S2" give "U1S2<date>  <time>".
                ds = .FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrMenuId, Session("evJobRole"))

                ds.DataSetName = "menubars"
            End With
            If ds.Tables.Count > 0 Then
                ds.Tables(0).TableName = "menus"
                ' A first table whose first column is named "Exit" hides the menu and returns
                ' without building XML.
                If ds.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If ds.Tables.Count > 1 Then
                If ds.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    ds.Tables(1).TableName = "items"
                    ' The relation is created with constraints, so menu keys must be unique and
                    ' every item key must match a menu row. Otherwise Relations.Add throws. Nested
                    ' makes items render inside their menu element.
                    rel = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                    ds.Relations.Add(rel)
                    rel.Nested = True
                End If
            End If
            ' Tables from index 1 onward are renamed items1, items2 and so on; this replaces the
            ' "items" name set above. Each level is linked from its second column to the next
            ' level's first column.
            For intcntr = 1 To ds.Tables.Count - 1
                ds.Tables(intcntr).TableName = "items" & intcntr
                If intcntr + 1 <= ds.Tables.Count - 1 Then
                    rel = New DataRelation("items" & intcntr, ds.Tables(intcntr).Columns(1), ds.Tables(intcntr + 1).Columns(0), True)
                    ds.Relations.Add(rel)
                    rel.Nested = True
                End If
            Next
            xmlstring = ds.GetXml()
            If ds.Tables.Count > 1 Then
                For cntr = 1 To ds.Tables.Count - 1
                    ' The numbered tags are collapsed to a single element name. With three tables,
                    ' <items1> and <items2> both become <items>, giving a uniform recursive menu
                    ' structure.
                    xmlstring = Replace(xmlstring, "<items" & cntr & ">", "<items>")
                    xmlstring = Replace(xmlstring, "</items" & cntr & ">", "</items>")
                Next
            End If
            ' When the service returns no tables, Xml2 is left as it was.
            If ds.Tables.Count > 0 Then
                xmlDoc.LoadXml(xmlstring)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Emits a script that opens the report URL in a window named "OpenReport". Repeated prints
    ''' therefore target the same named window.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Dim stOpenstr As String
        Try
            ' Backslashes are doubled because the path is embedded in a JavaScript string literal.
            ' "a\b" becomes "a\\b", which the browser reads back as a\b.
            StrReportPath = StrReportPath.Replace("\", "\\")
            stOpenstr = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", stOpenstr)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Each caption is resolved from the menu id plus "_" and the control name. The English
    ''' text is passed as the default.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim StrMnuId As String
        Try
            StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID)
            ' Each label gets the same FnAsgnCaptn call with its English default, its control name
            ' and its resource text read for strlang in the "CAPTION" category. A new label needs
            ' a line in this pattern to receive a caption.
            Me.LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Product Interest Rate Detail", "PGCaption", objTdll.FNReadResource(StrMnuId + "_PGCaption", strlang, "CAPTION"))
            Me.LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(StrMnuId + "_PrdID", strlang, "CAPTION"))
            Me.LCBOCyID.Text = FnAsgnCaptn(xmlDoc, "Currency ", "CyID", objTdll.FNReadResource(StrMnuId + "_CyID", strlang, "CAPTION"))
            Me.LTTDEffDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Effect Date", "EffDate", objTdll.FNReadResource(StrMnuId + "_EffDate", strlang, "CAPTION"))
            Me.LCBOIRType.Text = FnAsgnCaptn(xmlDoc, "Int.Rate Type", "IRType", objTdll.FNReadResource(StrMnuId + "_IRType", strlang, "CAPTION"))
            Me.LCBODurSlabType.Text = FnAsgnCaptn(xmlDoc, "DurSlabType", "DurSlabType", objTdll.FNReadResource(StrMnuId + "_DurSlabType", strlang, "CAPTION"))
            Me.LCBOAmtSlabType.Text = FnAsgnCaptn(xmlDoc, "AmtSlabType", "AmtSlabType", objTdll.FNReadResource(StrMnuId + "_AmtSlabType", strlang, "CAPTION"))
            Me.LCBOPerSlabType.Text = FnAsgnCaptn(xmlDoc, "PerSlabType", "PerSlabType", objTdll.FNReadResource(StrMnuId + "_PerSlabType", strlang, "CAPTION"))
            Me.LTTNROI.Text = FnAsgnCaptn(xmlDoc, "ROI", "ROI", objTdll.FNReadResource(StrMnuId + "_ROI", strlang, "CAPTION"))
            Me.LTTNPenalROI.Text = FnAsgnCaptn(xmlDoc, "PenalROI", "PenalROI", objTdll.FNReadResource(StrMnuId + "_PenalROI", strlang, "CAPTION"))
            Me.LTTNPenalty.Text = FnAsgnCaptn(xmlDoc, "Penalty", "Penalty", objTdll.FNReadResource(StrMnuId + "_Penalty", strlang, "CAPTION"))
            Me.LTTNExpiryROI.Text = FnAsgnCaptn(xmlDoc, "ExpiryROI", "ExpiryROI", objTdll.FNReadResource(StrMnuId + "_ExpiryROI", strlang, "CAPTION"))
            Me.LTTNPreClsROI.Text = FnAsgnCaptn(xmlDoc, "PreClsROI", "PreClsROI", objTdll.FNReadResource(StrMnuId + "_PreClsROI", strlang, "CAPTION"))
            Me.LTXTDurSlab.Text = FnAsgnCaptn(xmlDoc, "Duration Slab", "DurSlab", objTdll.FNReadResource(StrMnuId + "_DurSlab", strlang, "CAPTION"))
            Me.LTXTAmtSlab.Text = FnAsgnCaptn(xmlDoc, "Amount Slab", "AmtSlab", objTdll.FNReadResource(StrMnuId + "_AmtSlab", strlang, "CAPTION"))
            Me.LTXTPerSlab.Text = FnAsgnCaptn(xmlDoc, "Percenatage Slab", "PerSlab", objTdll.FNReadResource(StrMnuId + "_PerSlab", strlang, "CAPTION"))
            Me.LCHKIsRevActLvl.Text = FnAsgnCaptn(xmlDoc, "IsRevActLvl", "IsRevActLvl", objTdll.FNReadResource(StrMnuId + "_IsRevActLvl", strlang, "CAPTION"))
            Me.LTXTGN_IRDetails.Text = FnAsgnCaptn(xmlDoc, "IRDetails", "IRDetails", objTdll.FNReadResource(StrMnuId + "_IRDetails", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub

#End Region
End Class
