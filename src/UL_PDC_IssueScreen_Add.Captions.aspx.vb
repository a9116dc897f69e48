' Builds the page's child-menu XML and its captions, and queues a script that opens a report in a
' popup window. ProcChildMenu asks ObjOmMgr for a DataSet of menu tables, then renames and links
' them with nested relations. It serialises that DataSet to XML and binds it to Xml2, hiding Xml2
' when the data signals exit or has no items. ProcAsgnValToCaptn sets each label from FnAsgnCaptn,
' given the XML document, an English default, a caption key and that key's resource text. Both
' methods read value 1 of HdnPageQryStrVal through FnRetPageHdnVal: the first as its fallback menu
' id, the second as the page id.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System.Web.UI.HtmlControls
Imports System.String
Imports System.Text.RegularExpressions

Imports WELNONOFRW.FRW.TTDeveloper.StrManip

Partial Public Class UL_PDC_IssueScreen_Add
    Inherits System.Web.UI.Page

    'Declaration of the Variables

#Region " Private Methods/Function "

#Region "ProcChildMenus..."
    ''' <summary>
    ''' To bind child menu links
    ''' </summary>
    ''' <param name="StrToolTxt"></param>
    ''' <remarks></remarks>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)

        ' Table 0 becomes the top menus and each further table a deeper level of items, so the XML
        ' reads menubars, then menus, then items nested as deep as there are tables.
        Try

            '-- Bind the user group rights details with grid --

            Dim relationship As DataRelation
            Dim childMenuDetl As New Data.DataSet
            Dim intdSCount As Integer
            Dim intTableCount, intNoOfRows As Integer
            Dim StrMenuXML As String
            Dim StrMnuId As String
            Dim StrReplaceValue As String
            Dim Xmldoc As New XmlDocument()


            'Get the Current Module ID...
            If Not (Request.QueryString("MID") = "") Then
                ' A non-empty MID in the query string wins; otherwise the module id comes from the
                ' hidden field.
                StrMnuId = Request.QueryString("MID")
            Else
                StrMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If

            'Get the child menu details mapped for the Roleid
            ' The first argument joins the user id, the second hidden-field value, today's date in
            ' the application date format, two spaces and the time of day, so it differs on every
            ' call.
            childMenuDetl = ObjOmMgr.FnGetChildMnuDetl(Session.Item("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, StrToolTxt, Session.Item("evUsrId"), StrMnuId, Session.Item("evJobRole"))
            childMenuDetl.DataSetName = "menubars"

            If childMenuDetl.Tables.Count > 0 Then

                'Rename the Tablename as Menus for Menu external XML file
                childMenuDetl.Tables(0).TableName = "menus"

                'Check the value passing from database to exit the current flow...
                If childMenuDetl.Tables(0).Columns(0).ColumnName = "Exit" Then

                    ' A first column named Exit is a signal from the data layer, not menu data, so
                    ' the menu is hidden and nothing is bound.
                    Xml2.Visible = False


                    Exit Sub

                End If
            End If

            If childMenuDetl.Tables.Count > 1 Then

                If childMenuDetl.Tables(1).Rows.Count = 0 Then

                    ' A second table with no rows means there are no child items, so the menu is
                    ' hidden rather than rendered with empty parents.
                    Xml2.Visible = False
                    Exit Sub

                End If

                'Rename the Tablename as Items for Menu external XML file
                childMenuDetl.Tables(1).TableName = "items"

                ' With createConstraints True the parent column gets a unique constraint, so
                ' duplicate menu keys make Relations.Add throw; Nested lets GetXml place each item
                ' inside its menu element.
                relationship = New DataRelation("items", childMenuDetl.Tables(0).Columns(0), childMenuDetl.Tables(1).Columns(0), True)
                childMenuDetl.Relations.Add(relationship)
                relationship.Nested = True

            End If

            ' Holds the last table index, not a row count; the loop renames table 1 again, to
            ' items1, so the items name set above never reaches the XML.
            intNoOfRows = (childMenuDetl.Tables.Count) - 1

            For intdSCount = 1 To intNoOfRows

                'Rename the Tablename as items0,items1 and so on for Menu external XML file
                childMenuDetl.Tables(intdSCount).TableName = "items" & intdSCount

                If (intdSCount + 1) <= (childMenuDetl.Tables.Count) - 1 Then

                    ' Deeper levels join the parent's second column to the child's first, e.g.
                    ' items1 column 1 to items2 column 0; the last table gets no child relation.
                    relationship = New DataRelation("items" & intdSCount, childMenuDetl.Tables(intdSCount).Columns(1), childMenuDetl.Tables(intdSCount + 1).Columns(0), True)
                    childMenuDetl.Relations.Add(relationship)
                    relationship.Nested = True

                End If

            Next intdSCount

            ' Element names come from the current table names, so the XML holds items1, items2 and
            ' so on at this point.
            StrMenuXML = childMenuDetl.GetXml

            If childMenuDetl.Tables.Count > 1 Then

                intTableCount = (childMenuDetl.Tables.Count) - 1

                For intdSCount = 1 To intTableCount

                    ' The fourth argument of Strings.Replace is the start position, so every
                    ' occurrence is replaced; with three tables, <items1> and <items2> both become
                    ' <items>. The closing > keeps <items1> from matching <items10>.
                    StrReplaceValue = Microsoft.VisualBasic.Strings.Replace(StrMenuXML, "<items" & CStr(intdSCount) + ">", "<items" + ">", 1)

                    StrReplaceValue = Microsoft.VisualBasic.Strings.Replace(StrReplaceValue, "</items" & CStr(intdSCount) + ">", "</items" + ">", 1)

                    StrMenuXML = StrReplaceValue

                Next intdSCount

            End If

            ' With no tables at all, Xml2 keeps whatever state it already had.
            If childMenuDetl.Tables.Count > 0 Then

                Xmldoc.LoadXml(StrMenuXML)

                Xml2.Document = Xmldoc
                Xml2.Visible = True

            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#Region "ProcGenerateRpt..."
    ''' <summary>
    ''' To open the report path
    ''' </summary>
    ''' <param name="StrReportPath"></param>
    ''' <remarks></remarks>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        ' Queues a client script that opens StrReportPath in a window named OpenReport once the
        ' page loads in the browser.
        Try

            Dim strmessage As String
            ' Doubles each backslash so the path survives the single-quoted JavaScript string;
            ' C:\rpt\a.pdf is written as C:\\rpt\\a.pdf and read back as C:\rpt\a.pdf.
            StrReportPath = StrReportPath.Replace("\", "\\")


            strmessage = "<script language='javascript'>" & _
                "window.open('" & StrReportPath & "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')" & _
                "</script>"
            ' Scripts are registered once per key, so a second call in the same request adds
            ' nothing.
            RegisterStartupScript("OpenReport", strmessage)
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "ProcAsgnValToCaptn"

    ''' <summary>
    ''' Assign the Resource values against the control control id 
    ''' </summary>
    ''' <param name="xmlDoc">Xml document file</param>
    ''' <remarks></remarks>
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        ' Every caption follows one pattern: the resource key is the page id, an underscore and
        ' the caption key, read for strlang as a CAPTION, and FnAsgnCaptn gets that text with the
        ' XML document, an English default and the key.
        Try

            Dim pStrPgID As String

            'Get the page id 
            pStrPgID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            'Page caption
            LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Post Dated Cheque", "PGCaption", objTdll.FNReadResource(pStrPgID & "_PGCaption", strlang, "CAPTION"))

            ' With page id P, the EMI label's resource key is P_EMIAmt.
            LTTNEMIAmt.Text = FnAsgnCaptn(xmlDoc, "EMI Amount", "EMIAmt", objTdll.FNReadResource(pStrPgID & "_EMIAmt", strlang, "CAPTION"))


            'Get the captions
            LCHKMulti_Bank.Text = FnAsgnCaptn(xmlDoc, "Multi Bank", "Multi_Bank", objTdll.FNReadResource(pStrPgID & "_Multi_Bank", strlang, "CAPTION"))
            LTXTBrID.Text = FnAsgnCaptn(xmlDoc, "Branch ID", "BrID", objTdll.FNReadResource(pStrPgID & "_BrID", strlang, "CAPTION"))
            LTXTPrdID.Text = FnAsgnCaptn(xmlDoc, "Product ID", "PrdID", objTdll.FNReadResource(pStrPgID & "_PrdID", strlang, "CAPTION"))
            LTXTAcctID.Text = FnAsgnCaptn(xmlDoc, "Account ID", "AcctID", objTdll.FNReadResource(pStrPgID & "_AcctID", strlang, "CAPTION"))
            LCBOChequeStatus.Text = FnAsgnCaptn(xmlDoc, "Cheque Status", "ChequeStatus", objTdll.FNReadResource(pStrPgID & "_ChequeStatus", strlang, "CAPTION"))
            LCBOChequeType.Text = FnAsgnCaptn(xmlDoc, "ChequeType", "ChequeType", objTdll.FNReadResource(pStrPgID & "_ChequeType", strlang, "CAPTION"))
            LTTNFromChequeNo.Text = FnAsgnCaptn(xmlDoc, "From ChequeNo", "FromChequeNo", objTdll.FNReadResource(pStrPgID & "_FromChequeNo", strlang, "CAPTION"))
            LTTNToChequeNo.Text = FnAsgnCaptn(xmlDoc, "To ChequeNo", "ToChequeNo", objTdll.FNReadResource(pStrPgID & "_ToChequeNo", strlang, "CAPTION"))
            LTTNTotalChequeAmount.Text = FnAsgnCaptn(xmlDoc, "Total Cheque Amount", "TotalChequeAmount", objTdll.FNReadResource(pStrPgID & "_TotalChequeAmount", strlang, "CAPTION"))
            LTXTDraweeBranch.Text = FnAsgnCaptn(xmlDoc, "Branch Name", "DraweeBranch", objTdll.FNReadResource(pStrPgID & "_DraweeBranch", strlang, "CAPTION"))
            LTXTNo_Bank.Text = FnAsgnCaptn(xmlDoc, "No. Of Bank", "No_Bank", objTdll.FNReadResource(pStrPgID & "_No_Bank", strlang, "CAPTION"))
            LTTNAmount.Text = FnAsgnCaptn(xmlDoc, "Individual Cheque Amount", "Amount", objTdll.FNReadResource(pStrPgID & "_Amount", strlang, "CAPTION"))
            LTXTBankName.Text = FnAsgnCaptn(xmlDoc, "DraweeBank Name", "BankName", objTdll.FNReadResource(pStrPgID & "_BankName", strlang, "CAPTION"))
            LTTDPDCReceiptDt_TEXT.Text = FnAsgnCaptn(xmlDoc, "PDCReceipt Date", "PDCReceiptDt", objTdll.FNReadResource(pStrPgID & "_PDCReceiptDt", strlang, "CAPTION"))
            LTXTPDCReceiptRefNo.Text = FnAsgnCaptn(xmlDoc, "PDCReceiptRefNo", "PDCReceiptRefNo", objTdll.FNReadResource(pStrPgID & "_PDCReceiptRefNo", strlang, "CAPTION"))
            LTXTMemLName.Text = FnAsgnCaptn(xmlDoc, "Applicant Name", "MemLName", objTdll.FNReadResource(pStrPgID & "_MemLName", strlang, "CAPTION"))
            LTTNTotalPDCChequeAmount.Text = FnAsgnCaptn(xmlDoc, "Total PDCCheque Amount", "TotalPDCChequeAmount", objTdll.FNReadResource(pStrPgID & "_TotalPDCChequeAmount", strlang, "CAPTION"))
            LTXTGN_BankDetails.Text = FnAsgnCaptn(xmlDoc, "BankDetails", "BankDetails", objTdll.FNReadResource(pStrPgID & "_BankDetails", strlang, "CAPTION"))
            LTXTGN_ChequeDetails.Text = FnAsgnCaptn(xmlDoc, "ChequeDetails", "ChequeDetails", objTdll.FNReadResource(pStrPgID & "_ChequeDetails", strlang, "CAPTION"))
        Catch
            Throw
        End Try
    End Sub

#End Region

#End Region

End Class
