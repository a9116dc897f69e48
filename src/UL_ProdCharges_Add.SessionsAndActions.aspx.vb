Imports System.Data
Imports System.Web.HttpUtility
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTErrorHandler
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONO.SAM
Imports WELNONO.DAL_WELNONO
Imports OM_DEPOSITS.OM_DEPOSITS

Partial Public Class UL_ProdCharges_Add
    Inherits System.Web.UI.Page

#Region "Declarations"

    ''Variables used are declared here
    Dim ActionTag As String
    ''' <summary>
    ''' Language id for messages, taken from the browser language if set, otherwise from the branch
    ''' default language.
    ''' </summary>
    Dim strlang As String
    Dim StrRtnErrMsg As String
    Dim StrXmlCaption As String
    Dim StrDetXmlSchema As String
    ''' <summary>
    ''' Field-definition DataSet kept in session per screen by AsgnDsfldsintoSession and read back
    ''' by GetDsfldsFrmSession.
    ''' </summary>
    Dim dsFlds As DataSet
    ''' <summary>
    ''' Array of two-item collections, one per named variable: the INNERTEXT key holds the value and
    ''' the NAME key holds the variable name. It is built by procInitEntVar and kept in session per
    ''' screen across postbacks.
    ''' </summary>
    Dim ColnEntVar() As Collection
    Dim IsChildPage As Boolean

    ''' <summary>
    ''' The hidden input carries the page's menu context across postbacks. Its screen-ID slot also
    ''' forms the session keys for cached state, and ProcBtnUp and ProcBtnClose overwrite it for a
    ''' moment while building a link.
    ''' </summary>
    Protected WithEvents HdnPageQryStrVal As System.Web.UI.HtmlControls.HtmlInputHidden

    ''Slots of HdnPageQryStrVal ("MID|SCR|MPT|ACR") read by FnRetPageHdnVal
    Enum enmPageCtlIndex
        ''' <summary>
        ''' Slots count from 1, so MenuId is the first pipe-separated field; ProcBtnUp and
        ''' ProcBtnClose write the value back in this same MId, ScrId, MenuPath, AccessRights order.
        ''' </summary>
        MenuId = 1
        ScreenID = 2
        MenuPath = 3
        AccessRights = 4
    End Enum
#End Region

#Region "Page Unload"

    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' Unload runs after the response has been rendered, so clearing references here does not
        ' change what the user sees for this request.
        Try
            ''UL Code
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
            ' A failure while clearing is published first; then the user is sent to the shared
            ' error page.
            ExceptionManager.Publish(ex)
            ' The message is built from the VB Err number and description in the language held in
            ' strlang, and stored under TTErrMsg before the redirect.
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

