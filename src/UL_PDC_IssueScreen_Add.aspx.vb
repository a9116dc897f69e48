' Declares the server-side fields through which the page reaches the controls on its form. These
' include HTML input buttons and hidden inputs, ASP.NET labels and text boxes, an Xml control, two
' grids, and custom text and date controls. When the page is built, ASP.NET assigns each Protected
' field to the markup control with the same ID. A field renamed here without its markup ID being
' renamed stays Nothing at run time. WithEvents lets event handlers attach to these fields through
' Handles clauses.
#Region "Imports.."
Imports System
Imports System.Xml
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Security
Imports System.DBNull
Imports System.Xml.XPath
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpServerUtility
Imports System.Security.Cryptography
Imports System.Globalization '' To Remove Exsisting Formated Data
Imports WELNONOFRW
Imports TTDateWeb
Imports OM_DEPOSITS.OM_Deposits

#End Region

Partial Public Class UL_PDC_IssueScreen_Add
    Inherits System.Web.UI.Page

#Region "Controls"

    ''' <summary>
    ''' Each field's declared type must match the control its markup tag creates, or the page fails
    ''' when the control tree is built.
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
    ''' <summary>
    ''' Hidden input values post back with the form, so these fields carry state between client
    ''' script and server code across round trips.
    ''' </summary>
    Protected WithEvents HDNCommon As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnHdnErrMsg As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnToolHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents PrevToolTxt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Hdnxml As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents sbOprTag As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents sbProcess As Global.System.Web.UI.WebControls.Label
    Protected WithEvents HdnStrTag As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_HDU_PK_ID As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HDN_URL As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnGrdRecStatus As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Declared through the Global-rooted TTtext.FRW path, so an imported namespace holding a
    ''' like-named type cannot change which type is bound.
    ''' </summary>
    Protected WithEvents TTNEMIAmt As Global.TTtext.FRW.TTtext
    Protected WithEvents TTNFromChequeNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TTNToChequeNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TTNTotalChequeAmount As Global.TTtext.FRW.TTtext
    Protected WithEvents TTNTotalPDCChequeAmount As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBankName As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTBrID As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTDraweeBranch As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTMemLName As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTNo_Bank As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPDCReceiptRefNo As Global.TTtext.FRW.TTtext
    Protected WithEvents TXTPrdID As Global.TTtext.FRW.TTtext
    ''' <summary>
    ''' Both grids use the same root-namespace Grid type. Global is required here because a Grid
    ''' declared inside WELNONO or an imported namespace would otherwise shadow it.
    ''' </summary>
    Protected WithEvents GRDBankDetails As Global.WELNONO.Grid
    Protected WithEvents GRDDetails As Global.WELNONO.Grid
    ''' <summary>
    ''' Each button's name ends with the name of the grid it sits beside, such as btnAddToGRDDetails
    ''' and GRDDetails; keep the pair in step when renaming.
    ''' </summary>
    Protected WithEvents btnAddToGRDBankDetails As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnAddToGRDDetails As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TTFTXTAcctID As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Controls prefixed L, D and V around one base name form a Label, TextBox and Label set, such
    ''' as LTXTMICRNO, DTXTMICRNO and VTXTMICRNO; rename the whole set together.
    ''' </summary>
    Protected WithEvents LTXTMICRNO As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DTXTMICRNO As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VTXTMICRNO As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTBRSPrdId As Global.TTtext.FRW.TTtext
    Protected WithEvents LTXTBRSPrdId As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DTXTBRSPrdId As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VTXTBRSPrdId As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' TTFTXT-prefixed buttons share their suffix with a text field, as TTFTXTBRSPrdId does with
    ''' TXTBRSPrdId, so the two names move together.
    ''' </summary>
    Protected WithEvents TTFTXTBRSPrdId As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents TXTBRSAcctId As Global.TTtext.FRW.TTtext
    Protected WithEvents LTXTBRSAcctId As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DTXTBRSAcctId As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VTXTBRSAcctId As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTFTXTBRSAcctId As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents LTXTECSAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTECSAcctID As Global.TTtext.FRW.TTtext
    Protected WithEvents VTXTECSAcctID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTAcctHLDName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTAcctHLDName As Global.TTtext.FRW.TTtext
    Protected WithEvents VTXTAcctHLDName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DTXTDraweeBranch As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents TTFTXTBranchName As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents HDN_ExpiryDate As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents LTXTECS As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TXTECSAccttype As Global.TTtext.FRW.TTtext
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTFTXTECS As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents DTXTECSAccttype As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents HdnchequeStatus As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' These labels carry a _TEXT suffix that the date control TTDToChequeDt lacks, so matching by
    ''' suffix alone will not pair them with it.
    ''' </summary>
    Protected WithEvents LTTDToChequeDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VTTDToChequeDt_TEXT As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TTDToChequeDt As Global.TTDateWeb.TTControl.TTDateWeb

    ''' <summary>
    ''' Typed as plain Object and declared without WithEvents, so no control events can be handled
    ''' through this field.
    ''' </summary>
    Private designerPlaceholderDeclaration As System.Object

#End Region

#Region "Variable Declaration"

#End Region

End Class
