' Declares the fields of this page class: helper, data-access and framework objects created with
' each page instance, plus flags, an empty error-message element and the names of the view and add
' pages.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web
Imports System.Web.Security
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Drawing.Color
Imports System.Web.HttpServerUtility
Imports System.Object
Imports WELNONOFRW
Imports WELNONO.DAL_DEPOSITS
Imports OM_DEPOSITS.DEPOSITS_OM

Partial Public Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page
    Dim objUIFunctions As New clsUIFunctions()
    ''' <summary>
    ''' Field initializers run in declaration order, so objUIFunctions must stay declared above this
    ''' line, or this call would run on Nothing.
    ''' </summary>
    Dim StrSeperator As String = objUIFunctions.FnGetDelimiter("GetIt")

    Dim dsXML As New DataSet
    Dim StrErrMsg As String = "<ERRMSG></ERRMSG>"
    Private blnAllowOverride As Boolean = False
    Public objAudTrl As New FRW.TTAuditTrail.DAL_AuditTrial
    Public objSecurity As New SAM.ClsSecurity
    Dim ObjWELNONO As New DAL_WELNONO.clsWELNONO
    Dim objXmlMsg As New FRW.TTXMLMessage.clsXMLMessage
    Dim ObjOmMgr As New OM_MainPage
    Dim objOMan As New OM_DEPOSITS.DEPOSITS_OM.OM_DepAcctCreation
    Dim objErr As New FRW.TTErrorHandler.ErrorHandler
    Dim objTdll As New FRW.TTDeveloper.StrManip
    Dim objEncoder As New FRW.TTDeveloper.Encoder
    Dim blnHasChildPage As Boolean = True
    Private StrOpenPageName As String = "UL_SBInstCreation_View.aspx"
    Private StrAddPageName As String = "UL_SBInstCreation_Add.aspx"
    Dim ObjDAL As New DAL_SAMCommon

    ''' <summary>
    ''' VB runs the field initializers above inside this constructor, after the base Page
    ''' constructor, so each page instance gets its own objects.
    ''' </summary>
    Public Sub New()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

End Class
