Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.IO
Imports System.Xml
Imports TTDataAccess.clsOleDBDAL
Imports TTDataAccess.clsSqlClientDAL
Imports OM_DEPOSITS.OM_DEPOSITS


Partial Public Class UL_SBInstCreation_View
    Inherits System.Web.UI.Page

#Region "   Page Variable Declarations "

#End Region

#Region "   Page Controls "

#End Region


#Region "    Button Events "

    '--------------------------------------------------------------------
    ' Function Name     : ProcGetHistoryAction()
    ' Function Type     : Sub
    ' Purpose           : This Function handles the Fetching of same record 
    '                     by looking at action date
    ' Input Parameters  : None
    ' Return Value      : None     
    '-------------------------------------------------------------------- 
    Private Sub ProcGetHistoryAction()

        Try
            Dim Retval As Object
            Retval = FnGetHistoryValues()
            'this is to check all the key values entered is proper 
            If Retval <> "-1" Then
                ' A return of "-1" means success. Any other value shows the message page for the
                ' current toolbar action, and the jump to EventExit skips the remaining steps.
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                GoTo EventExit
            End If
            'This is just to make User happy only. As Hostory does not change
            'anything to the record status or modified status

            'this would get the DS and values for the entered key fields
            FnRetriveFromDs()

            'To modify the changes block of the toolbar
            HdnDynTlBrChange.value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            'this is to clear the key and non-key values
            ViewState("ClrKeyFlds") = False
            ' Both False means a later Clear keeps the fetched key and non-key values on screen.
            ViewState("ClrNonKeyFlds") = False
            'This is to show the non-key fields on the screen
            FnShowNonKeyFlds(False, True)
            'This is to change the changes block of the toolbar
            FnEnableBtnCtls(True)
            ' Focus is registered before the menu is built, so a later focus request in this
            ' postback is ignored.
            SetFocus("txtGetIt")
            ViewState("DoLdCMenu") = "Y"
            Call ProcChildMenu(ToolTxt.Value.Trim)
EventExit:
        Catch
            Throw
        End Try
    End Sub

    '--------------------------------------------------------------------
    ' Function Name     : ProcGetDraftAction()
    ' Function Type     : Sub
    ' Purpose           : This Function handles the Fetching of the draft record 
    '                     by looking at action date
    ' Input Parameters  : None
    ' Return Value      : None     
    '-------------------------------------------------------------------- 
    Private Sub ProcGetDraftAction()

        Try
            Dim Retval As Object

            'Functionality exactly same as History 

            Retval = FnGetDraftValues()
            'this is to check all the key values entered is proper 
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                GoTo EventExit
            End If
            'This is just to make User happy only. As Hostory does not change
            'anything to the record status or modified status


            'this would get the DS and values for the entered key fields
            FnRetriveFromDs()


            'To modify the changes block of the toolbar
            HdnDynTlBrChange.value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            'this is to clear the key and non-key values
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            'This is to show the non-key fields on the screen
            FnShowNonKeyFlds(True, True)
            'This is to change the changes block of the toolbar
            FnEnableBtnCtls(True)
EventExit:
        Catch
            Throw
        End Try

    End Sub


    '--------------------------------------------------------------------
    ' Function Name     : ProcGetUnauthorised()
    ' Function Type     : Sub
    ' Purpose           : This Function handles the Fetching of Unauthorised record 
    '                     by looking at select path of the Control Definition Screen 
    ' Input Parameters  : None
    ' Return Value      : None     
    '-------------------------------------------------------------------- 
    Private Sub ProcGetUnauthorised()
        Try
            Dim Retval As Object

            Retval = FnGetUnauthorised()
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                GoTo EventExit
            End If
            'this would get the DS and values for the entered key fields
            FnRetriveFromDs()

            'To modify the changes block of the toolbar
            HdnDynTlBrChange.value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            'this is to clear the key and non-key values
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False


            ' Key and sub-key controls are disabled so the keys of the fetched unauthorised record
            ' cannot be changed.
            FnShowNonKeyFlds(False, False)

            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)

            'To enable the Save, Clear & Close in the toolbar
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
            ViewState("DoLdCMenu") = "Y"
            Call ProcChildMenu(ToolTxt.Value.Trim)

