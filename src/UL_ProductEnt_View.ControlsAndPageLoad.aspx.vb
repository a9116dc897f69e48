' Builds and reloads the product-entry view page, with error handling that sends failures to a
' shared error page. Page_Load first registers a client-side session-expiry timer and sends users
' with no user id to login. It then checks menu rights and shows a message page when they are
' denied. On the first request it builds the dataset (copied from the Add page's session dataset
' when the operation tag starts with "V"), prepares caption and schema XML, fills four combos and
' may replay a toolbar action left in session. Postbacks restore caption and schema from view
' state, and both paths end by calling AsgnEntColintoStorage and AsgnDsfldsintoSession.
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports System.Xml
Imports WELNONOFRW.OM
Partial Public Class UL_ProductEnt_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Server-side handles for the page's markup controls, bound by matching ID; WithEvents lets
    ''' Handles clauses attach event handlers to them.
    ''' </summary>
    Protected WithEvents LBTNIntParameters As Global.System.Web.UI.WebControls.Label
    Protected WithEvents HDNInterPrdId As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents VVLBPrdShrtDesc As Global.System.Web.UI.WebControls.Label
    Protected WithEvents CHKIsMinBaln As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents CHKIsIntDev As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents VLBPrdTopLvl As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents LVLBAlterId As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DVLBPrdTopLvl As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents VCBOPrdType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VLBLnPeriodMns As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents CBOBalnType As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents VVLBPrdName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LCHKIsReqMinIntDue As Global.System.Web.UI.WebControls.Label
    Protected WithEvents CBOPrdType As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents VLBLnPeriodYrs As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents LVLBLnPeriodMns As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VLBMonthBalnDays As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents LVLBLnPeriodYrs As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LVLBNoofWithDrwl As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VLBODIntAllowPerd As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents CHKHasRepatriate As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents VLBMinBalnAmt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents LCHKHasRepatriate As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VLBPrdName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents LCHKIsMinBaln As Global.System.Web.UI.WebControls.Label
    Protected WithEvents CHKPerdAllowOverride As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents LTTNPrdID As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VLBNoofWithDrwl As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents LVLBPrdTopLvl As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LCBOPrdType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VCBOPrdCatgry As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VVLBMonthBalnDays As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LCBOAcctTxnEntrySeq As Global.System.Web.UI.WebControls.Label
    Protected WithEvents VLBPrdShrtDesc As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents CHKIsReqMinIntDue As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents LMULPrdDesc As Global.System.Web.UI.WebControls.Label
    Protected WithEvents CHKIsReqMonthBaln As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents LTXTPGCaption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_ProductNature As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_IntRelatedDet As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MonBalTypeDet As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LTXTGN_MatDepDet As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnHidden As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents divDet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divKeyF As Global.System.Web.UI.HtmlControls.HtmlGenericControl

