' Builds the client-side JavaScript, captions and menu XML for a fixed deposit page. Several
' helpers wrap script text in tags and register it as a startup script under a fixed key.
' Page.RegisterStartupScript ignores a second registration with the same key, so only the first
' call per key in a request takes effect. ProcAsgnCaptn writes caption values from a DataView into
' the caption XmlDocument, and ProcAsgnValToCaptn then passes that document to FnAsgnCaptn for
' each page label. ProcChildMenu shapes a menu DataSet returned by ObjOmMgr into nested XML and
' binds it to Xml2.
Imports System.Xml

Partial Public Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page

#Region "Change_ToolBar_Action"
    ''' <summary>
    ''' Picks the toolbar screen type from ViewState("ScrType") when it is set. Otherwise it uses
    ''' "Y" if the page has a child page and "N" if not. The same trimmed value goes into
    ''' HdnScrType, so it is posted back, and into a script that calls objTB.Build and
    ''' objTB.fnChangeTBBtn. That script needs objTB to exist on the client page before it runs.
    ''' </summary>
    Private Sub FnChangeToPreTBAction()
        Try
            Dim strTmpProcStr As String
            Dim strScrType As String
            ' A missing ViewState entry makes this test false, so control falls through to the
            ' blnHasChildPage default.
            If ViewState("ScrType") <> Nothing Then
                strScrType = ViewState("ScrType")
            Else
                If blnHasChildPage Then
                    strScrType = "Y"
                Else
                    strScrType = "N"
                End If
            End If
            HdnScrType.Value = Trim(strScrType)
            ' Registered under the key "ChangeToPreTBAction", so a second call in the same request
            ' adds no second script.
            strTmpProcStr = "<SCRIPT language='javascript'>" & "objTB.Build('" & Trim(strScrType) & "');" & "objTB.fnChangeTBBtn('" & Trim(strScrType) & "');" & "</SCRIPT>"
            RegisterStartupScript("ChangeToPreTBAction", strTmpProcStr)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Set_Focus"
    ''' <summary>
    ''' ctrl is the client-side element id, inserted verbatim into the script. The script focuses
    ''' the element only when it is not disabled. Because the key is "focus", only the first
    ''' SetFocus call in a request decides which control gets focus.
    ''' </summary>
    Private Sub SetFocus(ByVal ctrl As String)
        Try
            Dim strFocus As String
            strFocus = "<SCRIPT language='javascript'>" & "if (document.getElementById('" & ctrl & "').disabled == false){document.getElementById('" & ctrl & "').focus()};" & "</SCRIPT>"
            RegisterStartupScript("focus", strFocus)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "RegisterStartUpScript_-_OM_sub-routines"
    ''' <summary>
    ''' strTaskGroup is taken as ready-made JavaScript and only wrapped in script tags. IsFromPB
    ''' switches the key between "OMTask" and "DefaultOMTask", so one script of each kind can be
    ''' emitted in the same response.
    ''' </summary>
    Private Sub ProcRegStartOMTask(ByVal strTaskGroup As String, Optional ByVal IsFromPB As Boolean = False)
        'this procedure will register the startupscript for page Level tasks through DB
        Try
            Dim StrProcStr As String
            StrProcStr = "<SCRIPT language='javascript'>" & strTaskGroup & "</SCRIPT>"
            If Not IsFromPB Then
                RegisterStartupScript("OMTask", StrProcStr)
            Else
                RegisterStartupScript("DefaultOMTask", StrProcStr)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Clear_OMTask_Dataset"
    'Clear Task DataTable
    Private Sub ProcClearOMTaskDS(ByRef dsFlds As Data.DataSet)
        ' Blanks the control-state columns of every row in TBLOMTASK but keeps the rows
        ' themselves, so the table can be filled again. An empty table leaves the loop with
        ' nothing to do. If the table is absent, the Rows access fails and the error is rethrown.
        Try
            Dim intCtr As Integer
            Dim drTTTBLOMTASK As DataRow
            For intCtr = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                drTTTBLOMTASK = dsFlds.Tables("TBLOMTASK").Rows(intCtr)
                drTTTBLOMTASK("CTLID") = ""
                drTTTBLOMTASK("ENABLE") = ""
                drTTTBLOMTASK("VISIBLE") = ""
                drTTTBLOMTASK("READONLY") = ""
                drTTTBLOMTASK("ROWHIDE") = ""
                drTTTBLOMTASK("CLEARCTL") = ""
                drTTTBLOMTASK("FOCUSTOCTRL") = ""
            Next
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "AssignOutputCaptions"
    ''' <summary>
    ''' For each DataView row, removes the entity prefix from Name and finds the DETAIL/Table
    ''' element whose PageCtlName matches. It then overwrites that element's first PageCtlCaption
    ''' with the row's Value. Rows with no matching element are skipped.
    ''' </summary>
    Private Sub ProcAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal DView As System.Data.DataView)
        Try
            Dim IntCount As Integer
            Dim StrEntityType As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID)
            Dim xmlNList As System.Xml.XmlNodeList
            Dim xmlNode As System.Xml.XmlNode
            Dim strQuery As String
            For IntCount = 0 To DView.Count - 1
                ' Mid is 1-based, so starting at prefix length + 2 skips the prefix and one
                ' separator character. For example, a MID of "FD01" (length 4) starts at position
                ' 6, which turns "FD01_BrID" into "BrID".
                strQuery = "DETAIL/Table[PageCtlName='" & Mid(DView(IntCount)("Name"), StrEntityType.Length + 2) & "']/" & "PageCtlName"
                xmlNode = xmlDoc.SelectSingleNode(strQuery)
                If Not IsNothing(xmlNode) Then
                    ' Climbs to the parent Table element, because PageCtlCaption is a sibling of
                    ' PageCtlName rather than its child.
                    xmlNList = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNList.Count > 0 Then xmlNList.Item(0).InnerText = DView.Item(IntCount)("Value")
                End If
            Next
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Child_Menu_DataSet"
    ''' <summary>
    ''' Fetches the child menu DataSet and renames it into a menubars/menus/items shape. It links
    ''' each table to the next with nested relations, so the XML nests child rows inside parent
    ''' rows, and binds the result to Xml2. It hides Xml2 and returns early when the data signals
    ''' that no menu applies.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        'this procedure will create dataset that contains dataset

        Dim objDSet As New DataSet
        Dim StrPgId As String
        Dim StrFnlXml As String
        Dim ObjXmlDoc As New XmlDocument
        Dim dtDate As DateTime
        Dim IntCounter As Integer
        Dim tmpChildCount As Integer

        Try
            ' A MID in the query string takes precedence over the MID kept in the hidden field.
            If Request.QueryString("MID") <> "" Then
                StrPgId = Request.QueryString("MID")
            Else
                StrPgId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID)
            End If
            dtDate = Now
            ' The first argument joins the session user id, SCRID, the current date in
            ' Global_asax.DateFormat, two spaces and the time of day.
            objDSet = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID) + Format(dtDate.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrPgId, Session("evJobRole"))

            objDSet.DataSetName = "menubars"
            If objDSet.Tables.Count > 0 Then
                objDSet.Tables(0).TableName = "menus"
                ' A first column named "Exit" means there is no menu to show, so Xml2 is hidden
                ' and nothing else is built.
                If objDSet.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If objDSet.Tables.Count > 1 Then
                ' A second table with no rows also hides the menu and stops.
                If objDSet.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                End If
                ' The loop below renames this table to "items1" at once. The relation named
                ' "items" stays attached to it.
                objDSet.Tables(1).TableName = "items"
                Dim dsrel As New DataRelation("items", objDSet.Tables(0).Columns(0), objDSet.Tables(1).Columns(0), True)
                objDSet.Relations.Add(dsrel)
                dsrel.Nested = True
            End If
            IntCounter = objDSet.Tables.Count - 1

            ' Each child table k is renamed "items" & k and linked to table k+1, from column 1 of
            ' the parent to column 0 of the child. With three tables, menus links to items1 by
            ' column 0 and items1 links to items2 from column 1 to column 0.
            For tmpChildCount = 1 To objDSet.Tables.Count - 1
                objDSet.Tables(tmpChildCount).TableName = "items" & tmpChildCount
                If (tmpChildCount + 1) <= (objDSet.Tables.Count - 1) Then
                    ' Because createConstraints is True, the parent column needs unique values.
                    ' Duplicates make the relation's constraint creation throw, and that error is
                    ' rethrown.
                    Dim dsrel As New DataRelation("items" & tmpChildCount, objDSet.Tables(tmpChildCount).Columns(1), objDSet.Tables(tmpChildCount + 1).Columns(0), True)
                    objDSet.Relations.Add(dsrel)
                    dsrel.Nested = True
                End If
            Next
            ' GetXml writes each table under its own element name. The replacements below rename
            ' every numbered level back to a single "items" tag.
            StrFnlXml = objDSet.GetXml()
            If objDSet.Tables.Count > 1 Then
                IntCounter = objDSet.Tables.Count - 1
                For tmpChildCount = 1 To IntCounter
                    ' Replace runs from position 1 for all occurrences (-1), with a case-sensitive
                    ' compare. The match includes the closing ">", so replacing "<items1>" leaves
                    ' "<items10>" untouched.
                    StrFnlXml = Replace(StrFnlXml, "<items" & tmpChildCount & ">", "<items>", 1, -1, CompareMethod.Binary)
                    StrFnlXml = Replace(StrFnlXml, "</items" & tmpChildCount & ">", "</items>", 1, -1, CompareMethod.Binary)
                Next
            End If
            ' The document is loaded only when at least one table exists. An empty DataSet leaves
            ' Xml2's visibility as it was.
            If objDSet.Tables.Count > 0 Then
                ObjXmlDoc.LoadXml(StrFnlXml)
                Xml2.Document = ObjXmlDoc
                Xml2.Visible = True
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Report"

    ''' <summary>
    ''' Opens the report path in a popup window named "OpenReport". The browser reuses a window with
    ''' that name, so repeated calls land in the same popup.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim StrProcStr1 As String
            ' Backslashes are doubled so the path survives as a JavaScript string literal. For
            ' example, C:\r\a.rpt becomes C:\\r\\a.rpt.
            StrReportPath = StrReportPath.Replace("\", "\\")
            StrProcStr1 = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes," & "resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')" & "</script>"
            RegisterStartupScript("OpenReport", StrProcStr1)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Page_Level_Label_Captions"
    ''' <summary>
    ''' Sets each page label to the result of FnAsgnCaptn. Each call passes the caption document, a
    ''' default English text, the control key, and the resource caption read for MID &amp; "_" &amp;
    ''' key in strlang. Adding a field therefore needs a label, a key and a resource entry whose
    ''' names match this pattern.
    ''' </summary>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As System.Xml.XmlDocument)
        'The procedure to invoke assign caption function to fill the PageLevel label control text
        Try
            Dim StrBpId As String
            ' The MID from the hidden field is the prefix of every resource key used below.
            StrBpId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID)
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Fixed Deposit", "PGCaption", objTdll.FNReadResource(StrBpId & "_PGCaption", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(StrBpId & "_BrID", strlang, "CAPTION"))
            LLBLPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(StrBpId & "_PrdID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(StrBpId & "_AcctID", strlang, "CAPTION"))
            LCBOAccType.Text = FnAsgnCaptn(xmlDoc, "Mode of operation", "AccType", objTdll.FNReadResource(StrBpId & "_AccType", strlang, "CAPTION"))
            LVLBCusID.Text = FnAsgnCaptn(xmlDoc, "Customer/Folio NO", "CusID", objTdll.FNReadResource(StrBpId & "_CusID", strlang, "CAPTION"))
            LADDApplnAddr.Text = FnAsgnCaptn(xmlDoc, "Address", "ApplnAddr", objTdll.FNReadResource(StrBpId & "_ApplnAddr", strlang, "CAPTION"))
            LVLBNominID.Text = FnAsgnCaptn(xmlDoc, "Nominee ID", "NominID", objTdll.FNReadResource(StrBpId & "_NominID", strlang, "CAPTION"))
            LVLBDOB_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Nominee DOB", "DOB_DEP_tApplntNomneeDetl", objTdll.FNReadResource(StrBpId & "_DOB_DEP_tApplntNomneeDetl", strlang, "CAPTION"))
            LVLBNominReln.Text = FnAsgnCaptn(xmlDoc, "Nominee Relationship", "NominReln", objTdll.FNReadResource(StrBpId & "_NominReln", strlang, "CAPTION"))
            LVLBDepDt.Text = FnAsgnCaptn(xmlDoc, "Account Opening On", "DepDt", objTdll.FNReadResource(StrBpId & "_DepDt", strlang, "CAPTION"))
            LVLBDepEffDt.Text = FnAsgnCaptn(xmlDoc, "Account Effective On.", "DepEffDt", objTdll.FNReadResource(StrBpId & "_DepEffDt", strlang, "CAPTION"))
            LVLBAcctCyID.Text = FnAsgnCaptn(xmlDoc, "Account Currency", "AcctCyID", objTdll.FNReadResource(StrBpId & "_AcctCyID", strlang, "CAPTION"))
            LVLBDepAmt.Text = FnAsgnCaptn(xmlDoc, "Deposit Amount", "DepAmt", objTdll.FNReadResource(StrBpId & "_DepAmt", strlang, "CAPTION"))
            LVLBMatDt.Text = FnAsgnCaptn(xmlDoc, "Maturity Date", "MatDt", objTdll.FNReadResource(StrBpId & "_MatDt", strlang, "CAPTION"))
            LVLBMatAmt.Text = FnAsgnCaptn(xmlDoc, "Maturity Amount", "MatAmt", objTdll.FNReadResource(StrBpId & "_MatAmt", strlang, "CAPTION"))
            LCBOonMaturity.Text = FnAsgnCaptn(xmlDoc, "On Renewal", "onMaturity", objTdll.FNReadResource(StrBpId & "_onMaturity", strlang, "CAPTION"))
            LVLBApplntLName.Text = FnAsgnCaptn(xmlDoc, "Name", "ApplntLName", objTdll.FNReadResource(StrBpId & "_ApplntLName", strlang, "CAPTION"))
            LADDNomAddrs.Text = FnAsgnCaptn(xmlDoc, "Nominee Address", "NomAddrs", objTdll.FNReadResource(StrBpId & "_NomAddrs", strlang, "CAPTION"))
            LIMGAppSign.Text = FnAsgnCaptn(xmlDoc, "Signature", "AppSign", objTdll.FNReadResource(StrBpId & "_AppSign", strlang, "CAPTION"))
            LVLBAltID.Text = FnAsgnCaptn(xmlDoc, "Alternate ID", "AltID", objTdll.FNReadResource(StrBpId & "_AltID", strlang, "CAPTION"))
            LVLBPerdMnth.Text = FnAsgnCaptn(xmlDoc, "Period in Months", "PerdMnth", objTdll.FNReadResource(StrBpId & "_PerdMnth", strlang, "CAPTION"))
            LVLBPerdDays.Text = FnAsgnCaptn(xmlDoc, "Period in Days", "PerdDays", objTdll.FNReadResource(StrBpId & "_PerdDays", strlang, "CAPTION"))
            LMULRemarks.Text = FnAsgnCaptn(xmlDoc, "Remarks", "Remarks", objTdll.FNReadResource(StrBpId & "_Remarks", strlang, "CAPTION"))
            LVLBApplnLName.Text = FnAsgnCaptn(xmlDoc, "Nominee Last Name", "ApplnLName", objTdll.FNReadResource(StrBpId & "_ApplnLName", strlang, "CAPTION"))
            LCHKAcctLvlAddr.Text = FnAsgnCaptn(xmlDoc, "Account Level Addr.", "AcctLvlAddr", objTdll.FNReadResource(StrBpId & "_AcctLvlAddr", strlang, "CAPTION"))
            LVLBNoofAllowPersn.Text = FnAsgnCaptn(xmlDoc, "No of P.A Holders", "NoofAllowPersn", objTdll.FNReadResource(StrBpId & "_NoofAllowPersn", strlang, "CAPTION"))
            LCBOIntDev.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation", "IntDev", objTdll.FNReadResource(StrBpId & "_IntDev", strlang, "CAPTION"))
            LVLBIntDevPerc.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation %", "IntDevPerc", objTdll.FNReadResource(StrBpId & "_IntDevPerc", strlang, "CAPTION"))
            LCBOSplAcctType.Text = FnAsgnCaptn(xmlDoc, "Spl.Account Type", "SplAcctType", objTdll.FNReadResource(StrBpId & "_SplAcctType", strlang, "CAPTION"))
            LVLBAcctBrID.Text = FnAsgnCaptn(xmlDoc, "Customer Branch ID", "AcctBrID", objTdll.FNReadResource(StrBpId & "_AcctBrID", strlang, "CAPTION"))
            LVLBTitle_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Title", "Title_DEP_tApplntNomneeDetl", objTdll.FNReadResource(StrBpId & "_Title_DEP_tApplntNomneeDetl", strlang, "CAPTION"))
            LVLBInitial_DEP_tApplntNomneeDetl.Text = FnAsgnCaptn(xmlDoc, "Initial", "Initial_DEP_tApplntNomneeDetl", objTdll.FNReadResource(StrBpId & "_Initial_DEP_tApplntNomneeDetl", strlang, "CAPTION"))
            LVLBDOB_CUS_tCusMst.Text = FnAsgnCaptn(xmlDoc, "DOB/Company Incorporation Date", "DOB_CUS_tCusMst", objTdll.FNReadResource(StrBpId & "_DOB_CUS_tCusMst", strlang, "CAPTION"))
            LVLBPanNo.Text = FnAsgnCaptn(xmlDoc, "PAN No.", "PanNo", objTdll.FNReadResource(StrBpId & "_PanNo", strlang, "CAPTION"))
            LCKLChargeID.Text = FnAsgnCaptn(xmlDoc, "Charges", "ChargeID", objTdll.FNReadResource(StrBpId & "_ChargeID", strlang, "CAPTION"))
            LCBOPrdSplRateID.Text = FnAsgnCaptn(xmlDoc, "Special Rates", "PrdSplRateID", objTdll.FNReadResource(StrBpId & "_PrdSplRateID", strlang, "CAPTION"))
            LVLBGuardBrID.Text = FnAsgnCaptn(xmlDoc, "Guardian Branch", "GuardBrID", objTdll.FNReadResource(StrBpId & "_GuardBrID", strlang, "CAPTION"))
            LVLBGuardnReln.Text = FnAsgnCaptn(xmlDoc, "Relationship with Minor", "GuardnReln", objTdll.FNReadResource(StrBpId & "_GuardnReln", strlang, "CAPTION"))
            LVLBMemLName.Text = FnAsgnCaptn(xmlDoc, "Guardian Name", "MemLName", objTdll.FNReadResource(StrBpId & "_MemLName", strlang, "CAPTION"))
            LCHKIsMinor.Text = FnAsgnCaptn(xmlDoc, "Is Nominee Minor", "IsMinor", objTdll.FNReadResource(StrBpId & "_IsMinor", strlang, "CAPTION"))
            LVLBGuardBr_ID.Text = FnAsgnCaptn(xmlDoc, "Nominee Guardian Branch", "GuardBr_ID", objTdll.FNReadResource(StrBpId & "_GuardBr_ID", strlang, "CAPTION"))
            LVLBRelnID.Text = FnAsgnCaptn(xmlDoc, "Relationship with Nominee", "RelnID", objTdll.FNReadResource(StrBpId & "_RelnID", strlang, "CAPTION"))
            LVLBGuardID_DEP_tAcctGuardLnk.Text = FnAsgnCaptn(xmlDoc, "Guardian Cust.ID", "GuardID_DEP_tAcctGuardLnk", objTdll.FNReadResource(StrBpId & "_GuardID_DEP_tAcctGuardLnk", strlang, "CAPTION"))
            LVLBGuardID_DEP_tNominGuardnLnk.Text = FnAsgnCaptn(xmlDoc, "Nominee Guardian ID", "GuardID_DEP_tNominGuardnLnk", objTdll.FNReadResource(StrBpId & "_GuardID_DEP_tNominGuardnLnk", strlang, "CAPTION"))
            LVLBNomin_BrID.Text = FnAsgnCaptn(xmlDoc, "Nominee Branch", "Nomin_BrID", objTdll.FNReadResource(StrBpId & "_Nomin_BrID", strlang, "CAPTION"))
            LBTNintparam.Text = FnAsgnCaptn(xmlDoc, "Interest Parameters", "intparam", objTdll.FNReadResource(StrBpId & "_intparam", strlang, "CAPTION"))
            LBTNRateofInt.Text = FnAsgnCaptn(xmlDoc, "Rate of Interest", "RateofInt", objTdll.FNReadResource(StrBpId & "_RateofInt", strlang, "CAPTION"))
            LCHKAutoRenwl.Text = FnAsgnCaptn(xmlDoc, "AutoRenwl", "AutoRenwl", objTdll.FNReadResource(StrBpId & "_AutoRenwl", strlang, "CAPTION"))
            LCBOPayModeID.Text = FnAsgnCaptn(xmlDoc, "Payment Mode", "PayModeID", objTdll.FNReadResource(StrBpId & "_PayModeID", strlang, "CAPTION"))
            ' Group heading labels use the same text for the default caption and the key.
            LTXTGN_MinorApplicantDetails.Text = FnAsgnCaptn(xmlDoc, "MinorApplicantDetails", "MinorApplicantDetails", objTdll.FNReadResource(StrBpId & "_MinorApplicantDetails", strlang, "CAPTION"))
            LTXTGN_NomineeDetails.Text = FnAsgnCaptn(xmlDoc, "NomineeDetails", "NomineeDetails", objTdll.FNReadResource(StrBpId & "_NomineeDetails", strlang, "CAPTION"))
            LTXTGN_NomineeGuardianDetails.Text = FnAsgnCaptn(xmlDoc, "NomineeGuardianDetails", "NomineeGuardianDetails", objTdll.FNReadResource(StrBpId & "_NomineeGuardianDetails", strlang, "CAPTION"))
            LTXTGN_Depositdetails.Text = FnAsgnCaptn(xmlDoc, "Depositdetails", "Depositdetails", objTdll.FNReadResource(StrBpId & "_Depositdetails", strlang, "CAPTION"))
            LTXTGN_Specialrateinstructions.Text = FnAsgnCaptn(xmlDoc, "Specialrateinstructions", "Specialrateinstructions", objTdll.FNReadResource(StrBpId & "_Specialrateinstructions", strlang, "CAPTION"))
            LTXTGN_Interestratedetails.Text = FnAsgnCaptn(xmlDoc, "Interestratedetails", "Interestratedetails", objTdll.FNReadResource(StrBpId & "_Interestratedetails", strlang, "CAPTION"))

            LTXTGN_MaturityDetails.Text = FnAsgnCaptn(xmlDoc, "MaturityDetails", "MaturityDetails", objTdll.FNReadResource(StrBpId & "_MaturityDetails", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub
#End Region
End Class
