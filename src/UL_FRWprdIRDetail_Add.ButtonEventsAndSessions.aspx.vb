Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.DBNull
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Security.Permissions
Imports System.Math
Imports System.Web

Imports WELNONOFRW
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTUIFunctions
Imports WELNONOFRW.FRW.TTDataSetUtl
Imports System.Web.HttpUtility

Imports WELNONO.DAL_WELNONO.clsWELNONO
Imports WELNONO.SAM

Partial Public Class UL_FRWprdIRDetail_Add
    Inherits System.Web.UI.Page

    Private Sub btnHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHidden.ServerClick
        Try
            btnHidden.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim BtnRtnValue As Object = FnUIEventRtnFuncs("btnHidden", "ServerClick")
            If BtnRtnValue <> "-1" Then
                ' The stored value has the form flag#controlId. btnHdnErrMsg_ServerClick later
                ' splits it on "#", keeps "True" as the flag, sets focus back to btnHidden, and
                ' skips restoring the previous toolbar action.
                Me.ViewState("IsFromEvent") = "True" & "#" & "btnHidden"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            Else
                ' This branch runs only when the event routine returned "-1". Values are reloaded
                ' first and session values assigned next, both before evOMSplValue is read.
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If Not FnRtnColValue("evOMSplValue") = "" Then
                    ' evOMSplValue starts as an empty string in procInitEntVar, so a script is
                    ' registered only when a later step has filled it. The key "btnHidden" limits
                    ' it to one registration per request.
                    RegisterStartupScript("btnHidden", FnRtnColValue("evOMSplValue"))
                End If
            End If

        Catch ex As Exception
            ' Every handler here uses the same pattern: publish the exception, keep a localized
            ' message in Session("TTErrMsg") for the error page, then redirect to it.
            ' Response.Redirect ends the response, so nothing after it runs.
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGHUHidden_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGHUHidden.ServerClick
        Try
            ' A value of "1" in HdnErrMsgvalue resets both toolbar fields to "Z" and returns to
            ' the previous toolbar action instead of running the current one.
            If HdnErrMsgvalue.Value = "1" Then
                ToolTxt.Value = "Z"
                PrevToolTxt.Value = "Z"
                FnChangeToPreTBAction()
                Exit Sub
            End If
            FnGHUToolBarAction(ToolTxt.Value.Trim, False)
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        Try
            ' ProcBtnUp navigates by registering a client script rather than redirecting, so
            ' Session("BtnTriggered") is still written on this request.
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick

        Try
            ProcBtnClose()

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        Try
            FnGetIt()

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the reply to a message popup, whose answer arrives in HdnErrMsgvalue. Three branches
    ''' are tried in order: an override confirmed for business-rule exceptions, a pending move up
    ''' after a postback, and a return from btnHidden's message page. Unless the event flag ends as
    ''' "True", the page then falls back to the toolbar action saved in ViewState("PreTBAction").
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick

        ' Set only when a "C" action hit a Process message and the answer was "N". It makes the
        ' restore below cancel instead of re-entering an action.
        Dim BlnFrmDirtySession As Boolean = False
        Try
            Dim StrPopupAction As String = HdnErrMsgvalue.Value
            If StrPopupAction = "Y" And FnIsMsgTypeExist(Me.ViewState("StrRtnErrMsg"), UCase("BRExceptions")) Then
                ' The override flag lets the rerun of the same toolbar action pass the
                ' business-rule exceptions the user has just accepted.
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' Clearing the popup answer stops a later postback from reading a stale "Y".
                HdnErrMsgvalue.Value = ""
                Exit Sub
            ElseIf Me.ViewState("IsFromPostBack") = "True" Then
                ProcBtnUp()
                If IsChildPage Then
                    Session("BtnTriggered") = "BtnUp"
                End If
                Me.ViewState("IsFromPostBack") = "False"
                ' Position 2 of the pipe-separated hidden value is the screen id; ProcBtnUp shows
                ' the layout as MId|ScrId|MenuPath|AccessRights. The two session entries removed
                ' are the ones keyed by that screen id.
                Dim ChildScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                Session(ChildScrID & "EntColl") = Nothing
                Session(ChildScrID & "Dsflds") = Nothing
                Exit Sub

            ElseIf Not IsNothing(Me.ViewState("IsFromEvent")) Then
                Dim arrIsFromEvent() As String = Me.ViewState("IsFromEvent").Split("#")
                ' For "True#btnHidden" the split gives two parts, so the flag becomes "True" and
                ' focus goes to btnHidden. With three or more parts no case matches and the stored
                ' value is left unchanged.
                Select Case arrIsFromEvent.Length
                    Case 0
                        Me.ViewState("IsFromEvent") = "False"
                    Case 1
                        Me.ViewState("IsFromEvent") = arrIsFromEvent(0)
                    Case 2
                        Me.ViewState("IsFromEvent") = arrIsFromEvent(0)
                        SetFocus(arrIsFromEvent(1))

                End Select
            End If

            ' Any value other than "True" takes the restore path, including Nothing when no event
            ' flag was set. A "True" flag is consumed here by resetting it to "False".
            If Me.ViewState("IsFromEvent") <> "True" Then
                If ToolTxt.Value = "C" Then
                    If (FnIsMsgTypeExist(Me.ViewState("StrRtnErrMsg"), UCase("Process"))) Then
                        If StrPopupAction = "N" Then
                            BlnFrmDirtySession = True
                        ElseIf blnHasChildPage Then
                            ' With a child page, the current operation tag is saved in
                            ' OprtnTagTemp and the page goes back into "M" mode rather than being
                            ' cancelled.
                            Me.ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                            Me.ViewState("PreTBAction") = "M"
                        End If
                    End If
                End If

                ' Called on every restore path, before PreTBAction is changed or acted on below.
                FnRetriveFromDs()
                ' Example: ToolTxt "C", a Process message and the answer "N" lead here.
                ' PreTBAction becomes "Z" and the cancel runs, and ToolTxt then ends as "Z" below.
                If BlnFrmDirtySession = True Then
                    Me.ViewState("PreTBAction") = "Z"
                    ProcCancelAction()
                ElseIf StrScrType = "V" And Me.ViewState("PreTBAction") = "V" Then
                    ' On a "V" type screen whose previous action was also "V", the action is
                    ' replaced by "Z" and run once through the toolbar before the common restore
                    ' below.
                    Me.ViewState("PreTBAction") = "Z"
                    FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)
                    FnToolbarActions(Me.ViewState("PreTBAction"), True)
                End If
                ' This runs on every restore path, so the operation tag ends equal to PreTBAction
                ' whichever branch ran above.
                FnChangeColValues("evOprtnTag", Me.ViewState("PreTBAction"), False)

                ToolTxt.Value = Me.ViewState("PreTBAction")
                FnRecModifyStatus(True)
                FnChangeToPreTBAction()
            Else
                Me.ViewState("IsFromEvent") = "False"
            End If
        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    'Unload
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        'Try to release local resource
        Try
            ' Fields are cleared at unload so the page object holds no references after the
            ' response. For value-type fields, assigning Nothing resets them to their default.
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

        Catch ex As Exception
            FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            Session("TTErrMsg") = FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the 24 entries (indexes 0 to 23) that carry session and page values by name. Each
    ''' entry is a Collection holding the value under the key "INNERTEXT" and its name under "NAME".
    ''' ReDim without Preserve discards earlier entries, so every call starts from a fresh set.
    ''' </summary>
    Private Sub procInitEntVar()

        Try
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
            ' Positions 1, 2 and 4 of the pipe-separated hidden value give the menu id, screen id
            ' and access rights. Position 3, the menu path, is not copied here.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ' The operation tag starts as "Z", the same code the toolbar handlers fall back to.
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
            ' The ASP.NET session id is the value of evGenUniqueID, so it stays the same for every
            ' request in one session.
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
            ' Errors are rethrown unchanged so the calling handler's catch publishes them and
            ' redirects.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the menu entry above the current screen and, if one is found, sends the browser
    ''' there through a client script. Nothing happens when the lookup returns no table or no rows.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim DsUpMenu As New DataSet
            Dim DrUpRow As DataRow
            ' The first argument joins the screen id, the user id and the current time of day. The
            ' menu id, user id and job role follow.
            DsUpMenu = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If DsUpMenu.Tables.Count > 0 AndAlso DsUpMenu.Tables(0).Rows.Count > 0 Then
                DrUpRow = DsUpMenu.Tables(0).Rows(0)
                ' The hidden value is replaced with the parent row's fields only so
                ' FnRetPageHdnVal can read them while the link is built. It is restored below, so
                ' the current page keeps its own values.
                Dim StrQSTemp As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(DrUpRow.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrUpRow.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrUpRow.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrUpRow.Item("AccessRights"), "String").Trim
                Dim StrPageExeLink As String = FnChkDBNull(DrUpRow.Item("link"), "String").Trim
                Dim StrMnuType As String = FnChkDBNull(DrUpRow.Item("MnuType"), "String").Trim
                Dim StrScript As String
                Dim StrFinalUpPage As String
                ' Example: a non-"M" row with link "x.aspx", MId "12", ScrId "S1", MenuPath "P"
                ' and AccessRights "RW" gives "x.aspx?ACR=RW&MID=12&SCR=S1&MPT=P". For "M" only
                ' the link is used.
                If StrMnuType = "M" Then
                    StrFinalUpPage = StrPageExeLink
                Else
                    StrFinalUpPage = StrPageExeLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = StrQSTemp
                DrUpRow = Nothing
                ' FnLinkUp receives the final URL. The key "UpMenu" limits the script to one
                ' registration per request.
                StrScript = "<SCRIPT language='javascript'>FnLinkUp('" & StrFinalUpPage & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", StrScript)
            End If
        Catch
            Throw
        End Try
    End Sub

End Class
