Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.HttpServerUtility
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb

Imports DAL_DEPOSITS.DEPOSITS_DAL.ClsCommon
Imports DAL_DEPOSITS
Imports DAL_DEPOSITS.DEPOSITS_DAL.ClsSB_DepAcctInstCrt
Imports DAL_DEPOSITS.DEPOSITS_DAL.clsCommon.clsDDLFill
Imports DAL_DEPOSITS.DEPOSITS_DAL.DDCVALD

Imports OM_DEPOSITS.DEPOSITS_OM.OM_DepAcctCreation

Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports TTDataAccess
Imports TTDataAccess.DataAccess
Imports System.Text


Partial Class UL_SBInstCreation_Add
    Inherits Page

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Declared with Dim at class level, these fields are Private to the page instance; ASP.NET
    ''' creates a new page object for each request, so their values are lost between postbacks
    ''' unless they are stored elsewhere.
    ''' </summary>
    Dim strlang As String
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' Holds Nothing until a DataSet is assigned, so any use before then must check for Nothing.
    ''' </summary>
    Dim dsFlds As DataSet

    ''' <summary>
    ''' This array is Nothing until it is sized with ReDim, and each element is Nothing until
    ''' assigned.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    ''' <summary>
    ''' A Boolean field defaults to False until it is explicitly set.
    ''' </summary>
    Dim IsChildPage As Boolean
    Dim ActionTag As String

End Class
