Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports TTDataAccess.Error_Manager
Imports WELNONOFRW.FRW
Imports OM_DEPOSITS.OM_DEPOSITS
Imports TTDataAccess
Imports DAL_DEPOSITS.DL_DEPOSITS

Partial Class UL_ProductEnt_View
    Inherits System.Web.UI.Page

#Region "Page Events"
    ''****************************************************''
    '' Fn Name         : Page_Unload																			                '
    '' Created on       : Feb 2011																				                '
    ''****************************************************''
    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' Runs at the end of every request and drops the page's references to its helper objects
        ' and working values. Clearing ColnEntVar and dsFlds here does not touch the session
        ' entries that AsgnEntColintoStorage and AsgnDsfldsintoSession wrote. Those entries keep
        ' their own references, so the next request can still read them.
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

        Catch ExpPage As Exception
            ' An error while releasing is handled the same way as elsewhere on the page: it is
            ' published, the message is built in the current language and kept under "TTErrMsg",
            ' and the browser goes to the shared error page.
            TTErrorHandler.ExceptionManager.Publish(ExpPage)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ExpPage)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "BTNIntParameters Events"

    ''****************************************************''
    '' Fn Name         : BTNIntParameters_ServerClick																			                '
    '' Created on       : Feb 2011																				                '
    ''****************************************************''

    Private Sub BTNIntParameters_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNIntParameters.ServerClick
        ' The return value is held as Object and compared with the string "-1", so the comparison
        ' is late-bound.
        Dim strreturnvalue As Object
        Dim strtempscript As String
        Try
            ' The attribute is written into the rendered button, so fnOnProcessStart runs on the
            ' browser's next click, not on the click being handled now.
            BTNIntParameters.Attributes.Add("onclick", "fnOnProcessStart();")
            ' "-1" from FnUIEventRtnFuncs means the event's functions succeeded. Any other value
            ' is treated as a message for the message page.
            strreturnvalue = FnUIEventRtnFuncs("BTNIntParameters", "ServerClick")
            If strreturnvalue <> "-1" Then
                ' The flag and the control that raised it are packed into one ViewState value,
                ' separated by "#".
                ViewState("IsFromEvent") = "True#BTNIntParameters"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                ' On success the controls are refilled from dsFlds first. Then the hidden
                ' interest-parameter value is rewritten, and only after that are session values
                ' taken back from the OM.
                FnRetriveFromDs()
                HDNintparam.Value = FnChangeAttribute(HDNintparam.Value)
                FnAssgnSessValFrmOM()
                ' evOMSplValue is emitted as a startup script only when it is not empty. It starts
                ' as "" in procInitEntVar, so nothing is emitted unless something later fills it.
                ' The value is written as is, so it must already be a full script block.
                If FnRtnColValue("evOMSplValue") <> "" Then
                    strtempscript = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("BTNIntParameters", strtempscript)
                End If
                SetFocus("BTNIntParameters")
            End If
        Catch ExpBtnIntParam As Exception
            TTErrorHandler.ExceptionManager.Publish(ExpBtnIntParam)
            Session("TTErrMsg") = TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ExpBtnIntParam)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region
#Region "Local Sub"

    ''****************************************************''
    '' Fn Name         : procInitEntVar																			                '
    '' Created on       : Feb 2011																				                '
    ''****************************************************''
    Private Sub procInitEntVar()

        ' ReDim to upper bound 23 gives 24 slots, 0 to 23, and each slot is filled below. Every
        ' slot is a Collection holding two items: the value under key "INNERTEXT" and the
        ' variable's name under key "NAME". Session values that are missing go in as Nothing,
        ' which Collection.Add accepts.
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
            ' HdnPageQryStrVal holds pipe-separated fields read by 1-based position: 1 is the menu
            ' id, 2 the screen id, 3 the menu path and 4 the access rights. ProcBtnUp builds the
            ' same layout from MId, ScrId, MenuPath and AccessRights.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")
            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")
            ColnEntVar(6) = New Collection
            ' A fresh collection starts with operation tag "Z". Page_Load treats only a first
            ' character of "V" as view mode, so a new collection is never in view mode.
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
            ' The unique id is the session id, the same value Page_Load stores under "UNQID".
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
        Catch ExpPage As Exception
            ' Rethrowing keeps the original exception, so the caller's handler publishes it and
            ' redirects; this catch adds nothing.
            Throw
        End Try
    End Sub
