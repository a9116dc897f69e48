' Holds the state of an ASP.NET page: framework helper objects, an empty XML error-message string,
' an override flag, navigation page names and the server-side handles for its HTML controls. No
' methods are declared here, and every field is created when the page object is constructed, so
' each request starts with fresh instances and default values.
#Region "References"
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports WELNONOFRW.FRW.TTGrid
Imports OM_DEPOSITS.OM_DEPOSITS
Imports System.Data
Imports System.Data.SqlDbType
Imports WELNONOFRW.FRW
Imports TTtext.FRW
Imports System.Xml
Imports System.Web
Imports System.Web.Mail
Imports TTDataAccess.FRW.DB
Imports System.web.ui.WebControls.Image
Imports TTDEVAPP.ModuleTTDev
#End Region

Partial Class UL_ProdCharges_Add
    Inherits System.Web.UI.Page
#Region "Private Member Declarations "
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Field initializers run in declaration order during construction, so objUIFunctions on the
    ''' line above must already exist. The delimiter is therefore fetched once per request, before
    ''' any page event runs.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element, so error text is carried as XML rather than plain text.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Resets to False on every request because the page instance is rebuilt each time.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False

    ' Variables for the Audit Trail Info Developed
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO

    'Included for error message generation

    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage

    'Added for Options Manager Function
    Dim ObjOmMgr As New OM_MainPage
#End Region
    Dim objOMan As New OM_DEPOSITS.OM_DEPOSITS.OM_ProdCharges

#Region "Child Page"
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Relative page names. StrAddPageName matches this page's own file name.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_ProdCharges_View.aspx"
    Dim StrAddPageName As String = "UL_ProdCharges_Add.aspx"

#End Region

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls' server-side events through Handles
    ''' clauses.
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
    ''' <summary>
    ''' Hidden inputs carry values between browser script and server code on each postback.
    ''' </summary>
    Protected WithEvents HDNCommon As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnDynTlBrChange As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtGetIt As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As System.Web.UI.HtmlControls.HtmlInputButton
#End Region

    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl

    'This placeholder declaration is required by the Web Form Designer.
    Private designerPlaceholderDeclaration As System.Object

End Class
