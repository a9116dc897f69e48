#Region "Imports"
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls.WebControl
Imports System.IO
Imports Microsoft.VisualBasic
Imports TTSOEVT
Imports TTSOMSDK
Imports TTConstants
Imports System.Runtime.CompilerServices.RuntimeHelpers
Imports System.Web.Services
Imports TTSeqFactory
Imports TTTransactionFactory
Imports TTFldFactory
Imports TTDisplayFactory
Imports TTActivityLogFactory
Imports TTError
Imports TTException
Imports TTUserFactory
Imports TTRoleFunctionFactory
Imports TTUIFunctions
Imports TTGLOBALVAR
Imports TTErrorLog
Imports TTTEXT
Imports TTWebServiceClientGateway
Imports TTDataSetFactory
Imports OMENTITY
Imports DLBS
Imports System.Web.HttpApplicationState
Imports EntityAttributes
Imports OMConstants
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports TTSignOnFactory
Imports System.Web.UI.Control
Imports WELNONOFRW.FRW
#End Region

Partial Public Class UL_PrdIRDetail_View
    Inherits System.Web.UI.Page

#Region "Events"

    ''' <summary>
    ''' Only the page's own references are dropped here. The entity collection and the dataset that
    ''' Page_Load stored in Session stay there for the next request.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try

            objOMan = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing
            StrSeperator = Nothing
            objErr = Nothing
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
            blnHasChildPage = Nothing
            StrOpenPageName = Nothing
            StrAddPageName = Nothing
        Catch ex As Exception
            TTErrorHandler.ExceptionManager.Publish(ex)
            'Added for Error-logging
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
            'Added for Error-logging
        End Try
    End Sub


#End Region

#Region "User Defined Functions/Subs"

#Region " Entity Variables related functions"

    Private Sub procInitEntVar()
        Try

            ' ReDim with 23 gives 24 slots, indices 0 to 23. Each slot holds a two-item Collection
            ' with the value under key "INNERTEXT" and the entity name under key "NAME".
            ReDim ColnEntVar(23)

            ColnEntVar(0) = New Collection
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT", , ) 'evUsrId
            ColnEntVar(0).Add("evUsrId", "NAME", , )

            ColnEntVar(1) = New Collection
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT", , ) 'evJobRole
            ColnEntVar(1).Add("evJobRole", "NAME", , )

            ColnEntVar(2) = New Collection
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT", , )        'evLogDt
            ColnEntVar(2).Add("evLogDt", "NAME", , )

            ColnEntVar(3) = New Collection
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT", , )       'evLogTime
            ColnEntVar(3).Add("evLogTime", "NAME", , )

            ColnEntVar(4) = New Collection
            ' Menu id, screen id and access rights come from parts 1, 2 and 4 of HdnPageQryStrVal.
            ' These are the same positions ProcBtnUp builds as MId|ScrId|MenuPath|AccessRights and
            ' reads back as MID, SCR and ACR.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT", , )  'evMnuId
            ColnEntVar(4).Add("evMnuId", "NAME", , )

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT", , )  'evScrId
            ColnEntVar(5).Add("evScrId", "NAME", , )

            ColnEntVar(6) = New Collection
            ' A new collection starts with operation tag "Z". Page_Load treats any tag not
            ' starting with "V" as non-view, so a fresh collection always takes the non-view path.
            ColnEntVar(6).Add("Z", "INNERTEXT", , )   'evOprtnTag
            ColnEntVar(6).Add("evOprtnTag", "NAME", , )

            ColnEntVar(7) = New Collection
            ' Record status starts empty, as do the modified status, modified-by and modified-date
            ' entries. FnRetriveFromDs copies all four to the status bar.
            ColnEntVar(7).Add("", "INNERTEXT", , )     'evRecStatus
            ColnEntVar(7).Add("evRecStatus", "NAME", , )

            ColnEntVar(8) = New Collection
            ColnEntVar(8).Add("", "INNERTEXT", , )      'evTaskName
            ColnEntVar(8).Add("evTaskName", "NAME", , )

            ColnEntVar(9) = New Collection
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT", , )     'evBrId
            ColnEntVar(9).Add("evBrId", "NAME", , )

            ColnEntVar(10) = New Collection
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT", , )     'evBrName
            ColnEntVar(10).Add("evBrName", "NAME", , )

            ColnEntVar(11) = New Collection
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT", , )      'evBusnsDt
            ColnEntVar(11).Add("evBusnsDt", "NAME", , )

            ColnEntVar(12) = New Collection
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT", , )      'evBrCyId
            ColnEntVar(12).Add("evBrCyId", "NAME", , )

            ColnEntVar(13) = New Collection
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT", , )        'evBrDefLangId
            ColnEntVar(13).Add("evBrDefLangId", "NAME", , )

            ColnEntVar(14) = New Collection
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT", , )  'evAccessRights
            ColnEntVar(14).Add("evAccessRights", "NAME", , )

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT", , )   'evDateTime
            ColnEntVar(15).Add("evDateTime", "NAME", , )

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT", , )     'evUsrBrwLang
            ColnEntVar(16).Add("evUsrBrwLang", "NAME", , )

            ColnEntVar(17) = New Collection
            ' Page_Load also copies the same session id into Session("UNQID") for the menu check
            ' and the audit call.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT", , )       'evGenUniqueID
            ColnEntVar(17).Add("evGenUniqueID", "NAME", , )

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT", , )       'evOMSplValue
            ColnEntVar(18).Add("evOMSplValue", "NAME", , )

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT", , )       'evOMSessionValue
            ColnEntVar(19).Add("evOMSessionValue", "NAME", , )

            ColnEntVar(20) = New Collection
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT", , ) 'evCmpName
            ColnEntVar(20).Add("evCmpName", "NAME", , )

            ColnEntVar(21) = New Collection
            ColnEntVar(21).Add("", "INNERTEXT", , )       'evRecModifiedStatus
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME", , )

            ColnEntVar(22) = New Collection
            ColnEntVar(22).Add("", "INNERTEXT", , )       'evModifiedBy
            ColnEntVar(22).Add("evModifiedBy", "NAME", , )

            ColnEntVar(23) = New Collection
            ColnEntVar(23).Add("", "INNERTEXT", , )       'evModifiedDate
            ColnEntVar(23).Add("evModifiedDate", "NAME", , )

        Catch                                                    'Trap the error in case of an exception 
            Throw
        End Try
    End Sub

#End Region

#Region "Menu button processing"
    ''' <summary>
    ''' Asks ObjOmMgr for the up-menu row of this screen. If a row comes back, it registers a
    ''' FnLinkUp script to that page. With no table or no row, nothing is registered and the browser
    ''' stays on this page.
    ''' </summary>
    Private Sub ProcBtnUp()

        Dim dsMenuDetl As DataSet
        Dim strLink, ParentFullLink, strMnuType, strScript, strSavedHdnVal As String

        Try

            dsMenuDetl = New DataSet

            ' The first argument joins the screen id, the user id and the time of day.
            dsMenuDetl = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), CStr(Session("evUsrId")), CStr(Session("evJobRole")))

            If dsMenuDetl.Tables.Count > 0 AndAlso dsMenuDetl.Tables(0).Rows.Count > 0 Then

                With dsMenuDetl.Tables(0).Rows(0)

                    'Save the TtransUpLink
                    strSavedHdnVal = HdnPageQryStrVal.Value
                    ' HdnPageQryStrVal is overwritten with the target menu's values only so
                    ' FnRetPageHdnVal can read them as parts. It is then restored, so this page
                    ' keeps its own menu context.
                    HdnPageQryStrVal.Value = Trim(CStr(FnChkDBNull(.Item("MId"), "String"))) + "|"
                    HdnPageQryStrVal.Value += Trim(CStr(FnChkDBNull(.Item("ScrId"), "String"))) + "|"
                    HdnPageQryStrVal.Value += Trim(CStr(FnChkDBNull(.Item("MenuPath"), "String"))) + "|"
                    HdnPageQryStrVal.Value += Trim(CStr(FnChkDBNull(.Item("AccessRights"), "String")))

                    strLink = Trim(CStr(FnChkDBNull(.Item("link"), "String")))
                    strMnuType = Trim(CStr(FnChkDBNull(.Item("MnuType"), "String")))

                    ' A menu of type "M" uses its link unchanged, while any other type gets four
                    ' query parameters appended. For example, MId M10, ScrId S5, MenuPath A>B and
                    ' AccessRights RW give link?ACR=RW&MID=M10&SCR=S5&MPT=A>B.
                    If strMnuType = "M" Then
                        ParentFullLink = strLink
                    Else
                        ParentFullLink = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If
                    HdnPageQryStrVal.Value = strSavedHdnVal

                End With

                strScript = "<SCRIPT language='javascript'>FnLinkUp('" + ParentFullLink + "')</SCRIPT>"

                ' The key "UpMenu" differs from "CloseMenu" in ProcBtnClose, so the two scripts
                ' are registered separately.
                RegisterStartupScript("UpMenu", strScript)

            End If

        Catch ex As Exception                                                  'Trap the error in case of an exception 
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ProcBtnUp, but the row comes from FnGetTopMenuDetl and the script is
    ''' registered under "CloseMenu".
    ''' </summary>
    Private Sub ProcBtnClose()

        Dim dsMenuDetl As DataSet
        Dim strLink, ParentFullLink, strMnuType, strScript, strSavedHdnVal As String

        Try

            dsMenuDetl = New DataSet

            dsMenuDetl = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString(), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), CStr(Session("evUsrId")), CStr(Session("evJobRole")))

            If dsMenuDetl.Tables.Count > 0 AndAlso dsMenuDetl.Tables(0).Rows.Count > 0 Then

                With dsMenuDetl.Tables(0).Rows(0)

                    'Save the TtransUpLink
                    strSavedHdnVal = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = Trim(CStr(FnChkDBNull(.Item("MId"), "String"))) + "|"
                    HdnPageQryStrVal.Value += Trim(CStr(FnChkDBNull(.Item("ScrId"), "String"))) + "|"
                    HdnPageQryStrVal.Value += Trim(CStr(FnChkDBNull(.Item("MenuPath"), "String"))) + "|"
                    HdnPageQryStrVal.Value += Trim(CStr(FnChkDBNull(.Item("AccessRights"), "String")))

                    strLink = Trim(CStr(FnChkDBNull(.Item("link"), "String")))
                    strMnuType = Trim(CStr(FnChkDBNull(.Item("MnuType"), "String")))

                    If strMnuType = "M" Then
                        ParentFullLink = strLink
                    Else
                        ParentFullLink = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If

                    HdnPageQryStrVal.Value = strSavedHdnVal

                End With

                strScript = "<SCRIPT language='javascript'>FnLinkUp('" + ParentFullLink + "')</SCRIPT>"

                RegisterStartupScript("CloseMenu", strScript)

            End If

        Catch ex As Exception                                                  'Trap the error in case of an exception 
            Throw
        End Try

    End Sub
