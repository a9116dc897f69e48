' Replacement for the outside framework classes WELNONOFRW.FRW.TTDeveloper.StrManip and .Encoder:
' resource look-up in the SAM_tResource table, XML to DataSet, and the encoding of multi-line text.
Imports System.IO
Imports System.Web

Namespace WELNONOFRW.FRW.TTDeveloper
    Public Class StrManip
        Public Const DefaultLanguage As String = "EN"

        ''' <summary>The text of a caption or message in a language; "" for an unknown key.</summary>
        Public Function FNReadResource(Key As String, Lang As String, Kind As String) As String
            If String.IsNullOrEmpty(Lang) Then Lang = DefaultLanguage
            Dim text = StubDb.Scalar("SELECT ResText FROM SAM_tResource WHERE ResKey = @p0 AND ResType = @p1 ORDER BY LangId = @p2 DESC, LangId = @p3 DESC LIMIT 1", Key, Kind, Lang, DefaultLanguage)
            Return If(text Is Nothing OrElse IsDBNull(text), "", CStr(text))
        End Function

        Public Function FnXMLToDS(Xml As String, Schema As String) As DataSet
            Dim ds As New DataSet
            If Not String.IsNullOrEmpty(Schema) Then ds.ReadXmlSchema(New StringReader(Schema))
            If Not String.IsNullOrEmpty(Trim(Xml)) Then ds.ReadXml(New StringReader(Xml))
            Return ds
        End Function
    End Class

    Public Class Encoder
        Public Function Encode(Text As String) As String
            Return HttpUtility.HtmlEncode(Text).Replace(vbCr, "&#13;").Replace(vbLf, "&#10;").Replace("'", "&#39;")
        End Function

        Public Function Decode(Text As String) As String
            Return HttpUtility.HtmlDecode(Text)
        End Function
    End Class
End Namespace
