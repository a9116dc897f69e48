' Declares the server controls and the per-instance fields of one web page class; the class is
' partial, and this part holds only declarations and an empty InitializeComponent, with no page
' logic. ASP.NET builds a new page object for each request, so every field here starts again from
' its initializer on each request, postbacks included. Several fields create framework helper
' objects at construction, and StrSeperator takes its value from one of them.
Imports System.Web
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlDbType

Imports OM_DEPOSITS

Imports WELNONOFRW
Imports WELNONOFRW.FRW

Imports WELNONO.SAM
Imports TTDateWeb.FRW.TTDateFunctions
Partial Public Class UL_ProductEnt_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' WithEvents lets methods of this class handle these buttons' events through Handles clauses.
    ''' ASP.NET fills a protected field only when its name matches the ID of a control in the page
    ''' markup, so renaming one of these fields without renaming the control leaves it Nothing.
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
    Protected WithEvents TTFTTNPrdID As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents LTXTPrdTopLvl As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNLnPeriodYrs As System.Web.UI.WebControls.Label
    Protected WithEvents LBTNIntParameters As System.Web.UI.WebControls.Label
    Protected WithEvents HDNInterPrdId As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LTTNLnPeriodMns As System.Web.UI.WebControls.Label
    Protected WithEvents CHKIsMinBaln As System.Web.UI.WebControls.CheckBox
    Protected WithEvents CHKIsIntDev As System.Web.UI.WebControls.CheckBox
    Protected WithEvents VCBOPrdType As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTPrdShrtDesc As System.Web.UI.WebControls.Label
    Protected WithEvents CBOBalnType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents LCHKIsReqMinIntDue As System.Web.UI.WebControls.Label
    Protected WithEvents CBOPrdType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents HDNOprnBranch As System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' TXTPrdShrtDesc and the other TTtext fields use the TTtext.FRW.TTtext control type, not the
    ''' standard TextBox that DTXTPrdTopLvl uses. Code that reads or sets them has to go through
    ''' that type's own members.
    ''' </summary>
    Protected WithEvents TXTPrdShrtDesc As TTtext.FRW.TTtext
    Protected WithEvents TTFTXTPrdTopLvl As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents VTTNMinIntDueDay As System.Web.UI.WebControls.Label
    Protected WithEvents TTNLnPeriodDays As TTtext.FRW.TTtext
    Protected WithEvents DTXTPrdTopLvl As System.Web.UI.WebControls.TextBox
    Protected WithEvents TTNMonthBalnDays As TTtext.FRW.TTtext
    Protected WithEvents CHKHasRepatriate As System.Web.UI.WebControls.CheckBox
    Protected WithEvents TXTPrdName As TTtext.FRW.TTtext
    Protected WithEvents LTTNPreClsDev As System.Web.UI.WebControls.Label
    Protected WithEvents TTNNoofWithDrwl As TTtext.FRW.TTtext
    Protected WithEvents LCHKHasRepatriate As System.Web.UI.WebControls.Label
    Protected WithEvents TTNODIntAllowPerd As TTtext.FRW.TTtext
    Protected WithEvents LCHKIsMinBaln As System.Web.UI.WebControls.Label
    Protected WithEvents CHKPerdAllowOverride As System.Web.UI.WebControls.CheckBox
    Protected WithEvents TTNPreClsDev As TTtext.FRW.TTtext
    Protected WithEvents LTXTPrdName As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAlterId As System.Web.UI.WebControls.Label
    Protected WithEvents LCBOPrdType As System.Web.UI.WebControls.Label
    Protected WithEvents VCBOPrdCatgry As System.Web.UI.WebControls.Label
    Protected WithEvents LCBOAcctTxnEntrySeq As System.Web.UI.WebControls.Label
    Protected WithEvents TTFTXTAlterId As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents LTTNODIntAllowPerd As System.Web.UI.WebControls.Label
    Protected WithEvents CHKIsReqMinIntDue As System.Web.UI.WebControls.CheckBox
    Protected WithEvents LMULPrdDesc As System.Web.UI.WebControls.Label
    Protected WithEvents LTTNNoofWithDrwl As System.Web.UI.WebControls.Label
    Protected WithEvents CHKIsReqMonthBaln As System.Web.UI.WebControls.CheckBox
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_ProductNature As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_IntRelatedDet As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MonBalTypeDet As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MatDepDet As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl

    Private designerPlaceholderDeclaration As System.Object

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Field initializers run in the order the fields are declared, so objUIFunctions has to stay
    ''' above StrSeperator. If the two lines were swapped, FnGetDelimiter would be called on Nothing
    ''' and creating the page would throw.
    ''' </summary>
    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' The delimiter comes from the "GetIt" key at the moment the page object is built, so it is
    ''' read again on every request.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim strlang As String
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG XML element instead of an empty string, so the value is
    ''' well-formed XML before any message is added to it.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Starts False on every request because the page object is rebuilt each time. A value set
    ''' during one request does not carry over to the next.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim StrRtnErrMsg As String

    Dim StrXmlCaption As String

    'Declare a Var of StrDetxmlSchema
    Dim StrDetXmlSchema As String

    ''' <summary>
    ''' Unlike dsXML, this DataSet is not created here. It stays Nothing until some code assigns it,
    ''' so reading it before then throws.
    ''' </summary>
    Dim dsFlds As DataSet
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity
    'Declare Object of DAL_WELNONO Class
    Dim ObjWELNONO As New WELNONO.DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage

    ''' <summary>
    ''' Declares an array of Collection without giving it a size, so the array itself is Nothing
    ''' until it is sized or assigned.
    ''' </summary>
    Dim ColnEntVar As Collection()

    'declaration of OMobject
    Dim objOMan As New DEPOSITS_OM.OM_ProductEntity

    'Declaring a variable to hold the state of Page Status
    Dim IsChildPage As Boolean
    ''' <summary>
    ''' Has no initializer, so it is Nothing until set, and string comparisons need to allow for
    ''' that.
    ''' </summary>
    Dim ActionTag As String
    ''' <summary>
    ''' Like the other helper objects declared with New, this one is created again for each request
    ''' and is not shared between requests or users.
    ''' </summary>
    Dim objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Dim objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = False
    ''' <summary>
    ''' Both page names are plain relative file names and not full URLs, so any navigation built
    ''' from them resolves against the folder of the current page.
    ''' </summary>
    Dim StrOpenPageName As String = "UL_ProductEnt_View.aspx"
    Dim StrAddPageName As String = "UL_ProductEnt_Add.aspx"
End Class
