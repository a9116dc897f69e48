' Holds the page-level state shared by the page's code: helper and data-access objects created
' with each page instance, the field delimiter, a working DataSet, an empty error-message XML, the
' names of this page and its add page, and the slot numbers for the hidden query-string value.
Imports System.Xml
Imports System.Xml.XPath
Imports System.Web
Imports WELNONOFRW.FRW
Imports System.Text
Imports Microsoft.VisualBasic
Imports WELNONO.SAM
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports TTUtils
Imports OM_DEPOSITS
Imports DAL_DEPOSITS
Imports WELNONO.DL_WELNONO

Partial Public Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private objUIFunctions As New clsUIFunctions
    ''' <summary>
    ''' Field initializers run in declaration order, so objUIFunctions must stay declared above this
    ''' line; moving it below would leave it Nothing when the delimiter is fetched.
    ''' </summary>
    Private StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")
    Private dsXML As New DataSet
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Dim blnAllowOverride As Boolean = False
    Private objAudTrl As New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial
    Private objSecurity As New SAM.ClsSecurity
    Private ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Private objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
    Private ObjOmMgr As New OM_MainPage
    Private objErr As New WELNONOFRW.FRW.TTErrorHandler.ErrorHandler
    Private objTdll As New WELNONOFRW.FRW.TTDeveloper.StrManip
    Private objOMan As New OM_DEPOSITS.DEPOSITS_OM.OM_DepAcctCreation
    Private objEncoder As New WELNONOFRW.FRW.TTDeveloper.Encoder
    Private blnHasChildPage As Boolean = True
    Private StrOpenPageName As String = "UL_FDInstCreation_View.aspx"
    Private StrAddPageName As String = "UL_FDInstCreation_Add.aspx"
    ' The 1-based slots of HdnPageQryStrVal (MID|SCR|MPT|ACR).
    Private Enum EnumHdnVal
        MID = 1
        SCRID = 2
        MPT = 3
        ''' <summary>
        ''' Menupath and MPT both equal 3, so either name reads the same third slot.
        ''' </summary>
        Menupath = 3
        ACR = 4
    End Enum

#End Region

End Class
