' Replacement for the outside framework class WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage: carries the
' entity collection, the screen's dataset (with its schema) and the ERRMSG element in one XML string.
Imports System.IO
Imports System.Xml

Namespace WELNONOFRW.FRW.TTXMLMessage
    Public Class clsXMLMessage
        Public Function FuncSetXMLString(ColnEntVar() As Collection, dsFlds As DataSet, ErrMsg As String) As String
            Dim doc As New XmlDocument
            Dim root = doc.AppendChild(doc.CreateElement("ROOT"))
            Dim ent = root.AppendChild(doc.CreateElement("ENTVAR"))
            If ColnEntVar IsNot Nothing Then
                For Each c As Collection In ColnEntVar
                    If c Is Nothing Then Continue For
                    Dim v = ent.AppendChild(doc.CreateElement("VAR"))
                    CType(v, XmlElement).SetAttribute("NAME", CStr(c("NAME")))
                    Dim val = c("INNERTEXT")
                    v.InnerText = If(val Is Nothing OrElse IsDBNull(val), "", CStr(val))
                Next
            End If
            Dim ds = root.AppendChild(doc.CreateElement("DS"))
            If dsFlds IsNot Nothing Then
                Using sw As New StringWriter
                    dsFlds.WriteXml(sw, XmlWriteMode.WriteSchema)
                    ds.InnerXml = sw.ToString()
                End Using
            End If
            Dim err As New XmlDocument
            err.LoadXml(If(String.IsNullOrEmpty(ErrMsg), "<ERRMSG></ERRMSG>", ErrMsg))
            root.AppendChild(doc.ImportNode(err.DocumentElement, True))
            Return doc.OuterXml
        End Function

        Public Sub FuncGetXMLString(Xml As String, ByRef ColnEntVar() As Collection, ByRef dsFlds As DataSet, ByRef ErrMsg As String, Schema As String)
            Dim doc As New XmlDocument
            doc.LoadXml(Xml)
            Dim vars = doc.SelectNodes("/ROOT/ENTVAR/VAR")
            Dim ent(vars.Count - 1) As Collection
            For i = 0 To vars.Count - 1
                ent(i) = New Collection
                ent(i).Add(vars(i).InnerText, "INNERTEXT")
                ent(i).Add(CType(vars(i), XmlElement).GetAttribute("NAME"), "NAME")
            Next
            ColnEntVar = ent
            Dim data = doc.SelectSingleNode("/ROOT/DS/*")
            Dim ds As New DataSet
            If Not String.IsNullOrEmpty(Schema) Then
                ds.ReadXmlSchema(New StringReader(Schema))
                If data IsNot Nothing Then ds.ReadXml(New StringReader(data.OuterXml), XmlReadMode.IgnoreSchema)
            ElseIf data IsNot Nothing Then
                ds.ReadXml(New StringReader(data.OuterXml), XmlReadMode.ReadSchema)
            End If
            dsFlds = ds
            Dim err = doc.SelectSingleNode("/ROOT/ERRMSG")
            ErrMsg = If(err Is Nothing, "<ERRMSG></ERRMSG>", err.OuterXml)
        End Sub

        ''' <summary>Adds one message under the ERRMSG child named after its type.</summary>
        Public Function FuncAppendMessage(ErrXml As String, MsgId As String, MsgType As String, MsgText As String, Optional Extra As String = "") As String
            Dim doc As New XmlDocument
            doc.LoadXml(If(String.IsNullOrEmpty(ErrXml), "<ERRMSG></ERRMSG>", ErrXml))
            Dim group = doc.DocumentElement.SelectSingleNode(MsgType)
            If group Is Nothing Then group = doc.DocumentElement.AppendChild(doc.CreateElement(MsgType))
            group.AppendChild(doc.CreateElement("MSGID")).InnerText = MsgId
            group.AppendChild(doc.CreateElement("MSGVALUE")).InnerText = MsgText
            Return doc.OuterXml
        End Function
    End Class
End Namespace
