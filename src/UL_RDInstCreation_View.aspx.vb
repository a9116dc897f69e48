' Declares, as WithEvents fields of a System.Web.UI.Page subclass, the controls of one page:
' toolbar and navigation buttons, hidden inputs that carry values between browser and server,
' status-bar table cells, a grid, two Xml controls, and TextBox and Label fields that share
' suffixes for the same data items. ASP.NET assigns each Protected field the markup control whose
' ID matches its name, so a rename done on only one side leaves the field Nothing at runtime.
' WithEvents lets handlers attach to these controls through Handles clauses. The fields at the end
' hold a grid caption and schema, a DataSet, an array of Collections and a flag. They are instance
' fields, so every request builds a new page object and starts with them unset.
Imports System.Xml

Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Data.SqlClient


Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONO.SAM.ClsSecurity
Imports WELNONO.DAL_WELNONO

Imports WELNONOFRW.FRW.TTXMLMessage
Imports OM_DEPOSITS.DEPOSITS_OM
Imports System.Web
Imports TTDateWeb.TTDate
Imports TTtext.FRW
Imports System.Web.Services
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports OM_DEPOSITS.DEPOSITS_OM_TDEPOSITS
Imports DAL_DEPOSITS.DEPOSITS_CONSTANTS

Partial Public Class UL_RDInstCreation_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' HtmlInputButton renders a plain HTML input. Its ServerClick event reaches the server only
    ''' when the markup marks the control runat=server and a handler is wired to it.
    ''' </summary>
    Protected WithEvents btnChildMnu As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' The Xml web control writes an XML document straight into the page output, through an XSLT
    ''' transform when one is set. Xml1 and Xml2 are separate render points, each with its own
    ''' document and transform.
    ''' </summary>
    Protected WithEvents Xml1 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As Global.System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' An HtmlInputHidden value travels inside the posted form. Browser script can change it, and
    ''' server code reads the new string through Value on the next postback.
    ''' </summary>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnDynTlBrChange As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' HtmlInputText returns its Value as posted by the browser, so the value is whatever was typed
    ''' or set by script.
    ''' </summary>
    Protected WithEvents txtGetIt As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents PrevToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnMenuID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScreenID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Hdnxml As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LBLCmpName As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' These cells give server code access to InnerText and InnerHtml. InnerText is HTML-encoded
    ''' when rendered, while InnerHtml is written exactly as given.
    ''' </summary>
    Protected WithEvents tdMenuPath As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBankName As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdPrdDesc As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBusDt As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedBy As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedDate As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecModifiedStatus As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbUsrPnl As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbDatePnl As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbOprTag As Global.System.Web.UI.HtmlControls.HtmlTableCell
    ''' <summary>
    ''' sbProcess is a Label, not a cell, so it renders as a span and is set through Text.
    ''' </summary>
    Protected WithEvents sbProcess As Global.System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_HDU_PK_ID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnGrdRecStatus As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents ADDApplnAddr As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDNomAddrs As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDNominDtls As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNintparam As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNRateofInt As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Assigning SelectedValue a value that is not among Items throws ArgumentOutOfRangeException.
    ''' Reading SelectedValue with nothing selected gives an empty string.
    ''' </summary>
    Protected WithEvents CBOAccType As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOIntDev As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOPrdSplRateID As Global.System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' A CheckBox posts only when checked, and ASP.NET maps an absent entry to Checked False.
    ''' </summary>
    Protected WithEvents CHKAcctLvlAddr As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents CHKIsMinor As Global.System.Web.UI.WebControls.CheckBox
    ''' <summary>
    ''' CheckBoxList allows several items to be selected at once. Reading the choices means looping
    ''' through Items and testing each Selected, because SelectedValue returns only the first
    ''' selected item.
    ''' </summary>
    Protected WithEvents CKLChargeID As Global.System.Web.UI.WebControls.CheckBoxList
    ''' <summary>
    ''' The D-prefixed TextBoxes are separate controls from the VLB ones of the same suffix.
    ''' DVLBGuardBr_ID and DVLBGuardBrID differ only by an underscore, so using the wrong one still
    ''' compiles and binds to a different control.
    ''' </summary>
    Protected WithEvents DLBLPrdID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DTXTBrID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DVLBAcctBrID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DVLBGuardBr_ID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DVLBGuardBrID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DVLBNomin_BrID As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Global anchors name lookup at the root namespace. Without it, WELNONO.Grid would be
    ''' resolved from inside the enclosing WELNONO namespace.
    ''' </summary>
    Protected WithEvents GRDNominDtls As Global.WELNONO.Grid
    ''' <summary>
    ''' VLBApplnLName and VLBApplntLName differ by one letter and are two distinct controls, each
    ''' bound to its own markup ID.
    ''' </summary>
    Protected WithEvents VLBApplnLName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBApplntLName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBCusID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDDCNo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDepAmt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDepDt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDepEffDt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDOB_CUS_tCusMst As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDOB_DEP_tApplntNomneeDetl As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' These two fields also differ only by an underscore and must each match their own markup ID.
    ''' </summary>
    Protected WithEvents VLBGuardBr_ID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBGuardBrID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBGuardID_DEP_tAcctGuardLnk As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBGuardID_DEP_tNominGuardnLnk As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBGuardnReln As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInitial_DEP_tApplntNomneeDetl As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInstallAmt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBIntDevPerc As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' VLBLPrdID is a Label among TextBoxes. Its Text is not part of the posted form and comes back
    ''' on postback only through view state.
    ''' </summary>
    Protected WithEvents VLBLPrdID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VLBMatAmt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBMatDt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBMemLName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBNomin_BrID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBNominID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBNominReln As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBNoofAllowPersn As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBPanNo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBPerdMnth As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBRelnID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBSplAcctType As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBTitle_DEP_tApplntNomneeDetl As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Each VV-prefixed Label shares its suffix with a VLB-prefixed TextBox. A value shown only in
    ''' the Label cannot be read back from the browser's form data.
    ''' </summary>
    Protected WithEvents VTXTAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBAcctBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBAcctCyID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBApplnLName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBApplntLName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBCusID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBDepAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBDepDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBDepEffDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBDOB_DEP_tApplntNomneeDetl As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBGuardBr_ID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBGuardBrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBGuardID_DEP_tAcctGuardLnk As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBGuardID_DEP_tNominGuardnLnk As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBGuardnReln As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBMatAmt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBMatDt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBNomin_BrID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBNominID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBPerdMnth As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBRelnID As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' These Labels hold the page caption and section headings. Their Text is display-only and is
    ''' not posted.
    ''' </summary>
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MinorApplicantDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_NomineeDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_NomineeGuardianDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_DepositDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_SpecialrateInstructions As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_InterestRateDetails As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MaturityDetails As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' btnHidden is an HtmlInputButton like the toolbar buttons. It follows the same ServerClick
    ''' rule when script clicks it.
    ''' </summary>
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' HtmlGenericControl renders whatever tag the markup declares. Setting Visible to False drops
    ''' the element and all its children from the output, so server code cannot read their values on
    ''' the next postback.
    ''' </summary>
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' LVLBAreaCd is the Label and VLBAreaCd the TextBox for the same item, following the L/V
    ''' prefix pairing used by the other fields.
    ''' </summary>
    Protected WithEvents LVLBAreaCd As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VLBAreaCd As Global.System.Web.UI.WebControls.TextBox

    Private designerPlaceholderDeclaration As System.Object

#Region "Global variable declaration part"

    'The below variable used for spliting the querystring parameters
    ''' <summary>
    ''' An unassigned String field is Nothing, not an empty string. The VB = operator treats
    ''' Nothing and "" as equal, but calling a member such as Length or Split on it throws
    ''' NullReferenceException.
    ''' </summary>
    Dim strlang As String

    ' Dataset used for query execution
    ' Holds the error messages and the user defined errors
    ' Flag used to hold the overriding state of the user defined errors
    ' If the message were thrown to inline to INI, HINI save query there may always be return value
    ' other than the ErrMsg and Allow override, so that is collected here
    Dim StrRtnErrMsg As String

    ' Holds the caption of the grid
    Dim StrXmlCaption As String
    ' Holds the schema of the grid
    Dim StrDetXmlSchema As String

    ''' <summary>
    ''' dsFlds is Nothing until assigned. A DataSet can hold any number of DataTables, including
    ''' none, so indexing Tables(0) without checking Tables.Count can throw.
    ''' </summary>
    Dim dsFlds As DataSet
    ' Variable of audit table
    ''' <summary>
    ''' The array is declared without bounds and stays Nothing until ReDim or assignment. Its
    ''' elements are 0-based, but each Collection inside it is 1-based. For example, the first
    ''' item of the first entry is ColnEntVar(0)(1).
    ''' </summary>
    Dim ColnEntVar() As Collection
    ''' <summary>
    ''' A Boolean field starts as False. Because the page object is rebuilt on each request, any
    ''' True set here is lost by the next postback unless it is stored elsewhere.
    ''' </summary>
    Dim IsChildPage As Boolean


#End Region

End Class
