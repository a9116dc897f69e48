Imports System.IO
Imports System.Xml.Linq

''' <summary>Business options of an operation: its settlement options, its GL heads and the grid that shows them.</summary>
Public Class clsTTBusnsOptions
    ''' <summary>The settlement option of an operation as XML with its schema: no table when the operation has no
    ''' settlement option, a table with no row when it has none of that id.</summary>
    Public Function Func_SAM_sSelOptionName(UniqName As String, SetlmntID As String, OprID As String, MnuId As String) As String
        Dim ds As New DataSet
        If CInt(Db.Scalar("SELECT count(*) FROM SAM_tSetlmntOptn WHERE OprID = @p0", OprID)) > 0 Then
            ds.Tables.Add(Db.Table("SELECT SetlmntID, SetlmntName, GLHeadIdCD, GLHeadID, GLHeadGrp, AutoCr, IDHID, VchType FROM SAM_tSetlmntOptn WHERE OprID = @p0 AND SetlmntID = @p1", OprID, SetlmntID))
        End If
        Using sw As New StringWriter
            ds.WriteXml(sw, XmlWriteMode.WriteSchema)
            Return sw.ToString()
        End Using
    End Function

    ''' <summary>The business-option grid of an operation: XMLDet1..3 (its rows) and XMLID.</summary>
    Public Function Fn_SAM_sGetGridXML(UniqName As String, OprID As String, MnuId As String) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add(Db.Table("SELECT XMLDet1, XMLDet2, XMLDet3, XMLID FROM SAM_tOprGrid WHERE OprID = @p0", OprID))
        Return ds
    End Function

    ''' <summary>The GL heads of an operation, in order, with WaiveAllowed.</summary>
    Public Function Fn_SAM_sSelOprsOptions(UniqName As String, OprID As String) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add(Db.Table("SELECT GLHeadName, WaiveAllowed FROM SAM_tOprGLHead WHERE OprID = @p0 ORDER BY SlNo", OprID))
        Return ds
    End Function

    ''' <summary>"A,B" as grid columns "A:200px:Right:A,B:200px:Right:B,".</summary>
    Public Function Fn_BuildClmStr(BusnColumns As String) As String
        Return String.Concat(Split(BusnColumns, ",").Where(Function(c) Trim(c) <> "").Select(Function(c) Trim(c) & ":200px:Right:" & Trim(c) & ","))
    End Function

    ''' <summary>A grid definition from "Caption:Width:Align:Column,..." over the rows at DataId.</summary>
    Public Function Fn_BOCtrlXML(GridId As String, Columns As String, DataId As String, Optional a As Object = Nothing, Optional b As Object = Nothing, Optional c As Object = Nothing) As String
        Dim grid As New XElement("GRID", New XAttribute("ID", GridId), New XAttribute("DATA", DataId))
        For Each col In Split(Columns, ",").Where(Function(x) x <> "")
            Dim p = Split(col, ":")
            grid.Add(New XElement("COL", New XAttribute("CAPTION", p(0)), New XAttribute("WIDTH", p(1)), New XAttribute("ALIGN", p(2)), New XAttribute("NAME", p(3))))
        Next
        Return grid.ToString(SaveOptions.DisableFormatting)
    End Function
End Class
