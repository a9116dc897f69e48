Imports WELNONOFRW.FRW.TTDeveloper
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Configuration.ConfigurationSettings
Imports WELNONOFRW.FRW.TTToolBarOper
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
Imports WELNONOFRW.FRW.TTXMLMessage

Partial Public Class UL_ProdCharges_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Drops the page's references to its helper objects, datasets and cached strings once the
    ''' response has finished. Any exception here is published, turned into a session message for
    ''' the error page, and followed by a redirect.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        Try

            objOMan = Nothing
            objTdll = Nothing
            objUIFunctions = Nothing

            StrSeperator = Nothing

            objErr = Nothing

            ' From this line on strlang is Nothing, so if a later assignment throws, the message
            ' in the Catch is built without the user's language.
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
            WELNONOFRW.FRW.TTErrorHandler.ExceptionManager.Publish(ex)
            ' The text stored under TTErrMsg is what the redirected error page reads. It is built
            ' from both the exception and the legacy Err object.
            Session.Item("TTErrMsg") = WELNONOFRW.FRW.TTErrorHandler.TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#Region "procInitEntVar"
    ''' <summary>
    ''' Builds the 24 entity variables that describe the current user, branch and screen.
    ''' GetEntColFrmStorage calls this only when the session holds no cached copy for the screen.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            'EntColnVar Description 
            '//0. EvUsrId //1. EvJobRole //2. EvLogDt //3. EvLogTime //4. EvMnuId //5. EvScrId //6. EvOprtnTag 
            '//7. EvRecStatus //8. EvTaskName //9. EvBrId //10. EvBrName //11. EvBusnsDt //12. EvBrCyId //13. EvBrDefLangId
            '//14. EvAccessRights //15. EvDateTime //16. EvUsrBrwLang //17. evGenUniqueID //18. EvOMSplValue //19. EvOMSessionValue //20. EvCmpName
            '//21. evRecModfdSts 22.evModifiedBy, 23 evModfdDt
            ReDim ColnEntVar(23) 'Assign length as per the total number of parameters being passed in header
            ' Indices 0 to 23 each get a Collection with two keyed items: the value under
            ' "INNERTEXT" and the variable name under "NAME". Collection.Add raises an error on a
            ' repeated key, so each key is added once per entry.
            ColnEntVar(0) = New Collection()
            ColnEntVar(0).Add(Session("evUsrId"), "INNERTEXT") 'User Name
            ColnEntVar(0).Add("evUsrId", "NAME")
            ColnEntVar(1) = New Collection()
            ColnEntVar(1).Add(Session("evJobRole"), "INNERTEXT") 'User Role
            ColnEntVar(1).Add("evJobRole", "NAME")
            ColnEntVar(2) = New Collection()
            ColnEntVar(2).Add(Session("evLogDt"), "INNERTEXT") 'Current Date
            ColnEntVar(2).Add("evLogDt", "NAME")
            ColnEntVar(3) = New Collection()
            ColnEntVar(3).Add(Session("evLogTime"), "INNERTEXT") 'Current Time
            ColnEntVar(3).Add("evLogTime", "NAME")
            ColnEntVar(4) = New Collection()
            ' Menu id, screen id and access rights come from slots 1, 2 and 4 of the
            ' pipe-separated HdnPageQryStrVal, not from the session. They therefore follow the
            ' screen that was actually opened.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT") 'Menu Id
            ColnEntVar(4).Add("evMnuId", "NAME")
            ColnEntVar(5) = New Collection()
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT") 'Menu Sub Id
            ColnEntVar(5).Add("evScrId", "NAME")
            ColnEntVar(6) = New Collection()
            ' The operation tag starts as "Z". FnToolbarActions compares the current tag with "V"
            ' to choose between redirecting and handling the action on this page.
            ColnEntVar(6).Add("Z", "INNERTEXT") 'Operation Tag
            ColnEntVar(6).Add("evOprtnTag", "NAME")
            ColnEntVar(7) = New Collection()
            ColnEntVar(7).Add("", "INNERTEXT") 'Record Status
            ColnEntVar(7).Add("evRecStatus", "NAME")
            ColnEntVar(8) = New Collection()
            ColnEntVar(8).Add("", "INNERTEXT") 'Task Name
            ColnEntVar(8).Add("evTaskName", "NAME")
            ColnEntVar(9) = New Collection()
            ColnEntVar(9).Add(Session("evBrId"), "INNERTEXT") ' Branch Id
            ColnEntVar(9).Add("evBrId", "NAME")
            ColnEntVar(10) = New Collection()
            ColnEntVar(10).Add(Session("evBrName"), "INNERTEXT") ' Branch Name
            ColnEntVar(10).Add("evBrName", "NAME")
            ColnEntVar(11) = New Collection()
            ColnEntVar(11).Add(Session("evBusnsDt"), "INNERTEXT") ' Branch BusinessDate
            ColnEntVar(11).Add("evBusnsDt", "NAME")
            ColnEntVar(12) = New Collection()
            ColnEntVar(12).Add(Session("evBrCyId"), "INNERTEXT") ' Branch LocalCurrency
            ColnEntVar(12).Add("evBrCyId", "NAME")
            ColnEntVar(13) = New Collection()
            ColnEntVar(13).Add(Session("evBrDefLangId"), "INNERTEXT") ' Branch Default Language
            ColnEntVar(13).Add("evBrDefLangId", "NAME")
            ColnEntVar(14) = New Collection()
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT") 'Access Rights
            ColnEntVar(14).Add("evAccessRights", "NAME")
            ColnEntVar(15) = New Collection()
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT") ' DateTime
            ColnEntVar(15).Add("evDateTime", "NAME")
            ColnEntVar(16) = New Collection()
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT") ' Browser language
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")
            ColnEntVar(17) = New Collection()
            ' The session id fills the unique-id entry, so it is the same for every screen opened
            ' in one browser session.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT") ' GeneratedUniqueID
            ColnEntVar(17).Add("evGenUniqueID", "NAME")
            ColnEntVar(18) = New Collection()
            ColnEntVar(18).Add("", "INNERTEXT") ' OMSplValue
            ColnEntVar(18).Add("evOMSplValue", "NAME")
            ColnEntVar(19) = New Collection()
            ColnEntVar(19).Add("", "INNERTEXT") ' OMSessionValue
            ColnEntVar(19).Add("evOMSessionValue", "NAME")
            ColnEntVar(20) = New Collection()
            ColnEntVar(20).Add(Session("evCmpName"), "INNERTEXT") ' bank name
            ColnEntVar(20).Add("evCmpName", "NAME")
            ColnEntVar(21) = New Collection()
            ' The NAME values for entries 21 to 23 are evRecModifiedStatus, evModifiedBy and
            ' evModifiedDate. Lookups by name must use these exact strings.
            ColnEntVar(21).Add("", "INNERTEXT") ' RecordModifiedForString
            ColnEntVar(21).Add("evRecModifiedStatus", "NAME")
            ColnEntVar(22) = New Collection()
            ColnEntVar(22).Add("", "INNERTEXT") ' ModifiedByForString
            ColnEntVar(22).Add("evModifiedBy", "NAME")
            ColnEntVar(23) = New Collection()
            ColnEntVar(23).Add("", "INNERTEXT") ' ModifiedDateForString
            ColnEntVar(23).Add("evModifiedDate", "NAME")
        Catch
            Throw
        End Try
    End Sub
#End Region

#Region "Menu Buttons"
    ''' <summary>
    ''' Looks up the menu entry one level up from this screen and emits a startup script that calls
    ''' FnLinkUp with its URL. Nothing is emitted when the lookup returns no table or no rows.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try

            Dim DsTemp As DataSet
            DsTemp = New DataSet
            ' The first argument joins the screen id, the user id and the current time of day. The
            ' remaining arguments are the menu id, the user id and the job role.
            DsTemp = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If DsTemp.Tables.Count > 0 AndAlso DsTemp.Tables(0).Rows.Count > 0 Then
                Dim drTemp As DataRow
                Dim StrOldKey, StrLink, StrScr As String
                drTemp = DsTemp.Tables(0).Rows(0)
                ' HdnPageQryStrVal is rebuilt for the moment as MId|ScrId|MenuPath|AccessRights
                ' from the returned row. This lets FnRetPageHdnVal slots 1 to 4 read the target
                ' entry's values when the URL is built.
                StrOldKey = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drTemp.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp.Item("AccessRights"), "String").Trim

                StrLink = FnChkDBNull(drTemp.Item("link"), "String").Trim
                Dim StrMnuTyp As String
                StrMnuTyp = FnChkDBNull(drTemp.Item("MnuType"), "String").Trim
                If StrMnuTyp = "M" Then
                    StrScr = StrLink
                Else
                    ' Example: link "a.aspx" with AccessRights "RW", MId "10", ScrId "S5" and
                    ' MenuPath "P" gives "a.aspx?ACR=RW&MID=10&SCR=S5&MPT=P". A menu type of "M"
                    ' uses the link unchanged.
                    StrScr = StrLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' The page's own value must be put back here. Otherwise later calls in the same
                ' request, such as the session storage helpers, would key on the target screen's
                ' id instead of this one.
                HdnPageQryStrVal.Value = StrOldKey
                drTemp = Nothing
                Dim StrScript As String
                StrScript = "<SCRIPT language='javascript'>FnLinkUp('" + StrScr + "')</SCRIPT>"
                ' RegisterStartupScript keeps one script per key per page, so a second call with
                ' "UpMenu" in the same request adds nothing.
                RegisterStartupScript("UpMenu", StrScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as ProcBtnUp, but the lookup goes through FnGetTopMenuDetl and the script is
    ''' registered under "CloseMenu". Both scripts can therefore coexist on one page, and the client
    ''' function called is still FnLinkUp.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim DsTemp As DataSet
            DsTemp = New DataSet
            DsTemp = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If DsTemp.Tables.Count > 0 AndAlso DsTemp.Tables(0).Rows.Count > 0 Then
                Dim drTemp As DataRow
                Dim StrOldKey, StrLink, StrScr As String
                drTemp = DsTemp.Tables(0).Rows(0)
                StrOldKey = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(drTemp.Item("MId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp.Item("ScrId"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp.Item("MenuPath"), "String").Trim + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(drTemp.Item("AccessRights"), "String").Trim

                StrLink = FnChkDBNull(drTemp.Item("link"), "String").Trim
                Dim StrMnuTyp As String
                StrMnuTyp = FnChkDBNull(drTemp.Item("MnuType"), "String").Trim
                If StrMnuTyp = "M" Then
                    StrScr = StrLink
                Else
                    StrScr = StrLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = StrOldKey
                drTemp = Nothing
                Dim StrScript As String
                StrScript = "<SCRIPT language='javascript'>FnLinkUp('" + StrScr + "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", StrScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "procRefreshSessions"
    ''' <summary>
    ''' Chooses the display language: the browser language when the session holds one, otherwise the
    ''' branch default. It also refreshes the business date and today's date in the header panels.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            tdBusDt.InnerText = Session("evBusnsDt")
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
        Catch
            Throw
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Stores the entity array under the screen id plus "EntColl", e.g. screen "S5" gives
    ''' "S5EntColl". Different screens in one session thus keep separate copies, and both branches
    ''' leave that key holding ColnEntVar.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim StrTmpSession As String
            StrTmpSession = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(StrTmpSession + "EntColl") Is Nothing Then
                Session.Add(StrTmpSession + "EntColl", ColnEntVar)
            Else
                Session(StrTmpSession + "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads the array back under the same screen-based key. When nothing is stored, the variables
    ''' are rebuilt from the session by procInitEntVar.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim StrTmpSession As String
            StrTmpSession = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrTmpSession + "EntColl") Is Nothing Then
                ColnEntVar = CType(Session(StrTmpSession + "EntColl"), Collection())
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Stores dsFlds under the screen id plus "Dsflds", using the same keying as
    ''' AsgnEntColintoStorage, e.g. "S5Dsflds".
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim StrTmpSession As String
            StrTmpSession = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(StrTmpSession + "Dsflds") Is Nothing Then
                Session.Add(StrTmpSession + "Dsflds", dsFlds)
            Else
                Session(StrTmpSession + "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike GetEntColFrmStorage there is no fallback here. When the key is missing, dsFlds keeps
    ''' whatever value it already had.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim StrTmpSession As String
            StrTmpSession = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrTmpSession + "Dsflds") Is Nothing Then
                dsFlds = CType(Session(StrTmpSession + "Dsflds"), DataSet)
            End If
        Catch
            Throw
        End Try
    End Sub


#Region "procTTHdrDets"

    ''' <summary>
    ''' Copies the menu id and screen id into hidden fields. It fills the header text (menu path,
    ''' bank and branch, company, product, user and role) from the query slots and the session.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            ' A user "u1" with role "R" is displayed as "u1[R]".
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "ProcDraftAction"
    ''' <summary>
    ''' Saves through FnSaveValues, where "-1" means success. Any other result shows the ToolTxt
    ''' message and stops before the form is reloaded.
    ''' </summary>
    Private Sub ProcDraftAction()
        Try
            Dim StrRetMsg As Object
            StrRetMsg = FnSaveValues()
            ' StrRetMsg is declared As Object, so this comparison is late-bound against whatever
            ' FnSaveValues returned.
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            ' On success the fields are reloaded from the dataset, both ViewState clear flags are
            ' set, and the success message is shown with "N".
            FnRetriveFromDs()
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("N", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "ProcGetHistoryAction"
    ''' <summary>
    ''' Loads history values and shows them. Unlike the save actions, both clear flags are set to
    ''' False so the loaded values stay on screen.
    ''' </summary>
    Private Sub ProcGetHistoryAction()
        Try
            Dim StrRetMsg As Object
            StrRetMsg = FnGetHistoryValues()
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            ' Passes False as the first argument where ProcGetDraftAction passes True. The meaning
            ' of both arguments lies in FnShowNonKeyFlds.
            FnShowNonKeyFlds(False, True)
            FnEnableBtnCtls(True)

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "ProcGetDraftAction"
    ''' <summary>
    ''' Same steps as ProcGetHistoryAction, except the values come from FnGetDraftValues and
    ''' FnShowNonKeyFlds gets True as its first argument.
    ''' </summary>
    Private Sub ProcGetDraftAction()
        Try
            Dim StrRetMsg As Object
            StrRetMsg = FnGetDraftValues()
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(True, True)
            FnEnableBtnCtls(True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "ProcGetUnauthorised"
    ''' <summary>
    ''' Loads unauthorised values, then disables the key and sub-key controls while enabling the
    ''' button controls.
    ''' </summary>
    Private Sub ProcGetUnauthorised()
        Try
            Dim StrRetMsg As Object
            StrRetMsg = FnGetUnauthorised()
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ViewState("ClrKeyFlds") = False
            ViewState("ClrNonKeyFlds") = False
            FnShowNonKeyFlds(False, False)
            FnEnableKeyCtls(False)
            FnEnableSubKeyCtls(False)
            FnEnableBtnCtls(True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "ProcApprovalAction"
    ''' <summary>
    ''' Approval, reject and confirm repeat the ProcDraftAction steps through FnSaveValues. They
    ''' differ only in which toolbar case calls them, and FnToolbarActions sets the operation tag
    ''' before each call.
    ''' </summary>
    Private Sub ProcApprovalAction()
        Try
            Dim StrRetMsg As Object
            StrRetMsg = FnSaveValues()
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("N", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "ProcRejectAction"
    Private Sub ProcRejectAction()
        Try
            Dim StrRetMsg As Object
            StrRetMsg = FnSaveValues()
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("N", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "ProcConfirmAction"
    Private Sub ProcConfirmAction()
        Try
            Dim StrRetMsg As Object
            StrRetMsg = FnSaveValues()
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            ViewState("ClrKeyFlds") = True
            ViewState("ClrNonKeyFlds") = True
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("N", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "ProcExecuteAction"
    ''' <summary>
    ''' Execute neither reloads from the dataset nor touches the clear flags. It reports success
    ''' with "E" instead of "N".
    ''' </summary>
    Private Sub ProcExecuteAction()
        Try
            Dim StrRetMsg As Object
            StrRetMsg = FnExecuteValues()
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("E", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "ProcDeleteAction"
    ''' <summary>
    ''' Delete reloads the form but, unlike the save actions, leaves the ViewState clear flags as
    ''' they were.
    ''' </summary>
    Private Sub ProcDeleteAction()
        Try
            Dim StrRetMsg As Object
            StrRetMsg = FnDeleteValues()
            If StrRetMsg <> "-1" Then
                FnShowMsgPage(ToolTxt.Value.Trim(), False)
                Exit Sub
            End If
            FnRetriveFromDs()
            HdnErrMsgTxt.Value = "-1"
            FnShowMsgPage("N", True)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

End Class
