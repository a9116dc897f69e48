' Replacement for the report renderer behind the pages' report libraries (TReportsExt and the other TReport*
' imports), a host program that is not rebuilt here: a screen hands it a report's data (a DataSet kept in the
' session under a report id) and opens its address; it shows a title and, for each table, its columns and rows
' as plain HTML tables.
Namespace TReportsExt
    Public Class ReportViewer
        Implements System.Web.IHttpHandler, System.Web.SessionState.IReadOnlySessionState

        ''' <summary>Keeps a report's data in the session; returns the address that shows it.</summary>
        Public Shared Function FnAddReport(Title As String, Data As DataSet) As String
            Dim id = Guid.NewGuid().ToString("N")
            Data.DataSetName = Title
            System.Web.HttpContext.Current.Session("Report" & id) = Data
            Return System.Web.VirtualPathUtility.ToAbsolute("~/Report.axd") & "?id=" & id
        End Function

        Public ReadOnly Property IsReusable As Boolean Implements System.Web.IHttpHandler.IsReusable
            Get
                Return True
            End Get
        End Property

        Public Sub ProcessRequest(Context As System.Web.HttpContext) Implements System.Web.IHttpHandler.ProcessRequest
            Dim ds = TryCast(Context.Session("Report" & Context.Request.QueryString("id")), DataSet)
            If ds Is Nothing Then
                Context.Response.StatusCode = 404
                Return
            End If
            Dim enc = Function(v As Object) System.Web.HttpUtility.HtmlEncode(If(IsDBNull(v), "", CStr(v)))
            Dim html As New System.Text.StringBuilder
            html.Append("<html><head><title>").Append(enc(ds.DataSetName)).Append("</title></head><body><h1>").Append(enc(ds.DataSetName)).Append("</h1>")
            For Each t As DataTable In ds.Tables
                html.Append("<h2>").Append(enc(t.TableName)).Append("</h2><table><tr>")
                For Each c As DataColumn In t.Columns
                    html.Append("<th>").Append(enc(c.ColumnName)).Append("</th>")
                Next
                html.Append("</tr>")
                For Each r As DataRow In t.Rows
                    html.Append("<tr>")
                    For Each v In r.ItemArray
                        html.Append("<td>").Append(enc(v)).Append("</td>")
                    Next
                    html.Append("</tr>")
                Next
                html.Append("</table>")
            Next
            html.Append("</body></html>")
            Context.Response.ContentType = "text/html"
            Context.Response.Write(html.ToString())
        End Sub
    End Class
End Namespace
