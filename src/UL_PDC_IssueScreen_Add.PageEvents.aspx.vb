' Runs the page lifecycle and hidden-button postbacks of a data-entry screen whose combos hold
' cheque type, cheque status and MICR type lists. On first load, Page_Load checks login and menu
' authorisation, builds the caption XML and dataset schema, fills the combos and can replay a
' button action left in Session by a redirect. On postback it restores the caption and schema from
' ViewState instead. State carried between requests lives in Session and ViewState, with some
' Session keys prefixed by the screen id taken from HdnPageQryStrVal. Page_PreRender runs the
' pending task and always registers the client end-of-process script. Every handler publishes
' exceptions, puts a message in Session("TTErrMsg") and redirects to the shared error page.
Imports System.Xml
Imports WELNONOFRW.FRW.TTXMLSettings
Imports System.Xml.Schema
Imports System.Data
Imports System.Collections.Generic
Imports System.Threading

Partial Public Class UL_PDC_IssueScreen_Add
    Inherits System.Web.UI.Page

    Private Sub Page_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()


        Catch ex As Exception
            ' The exception is published first, then a language-specific message is built from
            ' Err.Number, Err.Description and strlang for the error page to show; each handler
            ' repeats this pattern.
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Session.Timeout is in minutes, so multiplying by 60 and 1000 gives milliseconds,
            ' e.g. 20 minutes becomes 1,200,000 ms, timing the client call to FnSessionEnded to
            ' the server session length.
            Dim StrScript = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            Page.RegisterStartupScript("SessionExp", StrScript)

            'Registering all scripts at once
            Dim StrEventScript As String
            Dim ArrRtnStr() As String


            ' A missing Session value compares equal to "" in this late-bound comparison, so an
            ' absent user id also sends the browser to the login page, and none of the loading
            ' below runs.
            If Session("evUsrId") = "" Then
                StrEventScript = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Page.RegisterStartupScript("Login", StrEventScript)
                Exit Sub
            End If

            ' Fields such as IsChildPage do not survive between requests, so the value decided on
            ' first load is read back from ViewState on every postback.
            If Not IsPostBack Then  'TO RUN CODE DURING FIRST LOAD  ONLY
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                'TO PRESERVE CHILD PAGE STATE 
                IsChildPage = Me.ViewState("IsChildPage")
            End If

            'CHECKS USER AUTHORISED SECURITY

            Session("UNQID") = Session.SessionID
            ' The menu check gets the session id, user id, the first part of HdnPageQryStrVal, the
            ' current date and time, branch and job role; element 0 equal to "-1" is treated as
            ' authorised, otherwise element 1 holds the message text.
            ArrRtnStr = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            If ArrRtnStr(0) <> "-1" Then
                'If user authorisation fail,shows error message
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    Me.ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = ArrRtnStr(1)
                    FnShowMsgPage("PB", False)
                End If
                Exit Sub
            End If

            ' The screen type passed in Session is consumed once: it is copied to ViewState and
            ' the hidden field, then cleared so later loads do not pick it up again.
            If Session("evScrType") <> Nothing And Not (Trim(CStr(Session("evScrType"))) = "") Then
                Me.ViewState("ScrType") = Trim(CStr(Session("evScrType")))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(CStr(Me.ViewState("ScrType")))
            End If

            GetEntColFrmStorage()   'TO RETRIEVE ENTIRE COLLECTIONS FROM STRG
            ProcRefreshSessions()   'TO REFRESH SELECTED SESSION FOR EVERYTIME

            'TO RUN THE CODES INSIDE AT FIRST PAGE LOAD ONLY
            If Not IsPostBack Then
                'TO SHOW BTNUP IF USER NAVIGATES FROM A CHILD PG TO CHILD PG
                If Not IsChildPage Then
                    BtnParent.Visible = False
                End If

                'TO HIDE BTNCLOSE ON INITIAL FORM LOAD
                BtnClose.Visible = False
                ' An operation tag starting with "V" means view mode, where dataset fields are
                ' taken from Session rather than initialised afresh.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    'TO INITIALISE THE DATASET WHEN PAGE IS FIRST LOADED
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If
                'TO RETRIEV THE BASE ENTITY COLL INTO STORAGE HASHTABLE OBJ
                ProcAsgnEntValues()
                ' The caption XML is parsed so ProcAsgnValToCaptn can change it in place; the
                ' changed InnerXml is kept in objOMan and ViewState, and the postback branch reads
                ' it back from there.
                StrXmlCaption = FnXMLforCaption()
                Dim objXmlDoc As New System.Xml.XmlDocument
                objXmlDoc.LoadXml(StrXmlCaption)

                ProcAsgnValToCaptn(objXmlDoc)
                StrXmlCaption = objXmlDoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                Me.ViewState("StrXmlCaption") = StrXmlCaption


                ' The schema is kept in ViewState for the same reason as the caption, since
                ' postbacks skip this block and restore both from ViewState.
                StrDetXmlSchema = dsFlds.GetXmlSchema()
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema

                'INSERT THE AUDIT TRAIL INFO
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                Dim StrTxnDt As String = Format(TTDPDCReceiptDt.Text, Global_asax.DateFormat)
                FnFillcombo(CBOChequeType, "PDC1")
                FnFillcombo(CBOChequeStatus, "PDCC")
                FnFillcombo(CBOMICRTYPE, "MICRIssue")

                Dim Issuedate As String = Format(TTDChequeDt.Text, Global_asax.DateFormat)
                Dim ToChequeDate As String = Format(TTDToChequeDt.Text, Global_asax.DateFormat)

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()

                End If

                'run getit in case of redirect
                If Not (Session("BtnTriggered") Is Nothing) Then

                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The parent toolbar action is stored under the screen id plus
                        ' "PrntTlBarAXN"; if it is empty, the whole handler exits, so the final
                        ' writes to storage and Session at the end of Page_Load are skipped on
                        ' this load.
                        Dim StrPrntTlBarAXN As String = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")

                        If StrPrntTlBarAXN = "" Then Exit Sub
                        'RETAIN THE TOOLBARACTIONVALUE IN THE DSFLDS PICKED FROM PARENT-START
                        FnChangeColValues("evOprtnTag", StrPrntTlBarAXN, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' Session("Dsflds") serves as a temporary slot holding the screen-specific
                        ' dataset while the task and toolbar action run; it is read back into
                        ' dsFlds and removed afterwards.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()

                        'RETAIN THE TOOLBARACTIONVALUE IN THE DSFLDS PICKED FROM PARENT-END
                    End If
                End If
                'END-RUN GETIT ON REDIRECT

                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    'SET CLOSE BUTTON VISBILITY AND FIRE INIT FUNCTION ONLY IF NOT CALLED FWD [PAGE 2 PAGE]
                    If IsChildPage = True Then
                        BtnParent.Visible = True
                        FnInitDataset() 'THIS METHOD HAS TO BE EXECUTED FIRST BEFORE ANY OF THE ASSIGN METHODS OF ENTITY OBJECT
                        FnRetSessionVar()
                    Else
                        ' Outside a child page the Close button is shown, and a toolbar value of
                        ' "Z" or empty leads to the cancel action.
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If

                    ' Any result other than "-1" from the init functions sets IsFromPostBack and
                    ' shows the message page for the operation letter, stopping the load.
                    Dim ObjErrorInfo As Object = FnPageInitFuncs()
                    'IF ANY PROBLEM IN SERVICE CALL,REDIRECTS TO MSG PAGE
                    If ObjErrorInfo <> "-1" Then
                        Me.ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If

                    FnRetriveFromDs()

                    ' The toolbar value is prepended with "#", e.g. ToolTxt "A" and an empty field
                    ' give "A#".
                    HDNDynTlBrChange.Value = ToolTxt.Value + "#" + HDNDynTlBrChange.Value
                    'FOR NAVIGATION FROM ONE PAGE TO ANOTHER
                    Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                End If
            Else
                StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
                StrXmlCaption = Me.ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()   'TO RETRIEVE ENTIRE COLLECTIONS FROM STRG
                GetDsfldsFrmSession()
            End If      ' FOR NOT ISPOSTBACK ENDS HERE...

            ' Unless an earlier Exit Sub was taken, both the first-load and postback paths end
            ' here, so the entity collections and dsFlds are written back on each completed load.
            AsgnEntColintoStorage() ' TO PUT ENTITY COLL VALUES INTO STORAGE AFTER LOADING INTO ENTITY COLL OBJECT
            AsgnDsfldsintoSession() ' TO RETAIN DSFLDS INTO SESSION

        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(sender As System.Object, e As System.EventArgs) Handles Me.PreRender
        Dim strScript As String
        Dim strScrId As String
        Try

            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' On first load the parent toolbar action and CALLED keys for this screen are removed
            ' after Page_Load has used them, so a later first load of the same screen does not
            ' replay them.
            If Not IsPostBack Then
                If Not Session(strScrId + "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(strScrId + "PrntTlBarAXN")
                End If

                If Not Session(strScrId + "CALLED") Is Nothing Then
                    Session.Remove(strScrId + "CALLED")
                End If
            End If
            'TO EXECUTE TASK,EVEN IF IN POSTBACK OR NOT
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If
            'RUN METHODS REGISTERED VIA REGSTR-EVENT FRM UI EVENTS
            If Me.ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(Me.ViewState("OMTaskGroup"), False)
            End If

            'DEFAULT TO BE APPENDED IN EVERY FORM
            strScript = "<script language=JavaScript>"
            ' fnOnProcessEnd is registered on every response, pairing with the fnOnProcessStart
            ' that btnHidden calls on click.
            strScript = strScript + "fnOnProcessEnd();<"
            strScript = strScript & "/script>"
            Page.RegisterStartupScript("OnProcessEnd", strScript)

        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub btnToolHidden_ServerClick(sender As Object, e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(sender As Object, e As System.EventArgs) Handles btnHidden.ServerClick
        Dim StrRetMsg
        Dim StrOMSplScript As String
        Try

            ' Adding the attribute makes the next client click of btnHidden call fnOnProcessStart
            ' before posting back.
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")
            StrRetMsg = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            'STOPS EXECUTING AND REDIRECTS TO MSG PAGE IF THE SERVICE CALL RETURNS ERROR
            If StrRetMsg <> "-1" Then
                ' The source control is recorded in ViewState before the message page is shown
                ' with the current toolbar value, and the OM task group is then taken from dsFlds.
                Me.ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If
            FnRetriveFromDs()
            FnAssgnSessValFrmOM()
            ' A non-empty evOMSplValue column is treated as script text and sent to the browser as
            ' a startup script.
            If FnRtnColValue("evOMSplValue") <> "" Then
                StrOMSplScript = FnRtnColValue("evOMSplValue")
                Page.RegisterStartupScript("btnHidden", StrOMSplScript)
            End If

        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    Private Sub btnGHUHidden_ServerClick(sender As Object, e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' When the hidden error flag is "1", both toolbar fields are reset to "Z" and the
            ' previous toolbar action is restored instead of running the GHU action.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)

            End If
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(sender As Object, e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' The marker is set after ProcBtnUp so that the next first load of a screen finds
            ' "BtnParent" in Session and replays the parent toolbar action in Page_Load.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

End Class
