Imports System
Imports System.ComponentModel
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports WELNONO.ClsXMLTransport
Imports TTDEP.OM
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler

Partial Public Class UL_PrdIRDetail_Add
    Inherits System.Web.UI.Page

#Region "Implementation of abstract methods of WDK"

    ''' <summary>
    ''' Handles the hidden error-message button that client script clicks after a popup, with
    ''' HdnErrMsgvalue holding the user's answer. There are three paths. A "Y" answer to a stored
    ''' business-rule exception re-runs the toolbar action with overrides allowed. A pending Up
    ''' request navigates to the parent page. Otherwise the page returns to the toolbar state saved
    ''' in ViewState("PreTBAction").
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        Try
            Dim blnPopUpResult As Boolean = False
            Dim StrPopupAction As String = HdnErrMsgvalue.Value
            ' VB's And does not short-circuit, so FnIsMsgTypeExist runs even when the answer is
            ' not "Y"; both conditions must hold for the override path.
            If StrPopupAction = "Y" And FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("BRExceptions")) Then
                ' The flag is set before FnToolbarActions so that the repeated toolbar action sees
                ' the override; the operation tag is first reset to the action that raised the
                ' exception.
                blnAllowOverride = True
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim(), True)
                ' Clearing the stored answer stops a later postback from treating the same "Y" as
                ' a new confirmation.
                HdnErrMsgvalue.Value = ""
            ElseIf ViewState("IsFromPostBack") = "True" Then
                ' ProcBtnUp only registers client script that performs the navigation, so the
                ' session cleanup below still runs in this request.
                ProcBtnUp()
                If IsChildPage Then
                    ' Only a child page records which button fired, under the shared
                    ' "BtnTriggered" session key.
                    Session("BtnTriggered") = "BtnUp"
                End If
                ' The flag is reset so the next click on this button does not repeat the Up
                ' navigation.
                ViewState("IsFromPostBack") = "False"
                Dim strHdnUniqueID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID)
                ' Removing both screen-scoped entries makes the next visit start fresh:
                ' GetEntColFrmStorage then falls back to procInitEntVar, and GetDsfldsFrmSession
                ' leaves dsFlds untouched.
                Session(strHdnUniqueID & "EntColl") = Nothing
                Session(strHdnUniqueID & "Dsflds") = Nothing
            Else
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    ' IsFromEvent may carry a control ID after "#". For example, "True#txtCode"
                    ' splits into two parts, so the flag becomes "True" and focus moves to
                    ' txtCode. A value with no "#" gives one part, which is kept as is. Three or
                    ' more parts match no case and leave the value unchanged.
                    Dim strArry() As String = ViewState("IsFromEvent").Split("#")
                    Select Case strArry.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1
                            ViewState("IsFromEvent") = strArry(0)
                        Case 2
                            ViewState("IsFromEvent") = strArry(0)
                            SetFocus(strArry(1))
                    End Select
                End If
                ' When the hidden click came from a control event ("True"), only the flag is
                ' reset; otherwise the page state is restored below.
                If ViewState("IsFromEvent") <> "True" Then
                    ' For toolbar action "C" with a Process-type message pending, an "N" answer
                    ' marks the popup as rejected. Any other answer on a page that has a child
                    ' page saves the current operation tag and switches the previous action to
                    ' "M".
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("Process")) Then
                            If StrPopupAction = "N" Then
                                blnPopUpResult = True
                            ElseIf blnHasChildPage Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If
                        End If
                    End If

                    ' The screen is reloaded from the dataset before the operation tag and toolbar
                    ' are reset to the previous action.
                    FnRetriveFromDs()
                    ' A rejected popup cancels the operation, with the previous action forced to
                    ' "Z".
                    If blnPopUpResult = True Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    ' Whichever branch ran, the operation tag and the hidden toolbar field end up
                    ' equal to PreTBAction, so the next postback starts from the restored action.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            ' Any failure is published, its localized message is stored for the shared error page,
            ' and the user is redirected there.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub


    ''' <summary>
    ''' Releases the page-level objects and strings at the end of each request; none of them are
    ''' kept between postbacks.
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
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
#End Region

#Region "Page specific Proc/funcs"
#Region "Procedure called onload of page, initialize entity variables"
    ''' <summary>
    ''' Builds the entity-variable array that describes the session and page context. It has 24
    ''' slots, indexes 0 to 23. Each slot is a Collection holding the value under the key
    ''' "INNERTEXT" and the variable name under "NAME". Values come from session entries, from parts
    ''' of HdnPageQryStrVal, or from fixed defaults.
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim without Preserve discards any earlier contents, so calling this resets every
            ' entity variable.
            ReDim ColnEntVar(23)
            'Initialisation of Business Process specific Entity variables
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
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")
            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")
            ColnEntVar(6) = New Collection
            ' A new context starts with operation tag "Z"; later toolbar handling changes it
            ' through FnChangeColValues("evOprtnTag", ...).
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
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.ACCESSRIGHT), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")
            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")
            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")
            ColnEntVar(17) = New Collection
            ' The ASP.NET session ID serves as the generated unique ID for this user's requests.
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
        Catch ex As Exception
            ' Rethrows with the original stack so the calling handler's catch can publish it and
            ' redirect.
            Throw
        End Try
    End Sub
