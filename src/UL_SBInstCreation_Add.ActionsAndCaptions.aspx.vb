' Runs the toolbar actions of a deposit-account entry page and fills in its on-screen captions.
' Cancel, Clear, Add, Edit, main-page-open and view-page-open each reset or load form state, then
' leave ViewState flags (ClrKeyFlds, ClrNonKeyFlds, DoLdCMenu) that later clearing and child-menu
' loading read. Add, Edit and main-page-open continue only when FnRetValues returns "-1"; any
' other result shows the message page. Client behaviour such as the toolbar rebuild, focus, the
' report window and task scripts is sent as startup scripts under fixed keys, and a key registered
' twice in one request keeps only its first script. ProcChildMenu turns a multi-table dataset into
' nested XML for the Xml2 control, and ProcAsgnValToCaptn sets every label through FnAsgnCaptn.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.Math
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports TTDataAccess
Imports TTUtils
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.Services
Imports WELNONO.SBInstCreation
Imports OM_DEPOSITS
Imports DAL_DEPOSITS
Partial Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page

#Region "   Action Events    "
    ''' <Summary>
    ''' Cancel Specific Action 
    ''' </Summary>
    ''' <remarks></remarks>

    Private Sub ProcCancelAction()
        ' Returns the form to its starting state. It clears the parent-frame controls only when
        ' this page is not a child, blanks the record status panel both on screen and through
        ' FnChangeColValues, and hides the child menu. It sets both clear flags True, so a later
        ' ProcClearAction empties key and non-key fields alike.
        Try
            If Not IsChildPage Then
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
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing
            ' The Session key is the screen ID (segment 2 of HdnPageQryStrVal) followed by
            ' PrntTlBarAXN. For screen ID 20 the key is 20PrntTlBarAXN.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing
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

    ''' <Summary>
    ''' Clear Specific Action 
    ''' </Summary>
    ''' <remarks></remarks>

    Private Sub ProcClearAction()
        ' Clears only what the previous action's flags allow. Cancel sets both flags True. Add
        ' keeps the key fields and clears the rest. Edit and view-open set both False, so only the
        ' dataset is cleared. A flag never set is Nothing, and Nothing = True evaluates to False,
        ' so on a fresh page neither block runs.
        Try
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' The first key control gets focus only when no "focus" script is registered yet
                ' in this request. SetFocus uses the same key, so a focus it set earlier is kept.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstKCtl()
                End If
            End If
            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                ' Same guard again. When both flags are True, the non-key fallback applies only if
                ' nothing has registered the "focus" key by this point.
                If Not IsStartupScriptRegistered("focus") Then
                    FnFocusToFirstCtl()
                End If
            End If
            ' The dataset is cleared whatever the two flags say.
            FnClearDataset()
        Catch
            Throw
        End Try
    End Sub

    ''' <Summary>
    ''' Edit Specific Action 
    ''' </Summary>
    ''' <remarks></remarks>

    Private Sub ProcEditAction()
        ' Loads the chosen record for editing. Any result from FnRetValues other than "-1" shows
        ' the message page for the current action and stops, leaving the flags and menu untouched.
        Try
            Dim blnRetVal As Object
            blnRetVal = FnRetValues()
            If blnRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                FnRetriveFromDs()
                If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                    ' HdnDynTlBrChange is prefixed with the action code and "#". A record with
                    ' pending modifications also gets "D|Y:", so action M with an old value abc
                    ' gives M#D|Y:abc, and without pending changes M#abc.
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & "D|Y:" & HdnDynTlBrChange.Value
                Else
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                End If
                ' Both flags are False, so a following clear keeps the loaded key and non-key
                ' values.
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                ' Three cases, tested in order. When HDNDisableAll is "Y", every control is locked
                ' except the minor, existing-nominee and account-level-address checkboxes and the
                ' applicant address; this wins even for action M. Action M or an empty
                ' HDNDisableAll unlocks the account branch and customer ID boxes. Any other value
                ' locks those two boxes.
                If HDNDisableAll.Value = "Y" Then
                    FnEnableCtls(False)
                    FnEnableSubCtls(False)
                    CHKIsMinor.Enabled = True
                    CHKIfExists.Enabled = True
                    CHKAcctLvlAddr.Enabled = True
                    ADDApplnAddr.Disabled = False
                ElseIf ToolTxt.Value = "M" Or HDNDisableAll.Value = "" Then
                    TXTAcctBrID.Enabled = True
                    TXTCusID.Enabled = True
                Else
                    TXTAcctBrID.Enabled = False
                    TXTCusID.Enabled = False
                End If

                ' Re-enabled after all three branches, so it stays editable even when everything
                ' else is locked.
                CHKMinBalnWaiver.Enabled = True
                ViewState("DoLdCMenu") = "Y"
                ' DoLdCMenu is set to Y first, then the child menu for the current action is
                ' fetched.
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <Summary>
    ''' Add Specific Action 
    ''' </Summary>
    ''' <remarks></remarks>

    Private Sub ProcAddAction()
        ' Shares the FnRetValues gate with edit. Unlike edit, it clears the controls before
        ' FnRetriveFromDs, so only dataset values remain, and it adds no D|Y: marker.
        ' ClrNonKeyFlds stays True, so a later clear empties the non-key fields but keeps the key.
        Try
            Dim blnRetVal As Object
            blnRetVal = FnRetValues()
            If blnRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            Else
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                FnClearCtls()
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = True
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
                ViewState("DoLdCMenu") = "Y"
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <Summary>
    ''' Main Page Open Specific Action 
    ''' </Summary>
    ''' <remarks></remarks>

    Private Sub ProcMainPgOpenAction()
        Try
            Dim blnRetVal As Object
            ' HdnPageQryStrVal holds the page's query values by position: 1 is the menu ID, 2 the
            ' screen ID, 3 the menu path and 4 the access rights.
            Dim strCurrMenuID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim strCurrScreenID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim strCurrMenuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim strAccessRights As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            blnRetVal = FnRetValues()
            ' On failure DoLdCMenu becomes N, so no child menu is loaded for this request.
            If blnRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If
            ' Entity columns and dataset fields are stored before the browser is sent on to
            ' StrOpenPageName.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ViewState("DoLdCMenu") = "Y"
            If IsChildPage Then
                ' endResponse is False, so the request is not aborted with a ThreadAbortException
                ' and the rest of the Try block finishes. A child page adds CHILD=YES. With ACR R,
                ' MID 10 and SCR 20, the URL starts with ?ACR=R&MID=10&SCR=20&MPT=.
                Response.Redirect(StrOpenPageName & "?ACR=" & strAccessRights & "&MID=" & strCurrMenuID & "&SCR=" & strCurrScreenID & "&MPT=" & strCurrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & "?ACR=" & strAccessRights & "&MID=" & strCurrMenuID & "&SCR=" & strCurrScreenID & "&MPT=" & strCurrMenuPath & "&SCRTYP=" & StrScrType, False)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <Summary>
    ''' View Page Open Specific Action 
    ''' </Summary>
    ''' <remarks></remarks>

    Private Sub ProcViewPgOpenAction()
        Try
            ' The action code is forced to V before it is read, so HdnDynTlBrChange gets the V#
            ' prefix.
            ToolTxt.Value = "V"
            FnChangeToPreTBAction()
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, False)
            ' Data and sub controls are disabled while button controls stay enabled.
            FnEnableCtls(False)
            FnEnableSubCtls(False)
            FnEnableBtnCtls(True)
            ' Goes through SetFocus, which registers the "focus" key, so the focus fallbacks in
            ' ProcClearAction are skipped later in the same request.
            SetFocus("txtGetIt")
        Catch
            Throw
        End Try
    End Sub

    ''' <Summary>
    ''' To Set the Control Action Which Has Previous Page or not 
    ''' </Summary>
    ''' <remarks></remarks>

    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrChangeToPreTBAction As String
            Dim StrKeyVal As String
            ' The toolbar mode is ViewState ScrType when set, otherwise Y when blnHasChildPage,
            ' otherwise N. The <> Nothing test on an Object compares as text, so an empty ScrType
            ' also counts as unset and falls through.
            If ViewState("ScrType") <> Nothing Then
                StrKeyVal = ViewState("ScrType")
            ElseIf blnHasChildPage Then
                StrKeyVal = "Y"
            Else
                StrKeyVal = "N"
            End If
            ' The trimmed mode is kept in HdnScrType and passed to both objTB.Build and
            ' objTB.fnChangeTBBtn in one startup script.
            HdnScrType.Value = Trim(StrKeyVal)
            StrChangeToPreTBAction = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrKeyVal) & "');objTB.fnChangeTBBtn('" & Trim(StrKeyVal) & "');</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", StrChangeToPreTBAction)
        Catch
            Throw
        End Try
    End Sub

    ''' <Summary>
    ''' Focus Specific Control 
    ''' </Summary>
    ''' <remarks></remarks>

    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strJs As String
            ' The script focuses the element only when it is not disabled, because a disabled
            ' element cannot take focus. It is registered under "focus", the key ProcClearAction
            ' checks.
            strJs = "<SCRIPT language='javascript'>if (document.getElementById('" + ctrl + "').disabled == false){document.getElementById('" + ctrl + "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", strJs)
        Catch
            Throw
        End Try
    End Sub

    ''' <Summary>
    ''' Open Dynamic Toolbar For Specific Task
    ''' </Summary>
    ''' <param name="strTaskGroup"></param>
    ''' <remarks></remarks>

    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim strJs As String
            ' strTaskGroup must already be JavaScript; it is only wrapped in a script block here.
            strJs = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            ' IsFromPB chooses the DefaultOMTask key instead of OMTask, so one script of each kind
            ' can be registered in the same request.
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strJs)
            Else
                RegisterStartupScript("DefaultOMTask", strJs)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <Summary>
    ''' Clear OM Task dataset 
    ''' </Summary>
    ''' <param name="dsFlds"></param>
    ''' <remarks></remarks>

    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try
            Dim I As Integer
            Dim drdFields As DataRow
            ' Blanks the control-state columns of every TBLOMTASK row but keeps the rows. dsFlds
            ' is changed in place, and the table must exist, because Tables returns Nothing for an
            ' unknown name and the Rows access then throws.
            For I = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1 Step 1
                drdFields = dsFlds.Tables("TBLOMTASK").Rows(I)
                drdFields("CTLID") = ""
                drdFields("ENABLE") = ""
                drdFields("VISIBLE") = ""
                drdFields("READONLY") = ""
                drdFields("ROWHIDE") = ""
                drdFields("CLEARCTL") = ""
                drdFields("FOCUSTOCTRL") = ""
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <Summary>
    ''' To Assign Custom Caption for Controls 
    ''' </Summary>
    ''' <param name="xmlDoc"></param>
    ''' <param name="DView"></param>
    ''' <remarks></remarks>

    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Dim StrPgPrefix As String
        Dim I As Integer
        Try
            ' Overrides captions in xmlDoc with the Name/Value rows of DView. The prefix is query
            ' segment 1.
            StrPgPrefix = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            For I = 0 To DView.Count - 1 Step 1
                ' Mid from prefix length + 2 drops the prefix and one separator character. With
                ' prefix ABC and name ABC_BrID it yields BrID, which is then matched against
                ' PageCtlName under DETAIL/Table.
                Dim strQueryString As String = "DETAIL/Table[PageCtlName='" & Mid(DView.Item(I)("Name"), StrPgPrefix.Length + 2) & "']/PageCtlName"

                Dim xmlNode As XmlNode = xmlDoc.SelectSingleNode(strQueryString)

                ' Names with no matching node are skipped. Only the first PageCtlCaption beside
                ' the match is overwritten, and any others stay as they are.
                If Not IsNothing(xmlNode) Then
                    Dim xmlnodeList As XmlNodeList = xmlNode.ParentNode.SelectNodes("PageCtlCaption")

                    If xmlnodeList.Count > 0 Then
                        xmlnodeList.Item(0).InnerText = DView.Item(I)("Value")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Childmenu
    ''' </summary>
    ''' <param name="StrToolTxt"></param>
    ''' <remarks>To fetch the Childmenu as soon as page opens</remarks>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim StrCurrMenuID As String
            Dim DSChildmenus As New DataSet
            Dim I, Intlvl As Integer
            Dim strxml2 As String
            Dim DRchildmnu As DataRelation
            Dim relchildmnu As XmlDocument = New XmlDocument
            ' Builds the XML for the Xml2 child menu. The menu ID comes from query string MID, or
            ' from segment 1 of HdnPageQryStrVal when MID is empty.
            If Request.QueryString("MID") <> "" Then
                StrCurrMenuID = Request.QueryString("MID")
            Else
                StrCurrMenuID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            ' The first argument joins user ID, screen ID, today's date in Global_asax.DateFormat,
            ' two spaces and the time of day.
            DSChildmenus = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrCurrMenuID, Session("evJobRole"))
            DSChildmenus.DataSetName = "menubars"
            If DSChildmenus.Tables.Count > 0 Then
                DSChildmenus.Tables(0).TableName = "menus"
                ' A first column named Exit means there is no menu, so Xml2 is hidden.
                If DSChildmenus.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            ' Table 0 holds menus and table 1 their items. An empty item table hides the menu.
            ' Otherwise the first columns are linked in a nested relation, so GetXml writes each
            ' item inside its menu.
            If DSChildmenus.Tables.Count > 1 Then
                If DSChildmenus.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                DSChildmenus.Tables(1).TableName = "items"
                DRchildmnu = New DataRelation("items", DSChildmenus.Tables(0).Columns(0), DSChildmenus.Tables(1).Columns(0), True)
                DSChildmenus.Relations.Add(DRchildmnu)
                DRchildmnu.Nested = True
            End If
            Intlvl = DSChildmenus.Tables.Count - 1
            For I = 1 To Intlvl Step 1
                DSChildmenus.Tables(I).TableName = "items" & I
                If I + 1 <= DSChildmenus.Tables.Count - 1 Then
                    DRchildmnu = New DataRelation("items" & I, DSChildmenus.Tables(I).Columns(1), DSChildmenus.Tables(I + 1).Columns(0), True)
                    DSChildmenus.Relations.Add(DRchildmnu)
                    DRchildmnu.Nested = True
                End If
            Next
            strxml2 = DSChildmenus.GetXml
            If DSChildmenus.Tables.Count > 1 Then
                Intlvl = DSChildmenus.Tables.Count - 1
                For I = 1 To Intlvl Step 1
                    ' Distinct table names were needed to build the relations. Here the numbered
                    ' tags fold back into one name, so <items2> becomes <items>. The closing > in
                    ' each search string stops items1 from also matching items10.
                    strxml2 = Replace(strxml2, "<items" & I & ">", "<items>")
                    strxml2 = Replace(strxml2, "</items" & I & ">", "</items>")
                Next
            End If
            ' With no tables returned, the Xml2 visibility is left as it was.
            If DSChildmenus.Tables.Count > 0 Then
                relchildmnu.LoadXml(strxml2)
                Xml2.Document = relchildmnu
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' To open the generated report
    ''' </summary>
    ''' <param name="StrReportPath"></param>
    ''' <remarks></remarks>

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim strreportjs As String
            ' Backslashes are doubled so the path survives inside the single-quoted JavaScript
            ' string; Reports\a.pdf becomes Reports\\a.pdf. The script opens it in a window named
            ' OpenReport.
            StrReportPath = StrReportPath.Replace("\", "\\")
            strreportjs = "<script language='javascript'>window.open('" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strreportjs)
        Catch
            Throw
        End Try
    End Sub

    ''' <Summary>
    ''' Assign Caption to Control
    ''' </Summary>
    ''' <param name="xmlDoc"></param>
    ''' <remarks></remarks>

    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim StrPgPrefix As String
        Dim StrCaptn As String
        Try
            ' Each label gets FnAsgnCaptn's result from xmlDoc, the default text, the control key,
            ' and the CAPTION resource named prefix_key in strlang.
            StrPgPrefix = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            StrCaptn = FnAsgnCaptn(xmlDoc, "", "PGCaption", objTdll.FNReadResource(StrPgPrefix & "_" & "PGCaption", strlang, "CAPTION"))
            ' The page title has no default text. When FnAsgnCaptn returns empty, the product name
            ' looked up by page prefix is shown instead.
            If StrCaptn = "" Then
                LTXTPGCaption.Text = ObjDAL.FnGetPrdName(StrPgPrefix)
            Else
                LTXTPGCaption.Text = StrCaptn
            End If
            ' The second argument is the default text and the third the key, which also builds the
            ' resource name. The key need not match the label's name: LTXTIFSC uses IFSCCode and
            ' LTTDDepDt_TEXT uses DepDt.
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(StrPgPrefix & "_" & "BrID", strlang, "CAPTION"))
            LCBOAccType.Text = FnAsgnCaptn(xmlDoc, "Mode of Operation", "AccType", objTdll.FNReadResource(StrPgPrefix & "_" & "AccType", strlang, "CAPTION"))
            LLBLPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(StrPgPrefix & "_" & "PrdID", strlang, "CAPTION"))
            LTXTCusID.Text = FnAsgnCaptn(xmlDoc, "Customer/Folio NO", "CusID", objTdll.FNReadResource(StrPgPrefix & "_" & "CusID", strlang, "CAPTION"))
            LCBOAcctCyID.Text = FnAsgnCaptn(xmlDoc, "Account Currency", "AcctCyID", objTdll.FNReadResource(StrPgPrefix & "_" & "AcctCyID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(StrPgPrefix & "_" & "AcctID", strlang, "CAPTION"))
            LLBLApplntLName.Text = FnAsgnCaptn(xmlDoc, "Name", "ApplntLName", objTdll.FNReadResource(StrPgPrefix & "_" & "ApplntLName", strlang, "CAPTION"))
            LTTDDepDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Account Opening On", "DepDt", objTdll.FNReadResource(StrPgPrefix & "_" & "DepDt", strlang, "CAPTION"))
            LTXTNominID.Text = FnAsgnCaptn(xmlDoc, "Nominee ID", "NominID", objTdll.FNReadResource(StrPgPrefix & "_" & "NominID", strlang, "CAPTION"))
            LTTDDOB_DEP_tApplntNomneeDetl_TEXT.Text = FnAsgnCaptn(xmlDoc, "Nominee DOB", "DOB_DEP_tApplntNomneeDetl", objTdll.FNReadResource(StrPgPrefix & "_" & "DOB_DEP_tApplntNomneeDetl", strlang, "CAPTION"))
            LCBOAcctStatmnt.Text = FnAsgnCaptn(xmlDoc, "Account Statement", "AcctStatmnt", objTdll.FNReadResource(StrPgPrefix & "_" & "AcctStatmnt", strlang, "CAPTION"))
            LCBODeliveryMode.Text = FnAsgnCaptn(xmlDoc, "Delivery Mode", "DeliveryMode", objTdll.FNReadResource(StrPgPrefix & "_" & "DeliveryMode", strlang, "CAPTION"))
            LADDApplnAddr.Text = FnAsgnCaptn(xmlDoc, "Address", "ApplnAddr", objTdll.FNReadResource(StrPgPrefix & "_" & "ApplnAddr", strlang, "CAPTION"))
            LCHKIfExists.Text = FnAsgnCaptn(xmlDoc, "To select existing Nominee", "IfExists", objTdll.FNReadResource(StrPgPrefix & "_" & "IfExists", strlang, "CAPTION"))
            LTXTNominReln.Text = FnAsgnCaptn(xmlDoc, "Nominee Relationship", "NominReln", objTdll.FNReadResource(StrPgPrefix & "_" & "NominReln", strlang, "CAPTION"))
            LIMGAppSign.Text = FnAsgnCaptn(xmlDoc, "Signature", "AppSign", objTdll.FNReadResource(StrPgPrefix & "_" & "AppSign", strlang, "CAPTION"))
            LADDNomAddrs.Text = FnAsgnCaptn(xmlDoc, "Nominee Address", "NomAddrs", objTdll.FNReadResource(StrPgPrefix & "_" & "NomAddrs", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks ", "Remarks", objTdll.FNReadResource(StrPgPrefix & "_" & "Remarks", strlang, "CAPTION"))
            LTXTAltID.Text = FnAsgnCaptn(xmlDoc, "Alternate ID", "AltID", objTdll.FNReadResource(StrPgPrefix & "_" & "AltID", strlang, "CAPTION"))
            LCBOIntDev.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation", "IntDev", objTdll.FNReadResource(StrPgPrefix & "_" & "IntDev", strlang, "CAPTION"))
            LTTNIntDevPerc.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation%", "IntDevPerc", objTdll.FNReadResource(StrPgPrefix & "_" & "IntDevPerc", strlang, "CAPTION"))
            LTTNNoofAllowPersn.Text = FnAsgnCaptn(xmlDoc, "No. of P.A Holders", "NoofAllowPersn", objTdll.FNReadResource(StrPgPrefix & "_" & "NoofAllowPersn", strlang, "CAPTION"))
            LCBOPrdSplRateID.Text = FnAsgnCaptn(xmlDoc, "Special Rates", "PrdSplRateID", objTdll.FNReadResource(StrPgPrefix & "_" & "PrdSplRateID", strlang, "CAPTION"))
            LCBOSplAcctType.Text = FnAsgnCaptn(xmlDoc, "Spl.Account Type", "SplAcctType", objTdll.FNReadResource(StrPgPrefix & "_" & "SplAcctType", strlang, "CAPTION"))
            LTXTAcctBrID.Text = FnAsgnCaptn(xmlDoc, "Customer Branch ID", "AcctBrID", objTdll.FNReadResource(StrPgPrefix & "_" & "AcctBrID", strlang, "CAPTION"))
            LCKLChargeID.Text = FnAsgnCaptn(xmlDoc, "Charges", "ChargeID", objTdll.FNReadResource(StrPgPrefix & "_" & "ChargeID", strlang, "CAPTION"))
            LCBOTitle_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Title", "Title_DEP_tApplntNomneeDetl", objTdll.FNReadResource(StrPgPrefix & "_" & "Title_DEP_tApplntNomneeDetl", strlang, "CAPTION"))
            LTXTInitial_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Initial", "Initial_DEP_tApplntNomneeDetl", objTdll.FNReadResource(StrPgPrefix & "_" & "Initial_DEP_tApplntNomneeDetl", strlang, "CAPTION"))
            LTXTApplnLName.Text = FnAsgnCaptn(xmlDoc, "Nominee Name", "ApplnLName", objTdll.FNReadResource(StrPgPrefix & "_" & "ApplnLName", strlang, "CAPTION"))
            LCHKAcctLvlAddr.Text = FnAsgnCaptn(xmlDoc, "Account Level Addr.", "AcctLvlAddr", objTdll.FNReadResource(StrPgPrefix & "_" & "AcctLvlAddr", strlang, "CAPTION"))
            LLBLDOB_CUS_tCusMst.Text = FnAsgnCaptn(xmlDoc, "DOB/Company Incorporation Date", "DOB_CUS_tCusMst", objTdll.FNReadResource(StrPgPrefix & "_" & "DOB_CUS_tCusMst", strlang, "CAPTION"))
            LLBLPanNo.Text = FnAsgnCaptn(xmlDoc, "PAN No.", "PanNo", objTdll.FNReadResource(StrPgPrefix & "_" & "PanNo", strlang, "CAPTION"))
            LTXTNomin_BrID.Text = FnAsgnCaptn(xmlDoc, "Nominee  Branch", "Nomin_BrID", objTdll.FNReadResource(StrPgPrefix & "_" & "Nomin_BrID", strlang, "CAPTION"))
            LCHKIsMinor.Text = FnAsgnCaptn(xmlDoc, "Is Nominee Minor", "IsMinor", objTdll.FNReadResource(StrPgPrefix & "_" & "IsMinor", strlang, "CAPTION"))
            LTXTGuardBr_ID.Text = FnAsgnCaptn(xmlDoc, "Nomniee Guardian Branch", "GuardBr_ID", objTdll.FNReadResource(StrPgPrefix & "_" & "GuardBr_ID", strlang, "CAPTION"))
            LTXTGuardID_DEP_tNominGuardnLnk.Text = FnAsgnCaptn(xmlDoc, "Nominee Guardian ID", "GuardID_DEP_tNominGuardnLnk", objTdll.FNReadResource(StrPgPrefix & "_" & "GuardID_DEP_tNominGuardnLnk", strlang, "CAPTION"))
            LTXTRelnID.Text = FnAsgnCaptn(xmlDoc, "Relationship with Nominee", "RelnID", objTdll.FNReadResource(StrPgPrefix & "_" & "RelnID", strlang, "CAPTION"))
            LLBLMemLName.Text = FnAsgnCaptn(xmlDoc, "Guardian Name", "MemLName", objTdll.FNReadResource(StrPgPrefix & "_" & "MemLName", strlang, "CAPTION"))
            LTXTGuardBrID.Text = FnAsgnCaptn(xmlDoc, "Guardian Branch", "GuardBrID", objTdll.FNReadResource(StrPgPrefix & "_" & "GuardBrID", strlang, "CAPTION"))
            LTXTGuardID_DEP_tAcctGuardLnk.Text = FnAsgnCaptn(xmlDoc, "Guardian Cust. ID", "GuardID_DEP_tAcctGuardLnk", objTdll.FNReadResource(StrPgPrefix & "_" & "GuardID_DEP_tAcctGuardLnk", strlang, "CAPTION"))
            LTXTGuardnReln.Text = FnAsgnCaptn(xmlDoc, "Relationship with Minor", "GuardnReln", objTdll.FNReadResource(StrPgPrefix & "_" & "GuardnReln", strlang, "CAPTION"))
            LBTNintparam.Text = FnAsgnCaptn(xmlDoc, "Interest parameters", "intparam", objTdll.FNReadResource(StrPgPrefix & "_" & "intparam", strlang, "CAPTION"))
            LBTNRateofInt.Text = FnAsgnCaptn(xmlDoc, "Rate of Interest", "RateofInt", objTdll.FNReadResource(StrPgPrefix & "_" & "RateofInt", strlang, "CAPTION"))
            LTXTDDCNo.Text = FnAsgnCaptn(xmlDoc, "DDC No.", "DDCNo", objTdll.FNReadResource(StrPgPrefix & "_" & "DDCNo", strlang, "CAPTION"))
            LCBOSettlemntPur.Text = FnAsgnCaptn(xmlDoc, "Settlement Purpose", "SettlemntPur", objTdll.FNReadResource(StrPgPrefix & "_" & "SettlemntPur", strlang, "CAPTION"))
            LTXTAreaCd.Text = FnAsgnCaptn(xmlDoc, "Area Code", "AreaCd", objTdll.FNReadResource(StrPgPrefix & "_" & "AreaCd", strlang, "CAPTION"))
            LCHKMinBalnWaiver.Text = FnAsgnCaptn(xmlDoc, "Minimum Balance Waiver", "MinBalnWaiver", objTdll.FNReadResource(StrPgPrefix & "_" & "MinBalnWaiver", strlang, "CAPTION"))
            ' Section headings pass their key as the default text as well, so
            ' MinorApplicantDetails shows as written when nothing overrides it.
            LTXTGN_MinorApplicantDetails.Text = FnAsgnCaptn(xmlDoc, "MinorApplicantDetails", "MinorApplicantDetails", objTdll.FNReadResource(StrPgPrefix & "_" & "MinorApplicantDetails", strlang, "CAPTION"))
            LTXTGN_NomineeDetails.Text = FnAsgnCaptn(xmlDoc, "NomineeDetails", "NomineeDetails", objTdll.FNReadResource(StrPgPrefix & "_" & "NomineeDetails", strlang, "CAPTION"))
            LTXTGN_NomineeGuardianDetails.Text = FnAsgnCaptn(xmlDoc, "NomineeGuardianDetails", "NomineeGuardianDetails", objTdll.FNReadResource(StrPgPrefix & "_" & "NomineeGuardianDetails", strlang, "CAPTION"))
            LTXTGN_DepositDetails.Text = FnAsgnCaptn(xmlDoc, "DepositDetails", "DepositDetails", objTdll.FNReadResource(StrPgPrefix & "_" & "DepositDetails", strlang, "CAPTION"))
            LTXTGN_SpecialRateInstructions.Text = FnAsgnCaptn(xmlDoc, "SpecialRateInstructions", "SpecialRateInstructions", objTdll.FNReadResource(StrPgPrefix & "_" & "SpecialRateInstructions", strlang, "CAPTION"))
            LTXTGN_InterestrateDetails.Text = FnAsgnCaptn(xmlDoc, "InterestrateDetails", "InterestrateDetails", objTdll.FNReadResource(StrPgPrefix & "_" & "InterestrateDetails", strlang, "CAPTION"))
            LTXTIFSC.Text = FnAsgnCaptn(xmlDoc, "IFSC Code", "IFSCCode", objTdll.FNReadResource(StrPgPrefix & "_" & "IFSCCode", strlang, "CAPTION"))
            LTXTBankName.Text = FnAsgnCaptn(xmlDoc, "Bank Name", "BankName", objTdll.FNReadResource(StrPgPrefix & "_" & "BankName", strlang, "CAPTION"))
            LTXTBrName.Text = FnAsgnCaptn(xmlDoc, "Branch Name", "BrName", objTdll.FNReadResource(StrPgPrefix & "_" & "BrName", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub
#End Region
End Class
