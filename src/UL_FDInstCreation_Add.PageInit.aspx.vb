' Runs the page's component setup during Init; if that throws, it publishes the exception, stores
' an error message in session, and redirects to the shared error page.
Imports System.IO.File
Imports System.Web.UI
Imports TTtext
Imports OM_DEPOSITS.DEPOSITS
Imports DAL_DEPOSITS.DEPOSITS
Imports System.Data.OleDb
Imports System.Drawing.Color
Imports TTDataAccess.TTDataAccess
Imports System.EventArgs
Imports WELNONOFRW.FRW.TTErrorHandler
Imports TTDateWeb.FRW.TTDateWeb
Imports TTDateWeb.FRW

Partial Public Class UL_FDInstCreation_Add
    Inherits Page

    Private Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        Try
            Me.InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' The session value is set before the redirect so that the error page can read it.
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