EventExit:
        Catch
            Throw
        End Try
    End Sub


    '--------------------------------------------------------------------
    ' Function Name     : ProcApprovalAction()
    ' Function Type     : Sub
    ' Purpose           : This Function handles when the Approval Button is clicked 
    '                     on the Toolbar. If Modified status contains D then record 
    '                     will be deleted from MAIN_ and MODI_ files otherwise the
    '                     record would be moved / updated in the MAIN_ file. The record
    '                     would be deleted from the MODI_ file.
    ' Input Parameters  : None
    ' Return Value      : None     
    '--------------------------------------------------------------------
    Private Sub ProcApprovalAction()
        Try
            Dim Retval As Object
            ''To save the values 
            Retval = FnSaveValues()
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                GoTo EventExit
            End If

            FnRetriveFromDs()

            ' modify the changes block of the toolbar
            HdnDynTlBrChange.value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            ' After approval both field groups are marked for clearing, so the next Clear empties
            ' the screen.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True

            ' On success the message page gets a fixed code ("AP", "R", "CN", "E", "D") with True.
            ' On failure it gets the current toolbar action with False.
            HdnErrMsgTxt.value = "-1"
            FnShowMsgPage("AP", True)
EventExit:
        Catch
            Throw
        End Try

    End Sub
    '----------------------------------------------------------------------
    ' Function Name         : ProcRejectAction()
    ' Function Type         : Sub
    ' Purpose               : This Function handles when the Reject Button is clicked
    '                         on the Toolbar. 
    '                         Here the record will be deleted from the MODI_ file.
    ' Input Parameters      : None
    ' Return Value          : None
    '
    '----------------------------------------------------------------------
    Private Sub ProcRejectAction()
        Try
            Dim Retval As Object

            ''To save the values 
            Retval = FnSaveValues()
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                GoTo EventExit
            End If
            FnRetriveFromDs()

            'To modify the changes block of the toolbar
            HdnDynTlBrChange.value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            'to clear the key and non-key fields
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True

            HdnErrMsgTxt.value = "-1"
            ' to display the messagebox page
            FnShowMsgPage("R", True)
EventExit:
        Catch
            Throw
        End Try

    End Sub


    '----------------------------------------------------------------------
    ' Function Name         : ProcConfirmAction()
    ' Function Type         : Sub
    ' Purpose               : This Function handles when the Confirm Button is clicked
    '                         on the Toolbar. Here the record status would be updated
    '                         to Confirm and the record will be moved to the History_ file.
    ' Input Parameters      : None
    ' Return Value          : None
    '
    '----------------------------------------------------------------------
    Private Sub ProcConfirmAction()
        Try
            Dim Retval As Object

            ''To save the values 
            Retval = FnSaveValues()
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                GoTo EventExit
            End If

            ' This handler sets the menu flag but does not build the context menu itself.
            ViewState("DoLdCMenu") = "Y"

            FnRetriveFromDs()

            'To modify the changes block of the toolbar
            HdnDynTlBrChange.value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            'to clear the key and non-key fields
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True

            HdnErrMsgTxt.value = "-1"
            ' to display the messagebox page
            FnShowMsgPage("CN", True)
EventExit:
        Catch
            Throw
        End Try

    End Sub

    '----------------------------------------------------------------------
    ' Function Name         : ProcExecuteAction()
    ' Function Type         : Sub
    ' Purpose               : This Function handles when the Execute Button is clicked
    '                         on the Toolbar. 
    '                         Here the record status would be updated to "Executed".
    ' Input Parameters      : None
    ' Return Value          : None
    '
    '----------------------------------------------------------------------
    Private Sub ProcExecuteAction()
        Try
            Dim Retval As Object
            ''To save the values 
            Retval = FnExecuteValues()
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                GoTo EventExit
            End If

            ' Execute does not reload the DataSet or change the toolbar chain. It only shows the
            ' message.
            HdnErrMsgTxt.value = "-1"
            ' to display the messagebox page
            FnShowMsgPage("E", True)
