' Declares the server-side part of an ASP.NET page: HTML input buttons and two Xml controls bound
' with WithEvents, plus page-level fields that create helper objects and hold per-request state
' such as error XML, flags and page file names. Each field initializer runs when the page instance
' is constructed, in declaration order.
Imports System
Imports System.Data
Imports System.Math
Imports System.ComponentModel
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.HTMLControls
Imports System.Web
Imports System.EventArgs
Imports WELNONOFRW.FRW.TTCommon.CommonUtils
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONO.SAM
Imports WELNONO.DAL_WELNONO
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTFlatFile
Imports WELNONOFRW.FRW.TTXMLMessage
Imports System.Web.Services
Imports System.Security.Cryptography
Imports System.Text
Imports TTtext

Partial Public Class UL_ProductEnt_View
    Inherits System.Web.UI.Page

#Region "  Web Form Designer Generated Code  "
    
    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' WithEvents lets handler methods attach to these buttons with a Handles clause.
    ''' </summary>
    Protected WithEvents btnChildMnu As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents Xml1 As System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As System.Web.UI.WebControls.Xml

    Private designerPlaceholderDeclaration As System.Object

#End Region
    'Object Declaration
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Field initializers run top to bottom, so objUIFunctions above must already exist when this
    ''' runs; moving this line above it would call FnGetDelimiter on Nothing.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than Nothing, so it can be used as XML before any
    ''' error text is set.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' Unlike dsXML, this is never created here and stays Nothing until something assigns it.
    ''' </summary>
    Dim dsFlds As DataSet
    Dim objAudTrl As New DAL_AuditTrial
    Dim objSecurity As New ClsSecurity
    Dim ObjWELNONO As New clsWELNONO
    Dim objXmlMsg As New clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' Declared without a size, so the array is Nothing until assigned.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim objErr As New ErrorHandler
    Dim IsChildPage As Boolean
    Dim objTdll As New StrManip
    Dim objOMan As New OM_DEPOSITS.DEPOSITS_OM.OM_ProductEntity
    Dim objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder

    Dim blnHasChildPage As Boolean = False
    Dim StrOpenPageName As String = "UL_ProductEnt_View.aspx"
    Dim StrAddPageName As String = "UL_ProductEnt_Add.aspx"

End Class