#End Region

#Region " Entity Collection saving to Session and No- Roundtrip"
    ''' <summary>
    ''' Stores the entity collection under screen id + "EntColl", so screens in one session keep
    ''' separate collections. What is stored is the array reference held in ColnEntVar.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strPageId As String

            strPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Session(strPageId + "EntColl") Is Nothing Then
                Session.Add((strPageId + "EntColl"), ColnEntVar)
            Else
                Session(strPageId + "EntColl") = ColnEntVar
            End If

        Catch                                                    'Trap the error in case of an exception 
            Throw
        End Try
    End Sub

    Private Sub GetEntColFrmStorage()
        Try
            Dim strPageId As String

            strPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' When nothing is stored for this screen id, a fresh collection comes from
            ' procInitEntVar, with operation tag "Z".
            If Not (Session(strPageId + "EntColl") Is Nothing) Then
                ColnEntVar = CType(Session(strPageId + "EntColl"), Collection())
            Else
                procInitEntVar()
            End If

        Catch                                                    'Trap the error in case of an exception 
            Throw
        End Try
    End Sub
#End Region

#Region " Dataset saving to Session and No- Roundtrip"
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strPageId As String

            strPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' The dataset is kept under screen id + "Dsflds". Page_Load's return-from-parent path
            ' reads this key and parks the dataset under the bare "Dsflds" key.
            If Session(strPageId + "Dsflds") Is Nothing Then
                Session.Add((strPageId + "Dsflds"), dsFlds)
            Else
                Session(strPageId + "Dsflds") = dsFlds
            End If

        Catch                                                    'Trap the error in case of an exception 
            Throw
        End Try
    End Sub

    Private Sub GetDsfldsFrmSession()
        Try
            Dim strPageId As String

            strPageId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            ' When nothing is stored under the key, dsFlds keeps whatever value it already had.
            If Not (Session(strPageId + "Dsflds") Is Nothing) Then
                dsFlds = CType(Session(strPageId + "Dsflds"), DataSet)
            End If

        Catch                                                    'Trap the error in case of an exception 
            Throw
        End Try
    End Sub
#End Region

#Region "Session Related"

    ''' <summary>
    ''' Runs on every request, after the entity collection is loaded in Page_Load.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            '//Used to Refresh the following Session variables for each round trip
            '//Refresh the Business Date

            If Not IsNothing(Session("evUsrBrwLang")) Then
                ' The browser language wins; the branch default language is used only when no
                ' browser language is in session.
                strlang = CType(Session("evUsrBrwLang"), String)
            Else
                strlang = CType(Session("evBrDefLangId"), String)
            End If

            ' The business date comes from session. The date panel shows the server's current date
            ' converted with CType, so its format follows the server's culture.
            tdBusDt.InnerText = CType(Session("evBusnsDt"), String)
            sbDatePnl.InnerText = CType(Now.Date, String)
            FnRecModifyStatus(False)

            ' StrScrType is read from the SCRTYP query string on every request. It is separate
            ' from the evScrType value that Page_Load keeps in ViewState.
            StrScrType = Request.QueryString("SCRTYP")

        Catch                                                   'Trap the error in case of an exception 
            Throw
        End Try
    End Sub
#End Region

#Region " Assign session values "
    Private Sub ProcAsgnEntValues()
        Try
            ' //Used to Refresh the following Entity Values for each round trip
            ' //Refresh the hidden fields used in the main page
            ' //Refresh the Menu ID, Screen ID and Menu Path

            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ' The screen id comes from part 2 of HdnPageQryStrVal and the menu path shown in the
            ' header from part 3.
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = CType(Session("evBnkName") & "-" & Session("evBrName"), String)
            LBLCmpName.Text = CType(Session("evCmpName"), String)
            tdPrdDesc.InnerText = CType(Session("evPrdDesc"), String)
            sbUsrPnl.InnerText = CType(Session("evUsrId") & "[" & Session("evJobRole") & "]", String)

        Catch
            'Trap the error in case of an exception 
            Throw
        End Try
    End Sub

#End Region

#Region "Process Draft"

    Private Sub ProcDraftAction()
        Dim strMsg As Object
        Try
            '//Save the draft to the table
            strMsg = FnSaveValues()
            ' This pattern is shared by the approval, reject and confirm actions. "-1" from
            ' FnSaveValues means success; any other value shows the message page for the current
            ' toolbar letter and leaves the controls as they are.
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                '//Show the saved details after re-querying the DB by filling the dataset
                FnRetriveFromDs()
                ' Prefixes the current toolbar letter and "#" to the existing value. For example,
                ' ToolTxt "D" and HdnDynTlBrChange "X" give "D#X".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ' After a save both flags are set True. The Get actions below set them False.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("F", True)
            End If

        Catch
            'Trap the error in case of an exception 
            Throw
        End Try
    End Sub


#End Region

#Region "Process GetHistory"

    Private Sub ProcGetHistoryAction()
        Dim strMsg As Object
        Try
            '//Check once again whether the required fields are filled
            strMsg = FnGetHistoryValues()
            ' Unlike the save actions, a failed read exits at once. On success the non-key fields
            ' are shown with FnShowNonKeyFlds(False, True), and focus goes to txtGetIt.
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            '//Fill the dataset with the required values
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, True)
            FnEnableBtnCtls(True)
            'Set focus 
            SetFocus("txtGetIt")
        Catch
            'Trap the error in case of an exception 
            Throw
        End Try
    End Sub
#End Region

#Region " Get Draft processing"

    Private Sub ProcGetDraftAction()
        Dim strMsg As Object
        Try
            '//Check once again whether the required fields are filled
            strMsg = FnGetDraftValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If
            '//Fill the dataset with the required values
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            ' Same steps as ProcGetHistoryAction, except that FnShowNonKeyFlds gets True, True and
            ' focus is not moved.
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)

        Catch                                                   'Trap the error in case of an exception 
            Throw
        End Try
    End Sub
#End Region

#Region "Process GetUnauthorised Action"
    Private Sub ProcGetUnauthorised()
        Dim strMsg As Object
        Try
            '//Check once again whether the required fields are filled
            strMsg = FnGetUnauthorised()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                Exit Sub
            End If

            '//Fill the dataset with the required values
            FnRetriveFromDs()
            HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, False)
            ' After a successful read, the key controls and their find buttons are disabled, so
            ' the loaded key stays fixed while the record is shown.
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
            'Set focus 
            SetFocus("txtGetIt")

        Catch                                                    'Trap the error in case of an exception 
            Throw
        End Try
    End Sub
#End Region

#Region "Process Approval processing"
    Private Sub ProcApprovalAction()
        Dim strMsg As Object
        Try
            '//Save the details from this screen to the DB
            strMsg = FnSaveValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                '//Show the saved details after re-querying the DB by filling the dataset
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                ' Success is passed to the message page with code "AP".
                FnShowMsgPage("AP", True)
            End If
        Catch                                                    'Trap the error in case of an exception 
            Throw
        End Try
    End Sub
#End Region

#Region "Process Reject processing"
    Private Sub ProcRejectAction()
        Dim strMsg As Object
        Try
            '//Save the details from this screen to the DB
            strMsg = FnSaveValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                '//Show the saved details after re-querying the DB by filling the dataset
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                ' Success is passed to the message page with code "R".
                FnShowMsgPage("R", True)
            End If
        Catch                                                    'Trap the error in case of an exception 
            Throw
        End Try
    End Sub
#End Region

#Region "Process Confirm processing"
    Private Sub ProcConfirmAction()
        Dim strMsg As Object
        Try
            '//Save the details from this screen to the DB
            strMsg = FnSaveValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                '//Show the saved details after re-querying the DB by filling the dataset
                FnRetriveFromDs()
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                ' Success is passed to the message page with code "CN".
                FnShowMsgPage("CN", True)
            End If
        Catch                                                    'Trap the error in case of an exception 
            Throw
        End Try
    End Sub

#End Region

#Region "Process Execute processing"
    Private Sub ProcExecuteAction()
        Dim strMsg As Object
        Try
            '//Commit all the record indicators for the given refno., i.e 
            '// Set record indicators of verified, authorized, confirmed and executed to "Y"
            '// in the table for the given refno.
            strMsg = FnExecuteValues()
            ' Unlike the save actions, success here does not refill the controls from dsFlds; it
            ' only shows the message page with code "E".
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("E", True)
            End If
        Catch
            'Trap the error in case of an exception 
            Throw
        End Try
    End Sub

#End Region

#Region "Process Print processing"
    Private Sub ProcPrintAction()
        Dim strMsg As Object
        Dim drwDyn As DataRow
        Try
            strMsg = FnPrintValues()
            If strMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                ' The report URL is read from dsFlds, so it is whatever was last written to that
                ' column, not necessarily the current value of HDN_URL.
                drwDyn = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ProcGenerateRpt(drwDyn("URL"))
                drwDyn = Nothing
                FnFocusToFirstCtl()
            End If
        Catch
            'Trap the error in case of an exception 
            Throw
        End Try
    End Sub

#End Region

#End Region
End Class
