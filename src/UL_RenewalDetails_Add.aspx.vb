' Declares the server controls and helper objects of a web page, with no page logic: only
' declarations and field initializers, which run in declaration order each time the empty
' constructor builds the page object. Many inputs come in sets sharing a suffix: an L-prefixed
' caption label, the input control itself, often a V-prefixed label, and for a few a TTF-prefixed
' HTML button. ASP.NET creates a fresh page instance per request, so every field below, helper
' objects included, starts over on each request and keeps nothing between postbacks.
Imports DAL_DEPOSITS.UL_DL_Calculations
Imports System.Xml
Partial Public Class UL_RenewalDetails_Add
    Inherits System.Web.UI.Page


#Region "Construction Region for Declarations"

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Declaring a control Protected WithEvents under the same name as its markup ID lets the
    ''' page's generated class assign it, and lets handler methods attach to its events with Handles
    ''' clauses.
    ''' </summary>
    Protected WithEvents btnChildMnu As System.Web.UI.HtmlControls.HtmlInputButton


    Protected WithEvents BtnParent As System.Web.UI.HtmlControls.HtmlInputButton

    ''' <summary>
    ''' L-prefixed labels pair with the input that shares the rest of their name, e.g. LTTNDepAmt
    ''' with TTNDepAmt and LTXTBrID with TXTBrID.
    ''' </summary>
    Protected WithEvents LBTNMaturityAmt As System.Web.UI.WebControls.Label
    Protected WithEvents LBTNROint As System.Web.UI.WebControls.Label
    Protected WithEvents LCBOIntDev As System.Web.UI.WebControls.Label
    Protected WithEvents LCBOPrdSplRateID As System.Web.UI.WebControls.Label
    Protected WithEvents LCHKIsODReq As System.Web.UI.WebControls.Label
    Protected WithEvents LLBLAcctCyID As System.Web.UI.WebControls.Label
    Protected WithEvents LLBLAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents LLBLAccType As System.Web.UI.WebControls.Label
    Protected WithEvents LLBLApplntLName As System.Web.UI.WebControls.Label
    Protected WithEvents LLBLDepDt As System.Web.UI.WebControls.Label
    Protected WithEvents LLBLMatAmt As System.Web.UI.WebControls.Label
    Protected WithEvents LLBLMatDt As System.Web.UI.WebControls.Label
    Protected WithEvents LLBLODInterest As System.Web.UI.WebControls.Label
    Protected WithEvents LLBLOldDepAmt As System.Web.UI.WebControls.Label
    Protected WithEvents LLBLTotIntDueTo As System.Web.UI.WebControls.Label
    Protected WithEvents LTTDDepEffDt_TEXT As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' This is the only input of type TTDateWeb; the other inputs use the TTtext control.
    ''' </summary>
    Protected WithEvents TTDDepEffDt As TTDateWeb.TTControl.TTDateWeb
    Protected WithEvents LTTNDepAmt As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNIntDevPerc As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNPerdDays As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNPerdMnth As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBrID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTOldAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents TTFTXTBrID As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTOldAcctID As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTPrdID As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTNDepAmt As TTtext.FRW.TTtext
    Protected WithEvents TTNIntDevPerc As TTtext.FRW.TTtext
    Protected WithEvents TTNPerdDays As TTtext.FRW.TTtext
    Protected WithEvents TTNPerdMnth As TTtext.FRW.TTtext
    Protected WithEvents TXTBrID As TTtext.FRW.TTtext
    Protected WithEvents TXTOldAcctID As TTtext.FRW.TTtext
    Protected WithEvents TXTPrdID As TTtext.FRW.TTtext
    ''' <summary>
    ''' V-prefixed labels likewise share a suffix with an input, e.g. VTTNDepAmt with TTNDepAmt; not
    ''' every input has one, TTNIntDevPerc and TXTIFSC for instance.
    ''' </summary>
    Protected WithEvents VLBLAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents VLBLAccType As System.Web.UI.WebControls.Label
    Protected WithEvents VLBLApplntLName As System.Web.UI.WebControls.Label
    Protected WithEvents VLBLMatAmt As System.Web.UI.WebControls.Label
    Protected WithEvents VLBLMatDt As System.Web.UI.WebControls.Label
    Protected WithEvents VLBLOldDepAmt As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDepEffDt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNDepAmt As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNPerdDays As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNPerdMnth As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTOldAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_AccountDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_RenewalDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_SpecialRateInstructions As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_InterestRateDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MaturityDetails As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents LTXTRPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents TXTRPrdID As TTtext.FRW.TTtext
    ''' <summary>
    ''' DTXTRPrdID is a plain ASP.NET TextBox, unlike the TTtext inputs around it.
    ''' </summary>
    Protected WithEvents DTXTRPrdID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VTXTRPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents TTFTXTRPrdID As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents CBOonMaturity As System.Web.UI.WebControls.DropDownList
    Protected WithEvents LCBOonMaturity As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTIFSC As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTIFSCAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBankName As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTBrName As System.Web.UI.WebControls.Label
    Protected WithEvents TXTIFSC As TTtext.FRW.TTtext
    Protected WithEvents TXTIFSCAcctID As TTtext.FRW.TTtext
    Protected WithEvents TXTBankName As TTtext.FRW.TTtext
    Protected WithEvents TXTBrName As TTtext.FRW.TTtext
    Protected WithEvents LTTNaddDepAmt As System.Web.UI.WebControls.Label
    Protected WithEvents TTNaddDepAmt As TTtext.FRW.TTtext
    Protected WithEvents VTTNaddDepAmt As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' A hidden input, so its value goes back to the server with each postback without being shown
    ''' on the page.
    ''' </summary>
    Protected WithEvents Hdnint_type As System.Web.UI.HtmlControls.HtmlInputHidden

    Protected WithEvents LTXTURNNO As System.Web.UI.WebControls.Label
    Protected WithEvents TXTURNNO As TTtext.FRW.TTtext
    Protected WithEvents LTXTUINO As System.Web.UI.WebControls.Label
    Protected WithEvents TXTUINO As TTtext.FRW.TTtext
    Protected WithEvents LTXTMICR As System.Web.UI.WebControls.Label
    Protected WithEvents TXTMICR As TTtext.FRW.TTtext

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region
    Private objUIFunctions As New clsUIFunctions()
    ''' <summary>
    ''' Depends on objUIFunctions already being constructed; VB runs field initializers top to
    ''' bottom, so moving this line above objUIFunctions would call FnGetDelimiter on Nothing and
    ''' throw a NullReferenceException while the page is built.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Private strlang As String
    Private dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG XML element rather than Nothing.
    ''' </summary>
    Private StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Private blnAllowOverride As Boolean = False

    Private StrRtnErrMsg As String
    Private StrXmlCaption As String
    Private StrDetXmlSchema As String
    ''' <summary>
    ''' Unlike dsXML, this DataSet has no New and stays Nothing until something assigns it.
    ''' </summary>
    Private dsFlds As DataSet

    ''' <summary>
    ''' Each of these helpers is created with New per page instance, so none is shared between
    ''' requests.
    ''' </summary>
    Private objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Private objSecurity As New WELNONO.SAM.ClsSecurity
    Private ObjWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO
    Private objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Private ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' An array of Collection declared without bounds, so it is Nothing until sized or assigned.
    ''' </summary>
    Private ColnEntVar() As Collection
    Private StrScrType As String
    Private objOMan As New OM_DEPOSITS.DEPOSITS_OM.OM_RenewalDetails
    Private IsChildPage As Boolean
    Private ActionTag As String
    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private lines above.
    ''' </summary>
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip

    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' StrAddPageName matches this page's own file name, while StrOpenPageName names a different
    ''' page.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_RenewalDetails_View.aspx"
    Dim StrAddPageName As String = "UL_RenewalDetails_Add.aspx"

#End Region

    ''' <summary>
    ''' Calling New runs the field initializers above, in declaration order, before its empty body;
    ''' an exception in any of them, such as from FnGetDelimiter, surfaces here as a failure to
    ''' construct the page.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
