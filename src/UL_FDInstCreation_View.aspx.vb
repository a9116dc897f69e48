' Declares the code-behind for an ASP.NET page: server-side references to the page's HTML and Web
' controls, plus a few private fields for per-request state. ASP.NET assigns each Protected field
' the control in the page markup whose ID matches the field name. WithEvents lets methods attach
' to control events through Handles clauses. The page instance is created anew on each request, so
' the private fields start empty every time and do not survive a postback.
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Partial Public Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "
    ''' <summary>
    ''' The HtmlInputButton fields map to input elements marked runat="server". Their ServerClick
    ''' events can be handled here, and their Disabled and Visible properties can be set before
    ''' rendering.
    ''' </summary>
    Protected WithEvents btnChildMnu As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnParent As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Xml controls render an XML document or string, optionally through an XSLT transform, exactly
    ''' where they sit in the markup.
    ''' </summary>
    Protected WithEvents Xml1 As System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Hidden inputs carry strings between browser script and server code. Their Value is posted
    ''' back with the form, so a value set here during one request can be read on the next postback.
    ''' </summary>
    Protected WithEvents HDNCommon As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtGetIt As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents PrevToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnMenuID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScreenID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Hdnxml As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LBLCmpName As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' HtmlTableCell fields let the server change the text or attributes of td elements marked
    ''' runat="server", for example through InnerText or InnerHtml.
    ''' </summary>
    Protected WithEvents tdMenuPath As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBankName As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdPrdDesc As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tdBusDt As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedBy As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbModifiedDate As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecStatus As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbRecModifiedStatus As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbUsrPnl As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbDatePnl As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbOprTag As System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbProcess As System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_HDU_PK_ID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnDynTlBrChange As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_URL As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNDisableAll As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnGrdRecStatus As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents ADDApplnAddr As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDNomAddrs As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDNominDtls As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNintparam As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNRateofInt As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' DropDownList selections are restored from view state and posted form data on postback, so
    ''' any list reloading should happen only when the request is not a postback. Otherwise the
    ''' user's choice is lost.
    ''' </summary>
    Protected WithEvents CBOAccType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOIntDev As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOonMaturity As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOPayModeID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOPrdSplRateID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOSplAcctType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CHKAcctLvlAddr As System.Web.UI.WebControls.CheckBox
    Protected WithEvents CHKAutoRenwl As System.Web.UI.WebControls.CheckBox
    Protected WithEvents CHKIsMinor As System.Web.UI.WebControls.CheckBox
    ''' <summary>
    ''' In a CheckBoxList, each item's Selected flag must be read item by item, because SelectedItem
    ''' returns only the first checked entry.
    ''' </summary>
    Protected WithEvents CKLChargeID As System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents DLBLPrdID As System.Web.UI.WebControls.TextBox
    Protected WithEvents LTXTGuardBr_ID As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' These fields come in groups that share a suffix, such as GuardBr_ID,
    ''' GuardID_DEP_tNominGuardnLnk and RelnID. Each group pairs a TTtext control with Label
    ''' controls, plus a TextBox for GuardBr_ID, and a button declared further down. Renaming one
    ''' member of a group means renaming the matching control ID in the markup.
    ''' </summary>
    Protected WithEvents TXTGuardBr_ID As Global.TTtext.FRW.TTtext
    Protected WithEvents DTXTGuardBr_ID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VTXTGuardBr_ID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGuardID_DEP_tNominGuardnLnk As System.Web.UI.WebControls.Label
    Protected WithEvents TXTGuardID_DEP_tNominGuardnLnk As Global.TTtext.FRW.TTtext
    Protected WithEvents VTXTGuardID_DEP_tNominGuardnLnk As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTRelnID As System.Web.UI.WebControls.Label
    Protected WithEvents TXTRelnID As Global.TTtext.FRW.TTtext
    Protected WithEvents VTXTRelnID As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Each TTF button is named after a TTtext field from the group above, so its markup ID must
    ''' keep matching that field's name.
    ''' </summary>
    Protected WithEvents TTFTXTGuardBr_ID As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTGuardID_DEP_tNominGuardnLnk As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTRelnID As System.Web.UI.HtmlControls.HtmlInputButton

    ''' <summary>
    ''' Holds no control and is never assigned.
    ''' </summary>
    Private designerPlaceholderDeclaration As System.Object
#End Region

#Region "Class Level Declarations"
    ''' <summary>
    ''' Class-level Dim fields are Private and are reset on every request. Any value that must
    ''' outlast a postback has to be stored in view state, session or a hidden field.
    ''' </summary>
    Dim strlang As String
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' Stays Nothing until assigned, so it must be checked before its Tables collection is used.
    ''' </summary>
    Dim dsFlds As DataSet
    ''' <summary>
    ''' An array of VB Collection objects. It is Nothing until ReDim sizes it, and each element is
    ''' Nothing until a New Collection is assigned to it.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim StrScrType As String
    ''' <summary>
    ''' Defaults to False on each request until code sets it.
    ''' </summary>
    Dim IsChildPage As Boolean
#End Region


End Class
