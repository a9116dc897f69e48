' Declares the state of an ASP.NET page class: the HTML and web controls bound from its markup,
' hidden fields and buttons, and helper objects created for each page instance. Every field
' initializer runs when the page is constructed, in declaration order, so a field that depends on
' another field must stay below it. The two page-name fields at the end hold the file names of a
' view page and of this add page.
#Region "Imports"
Imports System.Data.SqlClient
Imports System.Collections.ObjectModel

Imports TTtext
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTDateWeb.TTControl
Imports System.Web.Configuration
Imports WELNONOFRW.FRW
Imports System.Data.OleDb


#End Region

Partial Class UL_PrdIRDetail_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

#End Region

    ''' <summary>
    ''' Field initializers run ahead of this empty body, so each page instance, and so each request,
    ''' gets its own fresh helper objects and data set.
    ''' </summary>
    Public Sub New()
    End Sub

    Dim objUIFunctions As New clsUIFunctions

    ''' <summary>
    ''' Uses objUIFunctions, which must be created first; moving that declaration below this line
    ''' would leave it Nothing and throw while the page is being constructed.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Protected WithEvents lets ASP.NET bind each field to the markup control with the same ID,
    ''' and lets handlers attach to it through Handles clauses.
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
    ''' Hidden inputs round-trip their values between browser and server across postbacks.
    ''' </summary>
    Protected WithEvents HDNCommon As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As System.Web.UI.HtmlControls.HtmlInputHidden

    Protected WithEvents btnHdnErrMsg As System.Web.UI.HtmlControls.HtmlInputButton

    ''' <summary>
    ''' A TTtext control, unlike the plain Label fields that follow it.
    ''' </summary>
    Protected WithEvents TXTPrdID As Global.TTtext.FRW.TTtext
    Protected WithEvents VCBOCyID As System.Web.UI.WebControls.Label
    Protected WithEvents VCBOIRType As System.Web.UI.WebControls.Label
    Protected WithEvents VGRDGrdIRDET As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDEffDate_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNROI As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAmtSlab As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTDurSlab As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTPerSlab As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_IRDetails As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents VTTNPenalROI As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNPenalty As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNExpiryROI As System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Starts as an empty ERRMSG element, not as an empty string.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' Unlike dsXML, this is left as Nothing and must be assigned before it is read.
    ''' </summary>
    Dim dsFlds As DataSet

    Dim objAudTrl As New TTAuditTrail.DAL_AuditTrial()
    Dim objSecurity As New SAM.ClsSecurity()
    Dim ObjWELNONO As New DAL_WELNONO.clsWELNONO()
    Dim objXmlMsg As New TTXMLMessage.clsXMLMessage()
    Dim ObjOmMgr As New OM_MainPage()

    ''' <summary>
    ''' An array of Collection that stays Nothing until it is sized.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String

    Dim objOMan As New OM_DEPOSITS.OM_DEPOSITS.OM_PrdIRDetl()
    Dim IsChildPage As Boolean
    Dim ActionTag As String
    Dim objErr As New TTErrorHandler.ErrorHandler
    Dim objTdll As New TTDeveloper.StrManip
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Page file names kept as strings, one for the view page and one for this add page.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_PrdIRDetail_View.aspx"
    Dim StrAddPageName As String = "UL_PrdIRDetail_Add.aspx"

End Class
