#Region "Imports"
Imports System
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.Security
Imports System.Web.Caching
Imports System.Data.SqlClient
Imports System.Security.Principal
Imports System.Web.HttpServerUtility
Imports System.Web.HttpResponse
Imports WELNONOFRW
Imports OM_DEPOSITS
Imports DAL_DEPOSITS
Imports System.IO.Directory
Imports System.Data
Imports System.Data.OleDb
#End Region

Partial Public Class UL_SBInstCreation_Add : Inherits System.Web.UI.Page
#Region "variables"

#End Region


#Region "PageVariables"

#End Region

#Region "Controls"
#End Region

#Region "TextBoxControl"

    Private Sub procInitEntVar()
        Try
            ' ReDim without Preserve throws away any earlier contents and makes 24 slots, indexes
            ' 0 to 23. Each slot becomes a Collection that holds the value under the key
            ' "INNERTEXT" and the entity variable name under the key "NAME". FnRtnColValue and
            ' FnChangeColValues look up and change these entries by that name.
            ReDim ColnEntVar(23)
            ColnEntVar(0) = New Collection
            ' The session values are copied into the collection now. A later change to the same
            ' session item does not reach this entry until procInitEntVar runs again.
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT", , )
            ColnEntVar(0).Add("evUsrId", "NAME", , )

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT", , )
            ColnEntVar(1).Add("evJobRole", "NAME", , )

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT", , )
            ColnEntVar(2).Add("evLogDt", "NAME", , )

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT", , )
            ColnEntVar(3).Add("evLogTime", "NAME", , )

            ColnEntVar(4) = New Collection
            ' The first part of the page hidden value is stored as evMnuId. Page_Load passes that
            ' same part to the menu rights check and the audit call.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT", , )
            ColnEntVar(4).Add("evMnuId", "NAME", , )

            ColnEntVar(5) = New Collection
            ' The second part of the page hidden value is stored as evScrId. That part is also the
            ' prefix of the session keys for "EntColl" and "Dsflds" used below.
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT", , )
            ColnEntVar(5).Add("evScrId", "NAME", , )

            ColnEntVar(6) = New Collection
            ' A fresh entity starts with "Z" as its operation tag. Page_Load treats any tag whose
            ' first letter is not "V" as create/modify mode, so a new page never starts in view
            ' mode.
            ColnEntVar(6).Add("Z", "INNERTEXT", , )
            ColnEntVar(6).Add("evOprtnTag", "NAME", , )

            ColnEntVar(7) = New Collection
            ColnEntVar(7).Add("", "INNERTEXT", , )
            ColnEntVar(7).Add("evRecStatus", "NAME", , )

            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT", , )
            ColnEntVar(8).Add("evTaskName", "NAME", , )

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT", , )
            ColnEntVar(9).Add("evBrId", "NAME", , )

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT", , )
            ColnEntVar(10).Add("evBrName", "NAME", , )

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT", , )
            ColnEntVar(11).Add("evBusnsDt", "NAME", , )

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT", , )
            ColnEntVar(12).Add("evBrCyId", "NAME", , )

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT", , )
            ColnEntVar(13).Add("evBrDefLangId", "NAME", , )

            ColnEntVar(14) = New Collection
            ' The fourth part of the page hidden value holds the access rights. ProcBtnUp and
            ' ProcBtnClose put the same part into the ACR query parameter.
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT", , )
            ColnEntVar(14).Add("evAccessRights", "NAME", , )

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT", , )
            ColnEntVar(15).Add("evDateTime", "NAME", , )

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT", , )
            ColnEntVar(16).Add("evUsrBrwLang", "NAME", , )

            ColnEntVar(17) = New Collection
            ' The session id is stored here as evGenUniqueID. Page_Load writes the same value to
            ' Session("UNQID") on every load.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT", , )
            ColnEntVar(17).Add("evGenUniqueID", "NAME", , )

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT", , )
            ' This entry starts empty. btnHidden_ServerClick registers it as a startup script only
            ' once a task has filled it with a non-empty value.
            ColnEntVar(18).Add("evOMSplValue", "NAME", , )

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT", , )
            ColnEntVar(19).Add("evOMSessionValue", "NAME", , )

            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT", , )
            ColnEntVar(20).Add("evCmpName", "NAME", , )

            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT", , )
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME", , )

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT", , )
            ColnEntVar(22).Add("evModifiedBy", "NAME", , )

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT", , )
            ColnEntVar(23).Add("evModifiedDate", "NAME", , )

        Catch
            ' A bare Throw passes the exception up with its stack intact. The calling page event's
            ' Catch then publishes it and redirects to the error page.
            Throw
        End Try
    End Sub

