' Declares the code-behind fields for one Partial piece of the ASP.NET Web Forms page class
' UL_RDInstCreation_Add, which inherits System.Web.UI.Page. The Protected WithEvents fields
' receive the server control instances that the page parser builds from markup, matched by control
' ID, so Handles clauses anywhere in the class can bind to their events. The Private fields hold
' working state for a single request: strings, a DataSet and an array of Collection objects. A new
' page object is built for every request, so these fields begin empty and must be set again within
' that request. Imports statements apply per source file, so imported members such as those of
' System.Drawing.Color and System.Web.HttpContext can be used unqualified only in this part of the
' class.
Imports System.Data.SqlTypes
Imports System.Text
Imports System.Web.UI.WebControls
Imports WELNONO.WELNONO_Events
Imports WELNONOFRW.FRW_BLFunctions
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW.FRW
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Drawing.Color
Imports System.Web.HttpContext
Imports System.Xml.Xsl
Imports System.Web.Security
Imports TTDateWeb.TTControl


Partial Public Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' An HtmlInputButton raises ServerClick only when its markup tag has runat=server. A field
    ''' whose name matches no control ID stays Nothing, so renaming a control in markup without
    ''' renaming its field here leaves the field null.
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
    ''' Xml web controls write an XML document into the output when the page renders, optionally
    ''' passing it through an XSL transform first.
    ''' </summary>
    Protected WithEvents Xml1 As System.Web.UI.WebControls.Xml
    Protected WithEvents Xml2 As System.Web.UI.WebControls.Xml
    Protected WithEvents msgvalue As System.Web.UI.WebControls.Label
    Protected WithEvents btnGHUHidden As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' HtmlInputHidden values travel with the form post and are restored into Value on each
    ''' postback. Unlike the private fields below, these hidden fields keep data from one request to
    ''' the next, and browser script can read and set them.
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
    Protected WithEvents BTNMaturityAmt As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BTNRateofInt As System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' A DropDownList selection is tied to its current items, so binding the list again on a
    ''' postback replaces the items and loses the posted selection.
    ''' </summary>
    Protected WithEvents CBOAcctCyID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOAccType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOIntDev As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOPrdSplRateID As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOSplAcctType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents CBOTitle_DEP_tApplntNomneeDetl As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Checked is restored from the posted form data on each postback.
    ''' </summary>
    Protected WithEvents CHKAcctLvlAddr As System.Web.UI.WebControls.CheckBox
    Protected WithEvents CHKIfExists As System.Web.UI.WebControls.CheckBox
    ''' <summary>
    ''' Labels carry their Text across postbacks in view state rather than in form data, so text set
    ''' in code persists only while view state is enabled.
    ''' </summary>
    Protected WithEvents VTTNInstallAmt As System.Web.UI.WebControls.Label
    Protected WithEvents VTTNPerdMnth As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAcctBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTAcctID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTApplnLName As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTCusID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTDDCNo As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTGuardBr_ID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTGuardBrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTGuardID_DEP_tAcctGuardLnk As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTGuardID_DEP_tNominGuardnLnk As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTGuardnReln As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTNomin_BrID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTNominID As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTNominReln As System.Web.UI.WebControls.Label
    Protected WithEvents VTXTRelnID As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTPGCaption As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MinorApplicantDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_NomineeDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_NomineeGuardianDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_DepositDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_SpecialrateInstructions As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_InterestRateDetails As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MaturityDetails As System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents VTXTAreaCd As System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAreaCd As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' This field's type comes from the TTtext.FRW namespace rather than System.Web, so its members
    ''' are defined by that library.
    ''' </summary>
    Protected WithEvents TXTAreaCd As TTtext.FRW.TTtext

    Private designerPlaceholderDeclaration As System.Object

    'End of the Form Definition form

    'Class level declaration
    ''' <summary>
    ''' In VB.NET one As clause covers every name before it, so both StrSeperator and strlang are
    ''' String. The page object is rebuilt on every request, so these private fields start empty
    ''' each time and must be set again on each postback.
    ''' </summary>
    Private strlang As String
    ''' <summary>
    ''' This field is Nothing until it is assigned, so calling a String method such as Trim on it
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Private StrRtnErrMsg As String   'to display the error message by the used persistant object

    ''' <summary>
    ''' A single As clause types every name before it, so StrXmlCaption and StrDetXmlSchema are both
    ''' String.
    ''' </summary>
    Private StrXmlCaption, StrDetXmlSchema As String      '; Declare Screen Detail eXt Level3 XMl
    ''' <summary>
    ''' This field stays Nothing until a DataSet is created or assigned, so its Tables must not be
    ''' read before that.
    ''' </summary>
    Private dsFlds As DataSet     ' Declare Dataset to
    ''' <summary>
    ''' The parentheses make this an array of Microsoft.VisualBasic.Collection with no bounds yet.
    ''' The array is Nothing until ReDim gives it a size, and each element is Nothing until a
    ''' Collection is created for it. Items in a VB Collection are indexed from 1.
    ''' </summary>
    Private ColnEntVar() As Collection    'Collection instance to get name and textbox
    Private StrScrType As String
    'The Active template screen key and collection for Om Session
    Private IsChildPage As Boolean
    ''' <summary>
    ''' Like the other String fields, this starts as Nothing on each request.
    ''' </summary>
    Private ActionTag As String
    'This is the variable for Checking if the form holds child page
    'Class level declaration

End Class
