''' <summary>The top menu: the screens the user's job role may open, each with MID, SCR, MPT and ACR.</summary>
Public Class UI_MainMenu
    Inherits System.Web.UI.Page

    Protected WithEvents phMenu As PlaceHolder
    Protected WithEvents lblUser As Label

    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' CStr turns a missing session value into an empty string, so an absent user id redirects
        ' too.
        If CStr(Session("evUsrId")) = "" Then
            ' False keeps the request from ending here, so the Return is what stops the menu being
            ' built.
            Response.Redirect("/UI_login.aspx", False)
            Return
        End If
        lblUser.Text = Session("evUsrId") & " - " & Session("evBrName") & " - " & Session("evBusnsDt")
        For Each r As DataRow In New OM_MainPage().FnGetScreens(CStr(Session("evJobRole"))).Rows
            Dim link As New HyperLink
            link.Text = CStr(r("MenuName"))
            ' Only MenuPath is URL-encoded; the other values go into the query string as they
            ' stand.
            link.NavigateUrl = r("link") & "?ACR=" & r("AccessRights") & "&MID=" & r("MId") & "&SCR=" & r("ScrId") & "&MPT=" & Server.UrlEncode(CStr(r("MenuPath")))
            phMenu.Controls.Add(New System.Web.UI.LiteralControl("<li>"))
            phMenu.Controls.Add(link)
            phMenu.Controls.Add(New System.Web.UI.LiteralControl("</li>"))
        Next
    End Sub
End Class
