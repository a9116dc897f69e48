' Runs component setup during page initialization; on failure it logs the exception and redirects
' to a shared error page.
#Region "Imports Directives"
Imports WELNONOFRW.FRW.TTErrorHandler
Imports System.Data.SqlClient
Imports WELNONOFRW
#End Region

Partial Public Class UL_ProductEnt_Add
    Inherits System.Web.UI.Page

#Region "PageInit Event"

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception

            ExceptionManager.Publish(ex)
            ' The message goes into session state because the redirect below begins a new request.
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)


            Response.Redirect("/Includes/TTErrPage.aspx")

        End Try

    End Sub

#End Region


End Class
