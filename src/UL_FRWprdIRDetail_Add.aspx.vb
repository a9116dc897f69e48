' Holds the per-request state of an ASP.NET page for adding records. That state includes helper,
' security, audit-trail, XML-message and error-handling objects, message and mode fields, and
' server-side references to the page's buttons, text inputs, labels and div containers. Field
' initializers run in declaration order each time the page class is instantiated, so each request
' gets fresh helper objects. Option Strict Off lets code in this class use late binding and
' implicit narrowing conversions without compile errors.
Option Strict Off
Imports system.Web.UI.WebControls
Imports System.Xml
Imports System.Xml.XPath
Imports Core.DO_UL.clsCommon
Imports Core.DO_UL.clsUL_FRWprdIRDetails
Imports Core.DO_UL.clsUL_ACCcls
Imports TTClass
Imports System.Web.Mail
Imports System.Web.UI
Imports TTTextControl
Imports TTWebDateControl
Imports OM_DEPOSITS.OM_DEPOSITS
Imports DAL_DEPOSITS.DL_DEPOSITS
Imports System.Data.SqlClient
Imports TTDataAccess
Imports TTTDLL
Imports DO_Depostis

Partial Public Class UL_FRWprdIRDetail_Add
    Inherits System.Web.UI.Page

    '-----------------------------------------------------------------
    'Date Created: 31-Aug-2007
    'Date Modified: 05-Oct-2007
    'Description: Add Screen
    '-----------------------------------------------------------------

#Region "variables declarations"

    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' This value is read from objUIFunctions, which works only because Visual Basic runs field
    ''' initializers top to bottom. Declaring this field above objUIFunctions would make
    ''' FnGetDelimiter run on Nothing and throw a NullReferenceException while the page is
    ''' constructed.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as a well-formed XML element with no content rather than Nothing, so string handling
    ''' on it does not meet a null reference before any error is recorded.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Defaults to False on every request, because each request builds a new page instance, so an
    ''' override stays off unless page logic sets it.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim dsFlds As DataSet
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    Dim ObjWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is assigned or given a size with
    ''' ReDim, and indexing it before then throws.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    Dim objOMan As New OM_FRWprdIRDetl
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    ''' <summary>
    ''' Starts False for each request, so the page counts as having no child page unless this is
    ''' set.
    ''' </summary>
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' StrAddPageName matches this page's own file name, while StrOpenPageName names the view page
    ''' that shares the same name stem.
    ''' </summary>
    Private StrOpenPageName As String = "UL_FRWprdIRDetail_View.aspx"
    Private StrAddPageName As String = "UL_FRWprdIRDetail_Add.aspx"
#End Region

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

#End Region

#Region "form variables"

    ''' <summary>
    ''' WithEvents allows handlers to attach through Handles clauses; each field stays Nothing
    ''' unless the page markup declares a server control with the same ID.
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
    ''' Each TTFTXT button shares its suffix with a TXT text control and a VTXT label declared
    ''' below, for AmtSlab, DurSlab, PerSlab, Refid, RefAcctID, Borrwid and Clamno.
    ''' </summary>
    Protected WithEvents TTFTXTAmtSlab As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTDurSlab As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTPerSlab As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTRefid As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTRefAcctID As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTBorrwid As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTClamno As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' ROI, PenalROI, Penalty and ExpiryROI each have a matching VTTN label among these
    ''' declarations, while PreClsROI has none.
    ''' </summary>
    Protected WithEvents TTNExpiryROI As TTtext.FRW.TTtext
    Protected WithEvents TTNPenalROI As TTtext.FRW.TTtext
    Protected WithEvents TTNPenalty As TTtext.FRW.TTtext
    Protected WithEvents TTNPreClsROI As TTtext.FRW.TTtext
    Protected WithEvents TTNROI As TTtext.FRW.TTtext
    Protected WithEvents TXTAmtSlab As TTtext.FRW.TTtext
    Protected WithEvents TXTDurSlab As TTtext.FRW.TTtext
    Protected WithEvents TXTPerSlab As TTtext.FRW.TTtext
    Protected WithEvents TXTRefid As TTtext.FRW.TTtext
    Protected WithEvents TXTRefAcctID As TTtext.FRW.TTtext
    Protected WithEvents TXTBorrwid As TTtext.FRW.TTtext
    Protected WithEvents TXTClamno As TTtext.FRW.TTtext
    Protected WithEvents VCBOCyID As System.Web.UI.WebControls.Label
    Protected WithEvents VCBOIRType As System.Web.UI.WebControls.Label
    Protected WithEvents VGRDGrdIRDET As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDEffDate_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNROI As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAmtSlab As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTDurSlab As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTPerSlab As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTRefid As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTRefAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBorrwid As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTClamno As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_IRDetails As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Both divs are server-side HtmlGenericControl containers, so their visibility and attributes
    ''' can be changed from code.
    ''' </summary>
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents VTTNPenalROI As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNPenalty As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNExpiryROI As System.Web.UI.WebControls.Label

#End Region

    '-----------------------------------------------------------------
    ' Form Level functions and tag level functions are defined in partial classes
    '-----------------------------------------------------------------

End Class
