Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Services
Imports System.Web.HttpServerUtility
Imports System.Math

Imports System.Data.SqlClient

Imports TTUtils
Imports TTConst
Imports TTDateWeb.MvDateControls.WebDate
Imports WELNONOFRW


Partial Public Class UL_SBInstCreation_View
    Inherits System.Web.UI.Page

	''' <summary>
	''' Init runs before Load, so a failure here is caught before any account, applicant or nominee
	''' details are shown.
	''' </summary>
	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		Try
			InitializeComponent()
		Catch ex As Exception
			' The exception is logged before the message is built, so it is still recorded if
			' building the message throws.
			FRW.TTErrorHandler.ExceptionManager.Publish(ex)
			' Inside a Catch block, Err holds the number and description of the caught exception.
			' The message goes into Session because the error page is served by a new request
			' after the redirect and cannot see this page's state.
			Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
			' The path is rooted at the site, so it does not depend on this page's folder.
			' Redirect ends the current response, so nothing after the Catch runs for this
			' request.
			Response.Redirect("/Includes/TTErrPage.aspx")
		End Try
	End Sub

End Class