#End Region
#Region "On when Up Button clicked for redirect to the parent page "

    ''' <summary>
    ''' Looks up the parent menu entry for the current menu and screen and registers client script
    ''' that calls FnLinkUp with its URL. If the lookup returns no tables or rows, no script is
    ''' registered and the page stays where it is.
    ''' </summary>
    Private Sub ProcBtnUp()
        Dim objOMEnuDs As New DataSet
        Try

            ' The first argument joins the screen ID, user ID and time of day into one string that
            ' differs between calls.
            objOMEnuDs = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Session("evUsrId"), Session("evJobRole"))
            Dim datRow As DataRow
            If objOMEnuDs.Tables.Count > 0 AndAlso objOMEnuDs.Tables(0).Rows.Count > 0 Then
                datRow = objOMEnuDs.Tables(0).Rows(0)
                Dim strHdnTmp As String
                ' HdnPageQryStrVal is briefly overwritten with the parent's
                ' "MId|ScrId|MenuPath|AccessRights", the same pipe-separated form FnRetPageHdnVal
                ' reads for this page, so the URL below uses the parent's values; the original is
                ' restored afterwards.
                strHdnTmp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(datRow("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(datRow("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(datRow("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(datRow("AccessRights"), "String").Trim()
                Dim strLink As String = FnChkDBNull(datRow("link"), "String").Trim()
                Dim strMnuType As String = FnChkDBNull(datRow("MnuType"), "String").Trim()
                Dim strNavURL As String

                ' A menu of type "M" navigates to its link unchanged; any other type gets the ACR,
                ' MID, SCR and MPT query parameters taken from the parent's values.
                If (strMnuType = "M") Then
                    strNavURL = strLink
                Else
                    strNavURL = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.ACCESSRIGHT) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUPATH)
                End If
                ' Restoring the saved value keeps this page's own menu, screen and access-right
                ' context for the rest of the request.
                HdnPageQryStrVal.Value = strHdnTmp
                datRow = Nothing
                Dim strScript As String = "<SCRIPT language='javascript'>FnLinkUp('" & strNavURL & "')</SCRIPT>"
                ' ASP.NET emits only one startup script per key, so a second Up call in the same
                ' request adds nothing.
                RegisterStartupScript("UpMenu", strScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region
#Region "Procedure called when Close button clicked for redirect to the parent in the menu links "

    ''' <summary>
    ''' Works the same way as ProcBtnUp, but asks for the top-level menu entry and registers its
    ''' script under "CloseMenu", so an Up script and a Close script can both be emitted in one
    ''' request.
    ''' </summary>
    Private Sub ProcBtnClose()
        Dim objOMEnuDs As New DataSet
        Try
            objOMEnuDs = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Session("evUsrId"), Session("evJobRole"))
            Dim datRow As DataRow
            If objOMEnuDs.Tables.Count > 0 AndAlso objOMEnuDs.Tables(0).Rows.Count > 0 Then
                datRow = objOMEnuDs.Tables(0).Rows(0)
                Dim strHdnTmp As String
                strHdnTmp = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = FnChkDBNull(datRow("MId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(datRow("ScrId"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(datRow("MenuPath"), "String").Trim() + "|"
                HdnPageQryStrVal.Value += FnChkDBNull(datRow("AccessRights"), "String").Trim()
                Dim strLink As String = FnChkDBNull(datRow("link"), "String").Trim()
                Dim strMnuType As String = FnChkDBNull(datRow("MnuType"), "String").Trim()
                Dim strNavURL As String

                If (strMnuType = "M") Then
                    strNavURL = strLink
                Else
                    strNavURL = strLink & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.ACCESSRIGHT) & "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID) & "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUPATH)
                End If
                HdnPageQryStrVal.Value = strHdnTmp
                datRow = Nothing
                Dim strScript As String = "<SCRIPT language='javascript'>FnLinkUp('" & strNavURL & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strScript)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region
