' Runs the request lifecycle and hidden-button postbacks of an ASP.NET data-entry page whose state
' is carried between requests in Session and ViewState. Page_Load first checks for a
' session-timeout script, a login and a menu permission. On a first load it then builds the
' caption XML, the dataset schema and the list contents, and can replay a toolbar action that an
' earlier request left in Session. On postbacks it restores the caption and schema from ViewState
' instead. On its normal path it ends by writing the entity columns and dataset back to storage
' for the next request, while each button handler hands off to a shared helper.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.Configuration
Imports System.Xml.XPath
Imports WELNONOFRW.FRW
Partial Public Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page


#Region "Generated Code"










#End Region
#Region "/* Page Level Events */"
    ''' <summary>
    ''' Every handler in this class follows the same failure pattern: publish the exception, build a
    ''' message from Err and strlang into Session("TTErrMsg") for the error page to read, then
    ''' redirect there.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            '--- CODEGEN: This method call is required by the Web Form Designer
            '--- Do not modify it using the code editor.
            InitializeComponent()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session.Item("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            '----- Check Session Expiration
            Dim str As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & (Session.Timeout * 60 * 1000) & ")</script>"
            RegisterStartupScript("SessionExp", str)

            '----- Check Login 
            If Session("evUsrId") = "" Then
                Dim strLogin As String
                strLogin = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", strLogin)
                Exit Sub
            End If
            ' The child-page flag is worked out only on the first request. Postbacks take it back
            ' from ViewState instead.
            If Not IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                Me.IsChildPage = CType(Me.ViewState("IsChildPage"), Boolean)
            End If

            ' The session ID becomes the UNQID key passed to the menu check below and to the audit
            ' call on first load.
            Session("UNQID") = Session.SessionID
            ' As per new security changes the below code is added in every screen

            Dim RtnVal() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), _
                                                       Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), Session("evBrId"), Session("evJobRole"), StrErrMsg)

            ' Any first element other than "-1" takes the failure path and shows RtnVal(1) as the
            ' message. The first time through, IsFromPostBack is set to "True". On a later request
            ' that fails the same way, ProcBtnUp runs instead of the message.
            If Not RtnVal(0) = "-1" Then
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    Me.ViewState("IsFromPostBack") = "True"
                End If
                StrRtnErrMsg = RtnVal(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            End If

            '// ScrType is used in the screens which have same XSL but different Data Fields 
            '// Ex: Credit and Debit transaction screens which have same xsl but caption 
            '// binding will be different
            If Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "" Then
                ViewState("ScrType") = Trim(CType(Session("evScrType"), String))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(CType(Me.ViewState("ScrType"), String))
            End If

            '--- Getting Entity Column Values in page postback
            Call GetEntColFrmStorage()
            Call ProcRefreshSessions()

            '--- Check whether Child Menu has to be loaded in this page
            If ViewState("DoLdCMenu") = "Y" Then
                Call ProcChildMenu(ToolTxt.Value.Trim)
            End If

            If Not Me.IsPostBack Then

                If Not IsChildPage Then
                    '--- Hiding the parent link button in view/print mode
                    BtnParent.Visible = False
                End If

                BtnClose.Visible = False

                ' An operation tag starting with "V" means view mode, which reloads the dataset
                ' from Session. Any other first letter is create/modify, which starts a fresh
                ' dataset and entity variables.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then '--- Create/Modify Screen
                    Call FnInitDataset()
                    Call procInitEntVar()
                Else
                    Call GetDsfldsFrmSession()
                End If

                Call ProcAsgnEntValues()
                StrXmlCaption = FnXMLforCaption()

                ' The caption string is parsed so ProcAsgnValToCaptn can edit its nodes, then
                ' turned back into text through InnerXml. It is kept in ViewState so postbacks
                ' reuse it at 211-214 without rebuilding.
                Dim xmlcaption As XmlDocument = New XmlDocument
                xmlcaption.LoadXml(StrXmlCaption)
                Call ProcAsgnValToCaptn(xmlcaption)
                StrXmlCaption = xmlcaption.InnerXml

                objOMan.ScrXmlCaption = StrXmlCaption
                Me.ViewState("StrXmlCaption") = StrXmlCaption

                ' The schema is taken from dsFlds after ProcAsgnEntValues has run, and it is
                ' stored for postbacks in the same way as the caption.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema

                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")
                Call FnFillcombo(Me.CBOAccType, "AcctTyp")
                Call FnFillcombo(Me.CBOSplAcctType, "SPLACTYPE")
                Call FnFillcombo(Me.CBOTitle_DEP_tApplntNomneeDetl, "Title")
                Dim KDate As String
                KDate = Format(Me.TTDDOB_DEP_tApplntNomneeDetl.Text, Global_asax.DateFormat)
                KDate = Format(Me.TTDDepDt.Text, Global_asax.DateFormat)
                Call FnFillcombo(CBOAcctCyID, "CurrID")

                Call FnFillcombo(Me.CBOSettlemntPur, "SETLPUR")
                Call FnFillcombo(Me.CBOAcctStatmnt, "ACCST")
                Call FnFillcombo(Me.CBODeliveryMode, "DLMOD")
                Call FnFillcombo(Me.CBOPrdSplRateID, "SplRt")
                ' Unlike the combo fills, the checklist fill also receives HDNHdnCharge.
                Call FnFillChkList(Me.CKLChargeID, "pchrge", HDNHdnCharge)
                Call FnFillcombo(CBOIntDev, "IntDv")

                '--- Setting the auto Post Back property
                Me.TXTCusID.AutoPostBack = True
                Me.TXTNominID.AutoPostBack = True
                Me.CHKAcctLvlAddr.AutoPostBack = True
                Me.TXTGuardID_DEP_tAcctGuardLnk.AutoPostBack = True

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    Call ProcViewPgOpenAction()
                End If
                '--- Check whether function is called from last completed task
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")

                        ' The parent toolbar action is kept under a key prefixed with the second
                        ' part of the page's hidden query-string value. If it is empty, Page_Load
                        ' returns early and skips the storage writes at 221-222.
                        Dim StrToolBarVal As String = Session(FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN")
                        If StrToolBarVal = "" Then
                            Exit Sub
                        End If
                        ' The order matters: set the operation tag first, then reload the columns
                        ' and dataset under that tag, then copy the parent's stored dataset into
                        ' Session("Dsflds") before the task runs and the controls are filled.
                        Call FnChangeColValues("evOprtnTag", StrToolBarVal, False)
                        Call GetEntColFrmStorage()
                        Call GetDsfldsFrmSession()
                        Session("Dsflds") = Session(FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2) & "Dsflds")

                        Call FnExecuteTask(False)
                        Call FnRetriveFromDs()

                        ToolTxt.Value = CStr(Session(FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN"))
                        ' A stored "U" is replayed as "Z". For example, "U" sets both evOprtnTag
                        ' and ToolTxt to "Z" before FnToolbarActions runs.
                        If ToolTxt.Value = "U" Then
                            Call FnChangeColValues("evOprtnTag", "Z", False)
                            ToolTxt.Value = "Z"
                        End If
                        Call FnToolbarActions(ToolTxt.Value, True)
                        ' dsFlds is replaced with the dataset held in Session("Dsflds"), that
                        ' temporary key is dropped, and the controls are filled again from it.
                        Me.dsFlds = CType(Session("Dsflds"), System.Data.DataSet)
                        Session.Remove("Dsflds")
                        Call FnRetriveFromDs()
                    End If
                End If

                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then '--- Create/Modify Screen
                    ' A child page shows the parent button and reloads session variables.
                    ' Otherwise the close button is shown, and an empty or "Z" toolbar code
                    ' cancels any pending process.
                    If IsChildPage Then
                        BtnParent.Visible = True
                        Call FnInitDataset()
                        Call FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            '-- CancelProcess
                            Call ProcCancelAction()
                        End If
                    End If
                    Dim ObjValue As Object = FnPageInitFuncs()
                    ' FnPageInitFuncs returns "-1" when page setup succeeds. Any other value shows
                    ' a message for the operation's first letter, sets IsFromPostBack and stops
                    ' the load.
                    If ObjValue <> "-1" Then
                        Me.ViewState("IsFromPostBack") = "True"
                        Call FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If

                    Call FnRetriveFromDs()

                    ' The current toolbar code is put in front of the previous value. For example,
                    ' "Z" and "A" become "Z#A".
                    HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value

                    ' The task group at first load is kept as the default for later requests.
                    Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                End If


            Else
                StrDetXmlSchema = CType(Me.ViewState("StrDetXmlSchema"), String)
                StrXmlCaption = CType(Me.ViewState("StrXmlCaption"), String)
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema

                Call GetEntColFrmStorage()
                Call GetDsfldsFrmSession()

            End If

            ' Both writes run on first loads and on postbacks, so whatever a request changed is
            ' available to the next one.
            Call AsgnEntColintoStorage()
            Call AsgnDsfldsintoSession()

        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session.Item("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim strOnready As String
            Dim strPageQryStrVal As String

            strPageQryStrVal = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' On a first load, the one-shot parent keys are cleared after Page_Load has used them,
            ' so a later fresh load does not replay them.
            If Not IsPostBack Then
                If Not Session(strPageQryStrVal & "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(strPageQryStrVal & "PrntTlBarAXN")
                End If
                If Not Session(strPageQryStrVal & "CALLED") Is Nothing Then
                    Session.Remove(strPageQryStrVal & "CALLED")
                End If
            End If

            ' FnExecuteTask(True) runs only if nothing earlier in this request registered the
            ' "ExecuteTask" script.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                '--- Added for Child Page Ok Action
                Call FnExecuteTask(True)
            End If

            ' A pending task group is registered again on every render while it stays in
            ' ViewState.
            If ViewState("OMTaskGroup") <> Nothing Then
                Call ProcRegStartOMTask(CStr(ViewState("OMTaskGroup")), False)
            End If

            strOnready = "<script language=JavaScript>"
            strOnready = strOnready & "fnOnProcessEnd();<"
            strOnready = strOnready & "/script>"
            RegisterStartupScript("OnProcessEnd", strOnready)

        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session.Item("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "/*Button Events*/"
    ''' <summary>
    ''' Every toolbar command arrives through this hidden button, with the trimmed code taken from
    ''' ToolTxt.
    ''' </summary>
    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            Call FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session.Item("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")
            ' A result other than "-1" shows a message and records "True#btnHidden" in
            ' IsFromEvent. It then works out the task group from dsFlds and skips the normal
            ' refill.
            Dim ObjValue As Object = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If ObjValue <> "-1" Then
                Me.ViewState("IsFromEvent") = "True#btnHidden"
                Call FnShowMsgPage(ToolTxt.Value.Trim, False)
                Call FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            Call FnRetriveFromDs()
            Call FnAssgnSessValFrmOM()

            ' A non-empty evOMSplValue is written to the page exactly as stored, as a startup
            ' script.
            If FnRtnColValue("evOMSplValue") <> "" Then
                Dim strOMSplValue As String
                strOMSplValue = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", strOMSplValue)
            End If
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session.Item("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' An error flag of "1" resets both the current and previous toolbar codes to "Z" and
            ' returns to the previous toolbar action. Any other value goes to the GHU toolbar
            ' handler.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"

                Call FnChangeToPreTBAction()
            Else
                Call FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If

        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session.Item("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' After ProcBtnUp, the trigger is recorded so the next first load of the target page
            ' replays the parent action in Page_Load.
            Call ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session.Item("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            Call ProcBtnClose()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session.Item("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            Call FnGetIt()
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            Session.Item("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)

            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region
End Class