#End Region

#Region "Procedures"
    ''' <summary>
    ''' Looks up the parent menu entry and sends the browser there with FnLinkUp. Page_Load calls
    ''' this on a second refused menu check, and BtnParent calls it directly. The first argument
    ''' joins the screen id, the user id and the time of day.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim ds As New DataSet
            ds = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            ' If no table or no row comes back, no script is registered and the page stays where
            ' it is. Only the first row is used.
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = ds.Tables(0).Rows(0)
                Dim QryStr As String
                Dim strWindow As String
                Dim strLink As String
                ' The page's own hidden value is saved here because the lines below overwrite it
                ' for a moment. This lets FnRetPageHdnVal pick the parent's parts out of it.
                QryStr = HdnPageQryStrVal.Value
                ' The parent row's four values are joined with "|" in this order: MId, ScrId,
                ' MenuPath, AccessRights. For example "M1", "S2", "P" and "A" give "M1|S2|P|A".
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("AccessRights"), "String").Trim
                strLink = FnChkDBNull(dr("link"), "String").Trim
                Dim MenuType As String
                MenuType = FnChkDBNull(dr("MnuType"), "String").Trim
                ' For a menu type of "M", the link is used as it stands. Any other type gets ACR,
                ' MID, SCR and MPT appended from parts 4, 1, 2 and 3 of the temporary value.
                If MenuType = "M" Then
                    strWindow = strLink
                Else
                    strWindow = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' The original value is put back, so the rest of the request and later postbacks
                ' still use this page's own menu and screen ids.
                HdnPageQryStrVal.Value = QryStr
                dr = Nothing
                Dim strBuffer As String
                strBuffer = "<SCRIPT language='javascript'>" + "FnLinkUp('" + strWindow + "')" + "</SCRIPT>"
                ' This script is registered under the key "UpMenu", while ProcBtnClose uses
                ' "CloseMenu". A second registration with the same key in one request is ignored.
                RegisterStartupScript("UpMenu", strBuffer)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as ProcBtnUp, except that it asks FnGetTopMenuDetl for the entry. The
    ''' browser is then sent to the top menu instead of the parent.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try

            Dim ds As New DataSet
            ds = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))

            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = ds.Tables(0).Rows(0)
                Dim QryStr As String
                Dim strWindow As String
                Dim strLink As String
                QryStr = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(dr("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(dr("AccessRights"), "String").Trim
                strLink = FnChkDBNull(dr("link"), "String").Trim
                Dim MenuType As String
                MenuType = FnChkDBNull(dr("MnuType"), "String").Trim
                If MenuType = "M" Then
                    strWindow = strLink
                Else
                    strWindow = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = QryStr
                dr = Nothing
                Dim strBuffer As String
                strBuffer = "<SCRIPT language='javascript'>" + "FnLinkUp('" + strWindow + "')" + "</SCRIPT>"
                RegisterStartupScript("CloseMenu", strBuffer)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves the entity variable array in the session under the screen id followed by "EntColl".
    ''' Page_Load calls this at the end of every load, so the next postback reads the same
    ''' collections back.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim ScrId As String
            ScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(ScrId & "EntColl") Is Nothing Then
                ' Both branches store the same array reference. Changes made to ColnEntVar later
                ' in the request are therefore seen through the session entry as well.
                Session.Add(ScrId & "EntColl", ColnEntVar)
            Else
                Session(ScrId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads the entity variable array stored for this screen. If nothing is stored, it builds a
    ''' fresh one with procInitEntVar, so ColnEntVar is always set afterwards.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim ScrId As String
            ScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(ScrId & "EntColl") Is Nothing Then
                ColnEntVar = CType(Session(ScrId & "EntColl"), Collection())
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves dsFlds under the screen id followed by "Dsflds". When a child page replays its
    ''' parent's action, Page_Load reads the parent's dataset through this same key pattern.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim ScrId As String
            ScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(ScrId & "Dsflds") Is Nothing Then
                Session.Add(ScrId & "Dsflds", dsFlds)
            Else
                Session(ScrId & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' If no dataset is stored for this screen, dsFlds keeps whatever it already held. Nothing is
    ''' reset in that case.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim ScrId As String
            ScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(ScrId & "Dsflds") Is Nothing Then
                dsFlds = CType(Session(ScrId & "Dsflds"), DataSet)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcRefreshSessions()
        Try
            ' strlang is the browser language when one is in the session, and the branch default
            ' language otherwise. Every error handler passes strlang to GetErrMsg.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            ' The header shows the business date from the session, while the status panel shows
            ' the server's current date. The two can differ.
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
            ' The screen type is read from the SCRTYP query string on every load. It is separate
            ' from the evScrType value that Page_Load copies into ViewState.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Fills the header labels from the first three parts of the page hidden value and from session
    ''' values. Page_Load calls it only on the first load, so postbacks rely on ViewState to keep
    ''' these labels.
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
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saves the record as a draft through FnSaveValues, where "-1" means success. On failure, the
    ''' message page is keyed by the current toolbar value.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim intErrCode As Object
            intErrCode = FnSaveValues()
            If intErrCode <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' The current toolbar value is put in front of the previous ones. For example "F"
                ' in front of "A#" gives "F#A#".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ' Both clear flags are set after a successful save. The screen is then emptied for
                ' the next record, while the history and draft loads below keep their fields.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the history record and, on success, shows it read-only for further use. Key and
    ''' non-key fields are kept, focus goes to txtGetIt, and the child menu is loaded.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim intErrCode As Object
            intErrCode = FnGetHistoryValues()
            If intErrCode <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
                SetFocus("txtGetIt")
                ' DoLdCMenu is checked by Page_Load on every load. Setting it here makes later
                ' postbacks load the child menu again, and the next line loads it for this
                ' request.
                ViewState("DoLdCMenu") = "Y"
                ProcChildMenu(ToolTxt.Value.Trim)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcGetDraftAction()
        Try
            Dim intErrCode As Object
            intErrCode = FnGetDraftValues()
            If intErrCode <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                ' This differs from the history load only in the first argument of
                ' FnShowNonKeyFlds, which is True here and False there.
                FnShowNonKeyFlds(True, True)
                FnEnableBtnCtls(True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads an unauthorised record. Unlike the draft and history loads, it also disables the key
    ''' and sub-key controls, so the loaded record's keys cannot be edited.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim intErrCode As Object
            intErrCode = FnGetUnauthorised()
            If intErrCode <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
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
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Approval, reject and confirm all save through FnSaveValues. They differ only in the message
    ''' code passed on success, which is "AP", "R" and "CN".
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim intErrCode As Object
            intErrCode = FnSaveValues()
            If intErrCode <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("AP", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcRejectAction()
        Try
            Dim intErrCode As Object
            intErrCode = FnSaveValues()
            If intErrCode <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("R", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcConfirmAction()
        Try
            Dim intErrCode As Object
            intErrCode = FnSaveValues()
            If intErrCode <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' Only confirm sets DoLdCMenu, and it does so before the dataset is copied back to
                ' the controls. That way the next load also brings up the child menu.
                ViewState("DoLdCMenu") = "Y"
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("CN", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Execute does not refill the controls or record toolbar history. On success it only sets the
    ''' error text to "-1" and shows the "E" message.
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim intErrCode As Object
            intErrCode = FnExecuteValues()
            If intErrCode <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub ProcPrintAction()
        Try
            Dim intErrCode As Object
            Dim dr As DataRow
            intErrCode = FnPrintValues()
            If intErrCode <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' Needs a table named TBLCONTROLDEF with at least one row in dsFlds after a
                ' successful print. Its first row's URL value is handed to ProcGenerateRpt.
                dr = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(dr("URL"))
                dr = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Delete refills the controls and records toolbar history like the save actions. It leaves
    ''' both clear flags unchanged and shows the "D" message.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim intErrCode As Object
            intErrCode = FnDeleteValues()
            If intErrCode <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("D", True)
            End If
        Catch
            Throw
        End Try
    End Sub
#End Region
End Class
