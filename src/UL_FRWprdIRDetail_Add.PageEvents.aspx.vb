' Runs the page lifecycle of a data-entry screen whose state lives in Session, ViewState and
' hidden fields. Load checks the login and menu permission, loads the entity collection and the
' dataset from session storage, and builds the combos, captions and schema on the first request.
' It also replays a Get It, Parent or Up action passed from another screen, then writes the state
' back to session. PreRender clears one-shot child markers, runs any pending task and registers
' client scripts. The hidden toolbar button sends the toolbar code held in ToolTxt to
' FnToolbarActions.
#Region "Imports..."
Imports TTDateWeb
Imports TTDataAccess
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls.WebControl

#End Region

Partial Public Class UL_FRWprdIRDetail_Add
    Inherits System.Web.UI.Page

#Region "Control Variables..."
#Region "Form Variables..."


    'TopMaker Controls...

#End Region
#Region "Page Init..."
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            '----- Do not remove this code. -----

            InitializeComponent()
        Catch Exp As Exception
            'Display the Error...
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            ' Each handler in this class follows this pattern: publish the exception, build a
            ' message from the VB Err object, store it in Session and redirect to the shared error
            ' page.
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#End Region

#Region "Page Load..."
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim strSessionExp As String
        Dim arrValidate() As String
        Dim strLogin As String
        Dim xmlcaptn As XmlDocument

        Try
            'Session Expire Java Script
            strSessionExp = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & (Session.Timeout * 55 * 1000) & ")</script>"
            ' The timeout is in minutes, so multiplying by 55 seconds fires the client warning
            ' before the session ends. For example, 20 minutes gives 1,100,000 ms, about 18.3
            ' minutes.
            RegisterStartupScript("SessionExp", strSessionExp)

            'Check whether user loggedin
            If Session("evUsrId") = "" Then
                ' With no user id in session, navigation to login is done by client script rather
                ' than a server redirect.
                strLogin = "<SCRIPT language='javascript'>" _
                & "FnLinkUp('/UI_login.aspx')" _
                & "</SCRIPT>"
                RegisterStartupScript("Login", strLogin)
                ' Leaving here skips the save to session storage at the end of Load.
                Exit Sub
            End If

            ' Only the first request checks whether this is a child page and sets up the screen
            ' sessions. Postbacks get IsChildPage back from ViewState because page fields do not
            ' survive between requests.
            If Not IsPostBack Then
                'Check whether the page requested directly
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = Me.ViewState("IsChildPage")
            End If
            '*****End*****

            Session("UNQID") = Session.SessionID

            'Function for checking menu validity
            arrValidate = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), _
                                        Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, _
                                        Session("evBrId"), Session("evJobRole"), StrErrMsg)
            ' Element 0 equal to "-1" means the menu is valid; any other value puts the message in
            ' element 1. The first failure marks IsFromPostBack and shows the message page, and a
            ' later request with that mark calls ProcBtnUp instead.
            If arrValidate(0) <> "-1" Then
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                End If
                Me.ViewState("IsFromPostBack") = "True"
                strRtnErrMsg = arrValidate(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            End If
            'End Permission check


            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                ' The screen type is handed over once: it is copied to ViewState and the hidden
                ' field, then blanked in Session.
                Me.ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState("ScrType"))
            End If

            ' The entity collection has to be loaded before FnRtnColValue reads evOprtnTag below.
            GetEntColFrmStorage()
            ProcRefreshSessions()

            If Not IsPostBack Then 'First Time Form Load
                If IsChildPage = False Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False

                ' When the operation tag starts with "V", the dataset comes from session instead
                ' of being newly initialised.
                If Not (Left(FnRtnColValue("evOprtnTag"), 1) = "V") Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If

                ProcAsgnEntValues()

                'Move the Caption data of the current sub page to the Session as XML
                StrXmlCaption = FnXMLforCaption()
                'Load the xml as Document
                xmlcaptn = New XmlDocument
                ' The caption XML is loaded into a document so ProcAsgnValToCaptn can change it.
                ' It is then serialised back and kept in objOMan and ViewState, so postbacks reuse
                ' it without rebuilding.
                xmlcaptn.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(xmlcaptn)
                StrXmlCaption = xmlcaptn.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                Me.ViewState("StrXmlCaption") = StrXmlCaption
                '*****End*****


                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ' The dataset schema is kept the same way as the caption XML, for restoring on
                ' postback.
                Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema

                'Audit Trail
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", _
             Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now().Date(), Global_asax.DateFormat), "PageLoad")


                'LOAD COMBOS...
                FnFillcombo(CBOCyID, "CY")
                FnFillcombo(CBOIRType, "TYPE")


                Format(TTDEffDate.Text, Global_asax.DateFormat)

                FnFillcombo(CBODurSlabType, "dst")
                FnFillcombo(CBOAmtSlabType, "ast")
                FnFillcombo(CBOPerSlabType, "PST")
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                'When Get It by Screeen
                If Not Session("BtnTriggered") Is Nothing Then
                    ' BtnTriggered is removed before acting, so the requested action runs only
                    ' once.
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                        'When Parent or CtrlUp  by Screen
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' Item 2 of the hidden query value is the child prefix for session keys.
                        ' An empty stored toolbar action ends Load here without saving state.
                        Dim strAXN As String = Session.Item(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If strAXN = "" Then
                            Exit Sub
                        End If
                        'only for Parent or Ctrl-Up 
                        FnChangeColValues("evOprtnTag", strAXN, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()

                        ToolTxt.Value = Session.Item(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()

                    End If
                End If


                If Not (Left(FnRtnColValue("evOprtnTag"), 1) = "V") Then
                    'TopMaker - Initialize Page
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If

                    Dim objVal As Object = FnPageInitFuncs()
                    ' As with the menu check, "-1" is the success value; anything else shows the
                    ' message page for the current operation.
                    If objVal <> "-1" Then
                        Me.ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If
                    FnRetriveFromDs()
                    ' The toolbar code is prefixed with a "#" separator; for example "A" and "x"
                    ' become "A#x".
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                    ' The task group in effect after setup is remembered as the default.
                    Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                End If


            Else
                'CALLED ON POST BACK
                StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
                ' On postback the caption and schema come from ViewState instead of being built
                ' again.
                StrXmlCaption = Me.ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema

                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Reached on every path that did not exit early, so the next request sees the state
            ' from this one.
            AsgnEntColintoStorage() 'Just fill the the data to the session variables.
            AsgnDsfldsintoSession() ' Assign all the datas from the dataset to the Session

        Catch Exp As Exception
            'Display the Error...
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")

        End Try
    End Sub
#End Region

#Region "OnPreRender..."
    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim strScript As String
            Dim strChildSessVar As String

            ' This is the same child prefix Load used to read PrntTlBarAXN.
            strChildSessVar = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Not IsPostBack Then 'set the page condition for new instance
                ' PreRender runs after Load has used these keys. Removing them on a first request
                ' keeps later instances with the same prefix from seeing old values.
                If Not Session(strChildSessVar & "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(strChildSessVar & "PrntTlBarAXN")
                End If

                If Not Session(strChildSessVar & "CALLED") Is Nothing Then
                    Session.Remove(strChildSessVar & "CALLED")
                End If
            End If

            ' FnExecuteTask(True) runs only if no ExecuteTask script has been registered yet.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If

            'TopMaker Sessions Call
            If Me.ViewState("OMTaskGroup") <> Nothing Then
                ' The task group stored in ViewState is registered again on every response.
                ProcRegStartOMTask(Me.ViewState("OMTaskGroup"), False)
            End If

            ' The concatenated string closes with a normal script end tag, so fnOnProcessEnd runs
            ' in the browser at the end of every response.
            strScript = "<script language=JavaScript>"
            strScript = strScript & "fnOnProcessEnd();<"
            strScript = strScript & "/script>"
            RegisterStartupScript("OnProcessEnd", strScript)
        Catch Exp As Exception
            'Display the Error...
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub
#End Region

#Region "Toolbar Button Events..."
    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The client puts the toolbar code into ToolTxt before posting back. Unlike the Load
            ' replay, this call passes False.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch Exp As Exception
            'Display the Error...
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(Exp)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, Exp)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

End Class