EventExit:
        Catch
            Throw
        End Try

    End Sub

    '----------------------------------------------------------------------
    ' Procedure Name        : ProcPrintAction
    ' Procedure Type        : Sub
    ' Purpose               : This Function handles when the Print Button is clicked
    '                         on the Toolbar. Here the Report would be generated. 
    ' Input Parameters      : 
    ' Return Value          : 
    '
    '----------------------------------------------------------------------
    Private Sub ProcPrintAction()
        Try
            Dim xmlrow As DataRow
            'This is to save the values in the DS.
            Dim Retval As Object
            ' After a successful call, TBLCONTROLDEF must hold at least one row, since the URL of
            ' its first row is read below.
            Retval = FnPrintValues()
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                GoTo EventExit
            End If
            'This is for assigning values to the right variables. 
            xmlrow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)

            Call ProcGenerateRpt(xmlrow("URL"))

            xmlrow = Nothing
            FnFocusToFirstCtl()

EventExit:
        Catch
            Throw
        End Try

    End Sub


    '--------------------------------------------------------------------
    ' Function Name     : ProcDeleteAction()
    ' Function Type     : Sub
    ' Purpose           : This Function handles when the Delete Button is clicked
    '                     on the Toolbar. Here the record will be inserted into
    '                     the Modi_ file and show the record in the history mode.
    ' Input Parameters  : None
    ' Return Value      : None     
    '--------------------------------------------------------------------
    Private Sub ProcDeleteAction()
        Try
            'This is for calling the function which will update the values in the Modi_ file
            '(inserting of the record in the Modi_ file will happen here)
            Dim Retval As Object
            Retval = FnDeleteValues()
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                GoTo EventExit
            End If
            'This would fetch the records
            FnRetriveFromDs()

            'To change the changes block of the toolbar 
            HdnDynTlBrChange.value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            'this would show the message box and ask the user if he wants to proceed with 
            'the deletion
            HdnErrMsgTxt.value = "-1"
            FnShowMsgPage("D", True)

EventExit:
        Catch
            Throw
        End Try
    End Sub


    '--------------------------------------------------------------------
    ' Function Name     : ProcCancelAction()
    ' Function Type     : Sub
    ' Purpose           : This Function handles when the Cancel Button is clicked
    '                     on the Toolbar. Here the screen would be cleared of all 
    '                     the values and would be put in the Insert mode.
    ' Input Parameters  : 
    ' Return Value      : None     
    '--------------------------------------------------------------------
    Private Sub ProcCancelAction()
        Try
            'This has to done some time onlzy when the child page has a cancel button
            'So just use the flag.
            If IsChildPage = False Then
                ' Controls on the parent form are cleared only when this page is not a child page.
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If
            ViewState("DoLdCMenu") = "N"
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""
            ' The stored status values are blanked along with the status bar cells, so both stay
            ' empty together.
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False
            'Just to asusere that the contents are cleared
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True

            ViewState("FocusToCtrl") = Nothing
            ' The session key is the screen id (part 2 of the hidden page value) followed by
            ' "PrntTlBarAXN".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing

            FnChangeColValues("evTaskName", "", False)

            'This is for clearing the controls. 
            FnClearCtls()

            'This is for clearing the DS.
            FnClearDataset()


            'This is for clearing the key controls.
            FnClearKeyCtls()


            'This is for Show Nonkey fileds
            FnShowNonKeyFlds(False, True)

        Catch
            Throw
        End Try
    End Sub

    '--------------------------------------------------------------------
    ' Function Name     : ProcClearAction()
    ' Function Type     : Sub
    ' Purpose           : This Function handles when the Clear Button is clicked
    '                     on the Toolbar. This Function clears the screen and the
    '                     DataSet..    
    ' Input Parameters  : None
    ' Return Value      : None 
    '--------------------------------------------------------------------
    Private Sub ProcClearAction()
        Try
            ' These flags are set by the action handlers. Clear wipes key or non-key fields only
            ' when the last action set them to True, but the DataSet is always cleared.
            If ViewState("ClrKeyFlds") = True Then
                'This is for clearing the key controls.
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If

                ' Skipped when a focus script is already registered this request, so an earlier
                ' SetFocus wins over the first-control default.
                If Not IsStartupScriptRegistered("focus") Then
                    'Bring the focus to the first control
                    FnFocusToFirstKCtl()
                End If
            End If

            If ViewState("ClrNonKeyFlds") = True Then
                'This is for clearing the controls.
                FnClearCtls()
                If IsChildPage = False Then
                    FnClearParentFrmCtls()
                End If

                If Not IsStartupScriptRegistered("focus") Then
                    'Bring the focus to the first control
                    FnFocusToFirstCtl()
                End If
            End If

            'This is to clear the DS
            FnClearDataset()

        Catch
            Throw
        End Try
    End Sub
    '--------------------------------------------------------------------
    ' Function Name     : ProcEditAction()
    ' Function Type     : Sub
    ' Purpose           : This Function handles when the Edit Button is clicked
    '                     on the Toolbar. Here record will be put in the UPdate
    '                     mode.               
    ' Input Parameters  : None
    ' Return Value      : None     
    '--------------------------------------------------------------------
    Private Sub ProcEditAction()
        Try
            Dim Retval As Object
            'This is to fetch values on the basis of key fiels
            Retval = FnRetValues()
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                GoTo EventExit
            End If

            FnRetriveFromDs()
            'Change is made because we have to show the Delete option also after update.
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                ' "D|Y:" is inserted between the action and the older chain only when the modified
                ' status is "Y".
                HdnDynTlBrChange.value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If

            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False

            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If

            ViewState("DoLdCMenu") = "Y"
            Call ProcChildMenu(ToolTxt.Value.Trim)

