' Declares the state of a web page's code-behind class: helper objects built fresh for each page
' instance, a delimiter, an empty error message element, two flags, this page's file name and the
' name of a companion add page, and the server controls the page exposes. Option Strict Off
' permits late binding and implicit narrowing conversions throughout the class.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

Imports TTClientWeb.BIZ
Imports OM_DEPOSITS
Imports DAL_DEPOSITS
Imports OM_DEPOSITS.OM_DEPOSITS
Imports DAL_DEPOSITS.DAL_DEPOSITS

Partial Public Class UL_PrdIRDetail_View
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object
#End Region
#Region "String Defintion"
    ''' <summary>
    ''' These initializers run in declaration order each time the page object is constructed, before
    ''' the body of New, so every request gets its own instances.
    ''' </summary>
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objOMan As New OM_PrdIRDetl
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Relies on objUIFunctions being declared above. If this line were moved earlier,
    ''' objUIFunctions would still be Nothing and construction would fail.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element rather than an empty string.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Defaults to False until code sets it.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrXmlCaption As String

    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim blnHasChildPage As Boolean = False

    ''' <summary>
    ''' Holds this page's own file name, next to the file name of the matching add page.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_PrdIRDetail_View.aspx"
    Dim StrAddPageName As String = "UL_PrdIRDetail_Add.aspx"

    ''' <summary>
    ''' Protected WithEvents lets ASP.NET bind each field to the markup control with the same ID and
    ''' lets handlers use Handles clauses.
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
    Protected WithEvents msgvalue As System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents HDNCommon As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtGetIt As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents VVLBAmtSlab As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBDurSlab As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBPerSlab As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBROI As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_IRDetails As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl
#End Region

    ''' <summary>
    ''' Empty body. The field initializers above still run as part of this constructor.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
