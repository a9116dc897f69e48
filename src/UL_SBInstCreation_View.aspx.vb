Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.Text
Imports System.Xml.XPath
Imports System.Xml.Xsl
Partial Public Class UL_SBInstCreation_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' ASP.NET binds each of these fields to the markup control whose ID matches the field name
    ''' exactly. Renaming a field or changing its type here must be mirrored in the .aspx, and each
    ''' control needs runat="server". The fields are Protected because the page class generated from
    ''' the markup derives from this one and assigns them. WithEvents lets handler methods attach to
    ''' these controls with a Handles clause.
    ''' </summary>
    Protected WithEvents btnChildMnu As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' These six buttons are HtmlInputButton controls like btnChildMnu. HtmlInputButton raises its
    ''' ServerClick event on the server only when the browser posts the form back through that
    ''' control. A click handled only by client script never reaches this class.
    ''' </summary>
    Protected WithEvents BtnParent As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnClose As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHome As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLogout As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnExit As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnHelp As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnGetIt As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' An Xml control applies its transform to its document while the page renders. The document
    ''' and transform must therefore be set before rendering; later changes do not appear.
    ''' </summary>
    Protected WithEvents Xml1 As System.Web.UI.WebControls.Xml
    ''' <summary>
    ''' Xml2 renders separately from Xml1, with its own document and transform, so setting one
    ''' control's source has no effect on the other. The same render-time rule applies.
    ''' </summary>
    Protected WithEvents Xml2 As System.Web.UI.WebControls.Xml
    ''' <summary>
    ''' A Label writes its Text into the page without HTML encoding. Any text placed here that came
    ''' from input or data must be encoded first, or its markup becomes part of the page.
    ''' </summary>
    Protected WithEvents msgvalue As System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' A hidden input's value comes back from the posted form on each postback. It holds what the
    ''' browser submitted, which client script may have changed since the server rendered it.
    ''' </summary>
    Protected WithEvents HDNCommon As System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Each hidden input from here to hdnGrdRecStatus follows the same posted-value rule as
    ''' HDNCommon. Server code reading them gets whatever text the browser last submitted.
    ''' </summary>
    Protected WithEvents HdnScrType As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgvalue As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtGetIt As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnToolHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents PrevToolTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnErrMsgTxt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnMenuID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HdnScreenID As System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' A hidden input's value travels to the browser in the rendered page and back in each post. A
    ''' large value in Hdnxml enlarges both the response and every postback.
    ''' </summary>
    Protected WithEvents Hdnxml As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LBLCmpName As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' An HtmlTableCell's InnerText is HTML-encoded when rendered, but InnerHtml is written as-is.
    ''' Setting either one replaces the cell's existing child content.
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
    ''' <summary>
    ''' HDN_HDU_PK_ID comes back from the posted form like the other hidden inputs. Any key read
    ''' from it is client-supplied text, not a value the server kept.
    ''' </summary>
    Protected WithEvents HDN_HDU_PK_ID As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_URL As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDNDisableAll As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnGrdRecStatus As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents ADDApplnAddr As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents ADDNomAddrs As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDNominDtls As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNintparam As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNRateofInt As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' An unchecked box sends nothing in the post. On postback, Checked is therefore set false for
    ''' any box the browser did not submit as checked.
    ''' </summary>
    Protected WithEvents CHKAcctLvlAddr As System.Web.UI.WebControls.CheckBox
    Protected WithEvents CHKIsMinor As System.Web.UI.WebControls.CheckBox
    Protected WithEvents CHKMinBalnWaiver As System.Web.UI.WebControls.CheckBox
    ''' <summary>
    ''' A TextBox's Text is refilled from the posted form on postback. When ReadOnly is set, the
    ''' posted value is ignored and the previous Text is kept.
    ''' </summary>
    Protected WithEvents VLBAcctCyID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBAltID As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' VLBApplnLName and VLBApplntLName differ by one letter and are separate controls. The wrong
    ''' one compiles without error.
    ''' </summary>
    Protected WithEvents VLBApplnLName As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBApplntLName As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBAreaCd As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBCusID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDDCNo As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDepDt As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' VLBDOB_CUS_tCusMst and VLBDOB_DEP_tApplntNomneeDetl are distinct controls. Reading one in
    ''' place of the other compiles but returns the wrong field's value.
    ''' </summary>
    Protected WithEvents VLBDOB_CUS_tCusMst As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBDOB_DEP_tApplntNomneeDetl As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' VLBGuardBr_ID and VLBGuardBrID differ only by an underscore and bind to different markup
    ''' controls. The same care applies to the two GuardID fields below, which differ only in their
    ''' suffix.
    ''' </summary>
    Protected WithEvents VLBGuardBr_ID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBGuardBrID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBGuardID_DEP_tAcctGuardLnk As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBGuardID_DEP_tNominGuardnLnk As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBGuardnReln As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBInitial_DEP_tApplntNomneeDetl As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBIntDevPerc As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' VLBLPrdID is a Label, not a TextBox, so its text is not part of the posted form. It survives
    ''' a postback only through view state.
    ''' </summary>
    Protected WithEvents VLBLPrdID As System.Web.UI.WebControls.Label
    Protected WithEvents VLBMemLName As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBNomin_BrID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBNominID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBNominReln As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBNoofAllowPersn As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBPanNo As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBRelnID As System.Web.UI.WebControls.TextBox
    Protected WithEvents VLBTitle_DEP_tApplntNomneeDetl As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' These Labels are not posted back either. Their Text is restored only from view state, and is
    ''' lost if view state is disabled for them.
    ''' </summary>
    Protected WithEvents VTXTAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTBrID As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Each VV-prefixed Label here except VVLBAcctBrID has a VLB-prefixed TextBox with the same
    ''' remaining name. They are still independent controls, and setting one never updates the
    ''' other.
    ''' </summary>
    Protected WithEvents VVLBAcctBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBAcctCyID As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBApplnLName As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBApplntLName As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBCusID As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBDepDt As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBGuardBr_ID As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBGuardBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBGuardID_DEP_tAcctGuardLnk As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBGuardID_DEP_tNominGuardnLnk As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBGuardnReln As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBNomin_BrID As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBNominID As System.Web.UI.WebControls.Label
    Protected WithEvents VVLBRelnID As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' LTXTPGCaption and the LTXTGN labels are Labels too. Text set on them is rendered without
    ''' encoding and kept across postbacks only through view state.
    ''' </summary>
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MinorApplicantDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_NomineeDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_NomineeGuardianDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_DepositDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_SpecialRateInstructions As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_InterestrateDetails As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Setting Visible to false on these div controls removes them and all their children from the
    ''' rendered page. Client script then cannot find them, unlike hiding them with a style.
    ''' </summary>
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl

    ''' <summary>
    ''' This field is Private and not WithEvents, so the generated page class cannot assign it. No
    ''' markup control is bound to it.
    ''' </summary>
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' These strings are instance fields. A new page object is built for every request, so they
    ''' start as Nothing on each request and do not carry values from one postback to the next.
    ''' </summary>
    Private strlang As String
    Private StrRtnErrMsg As String
    Private StrXmlCaption As String
    Private StrDetXmlSchema As String
    Private StrScrType As String

End Class
