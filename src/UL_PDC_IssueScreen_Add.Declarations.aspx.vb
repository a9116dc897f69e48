' Declares the class-level state of a page class: helper objects created once per page instance, a
' delimiter and an error-message seed, and shared user and date fields. Option Strict Off lets the
' rest of the class use implicit narrowing conversions and late binding.
Option Strict Off
Option Explicit On

Imports TableNames
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI
Imports System
Imports System.Web.Services
Imports System.Math
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.Data
Imports System.Data.SqlClient

Imports System.Web.Script.Services
Imports System.Web.Services.WebService
Imports System.Drawing.Color

Imports TTDataAccess
Imports TTDataAccess.DALHelper
Imports TTUTILITY

Imports WELNONOFRW.FRW.TTTextDate
Imports TTtext.FRW.TTtext
Imports WELNONOFRW.FRW.TTErrorHandler
Imports DataGrids.Grid
Imports WELNONO.SAM.ClsSecurity
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONO.DAL_WELNONO
Imports OM_DEPOSITS.OM_Deposits
Imports TTXMLDATACONVERTER

Imports System.Security.Cryptography

Partial Public Class UL_PDC_IssueScreen_Add
    Inherits System.Web.UI.Page

#Region "Class Level Variables"
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Field initializers run in declaration order, so objUIFunctions must stay above this line or
    ''' this call would find it Nothing.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim dsXML As DataSet = New DataSet
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim objAudTrl As WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial = New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New clsXMLMessage
    ''' <summary>
    ''' Shared members hold one value for the whole application, so every request to this page reads
    ''' whatever any request last assigned.
    ''' </summary>
    Public Shared LoggedUser As String
    Public Shared UserId As String
    Public Shared TxnDate As String
    Public Shared DateTime As String
    Dim ObjOmMgr As New OM_MainPage
    Public Shared BackEndDB As Int32
    Public Shared SupID As String
    Public Shared BusDT As String

    Dim objOMan As New OM_DEPOSITS.OM_Deposits.OM_PDC_IssueScreen
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip

    Dim blnHasChildPage As Boolean = False
    Dim StrOpenPageName As String = "UL_PDC_IssueScreen_Add.aspx"
    Dim StrAddPageName As String = "UL_PDC_IssueScreen_Add.aspx"

#End Region

    ''' <summary>
    ''' The constructor is empty, but the field initializers above still run when it is called,
    ''' before its body.
    ''' </summary>
    Public Sub New()
    End Sub

#Region " Web Form Designer Generated Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

#End Region

End Class
