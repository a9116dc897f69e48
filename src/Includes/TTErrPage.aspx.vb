''' <summary>The error page every screen's catch block sends the user to; shows Session("TTErrMsg").</summary>
Public Class TTErrPage
    Inherits System.Web.UI.Page

    Protected WithEvents lblErr As Label

    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblErr.Text = Server.HtmlEncode(CStr(Session("TTErrMsg")))
    End Sub
End Class
