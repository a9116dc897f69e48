Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports TTDataAccess
Imports DAL_DEPOSITS
Imports OM_DEPOSITS


Partial Public Class UL_RDInstCreation_View
    Inherits System.Web.UI.Page


    ''' =============================================================
    '''     Routine Details
    '''     Name      : AsgnDsfldsintoSession
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To assign Dsflds to session
    ''' ============================================================= 
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strSessionName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' Both branches leave the same session entry. The key is the screen ID (field 2 of the
            ' hidden page value) followed by "Dsflds".
            If Session(strSessionName & "Dsflds") Is Nothing Then
                Session.Add(strSessionName & "Dsflds", dsFlds)
            Else
                Session(strSessionName & "Dsflds") = dsFlds
            End If

        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : GetDsfldsFrmSession
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To get Dsflds from session
    ''' ============================================================= 
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strSessionName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' When there is no session entry, dsFlds keeps its current value and is not set to
            ' Nothing.
            If Session(strSessionName & "Dsflds") IsNot Nothing Then
                dsFlds = CType(Session(strSessionName & "Dsflds"), DataSet)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcRefreshSessions
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Refresh run time session variables
    ''' ============================================================= 
    Private Sub ProcRefreshSessions()
        Try
            '********  Get the Language ID from Session and set it to local variable
            If IsNothing(Session("evUsrBrwLang")) = False Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            tdBusDt.InnerText = Session("evBusnsDt")
            ' Shows the server's current date, which can differ from the business date shown
            ' above.
            sbDatePnl.InnerText = Now.Date

            ' The record-modified status is reset on every refresh.
            Call FnRecModifyStatus(False)

        Catch
            Throw
        End Try
    End Sub


    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcAsgnEntValues
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To assign the values from session to local variables
    ''' ============================================================= 
    Private Sub ProcAsgnEntValues()
        Try
            '********  Get the MenuID from Query String and set it to local variable
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            '********  Get the Screen ID from Query String and set it to local variable
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            '********  Get the Module Path from Query String and set it to local variable
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)

            '********  Get the Bank and Branch Name from Session
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")

            '********  Get the Company Name from Session
            LBLCmpName.Text = Session("evCmpName")

            '********  Get the Product Name from Session and set it to local variable
            tdPrdDesc.InnerText = Session("evPrdDesc")

            '********  Get the User & Job Role ID from Session and set it to user panel
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcDraftAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To draft the Record
    ''' ============================================================= 
    Private Sub ProcDraftAction()
        Try
            Dim ObjRetVal
            ObjRetVal = FnSaveValues()

            ' "-1" from the save call means success. Any other value shows the message for the
            ' current toolbar action and leaves the form as it is.
            If ObjRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Call FnRetriveFromDs()
                ' Both flags make the next clear reset key and non-key fields, ready for a new
                ' record.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                Call FnShowMsgPage("N", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcGetHistoryAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Fetch the History Record
    ''' ============================================================= 
    Private Sub ProcGetHistoryAction()
        Try
            Dim ObjRetVal
            ObjRetVal = FnGetHistoryValues()
            If ObjRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            Call FnRetriveFromDs()
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            ' History is shown with a different first argument than the draft and edit views.
            Call FnShowNonKeyFlds(False, True)
            Call FnEnableBtnCtls(True)
            ViewState("DoLdCMenu") = "Y"
            Call ProcChildMenu()

        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcGetDraftAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To fetch the draft Record
    ''' ============================================================= 
    Private Sub ProcGetDraftAction()
        Try
            Dim ObjRetVal
            ObjRetVal = FnGetDraftValues()
            If ObjRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            Call FnRetriveFromDs()
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            Call FnShowNonKeyFlds(True, True)
            Call FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcGetUnauthorised
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To fetch the unauthorised record
    ''' ============================================================= 
    Private Sub ProcGetUnauthorised()
        Try
            Dim objRetVal
            objRetVal = FnGetUnauthorised()
            If objRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            Call FnRetriveFromDs()
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            ' An unauthorised record is shown with key and sub-key controls disabled.
            Call FnShowNonKeyFlds(False, False)
            Call FnEnableKeyCtls(False)
            Call FnEnableSubKeyCtls(False)

            Call FnEnableBtnCtls(True)
            ViewState("DoLdCMenu") = "Y"
            Call ProcChildMenu()

        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcApprovalAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Approve the LATEST Draft Record
    ''' ============================================================= 
    Private Sub ProcApprovalAction()
        Try
            Dim ObjRetVal
            ObjRetVal = FnSaveValues()

            If ObjRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Call FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                Call FnShowMsgPage("N", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcRejectAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Reject the LATEST Draft Record
    ''' ============================================================= 
    Private Sub ProcRejectAction()
        Try
            Dim ObjRetVal
            ObjRetVal = FnSaveValues()

            If ObjRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Call FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                Call FnShowMsgPage("N", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcConfirmAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Confirm the LATEST Draft Record
    ''' ============================================================= 
    Private Sub ProcConfirmAction()
        Try
            Dim ObjRetVal
            ObjRetVal = FnSaveValues()

            If ObjRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' Unlike approve and reject, confirm also marks the child menu to be loaded.
                ViewState("DoLdCMenu") = "Y"
                Call FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                Call FnShowMsgPage("N", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcExecuteAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Execute the LATEST Confirmed Record
    ''' ============================================================= 
    Private Sub ProcExecuteAction()
        Try
            Dim ObjRetVal
            ObjRetVal = FnExecuteValues()

            If ObjRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' Unlike the other save actions, execute does not reload from the dataset or
                ' change the clear flags, and it shows message "E".
                HdnErrMsgTxt.Value = "-1"
                Call FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcDeleteAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Delete the LATEST Draft Record
    ''' ============================================================= 
    Private Sub ProcDeleteAction()
        Try
            Dim ObjRetVal
            ObjRetVal = FnDeleteValues()

            If ObjRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                Call FnRetriveFromDs()
                HdnErrMsgTxt.Value = "-1"
                Call FnShowMsgPage("N", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcCancelAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Clear all Ctl Values, Clear ctls
    ''' ============================================================= 
    Private Sub ProcCancelAction()
        Try
            '*** Clear field values only when the page is not a child window, else retain field values
            If Not IsChildPage Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If

            ViewState("DoLdCMenu") = "N"

            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""


            Call FnChangeColValues("evRecStatus", "", False)
            Call FnChangeColValues("evRecModifiedStatus", "", False)
            Call FnChangeColValues("evModifiedBy", "", False)
            Call FnChangeColValues("evModifiedDate", "", False)

            ' Hides the child menu loaded by ProcChildMenu.
            Xml2.Visible = False

            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The stored parent toolbar action for this screen is removed, keyed by screen ID plus
            ' "PrntTlBarAXN".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing

            ' The default task is registered under its own key, "DefaultOMTask", so it does not
            ' collide with a task registered under "OMTask" in the same response.
            ViewState("OMTaskGroup") = ViewState("DefaultOMTask")
            If ViewState("OMTaskGroup") <> Nothing Then
                Call ProcRegStartOMTask(ViewState("OMTaskGroup"), True)
            End If

            Call FnChangeColValues("evTaskName", "", False)
            Call FnClearCtls()
            Call FnClearDataset()
            Call FnClearKeyCtls()

            Call FnShowNonKeyFlds(False, True)

        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcClearAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Clear all Ctl Values, these values not to be cleared in screens 
    '''                 where there is a header section and enters dynmically
    ''' ============================================================= 
    Private Sub ProcClearAction()
        Try
            '******** When the Page is ready for Entering the Key Fields 
            If ViewState("ClrKeyFlds") = True Then
                '******** Clear only the Key Ctls and Dataset
                Call FnClearKeyCtls()
                '*** Clear field values only when the page is not a child window, else retain field values
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' The focus script is registered under the key "focus". Only the first script with
                ' a given key is emitted, so this check keeps a focus target set earlier in the
                ' request.
                If Not IsStartupScriptRegistered("focus") Then Call FnFocusToFirstKCtl()
            End If

            '******** When the Form is ready for Entering the Non Key Fields
            If ViewState("ClrNonKeyFlds") = True Then
                '*** Front End Control Clear Function
                Call FnClearCtls()
                '*** Clear field values only when the page is not a child window, else retain field values
                If Not IsChildPage Then
                   FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then Call FnFocusToFirstCtl()
            End If

            ' The dataset is cleared on every call, even when neither clear flag is set.
            Call FnClearDataset()
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcEditAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Edit and Retrieve the Record from Front End Form to Database
    ''' ============================================================= 
    Private Sub ProcEditAction()
        Try
            Dim ObjRetVal
            ObjRetVal = FnRetValues()

            If ObjRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            ' When the record has a pending modification, the toolbar change value gets "#D|Y"
            ' appended to the current action. For example, an action "M" gives "M#D|Y".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y"
            End If
            Call FnRetriveFromDs()
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            Call FnShowNonKeyFlds(True, True)
            Call FnEnableBtnCtls(True)
            ViewState("DoLdCMenu") = "Y"
            Call ProcChildMenu()

        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcAddAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Add and Retrieve the Record from Front End Form to Database
    ''' ============================================================= 
    Private Sub ProcAddAction()
        Try
            Dim ObjRetVal
            ObjRetVal = FnRetValues()

            If ObjRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            '*** Clear field values only when the page is not a child window, else retain field values
            If Not IsChildPage Then
                FnClearParentFrmCtls()
            End If
            Call FnClearCtls()
            Call FnRetriveFromDs()
            ViewState("ClrKeyFlds") = False
            ' The key fields are kept and only the non-key fields are marked for clearing on the
            ' next clear.
            ViewState("ClrNonKeyFlds") = True
            Call FnShowNonKeyFlds(True, True)
            Call FnEnableBtnCtls(True)

        Catch
            Throw
        End Try
    End Sub


    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcMainPgOpenAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Retrieve the Record and open the Main Page
    ''' ============================================================= 
    Private Sub ProcMainPgOpenAction()
        Try
            Dim strMenuID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim strScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim strPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim strAccRight As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            Dim ObjRetVal
            ObjRetVal = FnRetValues()

            If ObjRetVal <> "-1" Then
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            ' The entity columns and the field dataset are stored before redirecting so the opened
            ' page can read them. The session key is the screen ID.
            Call AsgnEntColintoStorage()
            Call AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            ' CHILD=YES is passed on only when this page is itself a child, so the opened page
            ' keeps child behaviour.
            If IsChildPage Then
                ' The False argument stops the response from ending here. The rest of this request
                ' still runs, so the ViewState and session values set above still apply.
                Response.Redirect(StrOpenPageName & "?ACR=" & strAccRight & "&MID=" & strMenuID & "&SCR=" & strScrID & "&MPT=" & strPath & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & strAccRight & "&MID=" & strMenuID & "&SCR=" & strScrID & "&MPT=" & strPath, False)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcViewPgOpenAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  :
    ''' ============================================================= 
    Private Sub ProcViewPgOpenAction()
        Try
            ' The toolbar action is forced to "V" before the toolbar is rebuilt, and all controls
            ' are then disabled, giving a read-only view.
            ToolTxt.Value = "V"
            Call FnChangeToPreTBAction()
            Call FnRetriveFromDs()
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            Call FnShowNonKeyFlds(True, False)
            Call FnEnableCtls(False)
            Call FnEnableSubCtls(False)
            Call FnEnableBtnCtls(True)
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : FnChangeToPreTBAction
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To rebuild the Toolbar for the Screen Type
    ''' ============================================================= 
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strStartupSriptName As String = "ChangeToPreTBAction"
            Dim strStartupSript As String

            Dim strScrType As String
            ' A screen type stored in ViewState takes priority. Otherwise "Y" is used when the
            ' page has a child page, else "N".
            If ViewState("ScrType") <> Nothing Then
                strScrType = ViewState("ScrType")
            ElseIf blnHasChildPage = True Then
                strScrType = "Y"
            Else
                strScrType = "N"
            End If

            HdnScrType.Value = Trim(strScrType)
            ' The same trimmed screen type is passed to both toolbar calls and is also kept in
            ' HdnScrType for postbacks.
            strStartupSript = "<SCRIPT language='javascript'>objTB.Build('" & Trim(strScrType) & "');objTB.fnChangeTBBtn('" & Trim(strScrType) & "');</SCRIPT>"
            Call RegisterStartupScript(strStartupSriptName, strStartupSript)
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : SetFocus
    '''     Inputs    : ctrl to be focused
    '''     Outputs   :
    '''     Function  : To focus on control
    ''' ============================================================= 
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strStartupSriptName As String = "focus"
            Dim strStartupSript As String
            ' The control ID is placed unchanged inside a JavaScript string literal.
            strStartupSript = "<SCRIPT language='javascript'>document.getElementById('" & ctrl & "').focus() </SCRIPT>"
            Call RegisterStartupScript(strStartupSriptName, strStartupSript)

        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcRegStartOMTask
    '''     Inputs    : OMTask Details
    '''     Outputs   :
    '''     Function  : To call an OMTask
    ''' ============================================================= 
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strStartupSriptName As String = "OMTask"
            Dim strStartupSript As String
            ' The task group string is inserted as the script body exactly as given.
            strStartupSript = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"

            ' Two script keys let one response carry both a default task and another task. Under
            ' the same key, the second registration would be dropped.
            If Not IsFromPB Then
                Call RegisterStartupScript(strStartupSriptName, strStartupSript)
            Else

                Call RegisterStartupScript("DefaultOMTask", strStartupSript)
            End If

        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcClearOMTaskDS
    '''     Inputs    : dsfld Details
    '''     Outputs   :
    '''     Function  : To Make All Field Values Blank After Rendering To Page
    ''' ============================================================= 
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim DRow As DataRow
            ' The table TBLOMTASK must exist in the dataset. The rows are kept and only these
            ' seven columns are blanked. The parameter hides the page field of the same name.
            For I As Integer = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                DRow = dsFlds.Tables("TBLOMTASK").Rows(I)
                DRow("CTLID") = ""
                DRow("ENABLE") = ""
                DRow("VISIBLE") = ""
                DRow("READONLY") = ""
                DRow("ROWHIDE") = ""
                DRow("CLEARCTL") = ""
                DRow("FOCUSTOCTRL") = ""
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcAsgnCaptn
    '''     Inputs    : control name and caption to be assigned
    '''     Outputs   :
    '''     Function  : To assign Caption to XMl Caption
    ''' ============================================================= 
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Try
            Dim xmlNodeList As XmlNodeList
            Dim xmlNode As XmlNode
            Dim StrXSLNodePath As String
            Dim strPrefix As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            For i As Integer = 0 To DView.Count - 1
                StrXSLNodePath = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(i).Item("Name"), strPrefix.Length + 2) & "']/PageCtlName"
                xmlNode = xmlDoc.SelectSingleNode(StrXSLNodePath)

                ' A view row with no matching control node is skipped, and only the first
                ' PageCtlCaption under the match is set.
                If Not IsNothing(xmlNode) Then
                    xmlNodeList = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNodeList.Count > 0 Then
                        xmlNodeList.Item(0).InnerText = DView.Item(i).Item("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub


    ''' =============================================================
    '''     Routine Details
    '''     Name      : ProcChildMenu
    '''     Inputs    : 
    '''     Outputs   :
    '''     Function  : To Load Child menu
    ''' ============================================================= 
    Private Sub ProcChildMenu()
        Try
            Dim dsMenu As New DataSet
            Dim relOrder As DataRelation
            Dim I As Integer
            Dim intCnt As Integer = 0
            Dim strParntMnuID As String

            ' A MID in the query string overrides the menu ID held in the hidden page value (field
            ' 1).
            If Request.QueryString("MID") <> "" Then
                strParntMnuID = Request.QueryString("MID")
            Else
                strParntMnuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If

            ' The first argument joins screen ID, user ID and the current time of day, so it
            ' differs on every call.
            dsMenu = ObjOmMgr.FnGetChildMnuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, "C", Session("evUsrId"), strParntMnuID, Session("evJobRole"))

            ' The DataSet name becomes the root element of the XML from GetXml.
            dsMenu.DataSetName = "menubars"

            If dsMenu.Tables.Count > 0 Then
                dsMenu.Tables(0).TableName = "menus"
            End If
            If dsMenu.Tables.Count > 1 Then
                dsMenu.Tables(1).TableName = "items"
                ' Table 1 is renamed again to "items1" by the loop below, so the name "items"
                ' survives only as the name of this first relation. The relation names "items",
                ' "items1", "items2" stay distinct, as a DataSet requires. With constraints on,
                ' duplicate values in the parent column, or child rows without a parent, make
                ' Relations.Add throw.
                relOrder = New System.Data.DataRelation("items", dsMenu.Tables(0).Columns(0), dsMenu.Tables(1).Columns(0), True)
                dsMenu.Relations.Add(relOrder)
                relOrder.Nested = True
            End If

            ' Runs only for tables after the first. With a single table the loop does not execute
            ' and no relation is added.
            intCnt = dsMenu.Tables.Count - 1
            For I = 1 To intCnt
                dsMenu.Tables(I).TableName = "items" & I

                If I + 1 <= dsMenu.Tables.Count - 1 Then
                    ' Each level links its second column to the first column of the next level.
                    ' Nested makes GetXml write child rows inside their parent row's element,
                    ' which gives the menu tree.
                    relOrder = New System.Data.DataRelation("items" & I, dsMenu.Tables(I).Columns(1), dsMenu.Tables(I + 1).Columns(0), True)
                    dsMenu.Relations.Add(relOrder)
                    relOrder.Nested = True
                End If
            Next
            Dim xmlStr As String
            Dim xmlmnu As XmlDocument = New XmlDocument()
            xmlStr = dsMenu.GetXml()

            If dsMenu.Tables.Count > 1 Then
                intCnt = dsMenu.Tables.Count - 1
                For I = 1 To intCnt
                    ' The closing ">" is part of the search text, so replacing "<items1>" never
                    ' touches "<items10>". With three tables, items1 and items2 both become
                    ' "items", so every level below "menus" has the same element name.
                    xmlStr = Replace(xmlStr, "<items" & I & ">", "<items>")
                    xmlStr = Replace(xmlStr, "</items" & I & ">", "</items>")
                Next
            End If

            ' With no tables the menu document is not replaced, and Xml2 keeps whatever visibility
            ' it had.
            If dsMenu.Tables.Count > 0 Then
                xmlmnu.LoadXml(xmlStr)
                Xml2.Document = xmlmnu
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub

End Class
