' Helpers for this page that set control captions and push client script. The toolbar, focus, task
' and report helpers each wrap JavaScript in a script block and register it as a startup script
' under a fixed key, so ASP.NET emits it once at the end of the form. Captions come from two
' paths: ProcAsgnCaptn writes caption values from a DataView into the page's caption XML document,
' and ProcAsgnValToCaptn then reads that document, with per-product resource captions, into each
' label. ProcChildMenu turns the child-menu DataSet from ObjOmMgr into nested XML and binds it to
' the Xml2 control.
Imports System.Xml
Imports System.Web.UI.WebControls
Imports TTsnap.SnapCommon
Imports TTControls
Imports WELNONOFRW.FRW.TTDeveloper
Imports Welnono_includes_CommonOM
Imports TTControls.Common


Partial Public Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page

#Region "FormsLoad"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Change the toolbar button action.
    ''' </summary>
    ''' <remarks>
    '''   This routine will change the toolbar button action.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub FnChangeToPreTBAction()
        Try
            Dim StrCS As String
            Dim StrHasChildPage As String 'Does the page has any child page?
            ' A screen type already kept in ViewState takes precedence over blnHasChildPage, so
            ' the flag chosen on an earlier request survives postbacks.
            If ViewState("ScrType") <> Nothing Then
                StrHasChildPage = ViewState("ScrType")
            Else
                If blnHasChildPage = True Then
                    StrHasChildPage = "Y"
                Else
                    StrHasChildPage = "N"
                End If
            End If

            ' The same Y/N flag goes to the hidden field, for later reads, and into the script
            ' below, so the server and client sides agree on the toolbar mode.
            HdnScrType.Value = Trim(StrHasChildPage)
            ' The flag is passed both to objTB.Build and to objTB.fnChangeTBBtn; Build runs first
            ' in the emitted script, before the buttons are changed.
            StrCS = "<SCRIPT language='javascript'>objTB.Build('" & Trim(StrHasChildPage) & "');objTB.fnChangeTBBtn('" & Trim(StrHasChildPage) & "');</SCRIPT>"

            ' Startup scripts are keyed, and a second registration under "ChangeToPreTBAction" in
            ' the same request is ignored, so only the first call per request takes effect.
            RegisterStartupScript("ChangeToPreTBAction", StrCS)
        Catch ex As Exception
            ' A bare Throw rethrows with the original stack trace; the handler adds nothing beyond
            ' that, here and in the other methods.
            Throw
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Sets the focus to the given control.
    ''' </summary>
    ''' <remarks>
    '''   This routine registers a start up script that focuses the control
    '''   when it is not disabled.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim StrCS As String
            ' ctrl must be the rendered client id of an element in the page, since it is looked up
            ' by getElementById; a disabled control is skipped so the browser does not try to
            ' focus it.
            StrCS = "<SCRIPT language='javascript'>" & _
                    "if (document.getElementById('" & ctrl & "').disabled == false){" & _
                    "document.getElementById('" & ctrl & "').focus()" & _
                    "};" & _
                    "</SCRIPT>"
            ' Only the first SetFocus call in a request is emitted, because later calls reuse the
            ' "focus" key.
            RegisterStartupScript("focus", StrCS)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Page level controls are enabled,disabled,visible,invisible etc here
    ''' </summary>
    ''' <param name="strTaskGroup">task values</param>
    ''' <remarks>
    '''   This routine will registers the start up script for Toolbar buttons. This is done during page load
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        Try
            Dim StrCS As String
            ' strTaskGroup is inserted as raw JavaScript with no escaping, so the caller must pass
            ' complete, valid script statements.
            StrCS = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"

            ' Two separate keys let one regular task script and one default task script (IsFromPB
            ' = True) both be emitted in the same request; a repeat under either key is dropped.
            If IsFromPB = False Then
                RegisterStartupScript("OMTask", StrCS)
            Else
                RegisterStartupScript("DefaultOMTask", StrCS)
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub
#End Region

#Region "Procedures"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Clears the task rows of the page level controls.
    ''' </summary>
    ''' <param name="dsFlds">    Holds the page level controls</param>
    ''' <remarks>
    '''   This routine will set the task values of page level controls to empty.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As DataSet)
        Try

            Dim intRowNo As Integer
            ' Every row is kept and only its task columns are blanked, so the row count and the
            ' other columns stay as they were; the TBLOMTASK table and all seven columns must
            ' exist or the indexer throws.
            For intRowNo = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim dr As DataRow = dsFlds.Tables("TBLOMTASK").Rows(intRowNo)
                dr("CTLID") = ""
                dr("ENABLE") = ""
                dr("VISIBLE") = ""
                dr("READONLY") = ""
                dr("ROWHIDE") = ""
                dr("CLEARCTL") = ""
                dr("FOCUSTOCTRL") = ""
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   assign captions to page level controls
    ''' </summary>
    ''' <param name="xmlDoc">    Holds the xml Document</param>
    ''' <param name="DView">       Holds the dsFlds  values</param>
    ''' <remarks>
    '''   This routine will assign captions for page level controls.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal DView As DataView)
        Try
            ' StrName is the prefix on each row's Name column that is cut off before the name is
            ' matched against PageCtlName.
            Dim StrName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim xnList As XmlNodeList
            Dim xn As XmlNode
            Dim intCount As Integer
            Dim StrXMLPath As String

            For intCount = 0 To DView.Count - 1
                ' Mid starts at StrName.Length + 2, skipping the prefix and one separator
                ' character; for example, with StrName "FD01" a Name of "FD01_BrID" gives "BrID",
                ' and the path becomes DETAIL/Table[PageCtlName='BrID']/PageCtlName.
                StrXMLPath = "DETAIL/Table[PageCtlName='" & Mid(DView(intCount)("Name"), StrName.Length + 2) & "']/PageCtlName"

                ' The path is relative to the document, so DETAIL must be the root element; rows
                ' with no matching Table entry are skipped silently.
                xn = xmlDoc.SelectSingleNode(StrXMLPath)
                If Not IsNothing(xn) Then
                    ' The caption is looked up as a sibling of the matched PageCtlName, and only
                    ' the first PageCtlCaption is overwritten; xmlDoc is changed in place for
                    ' later caption reads.
                    xnList = xn.ParentNode.SelectNodes("PageCtlCaption")
                    If xnList.Count > 0 Then
                        xnList.Item(0).InnerText = DView(intCount)("Value")
                    End If
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Assigning MenuItem in Navigation Toolbar
    ''' </summary>
    ''' <param name="StrToolTxt"> menu tooltip</param>
    ''' <remarks>
    '''   This routine builds the menu xml for the child menus of the page.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim DSMenuDetls As New DataSet 'table holds menudetl values
            Dim intRowCnt, intCnt As Integer
            Dim DRelation As DataRelation
            Dim strMnuId, StrXML As String
            Dim xmlDoc As New XmlDocument


            ' A non-empty MID query-string value overrides the hidden-field value as the menu id.
            If Request.QueryString("MID") <> "" Then
                strMnuId = Request.QueryString("MID")
            Else
                strMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If

            With ObjOmMgr
                ' The first argument joins the user id, the second hidden-field value, today's
                ' date in Global_asax.DateFormat, two spaces and the current time of day into one
                ' string.
                DSMenuDetls = .FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), strMnuId, Session("evJobRole"))
            End With

            ' The DataSet name becomes the root element of the XML from GetXml.
            DSMenuDetls.DataSetName = "menubars"

            If DSMenuDetls.Tables.Count > 0 Then
                DSMenuDetls.Tables(0).TableName = "menus"

                ' A first column named "Exit" in the first table means no menu is to be shown; the
                ' control is hidden and nothing is bound.
                If DSMenuDetls.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If

            If DSMenuDetls.Tables.Count > 1 Then
                ' With an item table present but empty, the menu is hidden and left unbound.
                If DSMenuDetls.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    ' This name is replaced with "items1" by the loop below; only the relation
                    ' keeps the name "items".
                    DSMenuDetls.Tables(1).TableName = "items"

                    'First table(Menu) DataSet First Column join with Second Table(Items) DataSet First Column
                    DRelation = New DataRelation("items", DSMenuDetls.Tables(0).Columns(0), DSMenuDetls.Tables(1).Columns(0), True)
                    ' Passing True creates constraints, so the first column of the menus table
                    ' must be unique and every item row must match a menu row, or Add throws.
                    DSMenuDetls.Relations.Add(DRelation)
                    ' Nested relations make GetXml write each child row inside its parent row's
                    ' element rather than as a flat sibling list.
                    DRelation.Nested = True
                End If
            End If


            ' Tables are chained level by level: table n's second column is the parent of table
            ' n+1's first column, so each deeper table nests one level inside the one before it.
            For intCnt = 1 To DSMenuDetls.Tables.Count - 1
                DSMenuDetls.Tables(intCnt).TableName = "items" & intCnt

                'Second Column of each items table joins with First Column of the next table
                If (intCnt + 1) <= (DSMenuDetls.Tables.Count - 1) Then
                    DRelation = New DataRelation("items" & intCnt, DSMenuDetls.Tables(intCnt).Columns(1), DSMenuDetls.Tables(intCnt + 1).Columns(0), True)
                    DSMenuDetls.Relations.Add(DRelation)
                    DRelation.Nested = True
                End If
            Next

            ' With three tables the XML is menubars/menus/items1/items2, each child inside its
            ' parent row.
            StrXML = DSMenuDetls.GetXml()

            If DSMenuDetls.Tables.Count > 1 Then

                For intCnt = 1 To DSMenuDetls.Tables.Count - 1
                    ' VB's Replace with a start of 1 replaces every occurrence, so all levels end
                    ' up as items elements; including the closing bracket keeps items1 from
                    ' matching items10 and beyond.
                    StrXML = Replace(StrXML, "<items" & intCnt & ">", "<items>", 1)
                    StrXML = Replace(StrXML, "</items" & intCnt & ">", "</items>", 1)
                Next
            End If

            ' When the DataSet has no tables, Xml2 keeps whatever visibility it already had.
            If DSMenuDetls.Tables.Count > 0 Then
                xmlDoc.LoadXml(StrXML)
                ' The rebuilt document is handed to the Xml control, which renders it; with a
                ' single menus table no relation is made and the flat XML is shown.
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Generate report
    ''' </summary>
    ''' <param name="StrReportPath">report path</param>
    ''' <remarks>
    '''  Opens the report in a new window
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try

            ' Doubling backslashes keeps them literal inside the JavaScript string, e.g.
            ' C:\Rpt\a.pdf is emitted as C:\\Rpt\\a.pdf.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim StrCS As String
            ' The fixed window name "OpenReport" makes a later call load into the same window if
            ' it is still open, rather than opening another one.
            StrCS = "<script language='javascript'>" & "window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')" & "</script>"

            ' Only one report open is emitted per request, because the key is fixed.
            RegisterStartupScript("OpenReport", StrCS)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets the text of each caption label on the page from the caption XML, a built-in English
    ''' default and a caption read from resources for the current product and language (strlang).
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Dim strVal As String
        Dim strPrdID As String
        Try

            ' The product id prefixes every resource key, so each product can carry its own
            ' captions; for product "FD01" the branch caption is read from "FD01_BrID".
            strPrdID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            ' Arguments are the XML document, the default caption, the control key looked up in
            ' the XML, and the resource caption; the page title passes no default.
            strVal = FnAsgnCaptn(xmlDoc, "", "PGCaption", _
                       objTdll.FNReadResource(strPrdID + "_PGCaption", strlang, "CAPTION"))
            ' When no page caption comes back, the product name from ObjDAL is shown as the title
            ' instead.
            If strVal = "" Then
                LTXTPGCaption.Text = ObjDAL.FnGetPrdName(strPrdID)
            Else
                LTXTPGCaption.Text = strVal
            End If
            ' Every later label follows the same pattern, and its key must match the PageCtlName
            ' in the XML and the resource suffix for the caption to be found.
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", _
            objTdll.FNReadResource(strPrdID + "_BrID", strlang, "CAPTION"))
            LLBLPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", _
            objTdll.FNReadResource(strPrdID + "_PrdID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", _
            objTdll.FNReadResource(strPrdID + "_AcctID", strlang, "CAPTION"))
            LTXTDSAgentID.Text = FnAsgnCaptn(xmlDoc, "DSA Agent ID", "AgentID", _
            objTdll.FNReadResource(strPrdID + "_AgentID", strlang, "CAPTION"))
            LCBOAccType.Text = FnAsgnCaptn(xmlDoc, "Mode of Operation", "AccType", _
            objTdll.FNReadResource(strPrdID + "_AccType", strlang, "CAPTION"))
            LTXTCusID.Text = FnAsgnCaptn(xmlDoc, "Customer/Folio NO", "CusID", _
            objTdll.FNReadResource(strPrdID + "_CusID", strlang, "CAPTION"))
            LADDApplnAddr.Text = FnAsgnCaptn(xmlDoc, "Address", "ApplnAddr", _
           objTdll.FNReadResource(strPrdID + "_ApplnAddr", strlang, "CAPTION"))
            LCHKIfExists.Text = FnAsgnCaptn(xmlDoc, "To select Existing Nominee", "IfExists", _
            objTdll.FNReadResource(strPrdID + "_IfExists", strlang, "CAPTION"))
            LTXTNominID.Text = FnAsgnCaptn(xmlDoc, "Nominee ID", "NominID", _
            objTdll.FNReadResource(strPrdID + "_NominID", strlang, "CAPTION"))
            LTTDDOB_DEP_tApplntNomneeDetl_TEXT.Text = FnAsgnCaptn(xmlDoc, "Nominee DOB", "DOB_DEP_tApplntNomneeDetl", _
            objTdll.FNReadResource(strPrdID + "_DOB_DEP_tApplntNomneeDetl", strlang, "CAPTION"))
            LTXTNominReln.Text = FnAsgnCaptn(xmlDoc, "Nominee Relationship", "NominReln", _
            objTdll.FNReadResource(strPrdID + "_NominReln", strlang, "CAPTION"))
            LTTDDepDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Account Opening On", "DepDt", _
            objTdll.FNReadResource(strPrdID + "_DepDt", strlang, "CAPTION"))
            LTTDDepEffDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "Account Effective On", "DepEffDt", _
            objTdll.FNReadResource(strPrdID + "_DepEffDt", strlang, "CAPTION"))
            LCBOAcctCyID.Text = FnAsgnCaptn(xmlDoc, "Account Currency", "AcctCyID", _
            objTdll.FNReadResource(strPrdID + "_AcctCyID", strlang, "CAPTION"))
            LTTNDepAmt.Text = FnAsgnCaptn(xmlDoc, "Deposit Amount", "DepAmt", _
            objTdll.FNReadResource(strPrdID + "_DepAmt", strlang, "CAPTION"))
            LLBLMatDt.Text = FnAsgnCaptn(xmlDoc, "Maturity Date", "MatDt", _
            objTdll.FNReadResource(strPrdID + "_MatDt", strlang, "CAPTION"))
            LLBLMatAmt.Text = FnAsgnCaptn(xmlDoc, "Maturity Amount", "MatAmt", _
            objTdll.FNReadResource(strPrdID + "_MatAmt", strlang, "CAPTION"))
            LCBOonMaturity.Text = FnAsgnCaptn(xmlDoc, "On Renewal", "onMaturity", _
            objTdll.FNReadResource(strPrdID + "_onMaturity", strlang, "CAPTION"))
            LLBLApplntLName.Text = FnAsgnCaptn(xmlDoc, "Name", "ApplntLName", _
            objTdll.FNReadResource(strPrdID + "_ApplntLName", strlang, "CAPTION"))
            LADDNomAddrs.Text = FnAsgnCaptn(xmlDoc, "Nominee Address", "NomAddrs", _
            objTdll.FNReadResource(strPrdID + "_NomAddrs", strlang, "CAPTION"))
            LIMGAppSign.Text = FnAsgnCaptn(xmlDoc, "Signature", "AppSign", _
          objTdll.FNReadResource(strPrdID + "_AppSign", strlang, "CAPTION"))
            LTXTAltID.Text = FnAsgnCaptn(xmlDoc, "Alternate ID", "AltID", _
            objTdll.FNReadResource(strPrdID + "_AltID", strlang, "CAPTION"))
            LTTNPerdMnth.Text = FnAsgnCaptn(xmlDoc, "Period in Months", "PerdMnth", _
            objTdll.FNReadResource(strPrdID + "_PerdMnth", strlang, "CAPTION"))
            LTTNPerdDays.Text = FnAsgnCaptn(xmlDoc, "Period in Days", "PerdDays", _
            objTdll.FNReadResource(strPrdID + "_PerdDays", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", _
            objTdll.FNReadResource(strPrdID + "_Remarks", strlang, "CAPTION"))
            LTXTApplnLName.Text = FnAsgnCaptn(xmlDoc, "Nominee Name", "ApplnLName", _
            objTdll.FNReadResource(strPrdID + "_ApplnLName", strlang, "CAPTION"))
            LCHKAcctLvlAddr.Text = FnAsgnCaptn(xmlDoc, "Account Level Address", "AcctLvlAddr", _
            objTdll.FNReadResource(strPrdID + "_AcctLvlAddr", strlang, "CAPTION"))
            LTTNNoofAllowPersn.Text = FnAsgnCaptn(xmlDoc, "No. of P.A Holders", "NoofAllowPersn", _
            objTdll.FNReadResource(strPrdID + "_NoofAllowPersn", strlang, "CAPTION"))
            LCBOIntDev.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation", "IntDev", _
            objTdll.FNReadResource(strPrdID + "_IntDev", strlang, "CAPTION"))
            LTTNIntDevPerc.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation %", "IntDevPerc", _
            objTdll.FNReadResource(strPrdID + "_IntDevPerc", strlang, "CAPTION"))
            LCBOSplAcctType.Text = FnAsgnCaptn(xmlDoc, "Spl.Account Type", "SplAcctType", _
            objTdll.FNReadResource(strPrdID + "_SplAcctType", strlang, "CAPTION"))
            LTXTAcctBrID.Text = FnAsgnCaptn(xmlDoc, "Customer Branch ID", "AcctBrID", _
            objTdll.FNReadResource(strPrdID + "_AcctBrID", strlang, "CAPTION"))
            LCBOTitle_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Title", "Title_DEP_tApplntNomneeDetl", _
            objTdll.FNReadResource(strPrdID + "_Title_DEP_tApplntNomneeDetl", strlang, "CAPTION"))
            LTXTInitial_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Initial", "Initial_DEP_tApplntNomneeDetl", _
            objTdll.FNReadResource(strPrdID + "_Initial_DEP_tApplntNomneeDetl", strlang, "CAPTION"))
            LLBLDOB_CUS_tCusMst.Text = FnAsgnCaptn(xmlDoc, "DOB/Company Incorporation Date", "DOB_CUS_tCusMst", _
            objTdll.FNReadResource(strPrdID + "_DOB_CUS_tCusMst", strlang, "CAPTION"))
            LLBLPanNo.Text = FnAsgnCaptn(xmlDoc, "PAN No.", "PanNo", _
            objTdll.FNReadResource(strPrdID + "_PanNo", strlang, "CAPTION"))
            LCKLChargeID.Text = FnAsgnCaptn(xmlDoc, "Charges", "ChargeID", _
            objTdll.FNReadResource(strPrdID + "_ChargeID", strlang, "CAPTION"))
            LCBOPrdSplRateID.Text = FnAsgnCaptn(xmlDoc, "Special Rates", "PrdSplRateID", _
            objTdll.FNReadResource(strPrdID + "_PrdSplRateID", strlang, "CAPTION"))
            LTXTGuardBrID.Text = FnAsgnCaptn(xmlDoc, "Guardian Branch", "GuardBrID", _
            objTdll.FNReadResource(strPrdID + "_GuardBrID", strlang, "CAPTION"))
            LTXTGuardnReln.Text = FnAsgnCaptn(xmlDoc, "Relationship with Minor", "GuardnReln", _
            objTdll.FNReadResource(strPrdID + "_GuardnReln", strlang, "CAPTION"))
            LLBLMemLName.Text = FnAsgnCaptn(xmlDoc, "Guardian Name", "MemLName", _
            objTdll.FNReadResource(strPrdID + "_MemLName", strlang, "CAPTION"))
            LCHKIsMinor.Text = FnAsgnCaptn(xmlDoc, "Is Nominee Minor", "IsMinor", _
            objTdll.FNReadResource(strPrdID + "_IsMinor", strlang, "CAPTION"))
            LTXTGuardBr_ID.Text = FnAsgnCaptn(xmlDoc, "Nominee Guardian Branch", "GuardBr_ID", _
            objTdll.FNReadResource(strPrdID + "_GuardBr_ID", strlang, "CAPTION"))
            LTXTRelnID.Text = FnAsgnCaptn(xmlDoc, "Relationship with Nominee", "RelnID", _
            objTdll.FNReadResource(strPrdID + "_RelnID", strlang, "CAPTION"))
            ' Keys do not always follow the label's name: LTXTIFSC reads "IFSCCode", and
            ' LTXTApplnLName reads "ApplnLName" with the default "Nominee Name".
            LTXTIFSC.Text = FnAsgnCaptn(xmlDoc, "IFSC Code", "IFSCCode", _
            objTdll.FNReadResource(strPrdID + "_IFSCCode", strlang, "CAPTION"))
            LTXTBankName.Text = FnAsgnCaptn(xmlDoc, "Bank Name", "BankName", _
            objTdll.FNReadResource(strPrdID + "_BankName", strlang, "CAPTION"))
            LTXTBrName.Text = FnAsgnCaptn(xmlDoc, "Branch Name", "BrName", _
            objTdll.FNReadResource(strPrdID + "_BrName", strlang, "CAPTION"))
            LTXTIFSCAcctID.Text = FnAsgnCaptn(xmlDoc, "IFSC Account ID", "IFSCAcctID", _
            objTdll.FNReadResource(strPrdID + "_IFSCAcctID", strlang, "CAPTION"))
            LTXTGuardID_DEP_tAcctGuardLnk.Text = FnAsgnCaptn(xmlDoc, "Guardian Cust. ID", "GuardID_DEP_tAcctGuardLnk", _
            objTdll.FNReadResource(strPrdID + "_GuardID_DEP_tAcctGuardLnk", strlang, "CAPTION"))
            LTXTGuardID_DEP_tNominGuardnLnk.Text = FnAsgnCaptn(xmlDoc, "Nominee Guardian ID", "GuardID_DEP_tNominGuardnLnk", _
            objTdll.FNReadResource(strPrdID + "_GuardID_DEP_tNominGuardnLnk", strlang, "CAPTION"))
            LBTNMaturityAmt.Text = FnAsgnCaptn(xmlDoc, "Maturity Amt. Calc.", "MaturityAmt", _
            objTdll.FNReadResource(strPrdID + "_MaturityAmt", strlang, "CAPTION"))
            LTXTNomin_BrID.Text = FnAsgnCaptn(xmlDoc, "Nominee Branch", "Nomin_BrID", _
            objTdll.FNReadResource(strPrdID + "_Nomin_BrID", strlang, "CAPTION"))
            LBTNintparam.Text = FnAsgnCaptn(xmlDoc, "Interest Parameters", "intparam", _
            objTdll.FNReadResource(strPrdID + "_intparam", strlang, "CAPTION"))
            LBTNRateofInt.Text = FnAsgnCaptn(xmlDoc, "Rate of Interest", "RateofInt", _
            objTdll.FNReadResource(strPrdID + "_RateofInt", strlang, "CAPTION"))
            LCHKAutoRenwl.Text = FnAsgnCaptn(xmlDoc, "Is AutoRenewal", "AutoRenwl", _
            objTdll.FNReadResource(strPrdID + "_AutoRenwl", strlang, "CAPTION"))
            LTXTDDCNo.Text = FnAsgnCaptn(xmlDoc, "DDC No.", "DDCNo", _
            objTdll.FNReadResource(strPrdID + "_DDCNo", strlang, "CAPTION"))
            LCBOPayModeID.Text = FnAsgnCaptn(xmlDoc, "Payment mode", "PayModeID", _
            objTdll.FNReadResource(strPrdID + "_PayModeID", strlang, "CAPTION"))
            ' The LTXTGN_ group headings use keys without the GN prefix, and their defaults equal
            ' the key text.
            LTXTGN_MinorApplicantDetails.Text = FnAsgnCaptn(xmlDoc, "MinorApplicantDetails", "MinorApplicantDetails", _
            objTdll.FNReadResource(strPrdID + "_MinorApplicantDetails", strlang, "CAPTION"))
            LTXTGN_NomineeDetails.Text = FnAsgnCaptn(xmlDoc, "NomineeDetails", "NomineeDetails", _
            objTdll.FNReadResource(strPrdID + "_NomineeDetails", strlang, "CAPTION"))
            LTXTGN_NomineeGuardianDetails.Text = FnAsgnCaptn(xmlDoc, "NomineeGuardianDetails", "NomineeGuardianDetails", _
            objTdll.FNReadResource(strPrdID + "_NomineeGuardianDetails", strlang, "CAPTION"))
            LTXTGN_Depositdetails.Text = FnAsgnCaptn(xmlDoc, "Depositdetails", "Depositdetails", _
            objTdll.FNReadResource(strPrdID + "_Depositdetails", strlang, "CAPTION"))
            LTXTGN_Specialrateinstructions.Text = FnAsgnCaptn(xmlDoc, "Specialrateinstructions", "Specialrateinstructions", _
            objTdll.FNReadResource(strPrdID + "_Specialrateinstructions", strlang, "CAPTION"))
            LTXTGN_Interestratedetails.Text = FnAsgnCaptn(xmlDoc, "Interestratedetails", "Interestratedetails", _
            objTdll.FNReadResource(strPrdID + "_Interestratedetails", strlang, "CAPTION"))
            LTXTGN_MaturityDetails.Text = FnAsgnCaptn(xmlDoc, "MaturityDetails", "MaturityDetails", _
            objTdll.FNReadResource(strPrdID + "_MaturityDetails", strlang, "CAPTION"))

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region


End Class
