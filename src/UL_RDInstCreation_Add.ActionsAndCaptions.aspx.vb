' Runs the toolbar actions of the account-opening entry page (cancel, clear, edit, add, view, open
' main page) and fills every field label with its caption. Add, edit and main-page open first
' require FnRetValues to return "-1"; otherwise they show the message page and stop. After that
' they load data, put the toolbar code in front of HdnDynTlBrChange, set the ViewState flags
' ClrKeyFlds and ClrNonKeyFlds that ProcClearAction later reads, switch fields on or off, and
' rebuild the child menu in Xml2 through ProcChildMenu. Browser-side behaviour comes only from
' startup scripts registered under fixed keys, and ProcClearAction checks the "focus" key so that
' an earlier focus request is not replaced.
Imports System.Web.UI.Page
Imports System.IO
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Configuration
Imports System.Convert
Imports System.Web.Configuration
Imports System.Xml
Imports System.Data

#Region "Code"

Partial Public Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page

#Region "Functions/Methods"

    '-----------------------------------------------------------
    'To Clear Fields on  preesing Cancel button at toolbar,by 
    're-setting the controls/viewstate to their original state
    '-----------------------------------------------------------
    Private Sub ProcCancelAction()
        ' Puts the page back to a blank state: status labels, their stored column values, the task
        ' group, the child menu and both key and non-key fields.
        Try
            ' Parent-form controls exist only when this page is not opened as a child, so they are
            ' cleared only in that case.
            If IsChildPage = False Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If

            ' "N" turns off child-menu loading; the add, edit and main-page-open actions set it
            ' back to "Y".
            ViewState("DoLdCMenu") = "N"
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""

            ' The stored column values are blanked as well as the visible labels, so that the
            ' status does not come back from the stored copy.
            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)
            Xml2.Visible = False

            ' Both flags are set to True so that a later ProcClearAction clears key and non-key
            ' fields alike.
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The session key is the screen name (segment 2 of HdnPageQryStrVal) plus
            ' "PrntTlBarAXN", so only this screen's saved parent toolbar action is removed.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            ' Runs after all the clears so the non-key fields are hidden again with their values
            ' already empty.
            FnShowNonKeyFlds(False, True)

        Catch
            ' A bare Throw passes the original exception on to the caller with its stack trace;
            ' the Try blocks in this class add no handling of their own.
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------
    'To clear fields at toolbar click using Class file
    '-----------------------------------------------------------
    Private Sub ProcClearAction()
        Try
            ' The flags decide what gets cleared. Cancel sets both to True, Edit and View set both
            ' to False, and Add sets keys to False and non-keys to True. So after Add only the
            ' non-key fields are wiped, and the keys just entered stay.
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If IsChildPage = False Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Focus moves to the first key field only when no "focus" script is registered
                ' yet, so a focus set earlier in the request (for example by SetFocus) is kept.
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
            ' The dataset is cleared every time, whatever the two flags say.
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------
    'To implement code under Edit/Change  at toolbar
    '-----------------------------------------------------------
    Private Sub ProcEditAction()
        Try
            Dim retval As Object
            ' "-1" means the checks passed. Any other return is treated as a failure: the message
            ' page for the current toolbar code is shown and the edit goes no further.
            retval = FnRetValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            '---------TOOLBAR WORKING
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value + "#D|Y:" + HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            End If
            '-----------------------------------------------------
            '*************General validations Done
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ' When HDNDisableAll is "Y", every control is disabled first and then the three
            ' checkboxes are enabled again; the re-enabling must come after the disables or they
            ' would stay locked.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
                CHKIsMinor.Enabled = True
                CHKIfExists.Enabled = True
                CHKAcctLvlAddr.Enabled = True
            End If
            ViewState("DoLdCMenu") = "Y"
            ' Rebuilds the child menu for the current toolbar code now that the record is loaded.
            ProcChildMenu(ToolTxt.Value.Trim())

        Catch
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------
    'To implement code under Add  at toolbar
    '-----------------------------------------------------------
    Private Sub ProcAddAction()
        Try
            Dim retval As Object
            ' Uses the same "-1" success rule as the edit action.
            retval = FnRetValues()
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            ' Controls are cleared before FnRetriveFromDs so that only values coming from the
            ' dataset show for the new entry.
            If IsChildPage = False Then
                FnClearParentFrmCtls()
            End If
            FnClearCtls()
            FnRetriveFromDs()
            '-----------------------------------------------------
            '---------TOOLBAR WORKING
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            '-----------------------------------------------------
            '*************General validations Done
            ViewState("ClrKeyFlds") = False
            ' Non-key fields will be cleared by ProcClearAction while the key fields are kept.
            ViewState("ClrNonKeyFlds") = True
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
            ViewState("DoLdCMenu") = "Y"
            ProcChildMenu(ToolTxt.Value.Trim())
        Catch
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------
    'To implement code of main page open
    '-----------------------------------------------------------
    Private Sub ProcMainPgOpenAction()
        Try
            Dim PgMnuId, PgScrName, PgMnuPath, PgAccRight As String
            ' HdnPageQryStrVal holds the page parameters by position: 1 is the menu ID, 2 the
            ' screen name, 3 the menu path and 4 the access right. They are passed on below as
            ' MID, SCR, MPT and ACR.
            PgMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            PgScrName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            PgMnuPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            PgAccRight = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            Dim retval As Object
            retval = FnRetValues()
            ' On failure the child menu is turned off as well as the message being shown.
            If retval <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If


            ' Entity columns and dataset fields are saved into storage and session before the
            ' redirect leaves this page.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            ' A child page adds "&CHILD=YES" to the target URL; both branches otherwise send the
            ' same parameters.
            If IsChildPage Then
                ' Passing False to Response.Redirect does not end the response, so code after this
                ' call still runs in this request.
                Response.Redirect(StrOpenPageName & "?ACR=" & PgAccRight & "&MID=" & PgMnuId & "&SCR=" & PgScrName & "&MPT=" & PgMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & PgAccRight & "&MID=" & PgMnuId & "&SCR=" & PgScrName & "&MPT=" & PgMnuPath & "&SCRTYP=" & StrScrType, False)
            End If


        Catch
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------
    'To implement code of View Page
    '-----------------------------------------------------------
    Private Sub ProcViewPgOpenAction()
        Try
            ' The toolbar code is forced to "V" before the toolbar script and the toolbar string
            ' are built, so both reflect view mode.
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            '---------TOOLBAR WORKING
            HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
            '-----------------------------------------------------
            '*************General validations Done
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            ' View mode shows the non-key fields but disables every control and sub-control,
            ' leaving only the buttons enabled.
            FnShowNonKeyFlds(True, False)
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            ' Registers the "focus" script, so a ProcClearAction later in the same request will
            ' not move focus away from txtGetIt.
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub
    '------------------------------------------------------------
    ' Enable Buttons according to the Toolbar Click Event using Class file
    '------------------------------------------------------------
    Private Sub FnChangeToPreTBAction()
        Dim strScriptBlock As String
        Dim strScrTypeVal As String
        Try

            ' A screen type already stored in ViewState wins; otherwise it is "Y" when the page
            ' has a child page and "N" when it does not.
            If ViewState("ScrType") <> Nothing Then
                strScrTypeVal = ViewState("ScrType")
            Else
                If blnHasChildPage = True Then
                    strScrTypeVal = "Y"
                Else
                    strScrTypeVal = "N"
                End If
            End If
            ' The same trimmed value goes into the hidden field and into the script, so the server
            ' and the browser toolbar agree.
            HdnScrType.Value = Trim(strScrTypeVal)
            ' The browser toolbar object is rebuilt and its buttons changed for the screen type
            ' when the page loads.
            strScriptBlock = "<SCRIPT language='javascript'>" & _
                            "objTB.Build('" & Trim(strScrTypeVal) & "');" & _
                            "objTB.fnChangeTBBtn('" & Trim(strScrTypeVal) & "');" & _
                            "</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strScriptBlock)
        Catch
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------
    'To setfocus to controls
    '-----------------------------------------------------------
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strScriptBlock As String
            ' The element with the given client id gets focus only if it is not disabled, so
            ' focusing a locked control does not raise a script error.
            strScriptBlock = "<SCRIPT language='javascript'>" &
                                "if (document.getElementById('" & ctrl & "').disabled == false)" &
                                "{document.getElementById('" & ctrl & "').focus()};" &
                                "</SCRIPT>"
            ' The key "focus" is the one ProcClearAction checks before setting a default focus.
            RegisterStartupScript("focus", strScriptBlock)
        Catch
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------
    'To Register Startup Script
    '-----------------------------------------------------------
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try

            Dim strScriptBlock As String
            ' strTaskGroup must already be valid JavaScript; it is only wrapped in script tags.
            strScriptBlock = "<SCRIPT language='javascript'>" & _
                             strTaskGroup & _
                             "</SCRIPT>"

            ' Two separate keys let a default task script (IsFromPB True) and a regular task
            ' script both be emitted in the same response.
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", strScriptBlock)
            Else
                RegisterStartupScript("DefaultOMTask", strScriptBlock)
            End If
        Catch
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------
    'To Clear Dataset
    '-----------------------------------------------------------
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim dtRow As DataRow
            Dim intCnt As Integer

            ' Rows are kept, but the seven control-directive columns of every row are set to empty
            ' strings. The table "TBLOMTASK" must exist in the dataset, or the access fails and
            ' the error is rethrown.
            For intCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                dtRow = dsFlds.Tables("TBLOMTASK").Rows(intCnt)
                dtRow("CTLID") = ""
                dtRow("ENABLE") = ""
                dtRow("VISIBLE") = ""
                dtRow("READONLY") = ""
                dtRow("ROWHIDE") = ""
                dtRow("CLEARCTL") = ""
                dtRow("FOCUSTOCTRL") = ""
            Next
        Catch
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------
    'To implement assign captions code
    '-----------------------------------------------------------
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        ' The prefix is the menu ID (segment 1), which begins each row's Name in the view.
        Dim strPrefix As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Dim intCnt As Integer
        Dim xmlCaptionNodes As XmlNodeList
        Dim xmlCtlNode As XmlNode
        Dim strXpath As String

        Try
            For intCnt = 0 To DView.Count - 1
                ' Mid starting at prefix length + 2 removes the prefix and one separator
                ' character. Example: prefix "M12" (length 3) and Name "M12_BrID" give Mid(..., 5)
                ' = "BrID", which is then matched against PageCtlName under DETAIL/Table.
                strXpath = "DETAIL/Table[PageCtlName='" & Mid(DView(intCnt).Item("Name"), (strPrefix.Length + 2)) & "']/PageCtlName"
                xmlCtlNode = xmlDoc.SelectSingleNode(strXpath)
                If Not IsNothing(xmlCtlNode) Then
                    ' The caption is the PageCtlCaption sibling of the matched PageCtlName. Only
                    ' the first one is overwritten, and controls with no match or no caption node
                    ' are skipped.
                    xmlCaptionNodes = xmlCtlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlCaptionNodes.Count > 0 Then
                        xmlCaptionNodes.Item(0).InnerText = DView(intCnt).Item("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------
    'To Show Child menu
    '-----------------------------------------------------------
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim tblcount, cnt As Integer
            Dim dsAllTblRel As DataSet = New DataSet
            Dim dtrelation As DataRelation
            Dim StrPgMenuID As String
            Dim strXMLData As String
            Dim xmldoc As XmlDocument = New XmlDocument
            ' The MID query-string value is used when present; otherwise the menu ID comes from
            ' the hidden page value.
            If Not Request.QueryString("MID") = "" Then
                StrPgMenuID = Request.QueryString("MID")
            Else
                StrPgMenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            ' The first argument joins user ID, screen name, today's date in the global format,
            ' two spaces and the time of day, giving a different string on each call.
            dsAllTblRel = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString(), StrToolTxt, Session("evUsrId"), StrPgMenuID, Session("evJobRole"))
            ' The dataset and table names become the XML element names that Xml2 renders:
            ' menubars, menus, items.
            dsAllTblRel.DataSetName = "menubars"
            If dsAllTblRel.Tables.Count > 0 Then
                dsAllTblRel.Tables(0).TableName = "menus"
                ' A first column named "Exit" means there is no menu to show, so the control is
                ' hidden and nothing more is built.
                If dsAllTblRel.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If dsAllTblRel.Tables.Count > 1 Then
                ' A second table with no rows also hides the menu.
                If dsAllTblRel.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    dsAllTblRel.Tables(1).TableName = "items"
                    ' Column 0 of menus is linked to column 0 of the second table, with Nested set
                    ' so GetXml writes items inside their menu element.
                    dtrelation = New DataRelation("items", dsAllTblRel.Tables(0).Columns(0), dsAllTblRel.Tables(1).Columns(0), True)
                    dsAllTblRel.Relations.Add(dtrelation)
                    dtrelation.Nested = True
                End If
            End If

            ' Each table from index 1 on is renamed items1, items2 and so on, which also renames
            ' the earlier "items" table to "items1". Column 1 of each table is then linked to
            ' column 0 of the next as a nested relation, giving a chain of deeper submenu levels.
            For tblcount = 1 To dsAllTblRel.Tables.Count - 1
                dsAllTblRel.Tables(tblcount).TableName = "items" & tblcount
                If ((tblcount + 1) <= (dsAllTblRel.Tables.Count - 1)) Then
                    dtrelation = New DataRelation("items" & tblcount, dsAllTblRel.Tables(tblcount).Columns(1), dsAllTblRel.Tables(tblcount + 1).Columns(0), True)
                    dsAllTblRel.Relations.Add(dtrelation)
                    dtrelation.Nested = True
                End If
            Next
            ' GetXml writes levels as items1, items2 and so on. The replacements turn them all
            ' into items so every level uses one element name. Example: with three tables,
            ' <items1> and <items2> both become <items>.
            strXMLData = dsAllTblRel.GetXml
            If dsAllTblRel.Tables.Count > 1 Then
                For tblcount = 1 To dsAllTblRel.Tables.Count - 1
                    strXMLData = Replace(strXMLData, "<items" & tblcount & ">", "<items>")
                    strXMLData = Replace(strXMLData, "</items" & tblcount & ">", "</items>")
                Next
            End If
            ' The XML is loaded and shown only when the dataset returned at least one table;
            ' otherwise Xml2 keeps its earlier document and visibility.
            If dsAllTblRel.Tables.Count > 0 Then
                xmldoc.LoadXml(strXMLData)
                Xml2.Document = xmldoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
    '-----------------------------------------------------------
    'To Register startup script for report
    '-----------------------------------------------------------
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim strScriptBlock As String
            ' Backslashes are doubled so the path stays intact inside the single-quoted JavaScript
            ' string. Example: "C:\r\a.pdf" becomes "C:\\r\\a.pdf".
            StrReportPath = StrReportPath.Replace("\", "\\")
            strScriptBlock = "<script language='javascript'>" & _
                            "window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')" & _
                            "</script>"
            RegisterStartupScript("OpenReport", strScriptBlock)
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Each label gets its text from FnAsgnCaptn, given the caption document, an English default,
    ''' the control key and the resource text read under "menuID_key" for the current language. Keys
    ''' and resource names must stay in step with the control keys in the caption document.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim strTmp As String, strPgMenuID As String
        Try
            strPgMenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            ' The page caption has an empty default. When FnAsgnCaptn returns empty, the product
            ' name for this menu ID is used instead, so the heading is never left blank by the
            ' caption lookup alone.
            strTmp = FnAsgnCaptn(xmlDoc, "", "PGCaption", objTdll.FNReadResource(strPgMenuID & "_PGCaption", strlang, "CAPTION"))
            If strTmp = "" Then
                LTXTPGCaption.Text = ObjDAL.FnGetPrdName(strPgMenuID)
            Else
                LTXTPGCaption.Text = strTmp
            End If


            ' From here on each field label follows the same pattern; the key does not always
            ' match the label name, for example LTXTIFSC uses "IFSCCode" and LIMGAppSign uses
            ' "Appsign".
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(strPgMenuID & "_BrID", strlang, "CAPTION"))

            LLBLPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(strPgMenuID & "_PrdID", strlang, "CAPTION"))

            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(strPgMenuID & "_AcctID", strlang, "CAPTION"))

            LCBOAccType.Text = FnAsgnCaptn(xmlDoc, "Mode of Operation", "AccType", objTdll.FNReadResource(strPgMenuID & "_AccType", strlang, "CAPTION"))

            LTXTCusID.Text = FnAsgnCaptn(xmlDoc, "Customer/Folio NO", "CusID", objTdll.FNReadResource(strPgMenuID & "_CusID", strlang, "CAPTION"))

            LLBLApplntLName.Text = FnAsgnCaptn(xmlDoc, "Name", "ApplntLName", objTdll.FNReadResource(strPgMenuID & "_ApplntLName", strlang, "CAPTION"))

            LADDApplnAddr.Text = FnAsgnCaptn(xmlDoc, "Address", "ApplnAddr", objTdll.FNReadResource(strPgMenuID & "_ApplnAddr", strlang, "CAPTION"))

            LIMGAppSign.Text = FnAsgnCaptn(xmlDoc, "signature", "Appsign", objTdll.FNReadResource(strPgMenuID & "_Appsign", strlang, "CAPTION"))

            LCHKIfExists.Text = FnAsgnCaptn(xmlDoc, "To Select Existing Nominee", "IfExists", objTdll.FNReadResource(strPgMenuID & "_IfExists", strlang, "CAPTION"))

            LTXTNominID.Text = FnAsgnCaptn(xmlDoc, "Nominee ID", "NominID", objTdll.FNReadResource(strPgMenuID & "_NominID", strlang, "CAPTION"))

            LTTDDOB_DEP_tApplntNomneeDetl_TEXT.Text = FnAsgnCaptn(xmlDoc, "Nominee DOB", "DOB_DEP_tApplntNomneeDetl", objTdll.FNReadResource(strPgMenuID & "_DOB_DEP_tApplntNomneeDetl", strlang, "CAPTION"))

            LTXTNominReln.Text = FnAsgnCaptn(xmlDoc, "Nominee Relationship", "NominReln", objTdll.FNReadResource(strPgMenuID & "_NominReln", strlang, "CAPTION"))

            LTTDDepDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Account Opening On", "DepDt", objTdll.FNReadResource(strPgMenuID & "_DepDt", strlang, "CAPTION"))

            LTTDDepEffDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Account Effective On", "DepEffDt", objTdll.FNReadResource(strPgMenuID & "_DepEffDt", strlang, "CAPTION"))

            LLBLDepAmt.Text = FnAsgnCaptn(xmlDoc, "Deposit  Amount", "DepAmt", objTdll.FNReadResource(strPgMenuID & "_DepAmt", strlang, "CAPTION"))

            LTTNPerdMnth.Text = FnAsgnCaptn(xmlDoc, "Install.Period in Months", "PerdMnth", objTdll.FNReadResource(strPgMenuID & "_PerdMnth", strlang, "CAPTION"))

            LLBLMatAmt.Text = FnAsgnCaptn(xmlDoc, "Maturity Amount", "MatAmt", objTdll.FNReadResource(strPgMenuID & "_MatAmt", strlang, "CAPTION"))

            LLBLMatDt.Text = FnAsgnCaptn(xmlDoc, "Maturity Date", "MatDt", objTdll.FNReadResource(strPgMenuID & "_MatDt", strlang, "CAPTION"))

            LADDNomAddrs.Text = FnAsgnCaptn(xmlDoc, "Nominee Address", "NomAddrs", objTdll.FNReadResource(strPgMenuID & "_NomAddrs", strlang, "CAPTION"))

            LTXTAltID.Text = FnAsgnCaptn(xmlDoc, "Alternate ID", "AltID", objTdll.FNReadResource(strPgMenuID & "_AltID", strlang, "CAPTION"))

            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(strPgMenuID & "_Remarks", strlang, "CAPTION"))

            LLBLDOB_CUS_tCusMst.Text = FnAsgnCaptn(xmlDoc, "DOB/Company Incorporation Date", "DOB_CUS_tCusMst", objTdll.FNReadResource(strPgMenuID & "_DOB_CUS_tCusMst", strlang, "CAPTION"))

            LLBLPanNo.Text = FnAsgnCaptn(xmlDoc, "PAN No.", "PanNo", objTdll.FNReadResource(strPgMenuID & "_PanNo", strlang, "CAPTION"))

            LTXTAcctBrID.Text = FnAsgnCaptn(xmlDoc, "Customer Branch ID", "AcctBrID", objTdll.FNReadResource(strPgMenuID & "_AcctBrID", strlang, "CAPTION"))

            LCHKAcctLvlAddr.Text = FnAsgnCaptn(xmlDoc, "Account.Level Addr.", "AcctLvlAddr", objTdll.FNReadResource(strPgMenuID & "_AcctLvlAddr", strlang, "CAPTION"))

            LCBOSplAcctType.Text = FnAsgnCaptn(xmlDoc, "Spl.Account. Type", "SplAcctType", objTdll.FNReadResource(strPgMenuID & "_SplAcctType", strlang, "CAPTION"))

            LCBOAcctCyID.Text = FnAsgnCaptn(xmlDoc, "Account currency", "AcctCyID", objTdll.FNReadResource(strPgMenuID & "_AcctCyID", strlang, "CAPTION"))

            LTTNNoofAllowPersn.Text = FnAsgnCaptn(xmlDoc, "No.of P.A Holders", "NoofAllowPersn", objTdll.FNReadResource(strPgMenuID & "_NoofAllowPersn", strlang, "CAPTION"))

            LCBOIntDev.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation", "IntDev", objTdll.FNReadResource(strPgMenuID & "_IntDev", strlang, "CAPTION"))

            LTTNIntDevPerc.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation %", "IntDevPerc", objTdll.FNReadResource(strPgMenuID & "_IntDevPerc", strlang, "CAPTION"))

            LCKLChargeID.Text = FnAsgnCaptn(xmlDoc, "Charges", "ChargeID", objTdll.FNReadResource(strPgMenuID & "_ChargeID", strlang, "CAPTION"))

            LCBOPrdSplRateID.Text = FnAsgnCaptn(xmlDoc, "Special Rates", "PrdSplRateID", objTdll.FNReadResource(strPgMenuID & "_PrdSplRateID", strlang, "CAPTION"))

            LCBOTitle_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Title", "Title_DEP_tApplntNomneeDetl", objTdll.FNReadResource(strPgMenuID & "_Title_DEP_tApplntNomneeDetl", strlang, "CAPTION"))

            LTXTInitial_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Initial", "Initial_DEP_tApplntNomneeDetl", objTdll.FNReadResource(strPgMenuID & "_Initial_DEP_tApplntNomneeDetl", strlang, "CAPTION"))

            LTXTApplnLName.Text = FnAsgnCaptn(xmlDoc, "Nominee Name", "ApplnLName", objTdll.FNReadResource(strPgMenuID & "_ApplnLName", strlang, "CAPTION"))

            LTXTGuardBrID.Text = FnAsgnCaptn(xmlDoc, "Guardian Branch ID", "GuardBrID", objTdll.FNReadResource(strPgMenuID & "_GuardBrID", strlang, "CAPTION"))

            LTXTGuardnReln.Text = FnAsgnCaptn(xmlDoc, "Relationship with Minor", "GuardnReln", objTdll.FNReadResource(strPgMenuID & "_GuardnReln", strlang, "CAPTION"))

            LLBLMemLName.Text = FnAsgnCaptn(xmlDoc, "Guardian Name", "MemLName", objTdll.FNReadResource(strPgMenuID & "_MemLName", strlang, "CAPTION"))

            LCHKIsMinor.Text = FnAsgnCaptn(xmlDoc, "Is Nominee Minor", "IsMinor", objTdll.FNReadResource(strPgMenuID & "_IsMinor", strlang, "CAPTION"))

            LTXTGuardBr_ID.Text = FnAsgnCaptn(xmlDoc, "Nominee Guardian Branch", "GuardBr_ID", objTdll.FNReadResource(strPgMenuID & "_GuardBr_ID", strlang, "CAPTION"))

            LTXTGuardID_DEP_tNominGuardnLnk.Text = FnAsgnCaptn(xmlDoc, "Nominee Guardian ID", "GuardID_DEP_tNominGuardnLnk", objTdll.FNReadResource(strPgMenuID & "_GuardID_DEP_tNominGuardnLnk", strlang, "CAPTION"))

            LTXTRelnID.Text = FnAsgnCaptn(xmlDoc, "Relationship with Nominee", "RelnID", objTdll.FNReadResource(strPgMenuID & "_RelnID", strlang, "CAPTION"))

            LTXTGuardID_DEP_tAcctGuardLnk.Text = FnAsgnCaptn(xmlDoc, "Guardian Cust. ID", "GuardID_DEP_tAcctGuardLnk", objTdll.FNReadResource(strPgMenuID & "_GuardID_DEP_tAcctGuardLnk", strlang, "CAPTION"))

            LTXTNomin_BrID.Text = FnAsgnCaptn(xmlDoc, "Nominee Branch", "Nomin_BrID", objTdll.FNReadResource(strPgMenuID & "_Nomin_BrID", strlang, "CAPTION"))

            LBTNMaturityAmt.Text = FnAsgnCaptn(xmlDoc, "Maturity Amount Calc.", "MaturityAmt", objTdll.FNReadResource(strPgMenuID & "_MaturityAmt", strlang, "CAPTION"))

            LBTNintparam.Text = FnAsgnCaptn(xmlDoc, "Interest Parameters", "intparam", objTdll.FNReadResource(strPgMenuID & "_intparam", strlang, "CAPTION"))

            LBTNRateofInt.Text = FnAsgnCaptn(xmlDoc, "Rate of Interest", "RateofInt", objTdll.FNReadResource(strPgMenuID & "_RateofInt", strlang, "CAPTION"))

            LTTNInstallAmt.Text = FnAsgnCaptn(xmlDoc, "Install. Amount", "InstallAmt", objTdll.FNReadResource(strPgMenuID & "_InstallAmt", strlang, "CAPTION"))

            LTXTDDCNo.Text = FnAsgnCaptn(xmlDoc, "DDC No.", "DDCNo", objTdll.FNReadResource(strPgMenuID & "_DDCNo", strlang, "CAPTION"))

            ' These labels are group headings; their default text is the key itself, with no
            ' spaces.
            LTXTGN_MinorApplicantDetails.Text = FnAsgnCaptn(xmlDoc, "MinorApplicantDetails", "MinorApplicantDetails", objTdll.FNReadResource(strPgMenuID & "_MinorApplicantDetails", strlang, "CAPTION"))

            LTXTGN_NomineeDetails.Text = FnAsgnCaptn(xmlDoc, "NomineeDetails", "NomineeDetails", objTdll.FNReadResource(strPgMenuID & "_NomineeDetails", strlang, "CAPTION"))

            LTXTGN_NomineeGuardianDetails.Text = FnAsgnCaptn(xmlDoc, "NomineeGuardianDetails", "NomineeGuardianDetails", objTdll.FNReadResource(strPgMenuID & "_NomineeGuardianDetails", strlang, "CAPTION"))

            LTXTGN_DepositDetails.Text = FnAsgnCaptn(xmlDoc, "DepositDetails", "DepositDetails", objTdll.FNReadResource(strPgMenuID & "_DepositDetails", strlang, "CAPTION"))

            LTXTGN_SpecialrateInstructions.Text = FnAsgnCaptn(xmlDoc, "SpecialrateInstructions", "SpecialrateInstructions", objTdll.FNReadResource(strPgMenuID & "_SpecialrateInstructions", strlang, "CAPTION"))

            LTXTGN_InterestRateDetails.Text = FnAsgnCaptn(xmlDoc, "InterestRateDetails", "InterestRateDetails", objTdll.FNReadResource(strPgMenuID & "_InterestRateDetails", strlang, "CAPTION"))

            LTXTGN_MaturityDetails.Text = FnAsgnCaptn(xmlDoc, "MaturityDetails", "MaturityDetails", objTdll.FNReadResource(strPgMenuID & "_MaturityDetails", strlang, "CAPTION"))

            LTXTAreaCd.Text = FnAsgnCaptn(xmlDoc, "AreaCode", "AreaCd", objTdll.FNReadResource(strPgMenuID & "_AreaCd", strlang, "CAPTION"))

            ' The resource name here is built from "IFSCCode", not from the label's own suffix.
            LTXTIFSC.Text = FnAsgnCaptn(xmlDoc, "IFSC Code", "IFSCCode", objTdll.FNReadResource(strPgMenuID & "_IFSCCode", strlang, "CAPTION"))

            LTXTBankName.Text = FnAsgnCaptn(xmlDoc, "Bank Name", "BankName", objTdll.FNReadResource(strPgMenuID & "_BankName", strlang, "CAPTION"))

            LTXTBrName.Text = FnAsgnCaptn(xmlDoc, "Branch Name", "BrName", objTdll.FNReadResource(strPgMenuID & "_BrName", strlang, "CAPTION"))

        Catch
            Throw
        End Try
    End Sub


#End Region

End Class
#End Region
