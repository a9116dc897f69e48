' Drives the toolbar actions (add, edit, confirm, execute, print, delete, cancel, clear), menu
' navigation and caption loading for a deposit renewal entry page. Each action calls a data
' function whose return value "-1" means success. On any other value it passes the current toolbar
' code to FnShowMsgPage and stops. On success it usually reloads controls from the dataset,
' prefixes HdnDynTlBrChange with the toolbar code, and sets the ViewState flags ClrKeyFlds and
' ClrNonKeyFlds, which ProcClearAction later reads to decide what to blank. Client-side effects
' (toolbar rebuild, focus, report window, task scripts) are sent as startup scripts under fixed
' keys, so a second registration under the same key in one request is ignored.
Imports System.Xml
Imports System.Math
Imports System.Array
Imports System.DateTime
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TableCell = System.Web.UI.WebControls.TableCell
Imports TableRow = System.Web.UI.WebControls.TableRow
Imports TextBox = System.Web.UI.WebControls.TextBox
Imports DataList = System.Web.UI.WebControls.TextBox
Imports TTConnections
Imports TTDateDDLWeb
Imports WELNONOFRW

Partial Public Class UL_RenewalDetails_Add
    Inherits System.Web.UI.Page

    '***********************************************************************************
    'Declarations.
    '

    Private Sub ProcConfirmAction() 'called for authentication action

        Try
            Dim strSaveStatus As Object

            strSaveStatus = FnSaveValues()   'Save the control values to the database.


            ' strSaveStatus is an Object, so this is a late-bound comparison against the string
            ' "-1", the success code shared by all the Fn*Values and FnRetValues calls in this
            ' class.
            If strSaveStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else

                FnRetriveFromDs()

                ' Puts the current toolbar code and a '#' separator in front of the existing
                ' value. For example, ToolTxt "C" with existing "abc" gives "C#abc".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ' Setting both flags True lets the next ProcClearAction blank both the key fields
                ' and the non-key fields after a confirmed save.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                ' On success the message code "CN" is passed with True. The execute path uses "E"
                ' and the delete path uses "D".
                FnShowMsgPage("CN", True)

            End If

        Catch
            ' A bare Throw rethrows the original exception with its stack trace intact. The same
            ' pattern is used in every procedure here.
            Throw

        End Try

    End Sub

    Private Sub ProcExecuteAction() 'Called to run a valid TB Action

        Try
            Dim strSaveStatus As Object

            strSaveStatus = FnExecuteValues()   'Execute the control values 

            ' Unlike confirm, a successful execute does not reload from the dataset, change the
            ' toolbar string or touch the clear flags.
            If strSaveStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)

            Else

                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)

            End If

        Catch
            Throw

        End Try

    End Sub

    Private Sub ProcPrintAction()
        Try
            Dim strSaveStatus As Object
            strSaveStatus = FnPrintValues()
            If strSaveStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' Takes the report URL from the first row of TBLCONTROLDEF, so that table must
                ' have at least one row or Rows(0) throws.
                Dim drURLLst As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(drURLLst("URL"))    ''To generate Report
                drURLLst = Nothing
                FnFocusToFirstCtl() 'To focus first control
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcDeleteAction()

        Try

            Dim strSaveStatus As Object
            strSaveStatus = FnDeleteValues()

            If strSaveStatus <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else

                ' Delete reloads and updates the toolbar string like confirm does, but leaves
                ' ClrKeyFlds and ClrNonKeyFlds as the earlier action set them.
                FnRetriveFromDs()

                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If

        Catch
            Throw

        End Try

    End Sub

    Private Sub ProcCancelAction()
        Try

            ' The parent form's fields are reset only when this page is not running as a child
            ' page.
            If Not IsChildPage Then
                FnClearParentFrmCtls()
                FnClearParentFrmKeyCtls()
            End If

            ' Blanks the visible status-bar texts, and the next block blanks the matching stored
            ' column values, so the two stay consistent.
            sbRecStatus.InnerText = ""
            sbRecModifiedStatus.InnerText = ""
            sbModifiedBy.InnerText = ""
            sbModifiedDate.InnerText = ""

            FnChangeColValues("evRecStatus", "", False)
            FnChangeColValues("evRecModifiedStatus", "", False)
            FnChangeColValues("evModifiedBy", "", False)
            FnChangeColValues("evModifiedDate", "", False)

            ' Hides the child-menu XML control that ProcChildMenu fills.
            Xml2.Visible = False

            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            ViewState("FocusToCtrl") = Nothing

            ' The session key is built from the second segment of HdnPageQryStrVal (the screen id
            ' passed as SCR in ProcMainPgOpenAction) plus "PrntTlBarAXN".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Nothing

            ViewState("OMTaskGroup") = Nothing
            FnChangeColValues("evTaskName", "", False)

            ' Clears the non-key controls, the dataset and then the key controls, and finally
            ' hides the non-key fields, which returns the page to its key-entry state.
            FnClearCtls()
            FnClearDataset()
            FnClearKeyCtls()
            FnShowNonKeyFlds(False, True)

        Catch
            Throw

        End Try

    End Sub

    Private Sub ProcClearAction()
        Try

            ' The key fields are cleared only when the flag holds True. Edit, add and view set it
            ' False, so the loaded keys survive a clear that follows them.
            If ViewState("ClrKeyFlds") = True Then
                FnClearKeyCtls()
                If Not IsChildPage Then
                    FnClearParentFrmKeyCtls()
                End If
                ' Skips focusing if a "focus" script was already registered in this request, so an
                ' earlier SetFocus call is not overridden.
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstKCtl() 'To focus first control
            End If


            If ViewState("ClrNonKeyFlds") = True Then
                FnClearCtls()
                If Not IsChildPage Then
                    FnClearParentFrmCtls()
                End If
                If Not IsStartupScriptRegistered("focus") Then FnFocusToFirstCtl() 'To focus first control
            End If

            ' The dataset is cleared whatever the two flags hold.
            FnClearDataset()

        Catch
            Throw

        End Try

    End Sub

    Private Sub ProcEditAction() 'callled to run a valid edit action

        Try

            Dim strRetVal As Object

            strRetVal = FnRetValues()


            ' Edit stops here and shows the message when retrieval fails, leaving the flags and
            ' fields as they were.
            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)       'Display the return message if the retrun value is other than -1
                Exit Sub
            End If

            FnRetriveFromDs()

            ' When the record's modified status is "Y", "D|Y:" is inserted after the separator.
            ' For example, ToolTxt "M" and existing "abc" give "M#D|Y:abc".
            If FnRtnColValue("evRecModifiedStatus") = "Y" Then
                HdnDynTlBrChange.Value = ToolTxt.Value & "#D|Y:" & HdnDynTlBrChange.Value
            Else
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            End If

            ' Both flags are False, so a later clear keeps the record just loaded for editing.
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False

            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

            ' Runs after the buttons have been enabled; when HDNDisableAll is "Y", the input
            ' controls and sub-controls are then disabled.
            If HDNDisableAll.Value = "Y" Then
                FnEnableCtls(False)
                FnEnableSubCtls(False)
            End If

        Catch
            Throw

        End Try

    End Sub

    Private Sub ProcAddAction() 'Called to run a valid add Action 


        Try

            Dim strRetVal As Object

            strRetVal = FnRetValues()

            If strRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            ' Add blanks the non-key controls before reloading from the dataset. The flags then
            ' keep the keys but clear the other fields on the next clear.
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

        Catch
            Throw

        End Try

    End Sub

