Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml.XPath
Imports System.Web.Mail
Imports System.Math
Imports System.Web.HttpServerUtility
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.HttpRequest
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTUIFrameWork
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONO.DAL_WELNONO
Imports WELNONO.UTIL_WELNONO
Imports DEPOSITS.OM_MainPage
Imports OM_DEPOSITS.OM_Deposits

Partial Public Class UL_PDC_IssueScreen_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Page-level strings that Page_Unload sets back to Nothing at the end of each request.
    ''' </summary>
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    Dim ActionTag As String

    ''' <summary>
    ''' These controls are declared WithEvents so that the Handles clauses on the TextChanged
    ''' handlers below can bind to them.
    ''' </summary>
    Protected WithEvents HdnErrMsgvalue As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents TTNAmount As TTtext.FRW.TTtext
    Protected WithEvents TXTAcctID As TTtext.FRW.TTtext

    ''' <summary>
    ''' Delegates to ProcBtnClose. On failure, the exception is published and a message built from
    ''' the Err object is stored in Session("TTErrMsg") for the shared error page. In a Catch block,
    ''' Err.Number and Err.Description describe the caught exception. Response.Redirect ends the
    ''' current response, so nothing after it runs.
    ''' </summary>
    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        Try
            ProcBtnClose()
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, 
                                                                       strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    ''' <summary>
    ''' Delegates to FnGetIt and uses the same publish, store and redirect error path as BtnClose.
    ''' </summary>
    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, 
                                                                       strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the client posts back the user's answer to a message page, which arrives in
    ''' HdnErrMsgvalue. Three cases are checked in order, and each earlier case exits before the
    ''' later ones: a business-rule override, a pending "up" navigation, and then the normal return
    ''' from a toolbar or field event.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim strHdnErrMsgvalue As String
            Dim strScrId As String
            Dim arrErrmsgSplit() As String
            Dim blnIsCancel As Boolean = False
            strHdnErrMsgvalue = HdnErrMsgvalue.Value
            ' "And" evaluates both sides, so FnIsMsgTypeExist runs even when the answer is not
            ' "Y". A "Y" answer to a stored BREXCEPTIONS message sets blnAllowOverride. It then
            ' restores the operation tag to PreTBAction and re-runs the current toolbar action.
            If strHdnErrMsgvalue = "Y" And FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("BRExceptions")) Then
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' The hidden answer is cleared so that a later postback does not repeat the
                ' override.
                HdnErrMsgvalue.Value = ""
                Exit Sub
            End If

            ' IsFromPostBack asks for navigation to the parent menu. The flag is reset first so
            ' the jump happens once. The session entries keyed by screen id plus "EntColl" and
            ' "Dsflds" are dropped, so a return to this screen starts fresh.
            If ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp() 
                If IsChildPage Then Session("BtnTriggered") = "BtnUp"
                ViewState("IsFromPostBack") = "False"
                strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                Session(strScrId + "EntColl") = Nothing
                Session(strScrId + "Dsflds") = Nothing
                Exit Sub
            End If

            ' The TextChanged handlers store "True#ControlId" here. For example, "True#TTNAmount"
            ' splits into two parts, so IsFromEvent becomes "True" and focus goes back to
            ' TTNAmount. A value without "#" is kept as its single part.
            If Not IsNothing(ViewState("IsFromEvent")) Then
                arrErrmsgSplit = ViewState("IsFromEvent").Split("#")
                Select Case arrErrmsgSplit.Length
                    Case 0
                        ViewState("IsFromEvent") = "False"
                    Case 1
                        ViewState("IsFromEvent") = arrErrmsgSplit(0)
                    Case 2
                        ViewState("IsFromEvent") = arrErrmsgSplit(0)
                        SetFocus(arrErrmsgSplit(1))
                End Select
            End If

            ' "True" means the message came from a field event. That branch only resets the flag
            ' to "False", so the next message reply is treated as a toolbar one.
            If ViewState("IsFromEvent") <> "True" Then

                ' For toolbar action "C" with a stored PROCESS message, an "N" answer marks a
                ' cancel. Any other answer on a page with child pages keeps the current operation
                ' tag in OprtnTagTemp and switches PreTBAction to "M".
                If ToolTxt.Value = "C" Then
                    If FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("Process")) Then
                        If strHdnErrMsgvalue = "N" Then
                            blnIsCancel = True
                        ElseIf blnHasChildPage Then
                            ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            ViewState("PreTBAction") = "M"
                        End If
                    End If
                End If

                FnRetriveFromDs()
                ' A cancel, or a "V" action on a "V" screen, resets PreTBAction to "Z". In both
                ' cases the operation tag and the toolbar value are then realigned with
                ' PreTBAction before the record status is refreshed and the key controls are
                ' cleared.
                If blnIsCancel Then
                    ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                    ViewState("PreTBAction") = "Z"
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    FnToolbarActions(ViewState("PreTBAction"), True)
                End If

                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                ToolTxt.Value = ViewState("PreTBAction")
                FnRecModifyStatus(True)
                FnChangeToPreTBAction()
                FnClearKeyCtls()
            Else
                ViewState("IsFromEvent") = "False"
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, 
                                                                       strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub Page_PreRenderComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRenderComplete
    End Sub
    ''' <summary>
    ''' Runs after the page has rendered. It drops the page's references to helper objects, datasets
    ''' and strings. Assigning Nothing to a Boolean such as blnAllowOverride or IsChildPage sets it
    ''' to False.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try
            ActionTag = Nothing
            objErr = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            strlang = Nothing
            dsXML = Nothing
            StrErrMsg = Nothing
            blnAllowOverride = Nothing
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
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, 
                                                                       strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Field-change handler. Its TXTAcctID and TXTMICRNO counterparts below follow the same pattern
    ''' with their own control ids. The attribute is written into the control's rendered markup so
    ''' that the client calls fnOnProcessStart. When FnUIEventRtnFuncs returns anything other than
    ''' "-1", the control id is saved in IsFromEvent. The message page is then shown, and
    ''' btnHdnErrMsg_ServerClick later restores focus from that saved id.
    ''' </summary>
    Private Sub TTNAmount_TextChanged(sender As Object, e As EventArgs) Handles TTNAmount.TextChanged
        Try
            Dim OMsplvalue As Object
            Dim StrOMSplVal As String
            TTNAmount.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            OMsplvalue = FnUIEventRtnFuncs("TTNAmount", "TextChanged")
            ' OMsplvalue is an Object, so this comparison is late-bound against the string "-1".
            If OMsplvalue <> "-1" Then
                ViewState("IsFromEvent") = "True#TTNAmount"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                ' On "-1", values are reloaded from the dataset and session values are taken from
                ' the OM layer. Any non-empty evOMSplValue is registered as a startup script under
                ' the control's id, so it is emitted at most once per request. Focus then returns
                ' to the field.
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()

                If FnRtnColValue("evOMSplValue") <> "" Then
                    StrOMSplVal = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("TTNAmount", StrOMSplVal)
                End If
                SetFocus("TTNAmount")
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, 
                                                                       strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as TTNAmount_TextChanged, for the account id field. The saved event marker is
    ''' "True#TXTAcctID".
    ''' </summary>
    Private Sub TXTAcctID_TextChanged(sender As Object, e As EventArgs) Handles TXTAcctID.TextChanged
        Dim OMsplvalue As Object
        Dim StrOMSplVal As String
        Try
            TXTAcctID.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            OMsplvalue = FnUIEventRtnFuncs("TXTAcctID", "TextChanged")
            If OMsplvalue <> "-1" Then
                ViewState("IsFromEvent") = "True#TXTAcctID"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)

            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    StrOMSplVal = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("TXTAcctID", StrOMSplVal)
                End If
                SetFocus("TXTAcctID")
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, 
                                                                       strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as TTNAmount_TextChanged, for the MICR field. The saved event marker is
    ''' "True#TXTMICRNO".
    ''' </summary>
    Private Sub TXTMICRNO_TextChanged(sender As Object, e As EventArgs) Handles TXTMICRNO.TextChanged
        Dim OMsplvalue As Object
        Dim StrOMSplVal As String
        Try
            TXTMICRNO.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            OMsplvalue = FnUIEventRtnFuncs("TXTMICRNO", "TextChanged")
            If OMsplvalue <> "-1" Then
                ViewState("IsFromEvent") = "True#TXTMICRNO"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)

            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    StrOMSplVal = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("TXTMICRNO", StrOMSplVal)
                End If
                SetFocus("TXTMICRNO")
            End If
        Catch Ex As Exception
            ExceptionManager.Publish(Ex)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, 
                                                                       strlang, Ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the context-variable array. Each slot is a Collection holding the value under key
    ''' "INNERTEXT" and the variable name under key "NAME".
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim without Preserve discards any earlier contents and creates 24 slots, indexed 0
            ' to 23, one per Add pair below.
            ReDim ColnEntVar(23)
            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")

            ColnEntVar(4) = New Collection
            ' Positions 1, 2 and 4 of the hidden page string feed the menu id, screen id and
            ' access rights. ProcBtnUp builds the same string as MId|ScrId|MenuPath|AccessRights.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ' The operation tag starts at "Z", the same value btnHdnErrMsg_ServerClick uses when
            ' it resets PreTBAction after a cancel or view.
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")

            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            ColnEntVar(17) = New Collection
            ' The ASP.NET session id serves as the per-user value for evGenUniqueID.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")

            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Finds the parent menu entry for this screen and registers a client script that calls
    ''' FnLinkUp with its link. If no row is returned, nothing is registered.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim strLinkUp As String
        Dim dsUpDtl As New DataSet
        Dim drUpDtl As DataRow
        Dim ScrNme As String
        Dim LnkStng As String
        Dim strMnuType As String
        Dim ScrptStng As String
        Try
            ' The first argument joins the screen id, the user id and the time of day, so it
            ' differs between calls.
            dsUpDtl = ObjOmMgr.FnGetUpMenuDetl(CStr(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") +
                                               Now.TimeOfDay().ToString), FnRetPageHdnVal(HdnPageQryStrVal.Value,
                                                    1), Session("evUsrId"), Session("evJobRole"))
            If dsUpDtl.Tables.Count > 0 AndAlso dsUpDtl.Tables(0).Rows.Count > 0 Then
                drUpDtl = dsUpDtl.Tables(0).Rows(0)
                ' The hidden field is briefly overwritten with the parent's
                ' MId|ScrId|MenuPath|AccessRights so that FnRetPageHdnVal can read the parent's
                ' parts. It is restored afterwards, so this page keeps its own values.
                Dim PrvPageQryStr As String
                PrvPageQryStr = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drUpDtl("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUpDtl("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUpDtl("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drUpDtl("AccessRights"), "String").Trim
                LnkStng = FnChkDBNull(drUpDtl("link"), "String").Trim
                strMnuType = FnChkDBNull(drUpDtl("MnuType"), "String").Trim

                ' Menu type "M" uses the link as stored. Other types get a query string. For
                ' example, link a.aspx with MId 10, ScrId 20, MenuPath P and AccessRights R gives
                ' a.aspx?ACR=R&MID=10&SCR=20&MPT=P.
                If strMnuType = "M" Then
                    strLinkUp = LnkStng
                Else
                    strLinkUp = LnkStng + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) +
                        "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) +
                        "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) +
                        "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = PrvPageQryStr
                drUpDtl = Nothing
                ' The link is placed inside a single-quoted JavaScript string. Under key "UpMenu",
                ' the script is registered at most once per request.
                ScrptStng = "<SCRIPT language='javascript'>FnLinkUp('" + strLinkUp + "')</SCRIPT>"
                RegisterStartupScript("UpMenu", ScrptStng)
            End If
        Catch
            Throw
        End Try
    End Sub
End Class
