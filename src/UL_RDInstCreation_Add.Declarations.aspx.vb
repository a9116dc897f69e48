' Declares the page-level state that the other parts of this partial page class share: helper,
' data-access, audit, security, XML-message and error-handling objects, all created when the page
' instance is constructed, plus a delimiter string, an error-message XML string and two page file
' names. No logic runs here beyond these field initialisers.
Imports System.Xml
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.UI
Imports TTUtility.Utility
Imports System.Data
Imports WELNONO.DAL_WELNONO
Imports WELNONOFRW.FRW.TTXMLMessage
Imports TTDataAccess.DataAccess
Imports TTConstant.Constant
Imports WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
Imports TTDeveloperFramework.Developer
Imports System.Web.Services.Description
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper

Imports DEPOSITS.BLTDSDepAcctCreation
Imports DEPOSITS.BlBLLockDeposit
Imports DEPOSITS.DLTDSDepAcctCreation
Imports DEPOSITS.DLPBTrnx
Imports TTUtility
Imports TTSession.SessionManager
Imports System.Data.OleDb
Imports OM_DEPOSITS.DEPOSITS_OM
Imports DAL_DEPOSITS.DEPOSITS_DAL

Partial Public Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page

    Public Sub New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Public objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Filled from objUIFunctions during construction, which works only because field initialisers
    ''' run in declaration order, so objUIFunctions must stay declared above this line.
    ''' </summary>
    Public StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim dsXML As New DataSet
    ''' <summary>
    ''' Starts as an empty ERRMSG element.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim ds As DataSet
    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Dim objSecurity As New WELNONO.SAM.ClsSecurity

    ' Bind object of DB Business Layer , using which you can call DB methods
    Dim ObjWELNONO As New DAL_WELNONO.clsWELNONO

    Dim objXmlMsg As New clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage

    Public objOMan As New OM_DepAcctCreation

    Public objErr As New ErrorHandler

    Dim objTdll As New StrManip
    Dim objEncoder As New Encoder

    Public blnHasChildPage As Boolean = True
    Public StrOpenPageName As String = "UL_RDInstCreation_View.aspx"
    Public StrAddPageName As String = "UL_RDInstCreation_Add.aspx"

    Public ObjDAL As New DAL_SAMCommon
    Dim StrSQLQry As String
    Dim ObjDs As DataSet

End Class