EventExit:
        Catch
            Throw
        End Try
    End Sub
    '--------------------------------------------------------------------
    ' Procedure Name    : ProcAddAction
    ' Procedure Type    : Sub
    ' Purpose           : This Function handles when the Add Button is clicked
    '                     on the Toolbar. This would retrieve records if posible
    '                     and would put the application in the Insert Mode.
    ' Input Parameters  : None
    ' Return Value      : None     
    '--------------------------------------------------------------------
    Private Sub ProcAddAction()

        Try
            Dim Retval As Object
            'This is to fetch values on the basis of key field
            Retval = FnRetValues()
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                GoTo EventExit
            End If
            'by this line of code we make sure that when add is pressed the form will be cleared even
            'if show form data prop is not set
            If IsChildPage = False Then
                FnClearParentFrmCtls()
            End If

            'This is for clear the controls. 
            FnClearCtls()
            ' This runs after the clears above, so values retrieved for an existing or deleted
            ' record are not wiped.
            FnRetriveFromDs()
            'if the record exists then this would bring the record
            'or if the record is deleted then only the record status
            'comes in the message block. In all other cases no values
            'come. We dont have to change the modifier block anyway

            'To modifiy the changes block of the toolbar
            HdnDynTlBrChange.value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            'this is to initialise the Key and NonKey Fields
            ViewState("ClrKeyFlds") = False
            ' Keys entered for the new record survive a Clear, while non-key fields are emptied.
            ViewState("ClrNonKeyFlds") = True

            'This is for making the non-key blocks visible
            FnShowNonKeyFlds(True, True)

            FnEnableBtnCtls(True)

            ViewState("DoLdCMenu") = "Y"
            Call ProcChildMenu(ToolTxt.Value.Trim)
