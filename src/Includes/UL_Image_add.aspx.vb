''' <summary>
''' The applicant's signature image of an account (IMGAppSign on the account screens): the account comes in the session
''' keys Img_Purpose, Img_BrID, Img_PrdID, Img_AcctID, Img_CusID; the uploaded image is kept in DEP_tAcctImage.
''' </summary>
Public Class UL_Image_add
    Inherits System.Web.UI.Page

    Protected WithEvents lblKeys As Label
    Protected WithEvents imgSign As System.Web.UI.WebControls.Image
    Protected WithEvents fupImage As FileUpload
    Protected WithEvents btnUpload As Button
    Protected WithEvents lblMsg As Label

    Protected ReadOnly Property Keys As Object()
        Get
            Return {CStr(Session("Img_BrID")), CStr(Session("Img_PrdID")), CStr(Session("Img_AcctID")), CStr(Session("Img_Purpose"))}
        End Get
    End Property

    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblKeys.Text = Server.HtmlEncode("Branch " & Keys(0) & ", product " & Keys(1) & ", account " & Keys(2) & ", customer " & CStr(Session("Img_CusID")))
        ' Without an account id, the upload button is disabled for this request.
        If CStr(Keys(2)) = "" Then lblMsg.Text = "Open an account first" : btnUpload.Enabled = False
        ProcShowImage(imgSign, Keys)
    End Sub

    Private Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click
        ' The server checks again, because the click handler still runs whenever the button posts
        ' back.
        If Not fupImage.HasFile OrElse CStr(Keys(2)) = "" Then lblMsg.Text = "Choose an image" : Return
        ' Deleting before inserting keeps at most one image per branch, product, account and
        ' purpose, so an upload replaces the old image.
        Db.Exec("DELETE FROM DEP_tAcctImage WHERE BrID = @p0 AND PrdID = @p1 AND AcctID = @p2 AND Purpose = @p3", Keys)
        ' CusID, the content type, the raw bytes, the session user and the date in
        ' Global_asax.DateFormat (no time) fill @p4 to @p8.
        Db.Exec("INSERT INTO DEP_tAcctImage (BrID, PrdID, AcctID, Purpose, CusID, ContentType, ImgData, ModifiedBy, ModifiedDate) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)",
                Keys(0), Keys(1), Keys(2), Keys(3), CStr(Session("Img_CusID")), fupImage.PostedFile.ContentType, fupImage.FileBytes, CStr(Session("evUsrId")), Format(Now, Global_asax.DateFormat))
        lblMsg.Text = "Image saved"
        ProcShowImage(imgSign, Keys)
    End Sub

    ''' <summary>Shows the stored image of the account, if any, inline.</summary>
    Public Shared Sub ProcShowImage(Img As System.Web.UI.WebControls.Image, Keys As Object())
        ' Shared, so UL_ImageDetl_Add calls it with its own Image control and keys.
        Dim dt = Db.Table("SELECT ContentType, ImgData FROM DEP_tAcctImage WHERE BrID = @p0 AND PrdID = @p1 AND AcctID = @p2 AND Purpose = @p3", Keys)
        Img.Visible = dt.Rows.Count > 0
        ' Only the first row is shown. It is embedded as a base64 data URL with its stored content
        ' type, so no separate image request is needed.
        If Img.Visible Then Img.ImageUrl = "data:" & CStr(dt.Rows(0)(0)) & ";base64," & Convert.ToBase64String(CType(dt.Rows(0)(1), Byte()))
    End Sub
End Class
