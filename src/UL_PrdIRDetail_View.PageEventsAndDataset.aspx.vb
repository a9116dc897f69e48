Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_PrdIRDetail_View
    Inherits System.Web.UI.Page

#Region "Page events"
    ''' <summary>
    ''' Any failure in InitializeComponent is published and the user is sent to the shared error
    ''' page. Every handler in this class uses the same catch. Response.Redirect(url) ends the
    ''' current request, so nothing after it runs.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Err.Number and Err.Description hold the Visual Basic error state raised with ex. The
            ' message built from them and strlang reaches the error page through
            ' Session("TTErrMsg").
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Session.Timeout is in minutes, so it is multiplied by 60 and 1000 to get
            ' milliseconds. For example, a timeout of 20 gives 1,200,000, so FnSessionEnded runs
            ' in the browser at about the moment the server session lapses.
            Dim sessionScript As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", sessionScript)
            ' In Visual Basic a missing session entry also compares equal to "" here. An unset
            ' user id and an empty one both register only the login redirect script and end the
            ' load before any entity or dataset work.
            If Session("evUsrId") = "" Then
                Dim Err_Script As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", Err_Script)
                Exit Sub
            End If
            ' On the first request the page checks whether it runs as a child and sets up its
            ' screen sessions. On postbacks the child flag comes back from ViewState. Anything
            ' that reads IsChildPage must come after this block.
            If IsPostBack = False Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = ViewState("IsChildPage")
            End If

            ' Menu access is checked on every request, first load and postback alike. Element 0 of
            ' the result is "-1" when access is allowed. Any other value shows the message in
            ' element 1 and ends the load without writing entities or the dataset back to session.
            Session("UNQID") = Session.SessionID
            Dim strRetStrArr() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            If Not strRetStrArr(0) = "-1" Then
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = strRetStrArr(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            End If

            ' The screen type passed in Session("evScrType") is consumed once. It is copied to
            ' ViewState and the hidden field, then blanked, so a later screen reading the same key
            ' does not pick it up.
            If Session("evScrType") <> Nothing And Not Trim(Session("evScrType")) = "" Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            ' The entity collection must be loaded before ProcRefreshSessions and every
            ' FnRtnColValue call below, because the operation tag and record status come from it.
            ' When nothing is stored for this screen id, GetEntColFrmStorage builds a new
            ' collection.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            ' Re-registers the OM task group remembered in ViewState by an earlier request of this
            ' page, so its control settings apply again on postbacks.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            If IsPostBack = False Then
                BtnParent.Visible = False
                BtnClose.Visible = False
                ' Only an operation tag starting with "V" reuses the dataset saved in session for
                ' this screen id. Any other tag starts from empty one-row tables and a fresh
                ' entity collection, which replaces the collection just loaded.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If

                ProcAsgnEntValues()

                ' The caption XML is built and filled with values once, then kept both in objOMan
                ' and in ViewState. Postbacks restore the string from ViewState instead of
                ' building it again.
                StrXmlCaption = FnXMLforCaption()
                Dim XmlDoc As New XmlDocument
                XmlDoc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(XmlDoc)
                StrXmlCaption = XmlDoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption

                ' The schema is taken from whichever dsFlds this branch produced, so it matches
                ' the tables FnInitDataset defines or the dataset restored from session.
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                ' The five combos are filled before any FnRetriveFromDs call below. That method
                ' selects items by value and needs them present.
                FnFillcombo(CBOCyID, "CY")
                FnFillcombo(CBOIRType, "TYPE")
                FnFillcombo(CBODurSlabType, "DST")
                FnFillcombo(CBOAmtSlabType, "AST")
                FnFillcombo(CBOPerSlabType, "PST")

                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' Session("BtnTriggered") is set by BtnParent_ServerClick, or by
                ' btnHdnErrMsg_ServerClick on a child page, before the browser is sent on. It is
                ' removed as soon as it is read, so it acts on one load only.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' Restores the toolbar action saved under screen id + "PrntTlBarAXN", then
                        ' reloads the entities and the dataset from this screen's session entries.
                        ' Page_PreRender removes that key at the end of this first request.
                        FnChangeColValues("evOprtnTag", Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN"), False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        ' The restored dataset is parked in Session("Dsflds") while the saved
                        ' toolbar action is replayed. Afterwards dsFlds is pointed back at the
                        ' parked dataset and shown again, so the controls end with the restored
                        ' values rather than what the replay left. The temporary key is then
                        ' removed.
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If

                ' This block runs for any tag other than view. A child page shows the parent
                ' button and starts from empty tables plus FnRetSessionVar. A top-level page shows
                ' the close button and runs the cancel action when the toolbar value is "Z" or
                ' empty.
                If Not Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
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

                    ' FnPageInitFuncs returns "-1" on success. Any other value sets
                    ' IsFromPostBack, so the reply from the message page in
                    ' btnHdnErrMsg_ServerClick navigates up. The load then ends without saving to
                    ' session.
                    Dim CusReturn As Object
                    CusReturn = FnPageInitFuncs()
                    If CusReturn <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    Else
                        FnRetriveFromDs()
                        ' The task group in force after the controls are filled is kept as this
                        ' page's default.
                        ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                    End If
                End If
            Else
                ' On postbacks nothing is rebuilt. Caption and schema come back from ViewState,
                ' and the entities and dataset come back from session. Control values are not
                ' copied into dsFlds here.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If

            ' Entities and the dataset are written back under this screen id at the end of every
            ' load that did not exit early, so the next request reads the current state.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            ' KeyVal is the screen id part of HdnPageQryStrVal, the same prefix Page_Load uses for
            ' the parent toolbar key.
            Dim KeyVal As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' The parent toolbar action and the CALLED key are only for the first request of this
            ' page. Removing them here, after Page_Load has read them, stops a later fresh open
            ' from replaying them.
            If IsPostBack = False Then
                If Not Session(KeyVal + "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(KeyVal + "PrntTlBarAXN")
                End If
                If Not Session(KeyVal + "CALLED") Is Nothing Then
                    Session.Remove(KeyVal + "CALLED")
                End If
            End If
            ' FnExecuteTask(True) is skipped when a startup script with key ExecuteTask is already
            ' registered in this request.
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If
            ' fnOnProcessEnd is registered on every request that reaches PreRender without an
            ' exception.
            RegisterStartupScript("OnProcessEnd", "<script language=JavaScript>fnOnProcessEnd();</script>")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' The trimmed toolbar letter posted in ToolTxt drives FnToolbarActions. This call
            ' passes False, while the replays in Page_Load and btnHdnErrMsg_ServerClick pass True.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' When HdnErrMsgvalue is "1", both the current and the previous toolbar values are
            ' reset to "Z" and the previous toolbar state is restored. The GHU toolbar action is
            ' not run in that case.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
            Else
                FnGHUToolBarAction(ToolTxt.Value.Trim, False)
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ProcBtnUp()
            ' This is set after ProcBtnUp registers the navigation script, so the page loaded next
            ' finds it in its Page_Load and replays its saved toolbar action.
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnClose_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            ' This handles the reply from the client message. "Y" accepts an override:
            ' blnAllowOverride is set, the operation tag is put back to the action that was active
            ' before the message, and the toolbar action is run again.
            If HdnErrMsgvalue.Value = "Y" Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                HdnErrMsgvalue.Value = ""
            Else
                ' IsFromPostBack is "True" when the menu check or FnPageInitFuncs failed in
                ' Page_Load. Closing the message then navigates up, and on a child page it also
                ' flags BtnUp for the next load.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage Then
                        Session("BtnTriggered") = "BtnUp"
                    End If
                    ViewState("IsFromPostBack") = "False"
                    Exit Sub
                ElseIf Not IsNothing(ViewState("IsFromEvent")) Then
                    ' IsFromEvent may carry the name of a control to focus after "#". For example,
                    ' "True#CBODurSlabType" splits into two parts, so IsFromEvent becomes "True",
                    ' focus goes to CBODurSlabType, and the check below only resets the flag to
                    ' "False". With three or more parts no case matches, and the whole string is
                    ' kept, which is not "True".
                    Dim SplitArr() As String = CType(ViewState("IsFromEvent"), String).Split("#")
                    Select Case SplitArr.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = SplitArr(0)
                        Case 2
                            ViewState("IsFromEvent") = SplitArr(0)
                            SetFocus(SplitArr(1))
                    End Select
                End If
                If ViewState("IsFromEvent") <> "True" Then
                    If ToolTxt.Value = "C" Then
                        ' After a "C" action whose stored message includes a PROCESS-type message,
                        ' a page with a child page keeps the current operation tag in
                        ' OprtnTagTemp. It also switches the previous action to "M" before
                        ' restoring.
                        If FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("Process")) Then
                            If blnHasChildPage = True Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If
                    ' The controls are refilled from dsFlds. Then the operation tag, the toolbar
                    ' value and the modify status are returned to the previous toolbar action.
                    FnRetriveFromDs()
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Dataset"
    ''' <summary>The screen's one-row tables, as the Add page builds them (the rates as text).</summary>
    Function FnInitDataset()
        ' Each table gets its single row before its columns are added, and ADO.NET fills the new
        ' columns of that row with DBNull. That is why FnRetriveFromDs passes every value through
        ' FnChkDBNull. Table and column names must match those used in FnAssignToDataset and
        ' FnRetriveFromDs, or the Item lookups throw.
        Try
            Dim dr As DataRow
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("SAM_tPrdIRHdr")
            dr = dsFlds.Tables("SAM_tPrdIRHdr").NewRow()
            dsFlds.Tables("SAM_tPrdIRHdr").Rows.Add(dr)
            For Each col In {"DPrdID", "PrdID", "CyID", "IRType", "EffDate", "IsRevActLvl", "DurSlabType", "AmtSlabType", "PerSlabType", "IRID"}
                dsFlds.Tables("SAM_tPrdIRHdr").Columns.Add(col, Type.GetType("System.String"))
            Next
            dsFlds.Tables.Add("TBLCONTROL")
            dr = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            With dsFlds.Tables("TBLCONTROL").Columns
                .Add("OpBrid", Type.GetType("System.String"))
                .Add("PKID", Type.GetType("System.String"))
                .Add("GrdIRDET_GrdXml", Type.GetType("System.String"))
                .Add("GrdIRDET_TotXml", Type.GetType("System.String"))
                .Add("GrdIRDET_DelRows", Type.GetType("System.String"))
                ' The grid record count is the only column in the whole dataset not typed as
                ' String.
                .Add("GrdIRDET_GridRecCnt", Type.GetType("System.Int32"))
                .Add("DDurSlab", Type.GetType("System.String"))
                .Add("DurSlab", Type.GetType("System.String"))
                .Add("DAmtSlab", Type.GetType("System.String"))
                .Add("AmtSlab", Type.GetType("System.String"))
                .Add("DPerSlab", Type.GetType("System.String"))
                .Add("PerSlab", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("SAM_tPrdIRDetl")
            dr = dsFlds.Tables("SAM_tPrdIRDetl").NewRow()
            dsFlds.Tables("SAM_tPrdIRDetl").Rows.Add(dr)
            For Each col In {"ROI", "PenalROI", "Penalty", "ExpiryROI", "PreClsROI", "DurSlabID", "AmtSlabID", "PercSlabID"}
                dsFlds.Tables("SAM_tPrdIRDetl").Columns.Add(col, Type.GetType("System.String"))
            Next
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dr = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            For Each col In {"HDU_PK_ID", "URL", "DynTlBrChange", "DisableAll"}
                dsFlds.Tables("TBLCONTROLDEF").Columns.Add(col, Type.GetType("System.String"))
            Next
            dsFlds.Tables.Add("TBLOMTASK")
            dr = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            For Each col In {"CTLID", "ENABLE", "VISIBLE", "READONLY", "ROWHIDE", "CLEARCTL", "FOCUSTOCTRL"}
                dsFlds.Tables("TBLOMTASK").Columns.Add(col, Type.GetType("System.String"))
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies every bound control into row 0 of its table, the reverse of FnRetriveFromDs. A table
    ''' that has lost its row gets a new one first, so Rows(0) exists.
    ''' </summary>
    Function FnAssignToDataset()
        Try
            For Each t As DataTable In dsFlds.Tables
                If t.Rows.Count <= 0 Then t.Rows.Add(t.NewRow())
            Next
            With dsFlds.Tables("SAM_tPrdIRHdr").Rows(0)
                .Item("DPrdID") = DTXTPrdID.Text.ToString
                .Item("PrdID") = TXTPrdID.Text.ToString
                ' Each combo must have a selected item here; a combo with no items has no
                ' SelectedItem, and reading its Value throws.
                .Item("CyID") = CBOCyID.SelectedItem.Value.ToString
                .Item("IRType") = CBOIRType.SelectedItem.Value.ToString
                .Item("EffDate") = TTDEffDate.Text.ToString
                ' The check box is written through FnRtnBlnValue and read back by FnSetBlnValue.
                .Item("IsRevActLvl") = FnRtnBlnValue(CHKIsRevActLvl)
                .Item("DurSlabType") = CBODurSlabType.SelectedItem.Value.ToString
                .Item("AmtSlabType") = CBOAmtSlabType.SelectedItem.Value.ToString
                .Item("PerSlabType") = CBOPerSlabType.SelectedItem.Value.ToString
                .Item("IRID") = HDNIRID.Value.ToString
            End With
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("OpBrid") = HDNOpBrid.Value.ToString
                .Item("PKID") = HDNPKID.Value.ToString
                ' The grid's XML, totals, deleted rows and record count are kept as four
                ' TBLCONTROL columns, and FnRetriveFromDs writes them back to the grid.
                .Item("GrdIRDET_GrdXml") = GRDGrdIRDET.GetGridXml
                .Item("GrdIRDET_TotXml") = GRDGrdIRDET.GetTotXml
                .Item("GrdIRDET_DelRows") = GRDGrdIRDET.GetDelRows
                .Item("GrdIRDET_GridRecCnt") = GRDGrdIRDET.GetRecCnt
                .Item("DDurSlab") = DVLBDurSlab.Text.ToString
                .Item("DurSlab") = VLBDurSlab.Text.ToString
                .Item("DAmtSlab") = DVLBAmtSlab.Text.ToString
                .Item("AmtSlab") = VLBAmtSlab.Text.ToString
                .Item("DPerSlab") = DVLBPerSlab.Text.ToString
                .Item("PerSlab") = VLBPerSlab.Text.ToString
            End With
            With dsFlds.Tables("SAM_tPrdIRDetl").Rows(0)
                .Item("ROI") = VLBROI.Text.ToString
                .Item("PenalROI") = VLBPenalROI.Text.ToString
                .Item("Penalty") = VLBPenalty.Text.ToString
                .Item("ExpiryROI") = VLBExpiryROI.Text.ToString
                .Item("PreClsROI") = VLBPreClsROI.Text.ToString
                .Item("DurSlabID") = HDNDurSlabID.Value.ToString
                .Item("AmtSlabID") = HDNAmtSlabID.Value.ToString
                .Item("PercSlabID") = HDNPercSlabID.Value.ToString
            End With
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With
            ' ProcClearOMTaskDS works on the same dataset after all control values are written.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    Function FnRetriveFromDs()
        Try
            ' The status bar takes its record status and modification details from the entity
            ' collection, not from the dataset.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            For Each t As DataTable In dsFlds.Tables
                If t.Rows.Count <= 0 Then t.Rows.Add(t.NewRow())
            Next
            With dsFlds.Tables("SAM_tPrdIRHdr").Rows(0)
                DTXTPrdID.Text = FnChkDBNull(.Item("DPrdID"), "String")
                TXTPrdID.Text = FnChkDBNull(.Item("PrdID"), "String")
                CBOCyID.ClearSelection()
                ' Each combo is cleared and then selected by its stored value. The value must be
                ' among the items FnFillcombo loaded: FindByValue returns Nothing for an unknown
                ' value, and setting Selected then throws to the caller.
                CBOCyID.Items.FindByValue(FnChkDBNull(.Item("CyID"), "String")).Selected = True
                CBOIRType.ClearSelection()
                CBOIRType.Items.FindByValue(FnChkDBNull(.Item("IRType"), "String")).Selected = True
                TTDEffDate.Text = FnChkDBNull(.Item("EffDate"), "String")
                FnSetBlnValue(CHKIsRevActLvl, FnChkDBNull(.Item("IsRevActLvl"), "String"))
                CBODurSlabType.ClearSelection()
                CBODurSlabType.Items.FindByValue(FnChkDBNull(.Item("DurSlabType"), "String")).Selected = True
                CBOAmtSlabType.ClearSelection()
                CBOAmtSlabType.Items.FindByValue(FnChkDBNull(.Item("AmtSlabType"), "String")).Selected = True
                CBOPerSlabType.ClearSelection()
                CBOPerSlabType.Items.FindByValue(FnChkDBNull(.Item("PerSlabType"), "String")).Selected = True
                HDNIRID.Value = FnChkDBNull(.Item("IRID"), "String")
            End With
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                HDNOpBrid.Value = FnChkDBNull(.Item("OpBrid"), "String")
                HDNPKID.Value = FnChkDBNull(.Item("PKID"), "String")
                GRDGrdIRDET.GetGridXml = FnChkDBNull(.Item("GrdIRDET_GrdXml"), "String")
                GRDGrdIRDET.GetTotXml = FnChkDBNull(.Item("GrdIRDET_TotXml"), "String")
                GRDGrdIRDET.GetDelRows = FnChkDBNull(.Item("GrdIRDET_DelRows"), "String")
                GRDGrdIRDET.GetRecCnt = FnChkDBNull(.Item("GrdIRDET_GridRecCnt"), "Int32")
                DVLBDurSlab.Text = FnChkDBNull(.Item("DDurSlab"), "String")
                VLBDurSlab.Text = FnChkDBNull(.Item("DurSlab"), "String")
                DVLBAmtSlab.Text = FnChkDBNull(.Item("DAmtSlab"), "String")
                VLBAmtSlab.Text = FnChkDBNull(.Item("AmtSlab"), "String")
                DVLBPerSlab.Text = FnChkDBNull(.Item("DPerSlab"), "String")
                VLBPerSlab.Text = FnChkDBNull(.Item("PerSlab"), "String")
            End With
            With dsFlds.Tables("SAM_tPrdIRDetl").Rows(0)
                ' The rates are stored as strings but are read with the "Double" type name passed
                ' to FnChkDBNull.
                VLBROI.Text = FnChkDBNull(.Item("ROI"), "Double")
                VLBPenalROI.Text = FnChkDBNull(.Item("PenalROI"), "Double")
                VLBPenalty.Text = FnChkDBNull(.Item("Penalty"), "Double")
                VLBExpiryROI.Text = FnChkDBNull(.Item("ExpiryROI"), "Double")
                VLBPreClsROI.Text = FnChkDBNull(.Item("PreClsROI"), "Double")
                HDNDurSlabID.Value = FnChkDBNull(.Item("DurSlabID"), "String")
                HDNAmtSlabID.Value = FnChkDBNull(.Item("AmtSlabID"), "String")
                HDNPercSlabID.Value = FnChkDBNull(.Item("PercSlabID"), "String")
            End With
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
                HdnDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")
            End With
            ' FnGetOMTaskGroup receives the dataset only after every control has been filled from
            ' it.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Clear, enable and focus"
    ''' <summary>
    ''' This has an empty body, so any call does nothing and returns Nothing.
    ''' </summary>
    Function FnClearParentFrmCtls()
    End Function

    Function FnClearParentFrmKeyCtls()
    End Function

    ''' <summary>
    ''' Clears only the non-key controls; FnClearKeyCtls clears the key ones, and HDNOpBrid is left
    ''' as it is.
    ''' </summary>
    Function FnClearCtls()
        Try
            FnSetBlnValue(CHKIsRevActLvl, CStr(False))
            CBODurSlabType.ClearSelection()
            CBOAmtSlabType.ClearSelection()
            CBOPerSlabType.ClearSelection()
            HDNIRID.Value = ""
            HDNPKID.Value = ""
            GRDGrdIRDET.ClearGrid()
            DVLBDurSlab.Text = ""
            VLBDurSlab.Text = ""
            DVLBAmtSlab.Text = ""
            VLBAmtSlab.Text = ""
            DVLBPerSlab.Text = ""
            VLBPerSlab.Text = ""
            VLBROI.Text = ""
            VLBPenalROI.Text = ""
            VLBPenalty.Text = ""
            VLBExpiryROI.Text = ""
            VLBPreClsROI.Text = ""
            HDNDurSlabID.Value = ""
            HDNAmtSlabID.Value = ""
            HDNPercSlabID.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Clears the controls FnEnableKeyCtls toggles, plus DTXTPrdID.
    ''' </summary>
    Function FnClearKeyCtls()
        Try
            DTXTPrdID.Text = ""
            TXTPrdID.Text = ""
            CBOCyID.ClearSelection()
            CBOIRType.ClearSelection()
            TTDEffDate.Text = ""
        Catch
            Throw
        End Try
    End Function

    Function FnFocusToFirstCtl()
        Try
            ' Focus moves to CBODurSlabType only when it is enabled; otherwise no focus is set.
            If CBODurSlabType.Enabled = True Then
                SetFocus("CBODurSlabType")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This is empty like the other parent-form helpers. FnEnableBtnCtls, called by the Get
    ''' actions, is likewise empty, so those calls change nothing on this screen.
    ''' </summary>
    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
    End Function

    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
    End Function

    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
    End Function

    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
    End Function

    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
    End Function

    ''' <summary>
    ''' Enables or disables the non-key inputs together. The add button is an HTML control using
    ''' Disabled, so the flag is inverted for it. The D-prefixed slab boxes are not toggled here.
    ''' </summary>
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            CHKIsRevActLvl.Enabled = Enabled
            CBODurSlabType.Enabled = Enabled
            CBOAmtSlabType.Enabled = Enabled
            CBOPerSlabType.Enabled = Enabled
            GRDGrdIRDET.Enabled = Enabled
            btnAddToGRDGrdIRDET.Disabled = Not Enabled
            VLBDurSlab.Enabled = Enabled
            VLBAmtSlab.Enabled = Enabled
            VLBPerSlab.Enabled = Enabled
            VLBROI.Enabled = Enabled
            VLBPenalROI.Enabled = Enabled
            VLBPenalty.Enabled = Enabled
            VLBExpiryROI.Enabled = Enabled
            VLBPreClsROI.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' DTXTPrdID is not toggled along with the other key controls.
    ''' </summary>
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTPrdID.Enabled = Enabled
            CBOCyID.Enabled = Enabled
            CBOIRType.Enabled = Enabled
            TTDEffDate.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The class attribute is removed and then added again, so exactly one of "find" or
    ''' "finddisabled" is set on each of the two buttons.
    ''' </summary>
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTPrdID.Disabled = Not Enabled
            TTFTTDEffDate.Disabled = Not Enabled
            TTFTXTPrdID.Attributes.Remove("Class")
            TTFTTDEffDate.Attributes.Remove("Class")
            TTFTXTPrdID.Attributes.Add("Class", If(Enabled, "find", "finddisabled"))
            TTFTTDEffDate.Attributes.Add("Class", If(Enabled, "find", "finddisabled"))
        Catch
            Throw
        End Try
    End Function

    Function FnEnableSubCtls(ByVal Enabled As Boolean)
    End Function
#End Region
End Class
