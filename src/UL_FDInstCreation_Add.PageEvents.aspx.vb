' Runs the page events and hidden-button postbacks of an add screen that can also open in view
' mode. Page_Load registers a client session-expiry timer, sends users with no user id to the
' login page, checks menu access and restores the entity collection and field dataset from
' session. On the first request it also builds the dataset, caption XML and schema and fills the
' combos, then opens view mode or replays a pending parent/up action. Per-page flags
' (IsFromPostBack, PreTBAction, IsFromEvent, OMTaskGroup, caption, schema) live in ViewState,
' while cross-request data sits in Session under keys prefixed by the screen key from the hidden
' query-string value. Every handler publishes its exception and redirects to the common error
' page.
Imports System.Web.UI.WebControls
Imports WELNONOFRW.FRW.TTErrorHandler
Imports System.Xml
Partial Public Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim strScript As String
            Dim MnuStat() As String
            Dim StrJavaFunc As String
            Dim StrScriptDisp As String

            ' Converts the session timeout from minutes to milliseconds so the client fires
            ' FnSessionEnded when the server session lapses; for example a 20 minute timeout gives
            ' 20*60*1000 = 1200000.
            strScript = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & ((Session.Timeout * 60) * 1000) & ")</script>"
            Me.RegisterStartupScript("SessionExp", strScript)

            ' In VB a missing session value compares equal to an empty string, so an absent user
            ' id also triggers the login redirect.
            If Session("evUsrId") = "" Then
                StrScriptDisp = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                Me.RegisterStartupScript("Login", StrScriptDisp)
                Exit Sub
            End If

            ' Member fields do not survive between requests, so on postbacks the child-page flag
            ' is read back from ViewState instead of being verified again.
            If Not IsPostBack Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = CBool(Me.ViewState("IsChildPage"))
            End If

            Session("UNQID") = Session.SessionID

            ' The second field of the hidden query-string value is the screen key used for every
            ' screen-specific session entry; a status other than "-1" means access is refused and
            ' the message is in the second element.
            MnuStat = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            If MnuStat(0) <> "-1" Then
                ' The first refusal shows the message page and sets IsFromPostBack; when that
                ' message posts back, the flag routes the request through ProcBtnUp to leave the
                ' screen.
                If Me.ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    Exit Sub
                Else
                    Me.ViewState("IsFromPostBack") = "True"
                    StrRtnErrMsg = MnuStat(1)
                    FnShowMsgPage("PB", False) 'Access denied.
                    Exit Sub
                End If
            End If

            ' The screen type handed over in session is used once: it is copied to ViewState and
            ' the hidden field, then cleared so a later screen does not pick it up.
            If CBool(Session("evScrType") <> Nothing And Trim(Session("evScrType")) <> "") Then
                Me.ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(Me.ViewState("ScrType"))
            End If

            GetEntColFrmStorage()
            ProcRefreshSessions()

            If Me.ViewState("DoLdCMenu") = "Y" Then
                ProcChildMenu(ToolTxt.Value.Trim)
            End If

            If Not IsPostBack Then

                If Not IsChildPage Then
                    BtnParent.Visible = False
                End If
                BtnClose.Visible = False

                ' An operation tag starting with "V" marks view mode, which takes its data from
                ' the dataset already stored under the screen key.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    ' The View page keeps its own all-String dataset under the same session key: the
                    ' stored values are copied into Add's tables (a blank stays empty in a number column).
                    Dim dsStored As DataSet = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds")
                    FnInitDataset()
                    For Each dtAdd As DataTable In dsFlds.Tables
                        Dim dtStored As DataTable = dsStored.Tables(dtAdd.TableName)
                        ' Tables absent from the stored dataset, or stored with no rows, keep
                        ' their freshly initialised values.
                        If dtStored Is Nothing OrElse dtStored.Rows.Count = 0 Then Continue For
                        For Each dc As DataColumn In dtAdd.Columns
                            ' Only the first row is copied. A string column accepts any stored
                            ' value, while other columns take it only when it is numeric, so
                            ' non-numeric text never reaches a typed column.
                            If dtStored.Columns.Contains(dc.ColumnName) AndAlso (dc.DataType Is GetType(String) OrElse IsNumeric(dtStored.Rows(0)(dc.ColumnName))) Then dtAdd.Rows(0)(dc) = dtStored.Rows(0)(dc.ColumnName)
                        Next
                    Next
                End If
                ProcAsgnEntValues()

                Dim xmlDoc As XmlDocument
                ' The caption XML is parsed, filled with values, then serialised again. It is kept
                ' both on the manager object and in ViewState so postbacks can restore it without
                ' rebuilding it.
                StrXmlCaption = FnXMLforCaption()
                xmlDoc = New XmlDocument
                xmlDoc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(xmlDoc)
                StrXmlCaption = xmlDoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                Me.ViewState("StrXmlCaption") = StrXmlCaption
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                Me.ViewState("StrDetXmlSchema") = StrDetXmlSchema

                ' Writes an audit entry for the screen load, using the first field of the hidden
                ' query-string value.
                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")


                FnFillcombo(CBOAccType, "AcctTyp")
                FnFillcombo(CBOINTTYPE, "DEPFRQ")
                FnFillcombo(CBOACTION, "DEPACT")
                FnFillcombo(CBOSplAcctType, "SPLACTYPE")
                FnFillcombo(CBOTitle_DEP_tApplntNomneeDetl, "Title")
                Format(TTDDOB_DEP_tApplntNomneeDetl.Text, Global_asax.DateFormat)
                Format(TTDDepDt.Text, Global_asax.DateFormat)
                Format(TTDDepEffDt.Text, Global_asax.DateFormat)
                FnFillcombo(CBOAcctCyID, "CurrID")
                FnFillcombo(CBOonMaturity, "Renew")
                FnFillcombo(CBOPayModeID, "PAYMODEFD")
                FnFillcombo(CBOPrdSplRateID, "SplRt")
                FnFillChkList(CKLChargeID, "pchrge", HDNCharge)
                FnFillcombo(CBOIntDev, "IntDv")

                ' These controls post back as soon as their value changes, which sends the page
                ' through the postback branch of this handler.
                TXTCusID.AutoPostBack = True
                TXTNominID.AutoPostBack = True
                CHKAcctLvlAddr.AutoPostBack = True
                TXTGuardID_DEP_tAcctGuardLnk.AutoPostBack = True

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' BtnTriggered is set in an earlier request by BtnParent or by the message
                ' handler. It is removed before acting on it, so the replay happens only once.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        Dim pTaskAction As String
                        ' The parent's pending toolbar action is stored under the screen key; if
                        ' it is empty there is nothing to replay and the rest of the load is
                        ' skipped.
                        pTaskAction = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        If pTaskAction = "" Then
                            Exit Sub
                        End If
                        FnChangeColValues("evOprtnTag", pTaskAction, False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' FnExecuteTask works on the generic "Dsflds" session key, so the screen's
                        ' stored dataset is copied there first, then read back into dsFlds and the
                        ' key removed.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        ' A replayed "U" action is turned into "Z" both in the operation tag and
                        ' in the toolbar value before the toolbar runs.
                        If ToolTxt.Value = "U" Then
                            FnChangeColValues("evOprtnTag", "Z", False)
                            ToolTxt.Value = "Z"
                        End If
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If

                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    ' In non-view mode a child page re-initialises the dataset and reads its
                    ' session values; a top-level page instead cancels when the toolbar value is
                    ' blank or "Z".
                    If IsChildPage Then
                        BtnParent.Visible = True
                        FnInitDataset()
                        FnRetSessionVar()
                    Else
                        BtnClose.Visible = True
                        If ToolTxt.Value = "Z" Or ToolTxt.Value = "" Then
                            ProcCancelAction()
                        End If
                    End If
                    Dim ObjResult As Object
                    ObjResult = FnPageInitFuncs()
                    ' Any result other than "-1" shows the message page for the current operation,
                    ' and IsFromPostBack makes the acknowledgement leave the screen through
                    ' ProcBtnUp.
                    If ObjResult <> "-1" Then
                        Me.ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    End If

                    FnRetriveFromDs()

                    ' Prefixes the toolbar value to the hidden field with a "#" separator; for
                    ' example "A" and "X" give "A#X".
                    HdnDynTlBrChange.Value = ToolTxt.Value + "#" + HdnDynTlBrChange.Value
                    Me.ViewState("DefaultOMTask") = Me.ViewState("OMTaskGroup")
                End If
            Else
                ' On postbacks the caption and schema come back from ViewState and the entity
                ' collection and dataset from session, instead of being rebuilt.
                StrDetXmlSchema = Me.ViewState("StrDetXmlSchema")
                StrXmlCaption = Me.ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If
            ' Both stores are written back at the end of every load that runs this far, so the
            ' next request sees any changes made here.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
            ' A value of "N" removes the decimal setting from the deposit amount box.
            If HDNDecimalreq.Value = "N" Then
                TTNDepAmt.TTTxtDecimal = Nothing
            End If

            StrJavaFunc = "<script type=""text/javascript"" src=""/Scripts/jquery.js""></script>" & "<script type=""text/javascript"" src=""/Scripts/InstCreation.js""></script>"
            Me.RegisterStartupScript("investmentScripts", StrJavaFunc)


        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Dim StrScript As String, strScrId As String
        Try

            ' On the first render the parent action and CALLED entries for this screen are
            ' dropped, because Page_Load has already used them.
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not IsPostBack Then
                If Not Session(strScrId + "PrntTlBarAXN") Is Nothing Then
                    Session.Remove((strScrId + "PrntTlBarAXN"))
                End If
                If Not Session(strScrId + "CALLED") Is Nothing Then
                    Session.Remove((strScrId + "CALLED"))
                End If
            End If
            ' Skips the task run when a task script has already been registered in this request,
            ' so it is not emitted twice.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If
            If Me.ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(Me.ViewState("OMTaskGroup"), False)
            End If
            ' Registers fnOnProcessEnd to run on the client after every render handled here.
            StrScript = "<script language=JavaScript>"
            StrScript += "fnOnProcessEnd();<"
            StrScript += "/script>"
            Me.RegisterStartupScript("OnProcessEnd", StrScript)

        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try

            ' The client puts the chosen toolbar action in ToolTxt before posting this button.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try

            Dim ObjResult As Object
            Dim StrUIValue As String
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")
            ' A result other than "-1" stores "True#btnHidden". The message handler later splits
            ' this to restore the event state and put focus back on btnHidden.
            ObjResult = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If ObjResult <> "-1" Then
                Me.ViewState("IsFromEvent") = "True#btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            End If

            FnRetriveFromDs()

            FnAssgnSessValFrmOM()
            ' Any special value the manager returns is registered verbatim as a startup script.
            If FnRtnColValue("evOMSplValue") <> "" Then
                StrUIValue = FnRtnColValue("evOMSplValue")
                RegisterStartupScript("btnHidden", StrUIValue)
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' A value of "1" resets both the current and previous toolbar values to "Z" instead of
            ' running the toolbar action.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If

        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' The flag is read on the next first-time load, which then replays the parent's stored
            ' toolbar action.
            Session("BtnTriggered") = "BtnParent"
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnMsgExecute As Boolean = False
            Dim strHdnErrMsgvalue As String
            Dim Result() As String
            strHdnErrMsgvalue = HdnErrMsgvalue.Value
            ' A "Y" answer to a business-rule exception message allows the override and reruns the
            ' previous toolbar action under its operation tag.
            If ((strHdnErrMsgvalue = "Y") And FnIsMsgTypeExist(Me.ViewState("StrRtnErrMsg"), UCase("BRExceptions"))) Then 'BRExceptions
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            ElseIf (Me.ViewState("IsFromPostBack") = "True") Then
                ProcBtnUp()
                If IsChildPage Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                Me.ViewState("IsFromPostBack") = "False"
                Dim strScrId As String
                strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                Session(strScrId + "EntColl") = Nothing
                Session(strScrId + "Dsflds") = Nothing
                Exit Sub
            ElseIf IsNothing(Me.ViewState("IsFromEvent")) = False Then
                ' For example, "True#btnHidden" splits into two parts, so IsFromEvent becomes
                ' "True" and focus goes to btnHidden. The check below then only resets the flag to
                ' "False".
                Result = Me.ViewState("IsFromEvent").Split("#")
                Select Case Result.Length
                    Case 0
                        Me.ViewState("IsFromEvent") = "False"
                    Case 1
                        Me.ViewState("IsFromEvent") = Result(0)
                    Case 2
                        Me.ViewState("IsFromEvent") = Result(0)
                        SetFocus(Result(1))
                End Select
            End If
            If (Me.ViewState("IsFromEvent") <> "True") Then
                ' For a "C" action answered with a Process message, "N" leads to a cancel;
                ' otherwise a page with child pages saves its operation tag and switches the
                ' previous action to "M".
                If (ToolTxt.Value = "C") Then
                    If FnIsMsgTypeExist(Me.ViewState("StrRtnErrMsg"), UCase("Process")) Then
                        If strHdnErrMsgvalue = "N" Then
                            blnMsgExecute = True
                        ElseIf blnHasChildPage Then
                            Me.ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            Me.ViewState("PreTBAction") = "M"
                        End If
                    End If
                End If
                FnRetriveFromDs()
                If blnMsgExecute Then
                    Me.ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                ElseIf StrScrType = "V" And (Me.ViewState("PreTBAction") = "V") Then
                    Me.ViewState("PreTBAction") = "Z"
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    FnToolbarActions(Me.ViewState("PreTBAction"), True)
                End If
                ' Whatever previous action was chosen becomes both the operation tag and the
                ' toolbar value before the screen returns to it.
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                ToolTxt.Value = Me.ViewState("PreTBAction")
                FnRecModifyStatus(True)
                FnChangeToPreTBAction()
            Else
                Me.ViewState("IsFromEvent") = "False"
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")

        End Try
    End Sub

    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            ' Clears page-level fields at the end of the request; values needed later are restored
            ' from ViewState or session on the next load.
            ActionTag = Nothing
            objErr = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            blnAllowOverride = False
            StrRtnErrMsg = Nothing
            StrXmlCaption = Nothing
            StrDetXmlSchema = Nothing
            dsFlds = Nothing
            objAudTrl = Nothing
            objSecurity = Nothing
            ObjWELNONO = Nothing
            objXmlMsg = Nothing
            ObjOmMgr = Nothing
            ColnEntVar = Nothing
            objOMan = Nothing
            IsChildPage = Nothing
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub ADDApplnAddr_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles ADDApplnAddr.ServerClick
        ADDApplnAddr.Disabled = False
        Try

            Dim StrScrptDtls As String
            ' The applicant address in the hidden field is passed through FnChangeAttrib before
            ' the dialog reads it.
            HDNApplicantAdd.Value = FnChangeAttrib(HDNApplicantAdd.Value)
            ' In "V", "U" or "H" mode the dialog receives "Y" as its tag through HDNHDNAddr.
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then
                HDNHDNAddr.Value = "Y"
            End If
            ' Opens the address dialog with the tag and current address. Its callback writes the
            ' returned address back to the hidden field and returns focus to the button.
            StrScrptDtls = "<script language='javascript'>var objAdd=new Object(); var argobject=new Object();argobject.strtag=document.getElementById('HDNHDNAddr').value; argobject.str=document.getElementById('HDNApplicantAdd').value; objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;',function(objAdd) {document.getElementById('HDNApplicantAdd').value=objAdd.str;document.getElementById('ADDApplnAddr').focus();});</script>"
            RegisterStartupScript("Address", StrScrptDtls)

        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


End Class
