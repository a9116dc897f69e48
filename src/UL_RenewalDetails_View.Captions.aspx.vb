' Builds the child menu and the captions for a deposit renewal details page, and opens reports in
' a popup window. ProcChildMenu finds a menu id, fetches a DataSet of menu rows, and renames and
' nests its tables so that GetXml yields menubars, menus and items elements. It then loads that
' XML into the Xml2 control, or hides the control when the data signals an exit or has no item
' rows. ProcGenerateRpt registers a startup script that opens the given path in a new window.
' ProcAsgnValToCaptn sets each label through FnAsgnCaptn, using resource keys prefixed with the
' page name held in field 1 of the hidden query-string value.
Imports System.Xml
Imports System.Web.UI.WebControls
Imports System.Web.UI
Partial Public Class UL_RenewalDetails_View

    'COMMON TO ALL PAGES 
    Inherits System.Web.UI.Page

#Region "Subroutine for Child Menu Display"

    'FUNCTION/PROCEDURE  : ProcChildMenu
    '***************************************************************************************************************
    ' DESCRIPTION                     : This SUB will display Child Menu
    '***************************************************************************************************************
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try
            Dim ds As New DataSet, rl As DataRelation, Ii As Integer
            Dim StrMnuId As String, StrMenuXML As String
            Dim MynodeNew As New XmlDocument
            Dim Ij As Integer

            'START CODE TO FETCH XML DOC BASED UPON PRODUCT CODE 
            If Request.QueryString("MID") <> "" Then
                ' A non-empty MID query value takes precedence; when MID is missing, VB treats
                ' Nothing as equal to "", so control falls to the hidden value instead.
                StrMnuId = Request.QueryString("MID")
            Else
                ' Field 1 of the hidden value is the same one ProcAsgnValToCaptn uses as its
                ' resource key prefix.
                StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If
            'STOP CODE TO FETCH XML DOC BASED UPON PRODUCT CODE 
            ds = ObjOmMgr.FnGetChildMnuDetl(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session("evUsrId"), StrMnuId, Session("evJobRole"))

            'ADD DATASET DATAMEMBER
            ds.DataSetName = "menubars"

            'ADD TOP LEVEL TABLE HEADER
            If ds.Tables.Count > 0 Then
                ' Renaming the first table makes each of its rows serialise as a menus element
                ' under the menubars root.
                ds.Tables(0).TableName = "menus"

                'Start Code to check if Exit Present in table then hide Menu Option
                If (ds.Tables(0).Columns(0).ColumnName = "Exit") Then
                    ' A first column named Exit means there is no menu to show, so the control is
                    ' hidden and no XML is built.
                    Xml2.Visible = False
                    Exit Sub
                End If
                'Stop Code to check if Exit Present in table then hide Menu Option
            End If

            ' ADD CHILD TABLE HEADER
            If ds.Tables.Count > 1 Then

                'Start Code to check if no records in parent table then hide menu option
                If ds.Tables(1).Rows.Count = 0 Then
                    ' An items table with no rows leaves nothing to nest, so the menu is hidden
                    ' rather than rendered empty.
                    Xml2.Visible = False
                    Exit Sub
                End If
                'Stop Code to check if no records in parent table then hide menu option

                ds.Tables(1).TableName = "items"
                ' The relation links column 0 of menus to column 0 of items and creates
                ' constraints, so Add throws if menus has duplicate keys or an item has no
                ' matching menu.
                rl = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                ds.Relations.Add(rl)
                ' Nested makes GetXml write each item inside its parent menus element instead of
                ' listing the items after all menus.
                rl.Nested = True
            End If
            'START CODE TO SET  ALL OTHER TABLE NAMES
            For Ii = 1 To ds.Tables.Count - 1
                ' The loop starts at 1, so the table just named items becomes items1 and its
                ' relation keeps working. With three tables the result is menus, items1 and
                ' items2, linked by relations items (0 to 1) and items1 (1 to 2).
                ds.Tables(Ii).TableName = "items" & Ii
                ' Deeper levels link column 1 of a table to column 0 of the next, and the last
                ' table is skipped because it has no next table.
                If Ii + 1 <= ds.Tables.Count - 1 Then
                    rl = New DataRelation("items" & Ii, ds.Tables(Ii).Columns(1), ds.Tables(Ii + 1).Columns(0), True)
                    ds.Relations.Add(rl)
                    rl.Nested = True
                End If
            Next
            'STOP CODE TO SET  ALL OTHER TABLE NAMES
            'CREATE XML DOCUMENT USING STRING VARIABLE
            StrMenuXML = ds.GetXml

            'REPLACE ALL TABLE TAG NAME
            If ds.Tables.Count > 1 Then
                ' Distinct table names were needed only for the relations; every level is then
                ' renamed back to a single items tag.
                For Ij = 1 To ds.Tables.Count - 1
                    ' The Replace starts at position 1, replaces every occurrence and is
                    ' case-sensitive. The closing angle bracket in the search text stops items1
                    ' from matching items10.
                    StrMenuXML = Replace(StrMenuXML, "<items" & Ij & ">", "<items>", 1, , CompareMethod.Binary)
                    StrMenuXML = Replace(StrMenuXML, "</items" & Ij & ">", "</items>", 1, , CompareMethod.Binary)
                Next
            End If

            'LOADING XML DOC FROM STRING CONTAINING TOO MENU-XML.XSD ALONG WITH DATA
            If ds.Tables.Count > 0 Then
                ' The document is loaded only when at least one table came back; with no tables,
                ' Xml2 keeps its earlier content and visibility.
                MynodeNew.LoadXml(StrMenuXML)
                Xml2.Document = MynodeNew
                Xml2.Visible = True
            End If
        Catch
            ' Errors are rethrown unchanged with their original stack, so the caller sees the
            ' failure.
            Throw
        End Try
    End Sub
    'FUNCTION/PROCEDURE  : ProcGenerateRpt
    '***************************************************************************************************************
    ' DESCRIPTION                     : This SUB will display Report    
    '***************************************************************************************************************
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            Dim StrScript As String

            ' Backslashes are doubled because the path goes into a single-quoted JavaScript
            ' string; reports\a.pdf becomes reports\\a.pdf, which the script reads back as one
            ' backslash.
            StrReportPath = StrReportPath.Replace("\", "\\")
            StrScript = "<script language='javascript'>window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            ' The fixed key OpenReport means a second call in the same request does not add a
            ' second popup script.
            RegisterStartupScript("OpenReport", StrScript)
        Catch
            ' Rethrows any failure in building or registering the script to the caller.
            Throw
        End Try
    End Sub
#End Region

#Region "Subroutine for Captioning.."

    'FUNCTION/PROCEDURE  : ProcAsgnValToCaptn
    '***************************************************************************************************************
    ' DESCRIPTION                     : This SUB will assign values from XSD to Captions
    '                                   & Validation Messages
    '***************************************************************************************************************
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            Dim StrPrPgNm As String
            ' The page name from field 1 forms each resource key as the name plus an underscore
            ' plus the caption key, such as name_BrID.
            StrPrPgNm = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            ' Each call passes the caption document, an English default, the caption key and the
            ' resource text for strlang. FnAsgnCaptn decides which of these becomes the label
            ' text.
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Deposit Renewal Details", "PGCaption", objTdll.FNReadResource(StrPrPgNm & "_PGCaption", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(StrPrPgNm & "_BrID", strlang, "CAPTION"))
            LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(StrPrPgNm & "_PrdID", strlang, "CAPTION"))
            LVLBAcctID.Text = FnAsgnCaptn(xmlDoc, "New Account ID", "AcctID", objTdll.FNReadResource(StrPrPgNm & "_AcctID", strlang, "CAPTION"))
            LVLBAccType.Text = FnAsgnCaptn(xmlDoc, "Account Type", "AccType", objTdll.FNReadResource(StrPrPgNm & "_AccType", strlang, "CAPTION"))
            LVLBMatAmt.Text = FnAsgnCaptn(xmlDoc, "Maturity Amount", "MatAmt", objTdll.FNReadResource(StrPrPgNm & "_MatAmt", strlang, "CAPTION"))
            LVLBDepEffDt.Text = FnAsgnCaptn(xmlDoc, "Account Effective ON", "DepEffDt", objTdll.FNReadResource(StrPrPgNm & "_DepEffDt", strlang, "CAPTION"))
            LVLBDepAmt.Text = FnAsgnCaptn(xmlDoc, "Renewal Amount", "DepAmt", objTdll.FNReadResource(StrPrPgNm & "_DepAmt", strlang, "CAPTION"))
            LVLBMatDt.Text = FnAsgnCaptn(xmlDoc, "Maturity Date", "MatDt", objTdll.FNReadResource(StrPrPgNm & "_MatDt", strlang, "CAPTION"))
            LVLBApplntLName.Text = FnAsgnCaptn(xmlDoc, "Name", "ApplntLName", objTdll.FNReadResource(StrPrPgNm & "_ApplntLName", strlang, "CAPTION"))
            LBTNROint.Text = FnAsgnCaptn(xmlDoc, "Rate of Interest", "ROint", objTdll.FNReadResource(StrPrPgNm & "_ROint", strlang, "CAPTION"))
            LVLBPerdMnth.Text = FnAsgnCaptn(xmlDoc, "Renewal Period in Months", "PerdMnth", objTdll.FNReadResource(StrPrPgNm & "_PerdMnth", strlang, "CAPTION"))
            LVLBPerdDays.Text = FnAsgnCaptn(xmlDoc, "Renewal Period in Days", "PerdDays", objTdll.FNReadResource(StrPrPgNm & "_PerdDays", strlang, "CAPTION"))
            LBTNintparam.Text = FnAsgnCaptn(xmlDoc, "Interest Parameters", "intparam", objTdll.FNReadResource(StrPrPgNm & "_intparam", strlang, "CAPTION"))
            LVLBAcctCyID.Text = FnAsgnCaptn(xmlDoc, "Account Currency", "AcctCyID", objTdll.FNReadResource(StrPrPgNm & "_AcctCyID", strlang, "CAPTION"))
            LVLBODInterest.Text = FnAsgnCaptn(xmlDoc, "OD Interest ", "ODInterest", objTdll.FNReadResource(StrPrPgNm & "_ODInterest", strlang, "CAPTION"))
            LVLBDepDt.Text = FnAsgnCaptn(xmlDoc, "Account Opening ON", "DepDt", objTdll.FNReadResource(StrPrPgNm & "_DepDt", strlang, "CAPTION"))
            LCBOIntDev.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation", "IntDev", objTdll.FNReadResource(StrPrPgNm & "_IntDev", strlang, "CAPTION"))
            LVLBIntDevPerc.Text = FnAsgnCaptn(xmlDoc, "Interest Deviation %", "IntDevPerc", objTdll.FNReadResource(StrPrPgNm & "_IntDevPerc", strlang, "CAPTION"))
            LVLBTotIntDueTo.Text = FnAsgnCaptn(xmlDoc, "Interest", "TotIntDueTo", objTdll.FNReadResource(StrPrPgNm & "_TotIntDueTo", strlang, "CAPTION"))
            LVLBOldDepAmt.Text = FnAsgnCaptn(xmlDoc, "Old Deposit Amount", "OldDepAmt", objTdll.FNReadResource(StrPrPgNm & "_OldDepAmt", strlang, "CAPTION"))
            LTXTOldAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "OldAcctID", objTdll.FNReadResource(StrPrPgNm & "_OldAcctID", strlang, "CAPTION"))
            LCBOPrdSplRateID.Text = FnAsgnCaptn(xmlDoc, "Special Rates", "PrdSplRateID", objTdll.FNReadResource(StrPrPgNm & "_PrdSplRateID", strlang, "CAPTION"))
            LCHKIsODReq.Text = FnAsgnCaptn(xmlDoc, "OD Interest Required", "IsODReq", objTdll.FNReadResource(StrPrPgNm & "_IsODReq", strlang, "CAPTION"))

            ' For the section headers the default text and the caption key are the same string,
            ' and the resource key is built from that string exactly as written.
            LTXTGN_AccountDetails.Text = FnAsgnCaptn(xmlDoc, "AccountDetails", "AccountDetails", objTdll.FNReadResource(StrPrPgNm & "_AccountDetails", strlang, "CAPTION"))
            LTXTGN_DepositDetails.Text = FnAsgnCaptn(xmlDoc, "DepositDetails", "DepositDetails", objTdll.FNReadResource(StrPrPgNm & "_DepositDetails", strlang, "CAPTION"))
            LTXTGN_SpeciaRateInstructions.Text = FnAsgnCaptn(xmlDoc, "SpeciaRateInstructions", "SpeciaRateInstructions", objTdll.FNReadResource(StrPrPgNm & "_SpeciaRateInstructions", strlang, "CAPTION"))
            LTXTGN_InterestRateDetails.Text = FnAsgnCaptn(xmlDoc, "InterestRateDetails", "InterestRateDetails", objTdll.FNReadResource(StrPrPgNm & "_InterestRateDetails", strlang, "CAPTION"))
            LTXTGN_MaturityDetails.Text = FnAsgnCaptn(xmlDoc, "MaturityDetails", "MaturityDetails", objTdll.FNReadResource(StrPrPgNm & "_MaturityDetails", strlang, "CAPTION"))
        Catch
            ' Rethrows so that any failure to read a caption or resource reaches the caller rather
            ' than leaving labels partly set without notice.
            Throw
        End Try
    End Sub
#End Region
End Class
