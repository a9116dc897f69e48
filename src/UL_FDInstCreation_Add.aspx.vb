' Declares the server-side control references for an ASP.NET page, along with a few private
' per-request fields: strings, a DataSet, an array of Collection objects and two flags. The class
' inherits System.Web.UI.Page, so ASP.NET creates a new instance on every request. The private Dim
' fields therefore start at their default values each time. Any value that must survive a postback
' has to travel in one of the hidden input fields declared below or in control state.
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports TTLOSS.FRW.TTErrorHandler
Imports TTLOSS.FRW.TTDeveloper
Imports WELNONO.DAL_WELNONO
Imports WELNONOFRW.FRW.TTXMLMessage
Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI
Imports WELNONO.SAM.ClsSecurity
Imports DEPOSITS.DEPOSITS_OM
Imports DEPOSITS.DEPOSITS_DAL
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports TTDateWeb.TTControl


Partial Public Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page

#Region " VARIABLE DECLARATION "
    ''' <summary>
    ''' A WithEvents field lets a method attach to this control's events through a Handles clause.
    ''' Each field must stay Protected and keep the exact name of the control ID in the markup,
    ''' because ASP.NET assigns the control instance to the field with that name.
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
    ''' Xml1 and Xml2 are Xml web controls, which write an XML document into the page output,
    ''' optionally transformed by an XSLT stylesheet, at the spot where the control sits in the
    ''' markup.
    ''' </summary>
    Protected WithEvents Xml1 As System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' HtmlInputHidden values are posted back with the form and restored on the next request.
    ''' Fields like this are therefore the way to carry values between postbacks, unlike the private
    ''' Dim fields, which reset on every request.
    ''' </summary>
    Protected WithEvents HDNCommon As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnPageQryStrVal As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScrType As System.Web.UI.HtmlControls.HtmlInputHidden

    ''declaration of Object for Seperator letter
    Dim strlang As String
    '' For having XML file as Dataset
    '' Flag variable for check whether the values can be override
    '' to store error msg
    Dim StrRtnErrMsg As String
    '' for storing the Caption Msg
    Dim StrXmlCaption As String
    '' for storing the Detail Xml Schema
    Dim StrDetXmlSchema As String
    Protected WithEvents HdnErrMsgvalue As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' txtGetIt is a visible HtmlInputText. Its Value is whatever the user typed at post time, so
    ''' code reading it must expect an empty string as well as unchecked input.
    ''' </summary>
    Protected WithEvents txtGetIt As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents PrevToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnMenuID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScreenID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Hdnxml As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndt As System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' dsFlds is Nothing until some code assigns a DataSet to it in the current request. Touching
    ''' its Tables before that raises a NullReferenceException.
    ''' </summary>
    Dim dsFlds As DataSet
    Protected WithEvents LBLCmpName As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' HtmlTableCell fields need their td elements to carry runat="server" and matching IDs. Code
    ''' can then set InnerText, which is HTML-encoded, or InnerHtml, which is written as is.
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
    ''' <summary>
    ''' sbProcess is a Label, not a table cell like the sb fields around it, so it is set through
    ''' its Text property.
    ''' </summary>
    Protected WithEvents sbProcess As System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As System.Web.UI.HtmlControls.HtmlInputHidden

    ''Collection variable to hold entity frmvariable
    Dim ColnEntVar() As Collection

    ''' <summary>
    ''' StrScrType holds its value only for the current request. To reuse it after a postback it
    ''' must be written to a hidden field and read back.
    ''' </summary>
    Dim StrScrType As String
    Protected WithEvents hdnGrdRecStatus As System.Web.UI.HtmlControls.HtmlInputHidden

#End Region