#Region "SubRoutines that take care of Menu Clicks (SCR, MPT, CHD, SBD Menu's)"

    Private Sub ProcMainPgOpenAction() 'called when scr,mpt,chd,sbd fires

        Try

            ' Segments 1 to 4 of HdnPageQryStrVal hold the menu, screen, MPT and action ids, and
            ' are forwarded as MID, SCR, MPT and ACR.
            Dim StrMnuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMptId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAxnId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            Dim objRetVal As Object = FnRetValues()

            If objRetVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)      'Display the return message if the retrun value is other than -1
                ViewState("DoLdCMenu") = "N"
                Exit Sub
            End If

            ' The entity columns and the field dataset are stored before the redirect, because
            ' this page's ViewState does not travel to the opened page.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ' DoLdCMenu becomes "Y" here and "N" on the failure path above.
            ViewState("DoLdCMenu") = "Y"

            'To open dynamic child menu items (for all pages).
            If IsChildPage Then
                ' Passing False to Redirect does not end the response, so the rest of the page
                ' lifecycle still runs. For example, page "P.aspx" with ids 1, 2, 3, 4 gives
                ' "P.aspx?ACR=4&MID=1&SCR=2&MPT=3&SCRTYP=..." plus "&CHILD=YES" for a child page.
                Response.Redirect(StrOpenPageName & _
                     "?ACR=" & StrAxnId & _
                     "&MID=" & StrMnuId & _
                     "&SCR=" & StrScrId & _
                     "&MPT=" & StrMptId & _
                     "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
            Else
                Response.Redirect(StrOpenPageName & _
                     "?ACR=" & StrAxnId & _
                     "&MID=" & StrMnuId & _
                     "&SCR=" & StrScrId & _
                     "&MPT=" & StrMptId & _
                     "&SCRTYP=" & StrScrType, False)
            End If

        Catch
            Throw

        End Try
    End Sub

    Private Sub ProcViewPgOpenAction() 'Caled when scr,mpt,chd,sbd fires 

        '
        'Where / When     : when scr,mpt,chd,sbd fires
        '
        Try

            ' Forces the view code "V" before the toolbar rebuild, so the prefix written below
            ' becomes "V#".
            ToolTxt.Value = "V"
            FnChangeToPreTBAction() 'to change the toolbar to previous TB action
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False


            ' View mode shows the non-key fields but disables the inputs and sub-controls, leaves
            ' the buttons enabled and puts focus on txtGetIt.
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

#Region "Non event Related subs (called internally)"
    Private Sub FnChangeToPreTBAction()
        Try

            Dim strScr As String
            Dim StrScrcode As String

            ' A screen type already in ViewState takes precedence. Otherwise the code is "Y" when
            ' the page has a child page and "N" when it does not.
            If ViewState("ScrType") <> Nothing Then
                StrScrcode = CStr(ViewState("ScrType"))
            ElseIf blnHasChildPage = True Then
                StrScrcode = "Y"
            Else
                StrScrcode = "N"
            End If

            Me.HdnScrType.Value = Trim(StrScrcode)

            ' The client script calls objTB.Build and objTB.fnChangeTBBtn with the same code, so
            ' the objTB object must already exist in the browser when startup scripts run.
            strScr = "<SCRIPT language='javascript'>" & _
                     "objTB.Build('" & Trim(StrScrcode) & "');" & _
                     "objTB.fnChangeTBBtn('" & Trim(StrScrcode) & "');" & _
                     "</SCRIPT>"

            RegisterStartupScript("ChangeToPreTBAction", strScr)
        Catch
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Registers the script under the key "focus", which ProcClearAction checks before setting its
    ''' own focus. The control receives focus only if it is not disabled.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        'Purpose		: To set any control as the first control (to change the focus)
        '       ctrl	: Control id of the control to be changed

        Try
            Dim stJs As String
            stJs = "<SCRIPT language='javascript'>if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};</SCRIPT>"
            RegisterStartupScript("focus", stJs)
        Catch
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' strTaskGroup is inserted as the raw script body. IsFromPB selects the key "DefaultOMTask" or
    ''' "OMTask", so one script of each kind can be registered per request.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)


        Try

            Dim strJs As String = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", strJs)
            Else
                RegisterStartupScript("DefaultOMTask", strJs)
            End If
        Catch
            Throw

        End Try
    End Sub
    ''' <summary>
    ''' Blanks the seven control-behaviour columns in every row of TBLOMTASK but keeps the rows
    ''' themselves. It throws if that table is missing.
    ''' </summary>
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)    'To clear TBLOMTASK dataset

        Try

            Dim intTskCnt As Integer
            For intTskCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(intTskCnt)
                    .Item("CTLID") = ""
                    .Item("ENABLE") = ""
                    .Item("VISIBLE") = ""
                    .Item("READONLY") = ""
                    .Item("ROWHIDE") = ""
                    .Item("CLEARCTL") = ""
                    .Item("FOCUSTOCTRL") = ""
                End With
            Next

        Catch
            Throw

        End Try
    End Sub

    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView) 'To assign captions to XML fields
        Dim StrMnuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
        Try

            Dim i As Integer
            Dim seleNodeLst As XmlNodeList
            Dim seleNode As XmlNode
            Dim XMLPath As String
            For i = 0 To DView.Count - 1
                ' Strips the menu id and one separator character from each resource name. For
                ' example, menu id "UL01" (length 4) and name "UL01_BrID" give Mid from position
                ' 6, which is "BrID", used as the PageCtlName to match.
                XMLPath = "DETAIL/Table[PageCtlName='" & Mid(CStr(DView.Item(i)!Name), StrMnuId.Length + 2) & "']/PageCtlName"
                seleNode = xmlDoc.SelectSingleNode(XMLPath)
                ' Names with no matching Table node are skipped. Only the first PageCtlCaption
                ' under the matched node receives the row's Value.
                If Not IsNothing(seleNode) Then
                    seleNodeLst = seleNode.ParentNode.SelectNodes("PageCtlCaption")
                    If seleNodeLst.Count > 0 Then
                        seleNodeLst.Item(0).InnerText = CStr(DView.Item(i)!Value)
                    End If
                End If
            Next


        Catch
            Throw
        End Try
    End Sub
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)   'To assign the Xml menu
        Try

            Dim intChildMnuCount As Integer
            Dim intChildMnu As Integer
            Dim sXml As String
            Dim xmlDoc As New XmlDocument
            Dim ds As New DataSet
            Dim StrMnuId As String

            ' The MID query-string value takes precedence over the menu id stored in the hidden
            ' field.
            If Request.QueryString("MID") <> "" Then
                StrMnuId = Request.QueryString("MID")
            Else
                StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            ' The first argument joins the user id, screen id, the current date in the
            ' application's date format, two spaces and the time of day.
            ds = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrMnuId, Session("evJobRole"))
            ds.DataSetName = "menubars"
            If ds.Tables.Count > 0 Then
                ds.Tables(0).TableName = "menus"
                ' A first column named "Exit" in the first table hides the menu and stops. So does
                ' a second table with no rows.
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
                    ' Relations are created with constraints. This adds a unique constraint on the
                    ' parent column, so duplicate parent keys throw here.
                    Dim dr As DataRelation = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                    ds.Relations.Add(dr)
                    dr.Nested = True
                End If
            End If
            intChildMnuCount = ds.Tables.Count - 1
            For intChildMnu = 1 To intChildMnuCount
                ' Each level after the first ends up named items1, items2 and so on. Each one is
                ' nested under the previous level, linking that level's second column to the next
                ' level's first column.
                ds.Tables(intChildMnu).TableName = "items" & intChildMnu
                If Not intChildMnu + 1 > ds.Tables.Count - 1 Then
                    Dim dr As DataRelation = New DataRelation("items" & intChildMnu, ds.Tables(intChildMnu).Columns(1), ds.Tables(intChildMnu + 1).Columns(0), True)
                    ds.Relations.Add(dr)
                    dr.Nested = True
                End If
            Next
            ' Because the relations are nested, GetXml writes child rows inside their parent
            ' elements.
            sXml = ds.GetXml()
            If ds.Tables.Count > 1 Then
                intChildMnuCount = ds.Tables.Count - 1
                For intChildMnu = 1 To intChildMnuCount
                    ' Renames every itemsN tag to "items", so each menu level uses the same
                    ' element name. With three tables, items1 and items2 both become items.
                    sXml = Replace(sXml, "<items" & intChildMnu & ">", "<items>")
                    sXml = Replace(sXml, "</items" & intChildMnu & ">", "</items>")
                Next
            End If
            ' When the dataset has no tables, no XML is loaded and Xml2's visibility is left
            ' unchanged.
            If ds.Tables.Count > 0 Then
                xmlDoc.LoadXml(sXml)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If


        Catch
            Throw

        End Try
    End Sub

    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)   'used to open the Report selected from Print Option
        Try

            ' Doubles backslashes so the path survives inside the JavaScript string literal. For
            ' example, "a\b" becomes "a\\b".
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim strJs As String = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            RegisterStartupScript("OpenReport", strJs)
        Catch
            Throw

        End Try
    End Sub