#End Region
#Region "Menu Button Functions"
    '' *******************************************************************************
    ''Name        : ProcBtnUp 
    '' Date       : Mar/22/2011 
    '' *******************************************************************************
    Private Sub ProcBtnUp()
        Dim dsProc As DataSet
        Dim strnavPath As String
        Dim strPath As String
        Dim strScript As String
        Dim drTmp As DataRow
        Dim strTmp As String
        Dim strMnuType As String

        Try
            dsProc = New DataSet
            ' The first argument is the screen id, the user id and the current time of day joined
            ' together, so it differs on each call. The menu id, user and job role are then passed
            ' separately.
            dsProc = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, _
            FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))

            ' If no row comes back, no script is registered and the page stays where it is.
            If dsProc.Tables.Count > 0 AndAlso dsProc.Tables(0).Rows.Count > 0 Then
                drTmp = dsProc.Tables(0).Rows(0)

                'Fetch the values from Sessions that has to be posted back to the OM
                strTmp = HdnPageQryStrVal.Value
                ' The hidden field is overwritten with the target menu's fields so that
                ' FnRetPageHdnVal can read them by position. For example, the row values M01, S05,
                ' Dep>Prd and RW give "M01|S05|Dep>Prd|RW". The original value is restored once
                ' the path is built.
                HdnPageQryStrVal.Value = FnChkDBNull(drTmp("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTmp("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTmp("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTmp("AccessRights"), "String").Trim
                strnavPath = FnChkDBNull(drTmp("link"), "String").Trim

                strMnuType = FnChkDBNull(drTmp("MnuType"), "String").Trim
                ' A menu of type "M" opens its link as is. Any other type gets the query string,
                ' e.g. link?ACR=RW&MID=M01&SCR=S05&MPT=Dep>Prd for the row above.
                If strMnuType = "M" Then
                    strPath = strnavPath
                Else
                    strPath = strnavPath + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + _
                            "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + _
                            "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + _
                            "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' The page's own menu and screen ids must come back here. Otherwise the later
                ' session keys, which use position 2, and the rights check on the next load would
                ' use the target menu's ids.
                HdnPageQryStrVal.Value = strTmp

                drTmp = Nothing
                ' The path is placed inside a single-quoted JavaScript string passed to FnLinkUp.
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" + strPath + "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strScript)
            End If

        Catch ExpUp As Exception
            Throw
        End Try
    End Sub
    '' *******************************************************************************
    ''Name        : ProcBtnClose 
    '' Date       : Feb/22/2011 
    '' *******************************************************************************
    Private Sub ProcBtnClose()
        ''Close button to redirect to top menu
        Dim dsProc As DataSet
        Dim strnavPath As String
        Dim strPath As String
        Dim strScript As String
        Dim drTmp As DataRow
        Dim strTmp As String
        Dim strMnuType As String

        Try

            dsProc = New DataSet
            ' Same sequence as ProcBtnUp, but it asks FnGetTopMenuDetl for the top menu. The
            ' page's hidden field is swapped and restored the same way.
            dsProc = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, _
           FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))

            If dsProc.Tables.Count > 0 AndAlso dsProc.Tables(0).Rows.Count > 0 Then
                drTmp = dsProc.Tables(0).Rows(0)

                'Fetch the values from Sessions that has to be posted back to the OM
                strTmp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drTmp("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTmp("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTmp("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTmp("AccessRights"), "String").Trim
                strnavPath = FnChkDBNull(drTmp("link"), "String").Trim

                strMnuType = FnChkDBNull(drTmp("MnuType"), "String").Trim
                If strMnuType = "M" Then
                    strPath = strnavPath
                Else
                    ' The query string has the same layout as in ProcBtnUp, read from the top
                    ' menu's fields while they are in the hidden field.
                    strPath = strnavPath + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + _
                            "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + _
                            "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + _
                            "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If

                ' The restore must come before any later code reads the screen id, for the same
                ' reason as in ProcBtnUp.
                HdnPageQryStrVal.Value = strTmp
                drTmp = Nothing
                strScript = "<SCRIPT language='javascript'>FnLinkUp('" + strPath + "')</SCRIPT>"
                ' The top-menu path also goes through FnLinkUp, but under its own script key, so
                ' an Up script in the same response is not replaced.
                RegisterStartupScript("CloseMenu", strScript)
            End If
        Catch ExpClose As Exception
            Throw
        End Try

    End Sub
#End Region
#Region "Entity Variable Related Functions"
    ''****************************************************''
    '' Procedure Name  : AsgnEntColintoStorage																		            '
    '' Purpose         : This procedure move the values of everything in Colln Array into a Session collection Object     '
    ''****************************************************''
    Private Sub AsgnEntColintoStorage()
        ' The session key is the screen id followed by "EntColl", e.g. screen S05 gives
        ' "S05EntColl". So pages with different screens keep separate collections. Both branches
        ' leave the key holding the current array.
        Dim EntCollnSess As String
        Try
            EntCollnSess = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(EntCollnSess + "EntColl") Is Nothing Then
                Session.Add(EntCollnSess + "EntColl", ColnEntVar)
            Else
                Session(EntCollnSess + "EntColl") = ColnEntVar
            End If
        Catch ExpPage As Exception
            Throw
        End Try
    End Sub
    ''****************************************************''
    '' Procedure Name  : GetEntColFrmStorage																		            '
    '' Purpose         : This procedure get the value of everything in session Collection into the entity Collection object     '
    ''****************************************************''
    Private Sub GetEntColFrmStorage()
        ' When nothing is stored under the screen's key, the collection is rebuilt from scratch.
        ' So ColnEntVar is always set after this call.
        Dim EntCollnSess As String
        Try
            EntCollnSess = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' The stored array is the same object the session holds, so changes made to ColnEntVar
            ' during the request are visible in the session before AsgnEntColintoStorage runs
            ' again.
            If Session(EntCollnSess + "EntColl") IsNot Nothing Then
                ColnEntVar = Session(EntCollnSess + "EntColl")
            Else
                procInitEntVar()
            End If
        Catch ExpPage As Exception
            Throw
        End Try
    End Sub
#End Region
#Region "Session Related Functions"
    ''****************************************************''
    '' Procedure Name  : AsgnDsfldsintoSession																		            '
    '' Purpose         : This procedure move the values of dsflds into a Session Collection Object     '
    ''****************************************************''
    Private Sub AsgnDsfldsintoSession()
        ' The key is the screen id followed by "Dsflds", e.g. "S05Dsflds". Page_Load reads this
        ' same key in view mode to copy the record.
        Dim EntCollnSess As String
        Try
            EntCollnSess = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(EntCollnSess + "Dsflds") Is Nothing Then
                Session.Add(EntCollnSess + "Dsflds", dsFlds)
            Else
                Session(EntCollnSess + "Dsflds") = dsFlds
            End If
        Catch ExpPage As Exception
            Throw
        End Try
    End Sub
    ''****************************************************''
    '' Procedure Name  : GetDsfldsFrmSession																		            '
    '' Purpose         : This procedure get the value of session Collection into the object   '
    ''****************************************************''
    Private Sub GetDsfldsFrmSession()
        ' Unlike GetEntColFrmStorage, this has no fallback. If the key is missing, dsFlds keeps
        ' whatever it already held, such as the dataset from FnInitDataset.
        Dim EntCollnSess As String
        Try
            EntCollnSess = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(EntCollnSess + "Dsflds") IsNot Nothing Then
                dsFlds = Session(EntCollnSess + "Dsflds")
            End If
        Catch ExpPage As Exception
            Throw
        End Try
    End Sub
    ''****************************************************''
    '' Procedure Name  : ProcRefreshSessions																		            '
    '' Purpose         : This procedure used to refresh the System color values and other                                                    	'
    ''****************************************************''
    Private Sub ProcRefreshSessions()
        ' The user's browser language is preferred, and the branch default language is used only
        ' when it is missing. strlang is then passed to every error-message lookup on the page.
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            ' The business date comes from the session, while the status panel shows the server's
            ' current date. The two can differ.
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            ' The modified-status flag is reset on every load, postbacks included, because
            ' ProcRefreshSessions runs on each completed load.
            FnRecModifyStatus(False)
        Catch ExpPage As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Fills the header from hidden-field positions 1 to 3 and from session values. Page_Load calls
    ''' it only on the first load.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ' Bank and branch names are joined with "-"; the user panel shows the user id with the
            ' job role in brackets.
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch ExpPage As Exception
            Throw
        End Try
    End Sub
#End Region
#Region "Action Button Functions"
    ''' <summary>
    ''' FnSaveValues returns "-1" on success; any other value keeps the entered data and shows the
    ''' message page for the current toolbar action.
    ''' </summary>
    Private Sub ProcDraftAction()
        Dim strErrMsg As Object
        Try
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ' After a successful save, both clear flags are set, the error text is set to the
                ' success marker "-1", and the message page is shown with "N".
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If
        Catch oExp As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' A successful history fetch keeps the loaded fields (both clear flags False) and enables the
    ''' buttons. Only the first argument to FnShowNonKeyFlds differs from the draft fetch below.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Dim strErrMsg As Object
        Try
            strErrMsg = FnGetHistoryValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else

                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = False
                ViewState("ClrNonKeyFlds") = False
                FnShowNonKeyFlds(False, True)
                FnEnableBtnCtls(True)
            End If
        Catch oExp As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same path as ProcGetHistoryAction, but it loads values through FnGetDraftValues and passes
    ''' True as the first argument to FnShowNonKeyFlds.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Dim strErrMsg As Object
        Try
            strErrMsg = FnGetDraftValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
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
    ''' Like the other fetch actions, but both arguments to FnShowNonKeyFlds are False. Key and
    ''' sub-key controls are disabled, while the buttons stay enabled.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Dim strErrMsg As Object
        Try
            strErrMsg = FnGetUnauthorised()
            If strErrMsg <> "-1" Then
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
        Catch oExp As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Approval follows the same sequence as ProcDraftAction. Nothing passed to FnSaveValues here
    ''' tells the two apart.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Dim strErrMsg As Object
        Try
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If
        Catch oExp As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Reject follows the same sequence as ProcDraftAction and ProcApprovalAction.
    ''' </summary>
    Private Sub ProcRejectAction()
        Dim strErrMsg As Object
        Try
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If
        Catch oExp As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Confirm follows the same sequence as the other save actions: "-1" clears the fields and
    ''' shows the message page with "N", and any other value shows the message for the current
    ''' toolbar action.
    ''' </summary>
    Private Sub ProcConfirmAction()
        Dim strErrMsg As Object
        Try
            strErrMsg = FnSaveValues()
            If strErrMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim, False)
            Else
                FnRetriveFromDs()
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                FnShowMsgPage("N", True)
            End If
        Catch oExp As Exception
            Throw
        End Try

    End Sub

#End Region
End Class