#Region " Web Form Designer Generated Code "

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' IsChildPage starts as False and ActionTag as Nothing on every request, because the Page
    ''' instance is new each time.
    ''' </summary>
    Dim IsChildPage As Boolean
    Dim ActionTag As String


    ''' <summary>
    ''' An HtmlInputButton raises ServerClick on postback. A handler attached with Handles on that
    ''' event runs only when the button is rendered with runat="server".
    ''' </summary>
    Protected WithEvents ADDApplnAddr As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDNomAddrs As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDNominDtls As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNintparam As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNMaturityAmt As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNRateofInt As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Label.Text set from code is kept in view state, so it survives postbacks unless view state
    ''' is turned off for the control or the page.
    ''' </summary>
    Protected WithEvents VCBOPayModeID As System.Web.UI.WebControls.Label
    Protected WithEvents VGRDNominDtls As System.Web.UI.WebControls.Label
    Protected WithEvents VHDNApplicantAdd As System.Web.UI.WebControls.Label
    Protected WithEvents VHDNNomAddr As System.Web.UI.WebControls.Label
    Protected WithEvents VLBLApplntLName As System.Web.UI.WebControls.Label
    Protected WithEvents VLBLMatAmt As System.Web.UI.WebControls.Label
    Protected WithEvents VLBLMatDt As System.Web.UI.WebControls.Label
    Protected WithEvents VLBLMemLName As System.Web.UI.WebControls.Label
    Protected WithEvents VLBLPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDepDt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDepEffDt_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTDDOB_DEP_tApplntNomneeDetl_TEXT As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNDepAmt As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNNoofAllowPersn As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNPerdDays As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNPerdMnth As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAcctBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTDSAgentID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTApplnLName As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTCusID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTDDCNo As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' VTXTGuardBr_ID and VTXTGuardBrID differ only by the underscore. Each is bound to its own
    ''' control ID, so renaming either one means changing the markup to match.
    ''' </summary>
    Protected WithEvents VTXTGuardBr_ID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTGuardBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTGuardID_DEP_tAcctGuardLnk As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTGuardID_DEP_tNominGuardnLnk As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTGuardnReln As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTNomin_BrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTNominID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTNominReln As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTRelnID As System.Web.UI.WebControls.Label

#End Region

#Region " STRING DEFINATION "

#End Region

    '' For Metadata storage 
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' The LTXTGN labels get their Text from code like any other Label. An unset Text renders an
    ''' empty span, not a missing element.
    ''' </summary>
    Protected WithEvents LTXTGN_MinorApplicantDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_NomineeDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_NomineeGuardianDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_Depositdetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_Specialrateinstructions As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_Interestratedetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MaturityDetails As System.Web.UI.WebControls.Label

    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' divDet and divKeyF use HtmlGenericControl, the type ASP.NET gives server-side elements such
    ''' as div that have no dedicated class. Setting Visible to False leaves the element out of the
    ''' output entirely.
    ''' </summary>
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents LLBLPeriodInt As System.Web.UI.WebControls.Label
    Protected WithEvents LLBInterestAmt As System.Web.UI.WebControls.Label

    Protected WithEvents LCBOINTTYPE As System.Web.UI.WebControls.Label
    Protected WithEvents VCBOINTTYPE As System.Web.UI.WebControls.Label
    Protected WithEvents LCBOACTION As System.Web.UI.WebControls.Label
    Protected WithEvents VCBOACTION As System.Web.UI.WebControls.Label
    Protected WithEvents LMULRejRemarks As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTMICR As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' TTFTXTMICR is typed as HtmlInputButton. The field type must match the control the markup
    ''' creates under that ID, or binding the field fails when the page is built.
    ''' </summary>
    Protected WithEvents TTFTXTMICR As System.Web.UI.HtmlControls.HtmlInputButton


    ''' <summary>
    ''' LTXTREF_NO follows the same binding rule as the labels above: its markup element must have
    ''' runat="server" and this ID.
    ''' </summary>
    Protected WithEvents LTXTREF_NO As System.Web.UI.WebControls.Label

End Class