#End Region
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            Dim StrMnuClicked As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            ' Each caption is passed the XML document, an English default, the field key and the
            ' resource text stored under "<menu id>_<field>" for the current language.
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Deposit Renewal Details", "PGCaption", objTdll.FNReadResource(StrMnuClicked & "_PGCaption", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(StrMnuClicked & "_BrID", strlang, "CAPTION"))
            LLBLAcctID.Text = FnAsgnCaptn(xmlDoc, "New Account ID", "AcctID", objTdll.FNReadResource(StrMnuClicked & "_AcctID", strlang, "CAPTION"))
            LLBLAccType.Text = FnAsgnCaptn(xmlDoc, "Account Type", "AccType", objTdll.FNReadResource(StrMnuClicked & "_AccType", strlang, "CAPTION"))
            LLBLMatAmt.Text = FnAsgnCaptn(xmlDoc, "Maturity Amount", "MatAmt", objTdll.FNReadResource(StrMnuClicked & "_MatAmt", strlang, "CAPTION"))
            LTTDDepEffDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Renewal Effect On", "DepEffDt", objTdll.FNReadResource(StrMnuClicked & "_DepEffDt", strlang, "CAPTION"))
            LTTNDepAmt.Text = FnAsgnCaptn(xmlDoc, "Renewal Amount", "DepAmt", objTdll.FNReadResource(StrMnuClicked & "_DepAmt", strlang, "CAPTION"))
            LLBLMatDt.Text = FnAsgnCaptn(xmlDoc, "Maturity Date", "MatDt", objTdll.FNReadResource(StrMnuClicked & "_MatDt", strlang, "CAPTION"))
            LLBLApplntLName.Text = FnAsgnCaptn(xmlDoc, "Name", "ApplntLName", objTdll.FNReadResource(StrMnuClicked & "_ApplntLName", strlang, "CAPTION"))
            LBTNMaturityAmt.Text = FnAsgnCaptn(xmlDoc, "Maturity Amount Calc.", "MaturityAmt", objTdll.FNReadResource(StrMnuClicked & "_MaturityAmt", strlang, "CAPTION"))
            LBTNROint.Text = FnAsgnCaptn(xmlDoc, "Rate of Interest", "ROint", objTdll.FNReadResource(StrMnuClicked & "_ROint", strlang, "CAPTION"))
            LTTNPerdMnth.Text = FnAsgnCaptn(xmlDoc, "Period in Months", "PerdMnth", objTdll.FNReadResource(StrMnuClicked & "_PerdMnth", strlang, "CAPTION"))
            LTTNPerdDays.Text = FnAsgnCaptn(xmlDoc, "Period in Days", "PerdDays", objTdll.FNReadResource(StrMnuClicked & "_PerdDays", strlang, "CAPTION"))
            LBTNintparam.Text = FnAsgnCaptn(xmlDoc, "Interest Parameters", "intparam", objTdll.FNReadResource(StrMnuClicked & "_intparam", strlang, "CAPTION"))
            LLBLAcctCyID.Text = FnAsgnCaptn(xmlDoc, "Account Currency", "AcctCyID", objTdll.FNReadResource(StrMnuClicked & "_AcctCyID", strlang, "CAPTION"))
            LTXTOldAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "OldAcctID", objTdll.FNReadResource(StrMnuClicked & "_OldAcctID", strlang, "CAPTION"))
            LLBLTotIntDueTo.Text = FnAsgnCaptn(xmlDoc, "Interest", "TotIntDueTo", objTdll.FNReadResource(StrMnuClicked & "_TotIntDueTo", strlang, "CAPTION"))
            LLBLODInterest.Text = FnAsgnCaptn(xmlDoc, "OD Interest", "ODInterest", objTdll.FNReadResource(StrMnuClicked & "_ODInterest", strlang, "CAPTION"))
            LLBLDepDt.Text = FnAsgnCaptn(xmlDoc, "Renewal On", "DepDt", objTdll.FNReadResource(StrMnuClicked & "_DepDt", strlang, "CAPTION"))
            LCBOIntDev.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation", "IntDev", objTdll.FNReadResource(StrMnuClicked & "_IntDev", strlang, "CAPTION"))
            LTTNIntDevPerc.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation %", "IntDevPerc", objTdll.FNReadResource(StrMnuClicked & "_IntDevPerc", strlang, "CAPTION"))
            LLBLOldDepAmt.Text = FnAsgnCaptn(xmlDoc, "Old Deposit Amount", "OldDepAmt", objTdll.FNReadResource(StrMnuClicked & "_OldDepAmt", strlang, "CAPTION"))
            LCBOPrdSplRateID.Text = FnAsgnCaptn(xmlDoc, "Special rates", "PrdSplRateID", objTdll.FNReadResource(StrMnuClicked & "_PrdSplRateID", strlang, "CAPTION"))
            LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(StrMnuClicked & "_PrdID", strlang, "CAPTION"))
            ' The renewal product label reuses the PrdID caption, prefixed with the literal word
            ' "Renewal ".
            LTXTRPrdID.Text = "Renewal " & FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(StrMnuClicked & "_PrdID", strlang, "CAPTION"))
            LCHKIsODReq.Text = FnAsgnCaptn(xmlDoc, "OD Interest Required", "IsODReq", objTdll.FNReadResource(StrMnuClicked & "_IsODReq", strlang, "CAPTION"))
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(StrMnuClicked & "_AccountDetails", strlang, "CAPTION"))
            LTXTGN_RenewalDetails.Text = FnAsgnCaptn(xmlDoc, "RenewalDetails", "RenewalDetails", objTdll.FNReadResource(StrMnuClicked & "_RenewalDetails", strlang, "CAPTION"))
            LTXTGN_SpecialRateInstructions.Text = FnAsgnCaptn(xmlDoc, "SpecialRateInstructions", "SpecialRateInstructions", objTdll.FNReadResource(StrMnuClicked & "_SpecialRateInstructions", strlang, "CAPTION"))
            LTXTGN_InterestRateDetails.Text = FnAsgnCaptn(xmlDoc, "InterestRateDetails", "InterestRateDetails", objTdll.FNReadResource(StrMnuClicked & "_InterestRateDetails", strlang, "CAPTION"))
            LTXTGN_MaturityDetails.Text = FnAsgnCaptn(xmlDoc, "MaturityDetails", "MaturityDetails", objTdll.FNReadResource(StrMnuClicked & "_MaturityDetails", strlang, "CAPTION"))
        Catch
            Throw

        End Try
    End Sub

End Class
