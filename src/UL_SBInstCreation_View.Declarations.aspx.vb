' Declares the page-level state of a web page class: helper, data-access, security, audit and
' message objects, a separator string, flags and two page names, all created as fields of each new
' page instance.
Imports WELNONO.DAL_WELNONO
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTXMLMessage
Imports System.Data
Imports OM_DEPOSITS.DEPOSITS_OM
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class UL_SBInstCreation_View
    Inherits System.Web.UI.Page

#Region "Page Level Variables"

    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Field initializers run in declaration order, so this needs objUIFunctions declared above it;
    ''' moved higher, the call would run on Nothing.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Dim dsXML As New DataSet
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Dim objAudTrl As New DAL_AuditTrial
    Dim objSecurity As New SAM.ClsSecurity
    Dim ObjWELNONO As clsWELNONO = New clsWELNONO
    Dim objXmlMsg As clsXMLMessage = New clsXMLMessage
    Dim ObjOmMgr As OM_MainPage = New OM_MainPage
    'Variable for Error object
    Dim objErr As New ErrorHandler
    Dim objTdll As New StrManip
    Dim objOMan As OM_DEPOSITS.DEPOSITS_OM.OM_DepAcctCreation = New OM_DEPOSITS.DEPOSITS_OM.OM_DepAcctCreation
    Dim objEncoder As New Encoder
    Dim blnHasChildPage As Boolean = True

    Dim StrOpenPageName As String = "UL_SBInstCreation_View.aspx"
    Dim StrAddPageName As String = "UL_SBInstCreation_Add.aspx"
#End Region

    ''' <summary>
    ''' The field initializers above run before this empty body.
    ''' </summary>
    Public Sub New()
    End Sub

#Region " Web Form Designer Generated Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

#End Region

End Class