EventExit:
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads menu id, screen id, menu path and access rights from parts 1 to 4 of the hidden page
    ''' value, then opens StrOpenPageName with them. CHILD=YES is added only when this is a child
    ''' page.
    ''' </summary>
    Private Sub ProcMainPgOpenAction()

        Try
            ' Saving the Key/NonKey Values To Dataset
            '*********************************************************

            Dim StrMenuId As String
            Dim StrScreenId As String
            Dim StrMnuPath As String
            Dim StrAccessRights As String

            Dim Retval As Object

            'This is to save the values in the DS.
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrScreenId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            StrMnuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrAccessRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            Retval = FnRetValues()
            If Retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' On failure the context menu flag is switched off and no redirect happens.
                ViewState("DoLdCMenu") = "N"
                GoTo EventExit
            End If
            'This is to save the valules from the DS to the Storage.
            Call AsgnEntColintoStorage()
            Call AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"

            ' The storage and session copies above must be filled before redirecting, because the
            ' opened page reads them. Passing False to Redirect lets the request finish normally
            ' instead of aborting the thread, so code after this still runs.
            If IsChildPage = True Then
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuId & "&SCR=" & StrScreenId & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & StrAccessRights & "&MID=" & StrMenuId & "&SCR=" & StrScreenId & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
            End If
EventExit:
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcViewPgOpenAction()
        Try
            ' The action is forced to View before the toolbar script and the toolbar chain are
            ' built, so both record "V".
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            'this would get the DS and values for the entered key fields
            FnRetriveFromDs()

            'To modify the changes block of the toolbar
            HdnDynTlBrChange.value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

            'this is to clear the key and non-key values
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False

            FnShowNonKeyFlds(True, False)

            ' Controls are disabled so the record opens read-only.
            FnEnableCtls(False)
            FnEnableSubCtls(False)

            'To enable the Save, Clear & Close in the toolbar
            FnEnableBtnCtls(True)
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrVal As String
            ' This local hides the page field StrScrType, so that field, which the redirect in
            ' ProcMainPgOpenAction uses, is not changed here.
            Dim StrScrType As String
            ' An empty ViewState value counts as missing, the same as no value, so it falls
            ' through to the child-page check.
            If ViewState("ScrType") <> Nothing Then
                StrScrType = ViewState("ScrType")
            ElseIf blnHasChildPage = True Then
                StrScrType = "Y"
            Else
                StrScrType = "N"
            End If
            HdnScrType.Value = Trim(StrScrType)

            '.*********************************************************************
            'This has been added to tackle the toolbar loading. This will be triggerd after the page is loaded 
            'so that the page has the toolbar build item for the script to function
            StrVal = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrScrType) & "');" & _
                                       "objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');" & _
                                       "</SCRIPT>"
            ' Build must run before fnChangeTBBtn, and both get the same screen type, so the
            ' buttons are changed on a toolbar that already exists.
            RegisterStartupScript("ChangeToPreTBAction", StrVal)
        Catch
            Throw
        End Try

    End Sub
    Private Sub SetFocus(ByVal ctrl As String)

        Try
            Dim StrScriptTxt As String

            ' The script focuses the control only when it is enabled. ctrl must be the client id
            ' of an element on the page, or the script fails in the browser.
            StrScriptTxt = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & _
                            ctrl & "').focus()};" & _
                            "</SCRIPT>"
            ' The key "focus" is shared with the checks in ProcClearAction. Only the first focus
            ' script registered in a request is emitted.
            RegisterStartupScript("focus", StrScriptTxt)
        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strJs As String
            strJs = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            ' Two separate keys let a task script and a default task script both be emitted in one
            ' request. strTaskGroup is written out as script text as it is.
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", strJs)
            Else
                RegisterStartupScript("DefaultOMTask", strJs)
            End If
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Blanks the control-state columns in every TBLOMTASK row but keeps the rows. With zero rows
    ''' the loop does not run. The table must exist.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Dim rowCount As Integer
        Dim Cnt As Integer
        Dim drowFields As DataRow
        Try
            rowCount = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            For Cnt = 0 To rowCount
                drowFields = dsFlds.Tables("TBLOMTASK").Rows(Cnt)
                drowFields("CTLID") = ""
                drowFields("ENABLE") = ""
                drowFields("VISIBLE") = ""
                drowFields("READONLY") = ""
                drowFields("ROWHIDE") = ""
                drowFields("CLEARCTL") = ""
                drowFields("FOCUSTOCTRL") = ""
                drowFields = Nothing
            Next
        Catch
            Throw
        End Try

    End Sub



    Private Sub ProcAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal DView As DataView)
        Dim StrCtlPrefix As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

        Try
            For each_Rowcnt As Integer = 0 To DView.Count - 1
                Dim srcControlNode As System.Xml.XmlNode
                Dim strConPath As String
                Dim CapcontrolNodes As System.Xml.XmlNodeList
                strConPath = "DETAIL/Table[PageCtlName='" & Mid(DView(each_Rowcnt).Item("Name"), StrCtlPrefix.Length + 2) & "']/PageCtlName"


                srcControlNode = xmlDoc.SelectSingleNode(strConPath)
                ' Rows with no matching PageCtlName node, or no PageCtlCaption sibling, are
                ' skipped. Only the first caption node is changed.
                If Not IsNothing(srcControlNode) Then
                    CapcontrolNodes = srcControlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If CapcontrolNodes.Count > 0 Then
                        CapcontrolNodes.Item(0).InnerText = DView(each_Rowcnt).Item("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds the context menu for the current toolbar action from the menu service and binds it to
    ''' Xml2. Xml2 is hidden when the service returns a first column named "Exit" or an empty second
    ''' table.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim dsmenu As New DataSet
            Dim relation As DataRelation
            Dim strXML As String
            Dim StrCurrMenuID As String
            Dim xmlDoc As New System.Xml.XmlDocument
            Dim TmpGetTbCnt As Integer
            Dim CurIdx As Integer

            ' A MID in the query string takes precedence over part 1 of the hidden page value.
            If Request.QueryString("MID") <> "" Then
                StrCurrMenuID = Request.QueryString("MID")
            Else
                StrCurrMenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If

            ' The first argument joins the user id, the screen id, today's date in
            ' Global_asax.DateFormat, two spaces and the time of day, so each call passes a
            ' different value.
            dsmenu = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + _
                                                 FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrCurrMenuID, Session("evJobRole"))

            dsmenu.DataSetName = "menubars"
            If dsmenu.Tables.Count > 0 Then
                dsmenu.Tables(0).TableName = "menus"
                If dsmenu.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    GoTo EventExit
                End If
            End If
            If dsmenu.Tables.Count > 1 Then
                If dsmenu.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    GoTo EventExit
                End If
                dsmenu.Tables(1).TableName = "items"
                ' With createConstraints True, the first column of the menus table gets a unique
                ' constraint and a foreign key to the items table. Duplicate parent values, or
                ' child values with no parent, make Add throw.
                relation = New DataRelation("items", dsmenu.Tables(0).Columns(0), dsmenu.Tables(1).Columns(0), True)    'fourth parameter - Add relation to tables
                dsmenu.Relations.Add(relation) 'Add the relation to the DataSet.
                ' Nested makes GetXml write each item inside its menu element instead of as a
                ' sibling list.
                relation.Nested = True
            End If
            'Create DataRelation between Tables 		
            TmpGetTbCnt = dsmenu.Tables.Count - 1
            For CurIdx = 1 To TmpGetTbCnt
                ' The second table is renamed here from "items" to "items1". The relation made
                ' above keeps the name "items".
                dsmenu.Tables(CurIdx).TableName = "items" & CurIdx
                ' Each level links column 1 of its table to column 0 of the next, so each deeper
                ' table holds the children of the one before. With one or two tables this adds no
                ' relation.
                If CurIdx + 1 <= dsmenu.Tables.Count - 1 Then
                    relation = New DataRelation("items" & CurIdx, dsmenu.Tables(CurIdx).Columns(1), dsmenu.Tables(CurIdx + 1).Columns(0), True)    'fourth parameter - Add relation to tables
                    dsmenu.Relations.Add(relation) 'Add the relation to the DataSet.
                    relation.Nested = True
                End If
            Next

            strXML = dsmenu.GetXml
            If dsmenu.Tables.Count > 1 Then
                TmpGetTbCnt = dsmenu.Tables.Count - 1
                For CurIdx = 1 To TmpGetTbCnt
                    ' The numbered table names are folded back, e.g. "<items2>" becomes "<items>",
                    ' so every nesting level comes out with the same element name.
                    strXML = Replace(strXML, "<items" & CurIdx & ">", "<items>")
                    strXML = Replace(strXML, "</items" & CurIdx & ">", "</items>")
                Next
            End If

            ' With no tables at all, Xml2 keeps whatever visibility it already had.
            If dsmenu.Tables.Count > 0 Then
                xmlDoc.LoadXml(strXML)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If
EventExit:
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim strReportJs As String
            ' Backslashes are doubled so the path survives inside the JavaScript string.
            ' C:\Rpt\a.aspx is written as C:\\Rpt\\a.aspx and read back by the browser as
            ' C:\Rpt\a.aspx.
            StrReportPath = StrReportPath.Replace("\", "\\")
            strReportJs = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            ' Only one report-opening script can be registered per request under this key.
            RegisterStartupScript("OpenReport", strReportJs)
        Catch
            Throw
        End Try
    End Sub

#End Region


End Class