#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' Any failure while initializing components is published, turned into a session error message
    ''' and redirected, the same way Page_Load handles its own failures.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        Try
            InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Inside a Catch block the VB Err object reflects the caught exception, so Err.Number
            ' and Err.Description describe ex.
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The order matters: session and login checks come first, then rights, then dataset setup, and
    ''' storage is written back last.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'Declarations
        Dim StrSesScr As String
        Dim StrCloseScript As String
        Dim strRights() As String
        Dim XmlDoc As XmlDocument

        Try
            'Code to timeout session and redirect to login page. 
            StrSesScr = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & CStr(Session.Timeout * 60 * 1000) & ")</script>"
            RegisterStartupScript("SessionExp", StrSesScr)
            'Code to timeout session and redirect to login page.

            If Session("evUsrId") = "" Then
                StrCloseScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", StrCloseScript)
                Exit Sub
            End If

            ' The child-page check runs only on the first request; postbacks read IsChildPage back
            ' from view state instead.
            If Not IsPostBack Then
                'Is Child Page Code 
                FnVerifyChildPage()
                'Child Page Code Over  
                'Constructors                        
                FnInitScrSessions()
                'Constructor Ends
            Else
                IsChildPage = ViewState("IsChildPage")
            End If

            ' The session id serves as the unique id passed to the rights check and the audit
            ' call.
            Session("UNQID") = Session.SessionID

            'Check for Menu rights
            strRights = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)

            ' Any first element other than "-1" denies access; the second element carries the
            ' message that FnShowMsgPage displays under the "PB" code.
            If Not strRights(0) = "-1" Then
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = strRights(1) 'Please Don't delete this line
                FnShowMsgPage("PB", False) 'Please Dont delete this line
                Exit Sub
            End If

            ' The screen type is taken from session once and then blanked, so it applies to a
            ' single load; view state and the hidden field keep it for postbacks.
            If Session("evScrType") <> Nothing _
                And Trim(Session("evScrType")) <> "" Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(CStr(ViewState("ScrType")))
            End If

            ' Entity columns are loaded from storage before ProcRefreshSessions, so FnRtnColValue
            ' calls below can read them.
            GetEntColFrmStorage()
            ProcRefreshSessions()

            ' An OM task group saved in view state is registered again on every request.
            If ViewState("OMTaskGroup") <> Nothing Then ProcRegStartOMTask(ViewState("OMTaskGroup"), False)

            If Not IsPostBack Then
                'Force diabling of Parent and close buttons of the toolbar
                BtnParent.Visible = False
                BtnClose.Visible = False
                'Force diabling of Parent and close buttons of the toolbar
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ' Non-view operations start from a freshly initialised dataset and entity
                    ' variables.
                    FnInitDataset()
                    procInitEntVar()
                Else
                    ' The record comes from Add's dataset (Double columns) under the same session key:
                    ' its values are read into View's own all-String tables, which View writes "" into.
                    FnInitDataset()
                    ' Rows are cleared so ReadXml fills empty tables, and IgnoreSchema keeps
                    ' View's own columns, dropping data for any column View lacks. If the prefixed
                    ' session dataset is missing, GetXml fails and the Catch block redirects to
                    ' the error page.
                    For Each dtView As DataTable In dsFlds.Tables : dtView.Rows.Clear() : Next
                    dsFlds.ReadXml(New IO.StringReader(CType(Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds"), DataSet).GetXml()), XmlReadMode.IgnoreSchema)
                End If

                ProcAsgnEntValues()
                ' The caption XML is filled with values through an XmlDocument and serialized
                ' back. It is then stored on objOMan and in view state so postbacks can restore it
                ' without rebuilding it.
                StrXmlCaption = FnXMLforCaption()
                XmlDoc = New XmlDocument
                XmlDoc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(XmlDoc)
                StrXmlCaption = XmlDoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption
                ' The schema is taken after the dataset is loaded, so it describes View's tables.
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                ' An audit entry tagged "PageLoad" is written only on the first request, not on
                ' postbacks.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                '****** Combo load 

                FnFillcombo(CBOPrdType, "PTYP")
                FnFillcombo(CBOPrdCatgry, "PCAT")
                FnFillcombo(CBOAcctTxnEntrySeq, "TXNENT")
                FnFillcombo(CBOBalnType, "BALNTYP")

                '****** Combo load                  

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then ProcViewPgOpenAction()

                ' To Check the btntrigg persist variable
                If Not Session("BtnTriggered") Is Nothing Then
                    ' BtnTriggered is a one-shot flag: it is removed before acting so a later load
                    ' does not repeat the action.
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" _
                        Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' For Parent or Up, the operation tag becomes the parent's stored toolbar
                        ' action, and the entity columns and dataset are then reloaded from
                        ' storage.
                        FnChangeColValues("evOprtnTag", Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN"), False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()

                        ' The prefixed dataset is placed under the plain "Dsflds" key before
                        ' FnExecuteTask and read back from that key afterwards, with the key then
                        ' removed.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds")

                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        ' ToolTxt holds the same parent toolbar action, so FnToolbarActions
                        ' replays it.
                        FnToolbarActions(ToolTxt.Value, True)

                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")

                        FnRetriveFromDs()

                    End If
                End If


                ' This setup is skipped for view operations, which were handled by
                ' ProcViewPgOpenAction above.
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        'Check for Entry Variable and load 
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        ' A toolbar value of "Z" or blank on a non-child page triggers the cancel
                        ' action.
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            Call ProcCancelAction()
                        End If
                    End If

                    Dim ObjRetData As Object
                    ObjRetData = FnPageInitFuncs()
                    ' Any result other than "-1" goes to the message page coded with the first
                    ' letter of the operation tag, mirroring the rights check.
                    If ObjRetData <> "-1" Then 'Please don't delete this line and don't change the code given between two stars
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)    'Code given between stars should be used for navigating to Message page
                        Exit Sub
                    End If

                    FnRetriveFromDs()

                    ' The task group in effect after setup is recorded as the default.
                    ViewState("DefaultOMTask") = ViewState("OMTaskGroup")

                End If
            Else
                ' Postbacks reuse the caption and schema saved on the first load instead of
                ' rebuilding them.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema

                GetEntColFrmStorage()
                GetDsfldsFrmSession()

            End If

            ' Only requests that reach this point save state: the login, rights and message-page
            ' exits above skip both calls.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

        Catch ex As Exception
            ' Response.Redirect ends the response, so nothing after the error page redirect runs.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
