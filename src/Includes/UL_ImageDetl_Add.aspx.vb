''' <summary>The applicant's signature image of an account, read only (IMGAppSign on the View screens; Img_* session keys).</summary>
Public Class UL_ImageDetl_Add
    Inherits System.Web.UI.Page

    Protected WithEvents lblKeys As Label
    Protected WithEvents imgSign As System.Web.UI.WebControls.Image
    Protected WithEvents lblMsg As Label

    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim keys As Object() = {CStr(Session("Img_BrID")), CStr(Session("Img_PrdID")), CStr(Session("Img_AcctID")), CStr(Session("Img_Purpose"))}
        lblKeys.Text = Server.HtmlEncode("Branch " & keys(0) & ", product " & keys(1) & ", account " & keys(2) & ", customer " & CStr(Session("Img_CusID")))
        UL_Image_add.ProcShowImage(imgSign, keys)
        If Not imgSign.Visible Then lblMsg.Text = "No image"
    End Sub
End Class
