' Declares the server-side half of a web page class: references to its buttons, text boxes,
' labels, hidden fields, div containers and an Xml control, plus helper and data-access objects
' and a few strings and flags. The class body only holds this state and defines no page behaviour
' of its own. Every helper object comes from a field initializer, so a fresh set is built each
' time a page instance is constructed, which ASP.NET does for each request. Initializers run in
' declaration order, and the separator field relies on that.
Option Strict On
Option Explicit On
Imports WELNONOFRW.FRW
Imports TTtext.FRW
Imports TTDataAccess.TTDataAccess
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports DAL_DEPOSITS



Partial Public Class UL_RenewalDetails_View : Inherits System.Web.UI.Page

    ''' <summary>
    ''' ASP.NET assigns these Protected WithEvents fields from the markup controls whose IDs match
    ''' their names. WithEvents lets methods attach to their events through Handles clauses.
    ''' Renaming a field without also renaming the markup ID leaves that field Nothing.
    ''' </summary>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents VLBAcctID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBAccType As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBApplntLName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDepAmt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDepDt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDepEffDt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBIntDevPerc As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBMatAmt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBMatDt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBODInterest As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBOldDepAmt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBPerdDays As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBPerdMnth As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBTotIntDueTo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VTXTBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTPrdID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBAccType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBApplntLName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBDepAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBDepEffDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBMatAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBMatDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBPerdDays As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBPerdMnth As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_AccountDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_DepositDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_SpeciaRateInstructions As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_InterestRateDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MaturityDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    Private designerPlaceholderDeclaration As System.Object

    Private objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' This line needs objUIFunctions to exist already. VB runs field initializers from top to
    ''' bottom, so moving it above the objUIFunctions declaration would call FnGetDelimiter on
    ''' Nothing and throw a NullReferenceException while the page is being constructed.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    ''' <summary>
    ''' The DataSet starts empty and belongs to this page instance only, so nothing in it carries
    ''' over from one request to the next.
    ''' </summary>
    Private dsXML As New DataSet
    ''' <summary>
    ''' It starts as an empty ERRMSG XML element rather than an empty string, so the value is
    ''' well-formed XML from construction onward.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' The flag is False on every new page instance, because fields are rebuilt at each
    ''' construction and are not kept between requests.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Private StrRtnErrMsg As String
    Private StrXmlCaption As String
    Private StrDetXmlSchema As String
    Private objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Private objSecurity As New SAM.ClsSecurity
    Dim ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Private objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Private ObjOmMgr As New OM_MainPage
    Dim objErr As New TTErrorHandler.ErrorHandler
    Dim objTdll As New TTDeveloper.StrManip
    Dim objOMan As New OM_DEPOSITS.DEPOSITS_OM.OM_RenewalDetails
    ''' <summary>
    ''' This flag also starts False for each request, for the same reason.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' It holds this page's own file name, which matches the path in the file header; the next
    ''' field names a separate add page.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_RenewalDetails_View.aspx"
    Dim StrAddPageName As String = "UL_RenewalDetails_Add.aspx"

    ''' <summary>
    ''' The body is empty, but the field initializers above still run when this constructor
    ''' executes, after the base Page constructor. So every helper object exists before any page
    ''' event fires.
    ''' </summary>
    Public Sub New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

End Class