#Region "Assign Entity Variable Value Across various pages"

    ''' <summary>
    ''' Saves ColnEntVar in session under the screen ID plus "EntColl". Pages sharing that screen ID
    ''' within one session read and overwrite the same entry.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Dim strHdnUniqueID As String
        Try
            strHdnUniqueID = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID)
            If Session(strHdnUniqueID & "EntColl") Is Nothing Then
                Session.Add(strHdnUniqueID & "EntColl", ColnEntVar)
            Else
                Session(strHdnUniqueID & "EntColl") = ColnEntVar
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region
#Region "Get Entity Variable Value Across various pages"

    ''' <summary>
    ''' Restores ColnEntVar from the screen-scoped session entry, or rebuilds it through
    ''' procInitEntVar when the entry is absent, for example after the Up path cleared it.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Dim strHdnUniqueID As String
        Try
            strHdnUniqueID = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID)
            If Not Session(strHdnUniqueID & "EntColl") Is Nothing Then
                ColnEntVar = Session(strHdnUniqueID & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region
#Region "Assign Dataset structure Across various pages"

    ''' <summary>
    ''' Saves dsFlds in session under the screen ID plus "Dsflds", the key GetDsfldsFrmSession reads
    ''' and the Up path clears.
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Dim strHdnUniqueID As String
        Try
            strHdnUniqueID = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID)
            If Session(strHdnUniqueID & "Dsflds") Is Nothing Then
                Session.Add(strHdnUniqueID & "Dsflds", dsFlds)
            Else
                Session(strHdnUniqueID & "Dsflds") = dsFlds
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region
#Region "Get Dataset structure Across various pages"

    ''' <summary>
    ''' Unlike GetEntColFrmStorage, this has no fallback: when nothing is stored, dsFlds keeps
    ''' whatever it already holds.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Dim strHdnUniqueID As String
        Try
            strHdnUniqueID = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID)
            If Not Session(strHdnUniqueID & "Dsflds") Is Nothing Then
                dsFlds = Session(strHdnUniqueID & "Dsflds")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region
#Region "This Function Clears the Application Session Variable"

    ''' <summary>
    ''' Sets the message language, preferring the user's browser language and falling back to the
    ''' branch default. It also shows the business date and today's date, resets the modified
    ''' status, and reads the screen type that the error-button handler compares with "V".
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
            StrScrType = Request.QueryString("SCRTYP")
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region
#Region "Procedure Asign the Entity variable values to the hidden field Of the page"

    ''' <summary>
    ''' Copies the menu and screen IDs from HdnPageQryStrVal into their own hidden fields. It also
    ''' fills the header labels with the menu path and with the bank, branch, company, product and
    ''' user details held in session.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUPATH)
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region
#End Region
End Class
