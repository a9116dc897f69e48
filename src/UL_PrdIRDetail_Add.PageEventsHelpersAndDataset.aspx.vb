Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_PrdIRDetail_Add
    Inherits System.Web.UI.Page

    ''' <summary>Positions (1-based) in HdnPageQryStrVal "MId|ScrId|MenuPath|AccessRights".</summary>
    Private Enum Page_Enum
        MNUID = 1
        SCREENID = 2
        MNUPATH = 3
        ACCESSRIGHT = 4
    End Enum

#Region "Page events"
    ''' <summary>
    ''' InitializeComponent runs before any other page code. On failure the exception is published,
    ''' a localized message goes to Session("TTErrMsg") and the browser is sent to the shared error
    ''' page. Every handler in this class uses the same pattern.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            InitializeComponent()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every request. It first checks the login and menu rights, then restores the entity
    ''' collection. On the first load it builds the dataset, captions, schema and combos, sets up
    ''' view or child-page mode and handles any pending Get It or parent navigation. On postbacks it
    ''' only reloads captions, schema and state. State is written back at the end unless an early
    ''' exit stops the load.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The timer is in milliseconds and the session timeout in minutes, so a 20-minute
            ' timeout gives 20 * 60 * 1000 = 1200000.
            Dim sessionScript As String = "<script language=javascript> window.setTimeout('FnSessionEnded()'," & Session.Timeout * 60 * 1000 & ")</script>"
            RegisterStartupScript("SessionExp", sessionScript)
            ' Without a user ID the client is sent to the login page and nothing else runs, so no
            ' state is saved.
            If Session("evUsrId") = "" Then
                Dim Err_Script As String = "<SCRIPT language='javascript'>FnLinkUp('/UI_login.aspx')</SCRIPT>"
                RegisterStartupScript("Login", Err_Script)
                Exit Sub
            End If
            ' Only the first load reads CHILD and the query string. Postbacks take the child flag
            ' back from ViewState, where FnVerifyChildPage stored it.
            If IsPostBack = False Then
                FnVerifyChildPage()
                FnInitScrSessions()
            Else
                IsChildPage = ViewState("IsChildPage")
            End If

            ' UNQID is refreshed to the session ID on every request, before the rights check and
            ' the audit entries use it.
            Session("UNQID") = Session.SessionID
            Dim strRetStrArr() As String = objSecurity.FuncisMnuValid(Session("UNQID"), Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, Session("evBrId"), Session("evJobRole"), StrErrMsg)
            ' A first element of "-1" means the menu is allowed. Any other result shows the
            ' returned message with action PB and stops the load.
            If Not strRetStrArr(0) = "-1" Then
                ViewState("IsFromPostBack") = "True"
                StrRtnErrMsg = strRetStrArr(1)
                FnShowMsgPage("PB", False)
                Exit Sub
            End If

            ' evScrType is a one-shot value set by FnGetIt for EV screens. It is moved to
            ' ViewState and HdnScrType and cleared from the session so later pages do not pick it
            ' up.
            If Session("evScrType") <> Nothing And Not Trim(Session("evScrType")) = "" Then
                ViewState("ScrType") = Trim(Session("evScrType"))
                Session("evScrType") = ""
                HdnScrType.Value = Trim(ViewState("ScrType"))
            End If

            ' The entity collection must be back before ProcRefreshSessions and before any
            ' FnRtnColValue call below.
            GetEntColFrmStorage()
            ProcRefreshSessions()
            ' Startup scripts are not kept between requests, so the last OM task script is
            ' registered again from ViewState.
            If ViewState("OMTaskGroup") <> Nothing Then
                ProcRegStartOMTask(ViewState("OMTaskGroup"), False)
            End If

            If IsPostBack = False Then
                BtnParent.Visible = False
                BtnClose.Visible = False
                ' A view-mode tag means the view page left its dataset in the session. Any other
                ' tag starts from an empty dataset and fresh entity values.
                If Left(FnRtnColValue("evOprtnTag"), 1) <> "V" Then
                    FnInitDataset()
                    procInitEntVar()
                Else
                    GetDsfldsFrmSession()
                End If

                ProcAsgnEntValues()

                ' The caption XML is localized once and kept on objOMan and in ViewState;
                ' postbacks restore it from ViewState instead of rebuilding it.
                StrXmlCaption = FnXMLforCaption()
                Dim XmlDoc As New XmlDocument
                XmlDoc.LoadXml(StrXmlCaption)
                ProcAsgnValToCaptn(XmlDoc)
                StrXmlCaption = XmlDoc.InnerXml
                objOMan.ScrXmlCaption = StrXmlCaption
                ViewState("StrXmlCaption") = StrXmlCaption

                ' The schema is taken from the freshly built dataset, so returned XML loads back
                ' into the same table layout.
                StrDetXmlSchema = dsFlds.GetXmlSchema
                objOMan.ScrXmlSchema = StrDetXmlSchema
                ViewState("StrDetXmlSchema") = StrDetXmlSchema

                objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "PageLoad")

                ' The combos are filled before any values are restored, because FnRetriveFromDs
                ' and ProcRetKeyFldValFrmSes select items by value and need them present. Each
                ' fill also sends ColnEntVar and dsFlds, so both must be ready by now.
                FnFillcombo(CBOCyID, "CY")
                FnFillcombo(CBOIRType, "TYPE")
                FnFillcombo(CBODurSlabType, "DST")
                FnFillcombo(CBOAmtSlabType, "AST")
                FnFillcombo(CBOPerSlabType, "PST")

                ' View-mode setup runs only after the combos are filled.
                If Left(FnRtnColValue("evOprtnTag"), 1) = "V" Then
                    ProcViewPgOpenAction()
                End If

                ' BtnTriggered is left in the session by the previous request (Get It, or
                ' Parent/Up). It is removed as soon as it is handled, so it acts once.
                If Not Session("BtnTriggered") Is Nothing Then
                    If Session("BtnTriggered") = "btnGetIt" Then
                        Session.Remove("BtnTriggered")
                        FnGetItAction()
                    ElseIf Session("BtnTriggered") = "BtnParent" Or Session("BtnTriggered") = "BtnUp" Then
                        Session.Remove("BtnTriggered")
                        Session.Remove("PrntIDs")
                        ' The parent's toolbar action becomes the operation tag, and the dataset
                        ' saved under the screen key is parked in Session("Dsflds"). The tasks,
                        ' display and toolbar action then run. Afterwards the parked dataset
                        ' replaces dsFlds and is shown again, so the screen ends with the stored
                        ' values rather than those the toolbar action loaded.
                        FnChangeColValues("evOprtnTag", Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID) + "PrntTlBarAXN"), False)
                        GetEntColFrmStorage()
                        GetDsfldsFrmSession()
                        Session("Dsflds") = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID) + "Dsflds")
                        FnExecuteTask(False)
                        FnRetriveFromDs()
                        ToolTxt.Value = Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID) + "PrntTlBarAXN")
                        FnToolbarActions(ToolTxt.Value, True)
                        dsFlds = Session("Dsflds")
                        Session.Remove("Dsflds")
                        FnRetriveFromDs()
                    End If
                End If

                ' Outside view mode, a child page shows Parent and takes its action from the
                ' parent. A top page shows Close and cancels when no action, or Z, is pending.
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

                    Dim CusReturn As Object
                    ' FnPageInitFuncs returns "-1" on success. Anything else is shown as a
                    ' message, with the first letter of the operation tag as the action, and the
                    ' load stops there.
                    CusReturn = FnPageInitFuncs()
                    If CusReturn <> "-1" Then
                        ViewState("IsFromPostBack") = "True"
                        FnShowMsgPage(Left(FnRtnColValue("evOprtnTag"), 1), False)
                        Exit Sub
                    Else
                        FnRetriveFromDs()
                        ' The OM task group set during the display becomes the default for later
                        ' requests.
                        ViewState("DefaultOMTask") = ViewState("OMTaskGroup")
                    End If
                End If
            Else
                ' Postbacks restore captions and schema from ViewState and reload the entity
                ' collection and dataset from storage and the session.
                StrDetXmlSchema = ViewState("StrDetXmlSchema")
                StrXmlCaption = ViewState("StrXmlCaption")
                objOMan.ScrXmlCaption = StrXmlCaption
                objOMan.ScrXmlSchema = StrDetXmlSchema
                GetEntColFrmStorage()
                GetDsfldsFrmSession()
            End If

            ' Saving here lets the next request see what this one changed.
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' On the first load, this screen's PrntTlBarAXN and CALLED keys are removed after Page_Load
    ''' has used them, so a later visit does not replay them. Tasks run unless a task script is
    ''' already registered, and fnOnProcessEnd is registered on every response.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Try
            Dim KeyVal As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID)
            If IsPostBack = False Then
                If Not Session(KeyVal + "PrntTlBarAXN") Is Nothing Then
                    Session.Remove(KeyVal + "PrntTlBarAXN")
                End If
                If Not Session(KeyVal + "CALLED") Is Nothing Then
                    Session.Remove(KeyVal + "CALLED")
                End If
            End If
            If Not IsStartupScriptRegistered("ExecuteTask") Then
                FnExecuteTask(True)
            End If
            RegisterStartupScript("OnProcessEnd", "<script language=JavaScript>fnOnProcessEnd();</script>")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnToolHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToolHidden.ServerClick
        Try
            ' ToolTxt carries the toolbar code chosen on the client; the hidden button only
            ' triggers the postback.
            FnToolbarActions(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' HdnErrMsgvalue "1" means the client dismissed a message. The toolbar then goes back
            ' to Z and to its previous action instead of running G, H or U.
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
            ' The flag is set after ProcBtnUp so that the next non-postback load runs the
            ' BtnParent branch in Page_Load.
            ProcBtnUp()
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
            ' Any redirect or new-window script that FnGetIt registers takes effect when this
            ' response completes.
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Load-time helpers and middle tier calls"
    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal on the first load. For example, with a previous value of
    ''' "1|2|P|RW" and a query string carrying only MID=10 and SCR=20, the result is "10|20|P|RW".
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim strPrevHdnVal As String
            ' The hidden value is built as MID|SCR|MPT|ACR. A query-string value wins; otherwise
            ' the value at the same position of the previous postback's value is kept. The
            ' position order 1 to 4 must stay as it is, and the last field has no trailing
            ' separator.
            strPrevHdnVal = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(strPrevHdnVal, Page_Enum.MNUID) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strPrevHdnVal, Page_Enum.SCREENID) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strPrevHdnVal, Page_Enum.MNUPATH) & "|"
            End If

            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strPrevHdnVal, Page_Enum.ACCESSRIGHT)
            End If
            ' HdnStrTag is only overwritten when ACR is non-empty; otherwise it keeps its posted
            ' value.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.ACCESSRIGHT) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.ACCESSRIGHT)
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Maps the check box to the "Y"/"N" text stored in the dataset; FnSetBlnValue reverses it.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            ' Ctrl is late-bound and must expose a Checked property.
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' Only an exact "Y" checks the control; "y", "" and Nothing all uncheck it.
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Every dataset-to-screen copy passes through here, so its results decide how blank values
    ''' look on screen.
    ''' </summary>
    Function FnChkDBNull(ByVal strValue As Object, ByVal StrType As Object)
        'To check whether the value is DBNull based on type
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    ' DBNull becomes "" for String and 0 for the numeric types. Type names are
                    ' matched ignoring case and surrounding spaces.
                    If IsDBNull(strValue) = True Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then strValue = 0
            End Select
            ' Line breaks are removed before trimming, so "AB" & vbCrLf & "C " returns "ABC".
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
    Private Function FnVerifyChildPage()
        Try
            ' A missing CHILD gives False, "YES" gives True and "NO" gives False. Any other value
            ' leaves IsChildPage unchanged.
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            Else
                If Request.QueryString("CHILD") = "YES" Then
                    IsChildPage = True
                ElseIf Request.QueryString("CHILD") = "NO" Then
                    IsChildPage = False
                End If
            End If
            ' Stored in ViewState so the flag survives postbacks.
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Called from Page_Load when the previous request was a Get It; it reads the keys FnGetIt
    ''' wrote for this screen.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strCurrKeyFrmID As String
            strCurrKeyFrmID = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID)

            ' Session keys are prefixed with the SCR value, so each screen reads only its own
            ' values. Both keys must be present.
            If Not Session(strCurrKeyFrmID & "PrntTlBarAXN") Is Nothing Then
                If Not Session(strCurrKeyFrmID & "CALLED") Is Nothing Then
                    ' The operation tag is set before the key fields are restored, because
                    ' ProcRetKeyFldValFrmSes runs a toolbar action that reads it.
                    FnChangeColValues("evOprtnTag", Session(strCurrKeyFrmID & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(strCurrKeyFrmID & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds one FnTaskGroupsProp call per usable TBLOMTASK row. A row with CTLID TXTDurSlab,
    ''' ENABLE "N" and the rest empty gives FnTaskGroupsProp('TXTDurSlab','n','','','','') followed
    ''' by a line break. Control IDs and focus targets keep their case.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try

            Dim intRow As Integer
            Dim StrOMTaskGroup As String
            For intRow = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim drTask As DataRow = dsFlds.Tables("TBLOMTASK").Rows(intRow)
                Dim StrFocusToCtrl As String
                Dim strCtlID As String = ""

                strCtlID = Trim(FnChkDBNull(drTask("CTLID"), "String"))
                Dim OMEnable As String
                Dim OMVisible As String
                Dim OMReadOnly As String
                Dim OMRowHide As String
                Dim OMClearCtl As String

                OMEnable = LCase(Trim(FnChkDBNull(drTask("ENABLE"), "String")))
                OMVisible = LCase(Trim(FnChkDBNull(drTask("VISIBLE"), "String")))
                OMReadOnly = LCase(Trim(FnChkDBNull(drTask("READONLY"), "String")))
                OMRowHide = LCase(Trim(FnChkDBNull(drTask("ROWHIDE"), "String")))
                OMClearCtl = LCase(Trim(FnChkDBNull(drTask("CLEARCTL"), "String")))
                StrFocusToCtrl = Trim(FnChkDBNull(drTask("FOCUSTOCTRL"), "String"))

                If strCtlID <> "" Then
                    ' One client call is emitted per row with a non-empty CTLID, and the flag
                    ' values are lower-cased. Rows without a CTLID are skipped entirely, including
                    ' their focus setting.
                    StrOMTaskGroup += "FnTaskGroupsProp('" & strCtlID & "','" & OMEnable & "','" & OMVisible & "','" & OMReadOnly & "','" & OMRowHide & "','" & OMClearCtl & "')" & vbCrLf
                    If StrFocusToCtrl <> "" Then
                        ' When several rows name a focus control, the last one wins.
                        ViewState("FocusToCtrl") = StrFocusToCtrl
                    End If
                End If
            Next

            ' With no usable rows this is Nothing, which VB compares equal to "", so
            ' FnGetOMTaskGroup registers nothing.
            Return StrOMTaskGroup
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Called at the end of FnRetriveFromDs, so the task group script follows every redisplay.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMTaskGroup As String
            StrOMTaskGroup = FnOMTaskGroupsProp(dsFlds)
            If StrOMTaskGroup <> "" Then
                ' The script is kept in ViewState either way. The flag passed on tells
                ' ProcRegStartOMTask whether an OMTask startup script is already registered.
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = StrOMTaskGroup
                    ProcRegStartOMTask(StrOMTaskGroup, False)
                Else
                    ViewState("OMTaskGroup") = StrOMTaskGroup
                    ProcRegStartOMTask(StrOMTaskGroup, True)
                End If

                ' The focus target may come from an earlier postback, since it lives in ViewState.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets the caption of the control named StrName. The path selects the Table node whose
    ''' PageCtlName equals StrName, for example DETAIL/Table[PageCtlName='TXTPrdID']/PageCtlName,
    ''' and that node's parent holds the caption. The new caption is returned when it was written,
    ''' otherwise strCaptn.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim AsgnStatus As Boolean = False
            Dim eachNode As XmlNodeList
            Dim ctrlNode As XmlNode
            Dim strNodePath As String
            ' An empty ResValue equals Nothing in VB, so the caption is left unchanged and
            ' strCaptn is returned.
            If (ResValue) <> Nothing Then
                strNodePath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                ctrlNode = xmlDoc.SelectSingleNode(strNodePath)
                If Not IsNothing(ctrlNode) Then
                    eachNode = ctrlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If eachNode.Count > 0 Then
                        ' Only the first PageCtlCaption under the matching Table node is replaced.
                        eachNode.Item(0).InnerText = ResValue
                        AsgnStatus = True
                    End If
                End If
            End If
            If AsgnStatus = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Parks or restores a pending dynamic toolbar change so that it applies only while its own
    ''' toolbar action is active. IsFrmErrMsg selects the restore path.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim arrTlBar() As String
            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    ' The first "#"-separated segment names the toolbar action that the pending
                    ' change belongs to.
                    arrTlBar = Split(HdnDynTlBrChange.Value, "#")
                    ' A change meant for another action is parked in ViewState and cleared from
                    ' the page until that action is active again.
                    If arrTlBar(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' On the error path, a parked change is restored only when its action matches the
                ' current one.
                If ViewState("DynTlBar") <> "" Then
                    Dim arrVSTlBar() As String
                    arrVSTlBar = Split(ViewState("DynTlBar"), "#")
                    If arrVSTlBar(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If

                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Refills a drop-down from the middle tier. The purpose code (CY, TYPE, DST, AST or PST in
    ''' Page_Load) and the serialized entity collection and dataset go to FnRtnListItem. Its XML
    ''' reply becomes a dataset, and the list is rebuilt with a leading &lt;Select&gt; item and the
    ''' earlier selection restored by value.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try

            Dim dsFill As DataSet
            Dim lnStartRec, lnEndRec As Integer
            Dim rowcnt As Integer
            Dim dtmTemp As Date
            Dim strhid As String = "<Select>"
            Dim strhidSub As String = ""

            'To Pass Date & Time as Arguement

            dtmTemp = Now.Date
            ' The request is stamped with the current date in Global_asax.DateFormat, two spaces,
            ' then the time of day.
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            'Calling the Middle Tier Function 
            dsFill = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")

            ' The selection is remembered by value so that it can be restored after the list is
            ' rebuilt.
            If Not IsNothing(ctrlName.SelectedItem) Then
                strhid = ctrlName.SelectedItem.Text
                strhidSub = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))

            ' An empty reply leaves only the <Select> item.
            If dsFill.Tables.Count > 0 Then

                With dsFill.Tables(0)
                    If .Rows.Count > 0 Then
                        'Adding value to the combo
                        lnStartRec = 0
                        lnEndRec = .Rows.Count - 1
                        For rowcnt = lnStartRec To lnEndRec
                            ' With two or more columns, column 0 is the text and column 1 the
                            ' value. With one column, column 0 is used for both.
                            If .Columns.Count > 1 Then
                                ctrlName.Items.Add(New ListItem(.Rows(rowcnt)(0), .Rows(rowcnt)(1)))
                            Else
                                ctrlName.Items.Add(New ListItem(.Rows(rowcnt)(0), .Rows(rowcnt)(0)))
                            End If
                        Next
                    End If
                End With
            End If
            ' The earlier selected value is selected again when it is still in the refilled list;
            ' otherwise nothing is. On the first fill the value is "", which
            ' matches the "<Select>" item.
            Dim PrevItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(strhidSub, "String"))
            If Not IsNothing(PrevItem) Then PrevItem.Selected = True
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Restores the key fields and toolbar mode from a CALLED string built by FnGetIt. For
    ''' A,EV,M,P1,USD,FD (separator shown as a comma), the product becomes P1, the currency USD and
    ''' the type FD, and toolbar action M runs.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim StrArrRetVal() As String
            Dim intCol As Integer
            Dim Ind As Integer
            Dim intColsCount As Integer

            ' Index 2 holds the action code and indexes 3 to 6 hold the key fields. The loop only
            ' runs up to the last index present, so a five-element string sets only product and
            ' currency.
            StrArrRetVal = Split(KeyWords, StrSeperator)
            intColsCount = StrArrRetVal.Length - 1
            For intCol = 3 To intColsCount
                Select Case intCol
                    Case 3
                        TXTPrdID.Text = StrArrRetVal(3).ToString
                    Case 4
                        ' The currency list must already be filled and hold this value.
                        ' FindByValue returns Nothing for an unknown value, and this line then
                        ' throws.
                        CBOCyID.ClearSelection()
                        CBOCyID.Items.FindByValue(StrArrRetVal(4).ToString).Selected = True
                    Case 5
                        CBOIRType.ClearSelection()
                        CBOIRType.Items.FindByValue(StrArrRetVal(5).ToString).Selected = True
                    Case 6
                        TTDEffDate.Text = StrArrRetVal(6).ToString
                End Select
            Next

            ' With two or fewer parts there is no action code, so the toolbar is only reset to Z
            ' and no action runs.
            If StrArrRetVal.Length > 2 Then
                ' "C" keeps ToolTxt as "C" but runs the toolbar as "M". An empty code becomes "Z".
                Select Case StrArrRetVal(2)
                    Case "C"
                        ToolTxt.Value = StrArrRetVal(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrArrRetVal(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Used by child pages. The parent's action from Session("ParentPgAction") becomes both the
    ''' toolbar code and the operation tag, and the screen values are then copied into the dataset.
    ''' </summary>
    Public Function FnRetSessionVar() '-Temp
        Try
            ' A "V" screen type always forces view mode, whatever action the parent left.
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the middle tier's first result element. Any messages come back through StrRtnErrMsg
    ''' from the returned XML.
    ''' </summary>
    Public Function FnSaveValues()
        ' Purpose:To pass data for Saving. It calls the Middle tier with the ref of the Middle tier class and update function of the middle tier

        Try
            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            'Calling Update Method in Middle Tier Returns Array of strings
            Dim strRet() As String
            ' The whole entity collection and dataset are serialized into one XML request;
            ' blnAllowOverride is passed through unchanged.
            strRet = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' strRet(1) is the returned XML, loaded back into ColnEntVar and dsFlds. strRet(0) is
            ' the result returned to the caller.
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = strRet(0)
            ' Runs after the returned values are loaded, so the tasks see the saved record.
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Same sequence as a save, but through FnFetchFrmDB; the returned XML replaces the entity
    ''' values and the dataset before the tasks run.
    ''' </summary>
    Public Function FnRetValues() As String
        ' Purpose:    To populate the Grid Data when Control Returns from the Search Screen.

        Try
            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            'Calling Fetch Function in the Middle Tier  which Returns Array of Strings
            Dim strRet() As String
            strRet = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = strRet(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Returns the middle tier's first result element after loading the returned XML, as the other
    ''' fetch variants do.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim strRet() As String
            ' Unauthorised, history and draft all make the same fetch call. What tells them apart
            ' has to travel in the request XML.
            strRet = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = strRet(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function
    Public Function FnGetHistoryValues() As String
        'To retrieve History Details

        Try
            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            'Calling Function in the Middle Tier  
            Dim strRet() As String
            strRet = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = strRet(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function
    Public Function FnGetDraftValues() As String
        Try

            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)


            Dim strRet() As String
            strRet = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = strRet(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function
    Public Function FnDeleteValues() As String
        Try
            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim strRet() As String
            ' The same order as a save applies: screen values to the dataset, timestamp, call,
            ' then loading the returned XML before FnExecuteTask.
            strRet = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = strRet(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function
#End Region

#Region "Dataset"
    ''' <summary>
    ''' The screen's one-row tables. The rates are kept as text, as the View page (which takes this
    ''' dataset from the session) writes text into them.
    ''' </summary>
    Function FnInitDataset()
        Try
            Dim dr As DataRow
            ' DataSetName DETAIL becomes the root element of the dataset's XML and schema.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            ' Each table gets its row before its columns are added. The later columns start as
            ' DBNull in that row, which FnChkDBNull shows as "" or 0. Table and column names must
            ' match those used by FnAssignToDataset and FnRetriveFromDs.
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
                ' The record count is the only integer column. It is read back as Int32, so an
                ' empty value shows as 0.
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
            ' TBLOMTASK is read by FnOMTaskGroupsProp. FnAssignToDataset passes the dataset to
            ' ProcClearOMTaskDS after copying the screen values.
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
    ''' Copies every screen control into row 0 of its table, the reverse of FnRetriveFromDs, adding
    ''' a row to any empty table first. It runs before each middle-tier call so the request carries
    ''' the current screen.
    ''' </summary>
    Function FnAssignToDataset()
        Try
            For Each t As DataTable In dsFlds.Tables
                If t.Rows.Count <= 0 Then t.Rows.Add(t.NewRow())
            Next
            With dsFlds.Tables("SAM_tPrdIRHdr").Rows(0)
                .Item("DPrdID") = DTXTPrdID.Text.ToString
                .Item("PrdID") = TXTPrdID.Text.ToString
                ' Drop-downs contribute the selected item's value, not its text.
                .Item("CyID") = CBOCyID.SelectedItem.Value.ToString
                .Item("IRType") = CBOIRType.SelectedItem.Value.ToString
                .Item("EffDate") = TTDEffDate.Text.ToString
                .Item("IsRevActLvl") = FnRtnBlnValue(CHKIsRevActLvl)
                .Item("DurSlabType") = CBODurSlabType.SelectedItem.Value.ToString
                .Item("AmtSlabType") = CBOAmtSlabType.SelectedItem.Value.ToString
                .Item("PerSlabType") = CBOPerSlabType.SelectedItem.Value.ToString
                .Item("IRID") = HDNIRID.Value.ToString
            End With
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("OpBrid") = HDNOpBrid.Value.ToString
                .Item("PKID") = HDNPKID.Value.ToString
                ' The grid is stored as four parts: its XML, the totals XML, the deleted rows and
                ' the record count. It is restored from the same four columns.
                .Item("GrdIRDET_GrdXml") = GRDGrdIRDET.GetGridXml
                .Item("GrdIRDET_TotXml") = GRDGrdIRDET.GetTotXml
                .Item("GrdIRDET_DelRows") = GRDGrdIRDET.GetDelRows
                .Item("GrdIRDET_GridRecCnt") = GRDGrdIRDET.GetRecCnt
                .Item("DDurSlab") = DTXTDurSlab.Text.ToString
                .Item("DurSlab") = TXTDurSlab.Text.ToString
                .Item("DAmtSlab") = DTXTAmtSlab.Text.ToString
                .Item("AmtSlab") = TXTAmtSlab.Text.ToString
                .Item("DPerSlab") = DTXTPerSlab.Text.ToString
                .Item("PerSlab") = TXTPerSlab.Text.ToString
            End With
            With dsFlds.Tables("SAM_tPrdIRDetl").Rows(0)
                ' Rate boxes contribute their numeric value, which is written into text columns.
                .Item("ROI") = TTNROI.NumericValue
                .Item("PenalROI") = TTNPenalROI.NumericValue
                .Item("Penalty") = TTNPenalty.NumericValue
                .Item("ExpiryROI") = TTNExpiryROI.NumericValue
                .Item("PreClsROI") = TTNPreClsROI.NumericValue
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
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies row 0 of each table back to the controls, after showing the status-bar values from
    ''' the entity collection, and finishes by applying the OM task group. Drop-down values must be
    ''' present in the filled lists.
    ''' </summary>
    Function FnRetriveFromDs()
        Try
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
                ' The selection is cleared first because a DropDownList allows only one selected
                ' item.
                CBOCyID.ClearSelection()
                CBOCyID.Items.FindByValue(FnChkDBNull(.Item("CyID"), "String")).Selected = True
                CBOIRType.ClearSelection()
                CBOIRType.Items.FindByValue(FnChkDBNull(.Item("IRType"), "String")).Selected = True
                TTDEffDate.Text = FnChkDBNull(.Item("EffDate"), "String")
                ' Only "Y" checks the box.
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
                DTXTDurSlab.Text = FnChkDBNull(.Item("DDurSlab"), "String")
                TXTDurSlab.Text = FnChkDBNull(.Item("DurSlab"), "String")
                DTXTAmtSlab.Text = FnChkDBNull(.Item("DAmtSlab"), "String")
                TXTAmtSlab.Text = FnChkDBNull(.Item("AmtSlab"), "String")
                DTXTPerSlab.Text = FnChkDBNull(.Item("DPerSlab"), "String")
                TXTPerSlab.Text = FnChkDBNull(.Item("PerSlab"), "String")
            End With
            With dsFlds.Tables("SAM_tPrdIRDetl").Rows(0)
                ' Rates are read as Double, so an empty rate shows as 0 rather than blank.
                TTNROI.Text = FnChkDBNull(.Item("ROI"), "Double")
                TTNPenalROI.Text = FnChkDBNull(.Item("PenalROI"), "Double")
                TTNPenalty.Text = FnChkDBNull(.Item("Penalty"), "Double")
                TTNExpiryROI.Text = FnChkDBNull(.Item("ExpiryROI"), "Double")
                TTNPreClsROI.Text = FnChkDBNull(.Item("PreClsROI"), "Double")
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
            ' Tasks are applied last so they act on the values just restored.
            FnGetOMTaskGroup(dsFlds)
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Clear, enable and focus"
    Function FnClearParentFrmCtls()
    End Function

    Function FnClearParentFrmKeyCtls()
    End Function

    ''' <summary>
    ''' Clears the non-key controls. The key controls (product, currency, type and date) are cleared
    ''' by FnClearKeyCtls.
    ''' </summary>
    Function FnClearCtls()
        Try
            ' CStr(False) is "False", which is not "Y", so the box is unchecked.
            FnSetBlnValue(CHKIsRevActLvl, CStr(False))
            CBODurSlabType.ClearSelection()
            CBOAmtSlabType.ClearSelection()
            CBOPerSlabType.ClearSelection()
            HDNIRID.Value = ""
            HDNPKID.Value = ""
            ' The grid is cleared through its own method rather than through its XML properties.
            GRDGrdIRDET.ClearGrid()
            DTXTDurSlab.Text = ""
            TXTDurSlab.Text = ""
            DTXTAmtSlab.Text = ""
            TXTAmtSlab.Text = ""
            DTXTPerSlab.Text = ""
            TXTPerSlab.Text = ""
            TTNROI.Text = ""
            TTNPenalROI.Text = ""
            TTNPenalty.Text = ""
            TTNExpiryROI.Text = ""
            TTNPreClsROI.Text = ""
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
    ''' Clears the key controls only. CBOCyID and CBOIRType lose their selection but keep their
    ''' items.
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

    ''' <summary>
    ''' Focus goes to the duration slab type only when it is enabled; otherwise no focus is set
    ''' here.
    ''' </summary>
    Function FnFocusToFirstCtl()
        Try
            If CBODurSlabType.Enabled = True Then
                SetFocus("CBODurSlabType")
            End If
        Catch
            Throw
        End Try
    End Function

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
    ''' Toggles the editable non-key controls. btnAddToGRDGrdIRDET is an HTML control with a
    ''' Disabled property, so it takes the inverse flag.
    ''' </summary>
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            CHKIsRevActLvl.Enabled = Enabled
            CBODurSlabType.Enabled = Enabled
            CBOAmtSlabType.Enabled = Enabled
            CBOPerSlabType.Enabled = Enabled
            GRDGrdIRDET.Enabled = Enabled
            btnAddToGRDGrdIRDET.Disabled = Not Enabled
            TXTDurSlab.Enabled = Enabled
            TXTAmtSlab.Enabled = Enabled
            TXTPerSlab.Enabled = Enabled
            TTNROI.Enabled = Enabled
            TTNPenalROI.Enabled = Enabled
            TTNPenalty.Enabled = Enabled
            TTNExpiryROI.Enabled = Enabled
            TTNPreClsROI.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Toggles only the four key fields, independently of FnEnableCtls.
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
    ''' Each find button gets both the Disabled flag and a CSS class, find or finddisabled. The
    ''' class is removed first so only one Class attribute remains.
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

    ''' <summary>
    ''' Same pattern for the three slab find buttons: the Disabled flag plus the find or
    ''' finddisabled class.
    ''' </summary>
    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTDurSlab.Disabled = Not Enabled
            TTFTXTAmtSlab.Disabled = Not Enabled
            TTFTXTPerSlab.Disabled = Not Enabled
            TTFTXTDurSlab.Attributes.Remove("Class")
            TTFTXTAmtSlab.Attributes.Remove("Class")
            TTFTXTPerSlab.Attributes.Remove("Class")
            TTFTXTDurSlab.Attributes.Add("Class", If(Enabled, "find", "finddisabled"))
            TTFTXTAmtSlab.Attributes.Add("Class", If(Enabled, "find", "finddisabled"))
            TTFTXTPerSlab.Attributes.Add("Class", If(Enabled, "find", "finddisabled"))
        Catch
            Throw
        End Try
    End Function
#End Region
End Class
