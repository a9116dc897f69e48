' Runs the page's component setup during Init, before Load; on failure it logs the exception,
' saves an error message to session and redirects to the shared error page.
#Region "Imports"
Imports WELNONOFRW
#End Region

Partial Public Class UL_RDInstCreation_View
    Inherits System.Web.UI.Page

#Region "Event:Page_Init"
    'Event called before page load,page level objects initiation 
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            ' The message must be in session before the redirect, because the error page reads it
            ' on a separate request.
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

End Class
