' Stands in for the bank's sign-in service, which is not rebuilt: it takes a seeded user id, fills the
' session keys every screen reads from the user, branch and bank tables, and opens the menu.
Public Class UI_login
    Inherits System.Web.UI.Page

    Protected WithEvents txtUsrId As TextBox
    Protected WithEvents btnLogin As Button
    Protected WithEvents lblMsg As Label

    ''' <summary>Opening the sign-in page signs out: the session ends.</summary>
    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not IsPostBack Then Session.Clear()
    End Sub

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Dim dt = Db.Table("SELECT u.UsrId, u.JobRole, u.LangId, b.BrId, b.BrName, b.BrCyId, b.DefLangId, b.BusnsDt, k.BnkName, k.CmpName, k.PrdDesc " &
                          "FROM SAM_tUser u JOIN SAM_tBranch b ON b.BrId = u.BrId CROSS JOIN SAM_tBank k WHERE UPPER(u.UsrId) = UPPER(@p0)", Trim(txtUsrId.Text))
        If dt.Rows.Count = 0 Then
            lblMsg.Text = "Unknown user id"
            Return
        End If
        Dim r = dt.Rows(0)
        Session.Clear()
        For Each key In {"UsrId", "JobRole", "BrId", "BrName", "BrCyId", "BrDefLangId", "BusnsDt", "BnkName", "CmpName", "PrdDesc"}
            Session("ev" & key) = CStr(r(If(key = "BrDefLangId", "DefLangId", key)))
        Next
        Session("evUsrBrwLang") = r("LangId")
        Session("evLogDt") = Format(Now.Date, Global_asax.DateFormat)
        Session("evLogTime") = Now.TimeOfDay.ToString()
        Session("evDateTime") = Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString()
        Response.Redirect("/UI_MainMenu.aspx", False)
    End Sub
End Class
