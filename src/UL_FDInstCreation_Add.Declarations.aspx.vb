Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONO.SAM
Imports WELNONO.DAL_WELNONO
Imports WELNONOFRW.FRW.TTXMLMessage
Imports OM_DEPOSITS.DEPOSITS_OM
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports System.Web.UI

Partial Public Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.

#End Region


#Region " Page Level General Variable Declarations "

    Dim objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Field initializers run in the order written, so objUIFunctions above must already exist
    ''' here. Moving this line above it would call FnGetDelimiter on Nothing and fail as soon as the
    ''' page is created. The delimiter is fetched again for each request.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")

#End Region

#Region " Page Level Object Declarations "
    ''' <summary>
    ''' A new page object is made for every request, postbacks included, so every field in these
    ''' regions starts again from its initializer. Nothing here carries a value from one request to
    ''' the next.
    ''' </summary>
    Dim dsXML As New DataSet ' This dataset is defined as object because we have to create it by reading the XML file.
    ''' <summary>
    ''' Starts as an empty ERRMSG element, so it is well-formed XML before any message text is put
    ''' inside.
    ''' </summary>
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    ''' <summary>
    ''' Starts False on every request, so a True set during one request is gone on the next.
    ''' </summary>
    Dim blnAllowOverride As Boolean = False
    Dim objAudTrl As DAL_AuditTrial = New DAL_AuditTrial()
    Dim objSecurity As ClsSecurity = New ClsSecurity()
    Dim ObjWELNONO As clsWELNONO = New clsWELNONO()
    Private objXmlMsg As clsXMLMessage = New clsXMLMessage()
    Dim ObjOmMgr As OM_MainPage = New OM_MainPage()
    Dim objOMan As OM_DEPOSITS.DEPOSITS_OM.OM_DepAcctCreation = New OM_DEPOSITS.DEPOSITS_OM.OM_DepAcctCreation
    Dim objErr As ErrorHandler = New ErrorHandler
    Dim objTdll As StrManip = New StrManip
    Dim objEncoder As Encoder = New Encoder

#End Region

#Region " Page Level General Variable Declarations "

    Dim blnHasChildPage As Boolean = True '' Flag to set weather any subscreen present to parent screen
    Dim StrOpenPageName As String = "UL_FDInstCreation_View.aspx"  '' This is use for set the Postition of subscreen
    Dim StrAddPageName As String = "UL_FDInstCreation_Add.aspx" '' It may be the same as the subScreenName In case any subScreen Is Not present

#End Region

#Region "Page Level Object Declaration"

    Dim ObjDAL As DAL_SAMCommon = New DAL_SAMCommon()

#End Region

End Class
