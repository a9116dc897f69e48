' Code-behind for a page that builds a nested XML menu from a menu DataSet, opens a report in a
' popup window, and fills the page's field labels with captions. ProcChildMenu reads the menu ID
' from the query string or the page's hidden field, fetches the menu tables from ObjOmMgr, chains
' the tables through nested relations, and binds the resulting XML to the Xml2 control.
' ProcGenerateRpt queues a startup script that opens the report path in a window.
' ProcAsgnValToCaptn passes each label's default text, key and resource value to FnAsgnCaptn,
' using the hidden field's first value as the resource-key prefix.
#Region "Options"
Option Explicit On
#End Region

Imports System
Imports System.Data
Imports System.Math
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls

Imports System.Web.HttpServerUtility
Imports System.web.httpresponse
Imports System.DateTime
Imports System.Web.UI.WebControls.Button
Imports System.Xml.Serialization

Imports System.Data.SqlTypes


Partial Public Class UL_FRWprdIRDetail_Add
    Inherits System.Web.UI.Page


#Region "Global Variable for Language Option"
#End Region


#Region "Global Variables for Combo Description and Non Editable to Editable Conversion"
 #End Region


    ''' <summary>
    ''' Builds the menu XML for the given tool text; on any early exit Xml2 is hidden instead of
    ''' bound.
    ''' </summary>
    Private Sub ProcChildMenu(ByVal StrToolTxt As String)
        Try

            Dim ds As New Data.DataSet
            Dim StrMId As String
            Dim ParentRelationInfo As DataRelation
            Dim ChildTableCnt, MnuFlwPgCnt As Integer
            Dim CrtDateTime, strXML As String
            Dim xmlDoc As New XmlDocument()
            Dim oCurDateTime As Date
            Dim oCurTimeSpan As TimeSpan
            Dim mnuDateTime As Date
            Dim k As Integer
            ' An empty or absent MID falls back to the first value stored in HdnPageQryStrVal.
            If Request.QueryString("MID") <> "" Then
                StrMId = Request.QueryString("MID")
            Else
                StrMId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            End If

            'get current system date time for menu
            oCurDateTime = Now()
            oCurTimeSpan = oCurDateTime.TimeOfDay
            mnuDateTime = oCurDateTime.Date
            ' The string is the user id, then the hidden field's second value, the formatted date,
            ' two spaces, and the time of day; at 14:05:30.5 the tail reads "  14:05:30.5000000".
            CrtDateTime = CStr(Session("evUsrId") + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Format(mnuDateTime, Global_asax.DateFormat) + "  " + oCurTimeSpan.ToString)
            ds = ObjOmMgr.FnGetChildMnuDetl(CrtDateTime, StrToolTxt, CType(Session("evUsrId"), String), StrMId, CType(Session("evJobRole"), String))
            ' The DataSet name becomes the root element of the XML that GetXml produces.
            ds.DataSetName = "menubars"

            If ds.Tables.Count > 0 Then
                ds.Tables(0).TableName = "menus"
                ' A first column named "Exit" in the first table means there is no menu to show,
                ' so the control is hidden.
                If ds.Tables(0).Columns(0).ColumnName = "Exit" Then
                    Xml2.Visible = False
                    Exit Sub
                End If
            End If
            If ds.Tables.Count > 1 Then
                ' With a second table present but empty, there are no items, so the menu is
                ' hidden.
                If ds.Tables(1).Rows.Count = 0 Then
                    Xml2.Visible = False
                    Exit Sub
                Else
                    ds.Tables(1).TableName = "items"
                    ' Links column 0 of the menu table to column 0 of the first item table. With
                    ' Nested set, GetXml writes the item rows inside their parent menu row; True
                    ' also creates the matching key constraints.
                    ParentRelationInfo = New DataRelation("items", ds.Tables(0).Columns(0), ds.Tables(1).Columns(0), True)
                    ds.Relations.Add(ParentRelationInfo)
                    ParentRelationInfo.Nested = True
                End If
            End If

            ' Tables 1..n are renamed items1..itemsN, replacing the "items" name set above. Column
            ' 1 of each table links to column 0 of the next. With four tables this gives
            ' items1→items2 and items2→items3. The relation names differ from "items", so
            ' Relations.Add does not collide.
            ChildTableCnt = ds.Tables.Count - 1
            For k = 1 To ChildTableCnt
                ds.Tables(k).TableName = "items" & CStr(k)
                If k + 1 <= ds.Tables.Count - 1 Then
                    ParentRelationInfo = New DataRelation("items" & CStr(k), ds.Tables(k).Columns(1), ds.Tables(k + 1).Columns(0), True)
                    ds.Relations.Add(ParentRelationInfo)
                    ParentRelationInfo.Nested = True
                End If
            Next
            ' Each nested level is emitted as elements named after its table, such as items2
            ' inside items1.
            strXML = ds.GetXml()
            If ds.Tables.Count > 1 Then
                ChildTableCnt = ds.Tables.Count - 1
                For MnuFlwPgCnt = 1 To ChildTableCnt
                    ' Renames every numbered tag back to items so all nesting levels share one
                    ' element name. The closing '>' keeps "<items1>" from matching "<items10>".
                    ' The -1 count replaces all occurrences, and the Binary compare is
                    ' case-sensitive.
                    strXML = Replace(strXML, "<items" & MnuFlwPgCnt & ">", "<items>", 1, -1, CompareMethod.Binary)
                    strXML = Replace(strXML, "</items" & MnuFlwPgCnt & ">", "</items>", 1, -1, CompareMethod.Binary)
                Next
            End If
            If ds.Tables.Count > 0 Then
                ' Load only runs when at least one table came back; malformed XML would throw here
                ' and be rethrown below.
                xmlDoc.LoadXml(strXML)
                Xml2.Document = xmlDoc
                Xml2.Visible = True
            End If

        Catch
            ' A bare Throw keeps the original stack trace for the caller.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Emits a startup script that opens the report path in a sized, resizable popup window.
    ''' </summary>
    Private Sub ProcGenerateRpt(ByVal StrReportPath As String)
        Try
            ' Doubles each backslash so the path stays intact inside the JavaScript string
            ' literal, for example C:\r\a.pdf becomes C:\\r\\a.pdf.
            StrReportPath = StrReportPath.Replace("\", "\\")
            Dim strScript As String = "<script language='javascript'>" _
                   + "window.open('" + StrReportPath + "','OpenReport','width=450,height=400,menubar=yes,resizable=yes,status=no,location=no,titlebar=no,scrollbars=yes,modal=yes')</script>"
            ' The key "OpenReport" means a second registration of this key on the same page
            ' request is ignored.
            RegisterStartupScript("OpenReport", strScript)
        Catch
            Throw
        End Try
    End Sub

    'Assigning Values to the Caption by reading the xml file
    Private Sub ProcAsgnValToCaptn(ByRef xmlDoc As XmlDocument)
        Try
            Dim StrAppName As String
            ' The hidden field's first value, the same one used as the menu ID fallback, prefixes
            ' every resource key, as in "<value>_PGCaption".
            StrAppName = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
                ' Each label gets FnAsgnCaptn's result for the xml document, a default English
                ' text, a node key, and the resource CAPTION read for the current language
                ' strlang.
                LTXTPGCaption.Text = FnAsgnCaptn(xmlDoc, "Refinance Interest Rate Detail", "PGCaption", objTdll.FNReadResource(StrAppName & "_PGCaption", strlang, "CAPTION"))
                LTXTRefid.Text = FnAsgnCaptn(xmlDoc, "Refinance ID", "RefID", objTdll.FNReadResource(StrAppName & "_RefID", strlang, "CAPTION"))
                LTXTRefAcctID.Text = FnAsgnCaptn(xmlDoc, "Refinace Acctount ID", "RefAccID", objTdll.FNReadResource(StrAppName & "_RefAccID", strlang, "CAPTION"))
                LTXTBorrwid.Text = FnAsgnCaptn(xmlDoc, "Borrower ID", "BorrwID", objTdll.FNReadResource(StrAppName & "_BorrwID", strlang, "CAPTION"))
                LTXTClamno.Text = FnAsgnCaptn(xmlDoc, "Claim No", "ClaimNo", objTdll.FNReadResource(StrAppName & "_ClaimNO", strlang, "CAPTION"))
                LCBOCyID.Text = FnAsgnCaptn(xmlDoc, "Currency ", "CyID", objTdll.FNReadResource(StrAppName & "_CyID", strlang, "CAPTION"))
                LTTDEffDate_TEXT.Text = FnAsgnCaptn(xmlDoc, "Effect Date", "EffDate", objTdll.FNReadResource(StrAppName & "_EffDate", strlang, "CAPTION"))
                LCBOIRType.Text = FnAsgnCaptn(xmlDoc, "Int.Rate Type", "IRType", objTdll.FNReadResource(StrAppName & "_IRType", strlang, "CAPTION"))
                LCBODurSlabType.Text = FnAsgnCaptn(xmlDoc, "DurSlabType", "DurSlabType", objTdll.FNReadResource(StrAppName & "_DurSlabType", strlang, "CAPTION"))
                LCBOAmtSlabType.Text = FnAsgnCaptn(xmlDoc, "AmtSlabType", "AmtSlabType", objTdll.FNReadResource(StrAppName & "_AmtSlabType", strlang, "CAPTION"))
                LCBOPerSlabType.Text = FnAsgnCaptn(xmlDoc, "PerSlabType", "PerSlabType", objTdll.FNReadResource(StrAppName & "_PerSlabType", strlang, "CAPTION"))
                LTTNROI.Text = FnAsgnCaptn(xmlDoc, "ROI", "ROI", objTdll.FNReadResource(StrAppName & "_ROI", strlang, "CAPTION"))
                LTTNPenalROI.Text = FnAsgnCaptn(xmlDoc, "PenalROI", "PenalROI", objTdll.FNReadResource(StrAppName & "_PenalROI", strlang, "CAPTION"))
                LTTNPenalty.Text = FnAsgnCaptn(xmlDoc, "Penalty", "Penalty", objTdll.FNReadResource(StrAppName & "_Penalty", strlang, "CAPTION"))
                LTTNExpiryROI.Text = FnAsgnCaptn(xmlDoc, "ExpiryROI", "ExpiryROI", objTdll.FNReadResource(StrAppName & "_ExpiryROI", strlang, "CAPTION"))
                LTTNPreClsROI.Text = FnAsgnCaptn(xmlDoc, "PreClsROI", "PreClsROI", objTdll.FNReadResource(StrAppName & "_PreClsROI", strlang, "CAPTION"))
                LTXTDurSlab.Text = FnAsgnCaptn(xmlDoc, "Duration Slab", "DurSlab", objTdll.FNReadResource(StrAppName & "_DurSlab", strlang, "CAPTION"))
                LTXTAmtSlab.Text = FnAsgnCaptn(xmlDoc, "Amount Slab", "AmtSlab", objTdll.FNReadResource(StrAppName & "_AmtSlab", strlang, "CAPTION"))
                LTXTPerSlab.Text = FnAsgnCaptn(xmlDoc, "Percenatage Slab", "PerSlab", objTdll.FNReadResource(StrAppName & "_PerSlab", strlang, "CAPTION"))
                LCHKIsRevActLvl.Text = FnAsgnCaptn(xmlDoc, "IsRevActLvl", "IsRevActLvl", objTdll.FNReadResource(StrAppName & "_IsRevActLvl", strlang, "CAPTION"))
                LTXTGN_IRDetails.Text = FnAsgnCaptn(xmlDoc, "IRDetails", "IRDetails", objTdll.FNReadResource(StrAppName & "_IRDetails", strlang, "CAPTION"))


        Catch
            ' A bare Throw rethrows failures from the caption lookups unchanged to the caller.
            Throw
        End Try
    End Sub
End Class