#Region "Procedures"

    Private Sub procInitEntVar()
        Try
            ' ReDim without Preserve drops any earlier array and gives 24 slots, indexes 0 to 23;
            ' adding a variable means raising this bound and filling the new slot below.
            ReDim ColnEntVar(23)

            ColnEntVar(0) = New Collection
            ' Each slot holds its value under INNERTEXT and its variable name under NAME; the two
            ' keys differ, so Collection.Add does not hit a duplicate-key error.
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(0).Add("evUsrId", "NAME", Nothing, Nothing)
            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(1).Add("evJobRole", "NAME", Nothing, Nothing)
            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(2).Add("evLogDt", "NAME", Nothing, Nothing)
            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(3).Add("evLogTime", "NAME", Nothing, Nothing)
            ColnEntVar(4) = New Collection
            ' The menu ID, screen ID and access rights come from the hidden field's slots, not
            ' from session, so they follow whatever menu context the page was opened with.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(4).Add("evMnuId", "NAME", Nothing, Nothing)
            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(5).Add("evScrId", "NAME", Nothing, Nothing)
            ColnEntVar(6) = New Collection
            ' The operation tag starts fixed at "Z", while record status, task name and the
            ' modified-by fields start as empty strings.
            ColnEntVar(6).Add("Z", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(6).Add("evOprtnTag", "NAME", Nothing, Nothing)
            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(7).Add("evRecStatus", "NAME", Nothing, Nothing)
            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(8).Add("evTaskName", "NAME", Nothing, Nothing)
            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(9).Add("evBrId", "NAME", Nothing, Nothing)
            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(10).Add("evBrName", "NAME", Nothing, Nothing)
            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(11).Add("evBusnsDt", "NAME", Nothing, Nothing)
            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(12).Add("evBrCyId", "NAME", Nothing, Nothing)
            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(13).Add("evBrDefLangId", "NAME", Nothing, Nothing)
            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.AccessRights), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(14).Add("evAccessRights", "NAME", Nothing, Nothing)
            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(15).Add("evDateTime", "NAME", Nothing, Nothing)
            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(16).Add("evUsrBrwLang", "NAME", Nothing, Nothing)
            ColnEntVar(17) = New Collection
            ' The ASP.NET session ID serves as the unique ID, so it stays the same for every
            ' request in one browser session.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT", Nothing, Nothing)
            ColnEntVar(17).Add("evGenUniqueID", "NAME", Nothing, Nothing)
            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(18).Add("evOMSplValue", "NAME", Nothing, Nothing)
            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(19).Add("evOMSessionValue", "NAME", Nothing, Nothing)
            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT", Nothing, Nothing)
            ColnEntVar(20).Add("evCmpName", "NAME", Nothing, Nothing)
            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME", Nothing, Nothing)
            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(22).Add("evModifiedBy", "NAME", Nothing, Nothing)
            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT", Nothing, Nothing)
            ColnEntVar(23).Add("evModifiedDate", "NAME", Nothing, Nothing)
        Catch
            ' Rethrows the original exception unchanged, leaving error reporting to the caller.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Asks for the menu one level up, turns its first row into a link, and emits a startup script
    ''' that calls FnLinkUp with that link. If no row comes back, no script is emitted and the page
    ''' stays where it is.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim DsUp As New DataSet
            Dim StrMenutype As String
            Dim StrLink As String
            Dim StrVirtulaPath As String
            Dim strScript As String
            Dim DrFromdsUp As DataRow
            Dim sFromScrId As String

            ' The first argument joins the screen ID, the user ID and the current time of day, so
            ' it differs on each call. The other arguments are the current menu ID, user and job
            ' role.
            DsUp = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Session("evUsrId"), Session("evJobRole"))

            If DsUp.Tables.Count > 0 AndAlso DsUp.Tables(0).Rows.Count > 0 Then
                DrFromdsUp = DsUp.Tables(0).Rows(0)
                ' Saves the whole pipe-separated hidden value, not just the screen ID, so it can
                ' be put back after the link is built.
                sFromScrId = HdnPageQryStrVal.Value

                ' Writes the target row into the hidden field in MID|SCR|MPT|ACR order, so
                ' FnRetPageHdnVal can read the target's fields the same way as the page's own. For
                ' example, MId M01, ScrId S10, MenuPath A>B and AccessRights RW give
                ' "M01|S10|A>B|RW".
                HdnPageQryStrVal.Value = FnChkDBNull(DrFromdsUp.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrFromdsUp.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrFromdsUp.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrFromdsUp.Item("AccessRights"), "String").Trim

                StrLink = FnChkDBNull(DrFromdsUp.Item("link"), "String").Trim
                StrMenutype = FnChkDBNull(DrFromdsUp.Item("MnuType"), "String").Trim

                ' A menu-type row ("M") uses its link as is; any other type gets the query string,
                ' e.g. "x.aspx?ACR=RW&MID=M01&SCR=S10&MPT=A>B" for the row above.
                If StrMenutype = "M" Then
                    StrVirtulaPath = StrLink
                Else
                    StrVirtulaPath = StrLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.AccessRights) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuPath)
                End If

                ' Restores this page's own context, so later code and the next postback still see
                ' the current menu, screen and rights.
                HdnPageQryStrVal.Value = sFromScrId

                DrFromdsUp = Nothing

                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & StrVirtulaPath & "')</SCRIPT>"
                ' Page.RegisterStartupScript keeps only the first script registered under a key in
                ' a request, so a second call with "UpMenu" in the same request adds nothing.
                RegisterStartupScript("UpMenu", strScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ProcBtnUp, but it asks FnGetTopMenuDetl for the top-level menu and registers
    ''' under "CloseMenu". It still calls FnLinkUp, so changes to the link building should be made
    ''' in both methods.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim DsUp As New DataSet
            Dim StrMenutype As String
            Dim StrLink As String
            Dim StrVirtulaPath As String
            Dim strScript As String
            Dim DrFromdsUp As DataRow
            Dim sFromScrId As String

            DsUp = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId), Session("evUsrId"), Session("evJobRole"))

            If DsUp.Tables.Count > 0 AndAlso DsUp.Tables(0).Rows.Count > 0 Then
                DrFromdsUp = DsUp.Tables(0).Rows(0)
                sFromScrId = HdnPageQryStrVal.Value

                HdnPageQryStrVal.Value = FnChkDBNull(DrFromdsUp.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrFromdsUp.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrFromdsUp.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(DrFromdsUp.Item("AccessRights"), "String").Trim

                StrLink = FnChkDBNull(DrFromdsUp.Item("link"), "String").Trim
                StrMenutype = FnChkDBNull(DrFromdsUp.Item("MnuType"), "String").Trim

                If StrMenutype = "M" Then
                    StrVirtulaPath = StrLink
                Else
                    StrVirtulaPath = StrLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.AccessRights) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuPath)
                End If

                HdnPageQryStrVal.Value = sFromScrId

                DrFromdsUp = Nothing

                strScript = "<SCRIPT language='javascript'>FnLinkUp('" & StrVirtulaPath & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The session key is the screen ID plus "EntColl", so pages with different screen IDs in one
    ''' session keep separate collections, while two pages with the same screen ID share one slot.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim StrCacheID As String

            StrCacheID = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID)

            If Session(StrCacheID + "EntColl") Is Nothing Then
                Session.Add(StrCacheID + "EntColl", ColnEntVar)
            Else
                Session(StrCacheID + "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads the collections back for this screen, or rebuilds them with procInitEntVar when none
    ''' are stored. A rebuilt array is not saved here; AsgnEntColintoStorage must run for it to
    ''' persist.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim StrCacheID As String

            StrCacheID = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID)

            If Not Session(StrCacheID + "EntColl") Is Nothing Then
                ColnEntVar = CType(Session(StrCacheID + "EntColl"), Collection())
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores dsFlds under the screen ID plus "Dsflds", using the same per-screen keying as the
    ''' entity collections.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim StrCacheID As String

            StrCacheID = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID)

            If Session(StrCacheID + "Dsflds") Is Nothing Then
                Session.Add(StrCacheID + "Dsflds", dsFlds)
            Else
                Session(StrCacheID + "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike GetEntColFrmStorage, there is no fallback: with no stored entry, dsFlds keeps its
    ''' current value, which on a fresh page instance is Nothing.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim StrCacheID As String

            StrCacheID = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID)

            If Not Session(StrCacheID + "Dsflds") Is Nothing Then
                dsFlds = CType(Session(StrCacheID + "Dsflds"), DataSet)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcRefreshSessions()
        Try
            ''Load the current business date and System date from Session objects to the labels on the Page header of the screen
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If

            tdBusDt.InnerText = Session("evBusnsDt")
            ' Now.Date is the server's date at midnight, and converting a Date with no time part
            ' to a string shows only the date, in the current culture's format.
            sbDatePnl.InnerText = Now.Date

            FnRecModifyStatus(False)
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies the menu and screen IDs into their own hidden fields and fills the header. The bank
    ''' line reads bank-branch (bank X and branch Y give "X-Y") and the user panel reads user[role].
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuId)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.MenuPath)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Success is signalled by the exact value "-1" from FnSaveValues. Any other value shows the
    ''' message page using the tooltip text and False. On success the page reloads from the DataSet,
    ''' flags key and non-key fields for clearing, sets HdnErrMsgTxt to "-1" and shows message "N".
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            ' Declared as Object, so the comparison with "-1" is late-bound.
            Dim strError As Object

            strError = FnSaveValues()

            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On success the loaded history is kept on screen: both clear flags are False,
    ''' FnShowNonKeyFlds gets False, True and the buttons are enabled. No "-1" is written to
    ''' HdnErrMsgTxt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim strError As Object

            strError = FnGetHistoryValues()

            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Matches ProcGetHistoryAction except that it calls FnGetDraftValues and passes True as the
    ''' first argument to FnShowNonKeyFlds.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim strError As Object

            strError = FnGetDraftValues()

            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' After a successful load it passes False, False to FnShowNonKeyFlds and disables key and
    ''' sub-key controls, so the record's identity cannot be edited; the buttons stay enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim strError As Object

            strError = FnGetUnauthorised()

            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ProcDraftAction, including the call to FnSaveValues. These save methods differ
    ''' only in name, so any difference in outcome comes from state set before the call.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim strError As Object

            strError = FnSaveValues()

            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ProcDraftAction and ProcApprovalAction, with FnSaveValues deciding success by
    ''' returning "-1".
    ''' </summary>
    Private Sub ProcRejectAction()
        Try
            Dim strError As Object

            strError = FnSaveValues()

            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the other save actions; on success the fields are flagged for clearing and
    ''' message "N" is shown.
    ''' </summary>
    Private Sub ProcConfirmAction()
        Try
            Dim strError As Object

            strError = FnSaveValues()

            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On success it neither reloads from the DataSet nor sets the clear flags; it only marks
    ''' HdnErrMsgTxt with "-1" and shows message "E".
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim strError As Object

            strError = FnExecuteValues()

            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' On success it reloads and shows message "N" like the save actions, but it leaves the
    ''' ClrKeyFlds and ClrNonKeyFlds view-state flags at whatever they already hold.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim strError As Object

            strError = FnDeleteValues()

            If strError <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region

End Class
