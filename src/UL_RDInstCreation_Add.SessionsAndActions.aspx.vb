Imports System
Imports System.Xml.Serialization
Imports System.Web
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports System.Web.UI.WebControls
Imports TTAdmin.IsoMessageProducedByBank
Imports TTAdmin
Imports TTControlSystem
Imports System.Data.SqlClient

Partial Public Class UL_RDInstCreation_Add : Inherits System.Web.UI.Page

#Region "Object Variables Created"
#End Region

    ''' <summary>
    ''' Builds the default entity variables for this screen, a 24-slot array (indices 0 to 23) in
    ''' which each slot is a Collection holding the value under the key "INNERTEXT" and the variable
    ''' name under "NAME". GetEntColFrmStorage falls back to it when the session holds no saved set.
    ''' Page_Load also calls it on a first non-view load, after FnInitDataset.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' The upper bound 23 must match the highest index filled below. Adding a variable
            ' means raising this bound, or the new assignment fails with an index error.
            ReDim ColnEntVar(23)
            'User ID
            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT")
            ColnEntVar(0).Add("evUsrId", "NAME")

            'User Role
            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT")
            ColnEntVar(1).Add("evJobRole", "NAME")

            'Current Date
            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT")
            ColnEntVar(2).Add("evLogDt", "NAME")

            'Current Time
            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT")
            ColnEntVar(3).Add("evLogTime", "NAME")

            'Menu id
            ColnEntVar(4) = New Collection
            ' Slot 1 of HdnPageQryStrVal holds the menu id. The value is pipe-separated in the
            ' order menu id, screen id, menu path, access rights, as ProcBtnUp rebuilds it.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            'Screen id
            ColnEntVar(5) = New Collection
            ' Slot 2, the screen id, is also the prefix of every per-screen session key, such as
            ' the "EntColl" and "Dsflds" entries below.
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            'Operational Tag 
            ColnEntVar(6) = New Collection
            ' A fresh set starts with operation tag "Z". Page_Load treats any tag whose first
            ' letter is not "V" as non-view, so this default takes the Add path.
            ColnEntVar(6).Add("Z", "INNERTEXT")
            ColnEntVar(6).Add("evOprtnTag", "NAME")

            'Record Status
            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT")
            ColnEntVar(7).Add("evRecStatus", "NAME")

            'Task Name
            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT")
            ColnEntVar(8).Add("evTaskName", "NAME")

            'Branch ID
            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT")
            ColnEntVar(9).Add("evBrId", "NAME")

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT")
            ColnEntVar(10).Add("evBrName", "NAME")

            'Business date
            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT")
            ColnEntVar(11).Add("evBusnsDt", "NAME")

            'Branch Currency
            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT")
            ColnEntVar(12).Add("evBrCyId", "NAME")

            'Default Lang
            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT")
            ColnEntVar(13).Add("evBrDefLangId", "NAME")

            'access Right
            ColnEntVar(14) = New Collection
            ' Access rights come from slot 4, the last part of the pipe-separated value.
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            'Date Time Format
            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")
            'UserBrowserLanguage
            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            'Session ID
            ColnEntVar(17) = New Collection
            ' The same session id is also written to Session("UNQID") in Page_Load, so both carry
            ' one value within a session.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            'Special Value ID
            ColnEntVar(18) = New Collection
            ' evOMSplValue starts empty. btnHidden_ServerClick registers it as a startup script
            ' only when it is non-empty, so this default sends no script.
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            'Session Validation Value
            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            'Comapny Name
            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT")
            ColnEntVar(20).Add("evCmpName", "NAME")


            'Record Modified Status
            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT")
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")

            'Modified By
            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT")
            ColnEntVar(22).Add("evModifiedBy", "NAME")

            'Modified Date
            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT")
            ColnEntVar(23).Add("evModifiedDate", "NAME")
        Catch oExp As Exception
            ' Throw rethrows the exception unchanged, so the caller's handler publishes it and
            ' redirects to the error page. Page_Load is one such caller.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Finds the menu above this one and registers a FnLinkUp script that sends the browser there.
    ''' Page_Load calls it on the request after a failed menu-right check. When the lookup returns
    ''' no table or no row, nothing is registered and the page stays put.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim dsTemp As DataSet
        Dim StrLinkName, StrLink, StrMnuType, strBuilder, strGetKeyVal As String
        Dim drTemp As DataRow
        Try
            dsTemp = New DataSet
            ' The first argument joins screen id, user id and the current time of day into one
            ' string. The menu id, user and role pick the upper menu.
            dsTemp = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
                drTemp = dsTemp.Tables(0).Rows(0)
                ' The current pipe value is saved because the next lines overwrite
                ' HdnPageQryStrVal with the target menu's values. That lets FnRetPageHdnVal read
                ' the target's slots while the link is built.
                strGetKeyVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drTemp("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp("AccessRights"), "String").Trim
                StrLink = FnChkDBNull(drTemp("link"), "String").Trim
                StrMnuType = FnChkDBNull(drTemp("MnuType"), "String").Trim
                If StrMnuType = "M" Then
                    StrLinkName = StrLink
                Else
                    ' For a menu type other than "M" the link gets the target's four slots as a
                    ' query string. For example, link "P.aspx" with "7|S2|Home|RW" gives
                    ' "P.aspx?ACR=RW&MID=7&SCR=S2&MPT=Home". A type "M" link is used as it stands.
                    StrLinkName = StrLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' The saved value is restored so that later reads of slot 2, including the session
                ' keys, still name this screen and not the target.
                HdnPageQryStrVal.Value = strGetKeyVal
                drTemp = Nothing
                strBuilder = "<SCRIPT language='javascript'>FnLinkUp('" & StrLinkName & "')</SCRIPT>"
                ' The "UpMenu" key differs from ProcBtnClose's "CloseMenu" key. Registering under
                ' the same key twice in one request keeps only the first script.
                RegisterStartupScript("UpMenu", strBuilder)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Works like ProcBtnUp, but asks FnGetTopMenuDetl for the top menu and registers its script
    ''' under "CloseMenu". It shares the same save, overwrite and restore of HdnPageQryStrVal around
    ''' the link building.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim dsTemp As DataSet
        Dim StrLinkName, StrLink, StrMnuType, strBuilder, strGetKeyVal As String
        Dim drTemp As DataRow
        Try
            dsTemp = New DataSet
            dsTemp = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
                drTemp = dsTemp.Tables(0).Rows(0)
                strGetKeyVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drTemp("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp("AccessRights"), "String").Trim
                StrLink = FnChkDBNull(drTemp("link"), "String").Trim
                StrMnuType = FnChkDBNull(drTemp("MnuType"), "String").Trim
                If StrMnuType = "M" Then
                    StrLinkName = StrLink
                Else
                    ' Same query layout as in ProcBtnUp, with values read from the temporarily
                    ' replaced pipe value.
                    StrLinkName = StrLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' Restoring here keeps this screen's id in slot 2 for the rest of the request.
                HdnPageQryStrVal.Value = strGetKeyVal
                drTemp = Nothing
                strBuilder = "<SCRIPT language='javascript'>FnLinkUp('" & StrLinkName & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strBuilder)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves ColnEntVar under the screen id plus "EntColl". For example, screen id "S2" uses the
    ''' key "S2EntColl". Page_Load calls this at the end of every load that is not cut short, so an
    ''' early Exit Sub leaves the stored set as it was.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Dim EntColnNm As String
        Try
            EntColnNm = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Both branches leave the same key holding ColnEntVar. Session.Add is used only when
            ' the key is absent.
            If Session(EntColnNm & "EntColl") Is Nothing Then
                Session.Add(EntColnNm & "EntColl", ColnEntVar)
            Else
                Session(EntColnNm & "EntColl") = ColnEntVar
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads ColnEntVar for this screen from the session. If nothing is stored under the "EntColl"
    ''' key, which is the case on a first visit, it rebuilds the defaults through procInitEntVar, so
    ''' callers always get a filled set.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Dim EntColnNm As String
        Try
            EntColnNm = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(EntColnNm & "EntColl") Is Nothing Then
                ColnEntVar = Session(EntColnNm & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub
    Private Sub AsgnDsfldsintoSession()
        Dim DsfldsNm As String
        Try
            DsfldsNm = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(DsfldsNm & "Dsflds") Is Nothing Then
                Session.Add(DsfldsNm & "Dsflds", dsFlds)
            Else
                Session(DsfldsNm & "Dsflds") = dsFlds
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Loads dsFlds from the screen's "Dsflds" session key. When that key is empty, dsFlds keeps
    ''' whatever it already held, for example the dataset built by FnInitDataset.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Dim DsfldsNm As String
        Try
            DsfldsNm = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(DsfldsNm & "Dsflds") Is Nothing Then
                dsFlds = Session(DsfldsNm & "Dsflds")
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes per-request values. Page_Load runs it on every load that passes the login and menu
    ''' checks, before any toolbar handling.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            ' The branch default language is used only when the browser language is missing
            ' altogether. An empty browser language is still taken as it is. strlang feeds the
            ' error text built in every page handler.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            ' The header shows the business date from the session, while the status panel shows
            ' the server's current date, so the two can differ.
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            ' StrScrType is Nothing when the request has no SCRTYP query value.
            StrScrType = Request.QueryString("SCRTYP")
        Catch oExp As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Fills the header labels once on the first load. It uses slots 1 to 3 of the pipe value and
    ''' session values, and joins bank and branch names with "-".
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch oExp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Saves the entry with FnSaveValues and treats the result "-1" as success. Any other result
    ''' shows the message page for the current toolbar action and changes nothing else. Approval,
    ''' reject and confirm follow the same save path and differ only in the message code they pass,
    ''' F, AP, R or CN.
    ''' </summary>
    Private Sub ProcDraftAction()
        Dim strVal As Object
        Try
            strVal = FnSaveValues()
            If strVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                'Set the Messsget to be shown after successful save
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ' Both clear flags are set to True after a save, unlike the fetch actions below,
                ' which keep the fields by setting them to False.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Fetches history values and, on "-1", shows them with key fields kept and buttons enabled.
    ''' Focus goes to txtGetIt.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Dim strVal As Object
        Try
            strVal = FnGetHistoryValues()
            If strVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                'Set the Messsget to be shown after successful save
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
                ' Setting DoLdCMenu to "Y" makes Page_Load call ProcChildMenu on each later load
                ' as well, not only in this request.
                ViewState("DoLdCMenu") = "Y"
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Like ProcGetHistoryAction, but it passes True as the first argument to FnShowNonKeyFlds. It
    ''' sets no focus and leaves the child menu alone.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Dim strVal As Object
        Try
            strVal = FnGetDraftValues()
            If strVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                'Set the Messsget to be shown after successful save
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Fetches unauthorised entries. On success it disables key and sub-key controls while keeping
    ''' button controls enabled, then loads the child menu the same way ProcGetHistoryAction does.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Dim strVal As Object
        Try
            strVal = FnGetUnauthorised()
            If strVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                'Set the Messsget to be shown after successful save
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, False)
                FnEnableKeyCtls(False)
                FnEnableSubKeyCtls(False)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
                ViewState("DoLdCMenu") = "Y"
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub


    Private Sub ProcApprovalAction()
        Dim strVal As Object
        Try
            strVal = FnSaveValues()
            If strVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                'Set the Messsget to be shown after successful save
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub
    Private Sub ProcRejectAction()
        Dim strVal As Object
        Try
            strVal = FnSaveValues()
            If strVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                'Set the Messsget to be shown after successful save
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcConfirmAction()
        Dim strVal As Object
        Try
            strVal = FnSaveValues()
            If strVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' Confirm is the only save path that sets DoLdCMenu, so later loads rebuild the
                ' child menu.
                ViewState("DoLdCMenu") = "Y"
                FnRetriveFromDs()
                'Set the Messsget to be shown after successful save
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the save paths, a successful execute neither rereads the dataset into the controls
    ''' nor updates HdnDynTlBrChange. It only sets HdnErrMsgTxt and shows the "E" message.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Dim strVal As Object
        Try
            strVal = FnExecuteValues()
            If strVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub

    Private Sub ProcPrintAction()
        Dim strVal As Object
        Dim drTemp As DataRow
        Try
            strVal = FnPrintValues()
            If strVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' The report URL is taken from the first row of TBLCONTROLDEF. If that table has
                ' no row, the exception goes to the caller's handler and no report is made.
                drTemp = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(drTemp("URL"))
                drTemp = Nothing
                FnFocusToFirstCtl()
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' A successful delete rereads the dataset and shows the "D" message. It does not set
    ''' ClrKeyFlds or ClrNonKeyFlds, so those flags keep their earlier values.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Dim strVal As Object
        Try
            strVal = FnDeleteValues()
            If strVal <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                'Set the Messsget to be shown after successful delete
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub

End Class
