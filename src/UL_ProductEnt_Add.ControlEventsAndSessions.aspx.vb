Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.SessionState
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Services
Imports System.Data
Imports System.Data.SqlClient
Imports TTDataAccess.TTDB
Imports TTTextProcessor.TTText
Imports WELNONOFRW.FRW.TTUtils
Imports WELNONOFRW.FRW.TTErrorHandler

Imports DEPOSITS.TDDLL
Imports DEPOSITS.OM_Deposits
Imports DAL_DEPOSITS.TDDetDALClass
Imports System.Web.UI.WebControls.WebControl


Partial Class UL_ProductEnt_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs after the page has rendered. It releases this instance's references to helpers, data
    ''' sets and page settings, and keeps none of them for a later request.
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

            '****Error in Page        
            Session("TTErrMsg") = GetErrMsg(Err.Number, Err.Description, strlang, ex)
            ' The redirect path is root-relative, so it does not depend on the folder this page
            ' sits in.
            Response.Redirect("/Includes/TTErrPage.aspx")
            '************************
        End Try
    End Sub



    ''' <summary>
    ''' A non "-1" result from FnUIEventRtnFuncs takes the message path. Any other result reloads
    ''' the page from dsFlds, reapplies values from the entity variables, and runs any special
    ''' script that came back.
    ''' </summary>
    Private Sub CHKIsMinBaln_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKIsMinBaln.CheckedChanged
        Try
            Dim strSplfunctionValue As String
            ' The attribute is added while handling the postback, so it appears only in the markup
            ' rendered from this response onward.
            CHKIsMinBaln.Attributes.Add("OnCheckedChanged", "fnOnProcessStart();")
            Dim result As Object = FnUIEventRtnFuncs("CHKIsMinBaln", "CheckedChanged")
            ' result is an Object compared with a String, so the comparison is made at run time on
            ' its string form.
            If result <> "-1" Then
                ' The value joins a flag and the raising control's name with '#'. For example,
                ' "True#CHKIsMinBaln" records that this check box caused the message.
                ViewState("IsFromEvent") = "True#CHKIsMinBaln"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                ' FnRetriveFromDs overwrites the controls from the first rows of dsFlds, so values
                ' on the form that were not saved into dsFlds are replaced at this step.
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                ' FnRtnColValue is called twice with the same name, once to test for an empty
                ' value and once to take it.
                If FnRtnColValue("evOMSplValue") <> "" Then
                    strSplfunctionValue = FnRtnColValue("evOMSplValue")
                    ' The control's own name is the script key, so a second registration under the
                    ' same key in one request is ignored.
                    RegisterStartupScript("CHKIsMinBaln", strSplfunctionValue)
                End If
                SetFocus("CHKIsMinBaln")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)

            '****Error in Page        
            Session("TTErrMsg") = GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
            '************************
        End Try
    End Sub


    ''' <summary>
    ''' Follows the same pattern as the check box handlers. In addition, it rewrites HDNintparam
    ''' after the reload.
    ''' </summary>
    Private Sub BTNIntParameters_ServerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNIntParameters.ServerClick
        Try
            Dim strSplfunctionValue As String
            BTNIntParameters.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim result As Object = FnUIEventRtnFuncs("BTNIntParameters", "ServerClick")
            If result <> "-1" Then
                ViewState("IsFromEvent") = "True#BTNIntParameters"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                ' This must come after FnRetriveFromDs, which sets HDNintparam from the TBLCONTROL
                ' row and would otherwise overwrite the changed value.
                HDNintparam.Value = FnChangeAttribute(HDNintparam.Value)
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    strSplfunctionValue = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("BTNIntParameters", strSplfunctionValue)
                End If
                SetFocus("BTNIntParameters")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)

            '****Error in Page        
            Session("TTErrMsg") = GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
            '************************
        End Try
    End Sub


    ''' <summary>
    ''' Follows the same steps as CHKIsMinBaln_CheckedChanged, with this control's name used for the
    ''' event lookup, the view state marker, the script key and the focus.
    ''' </summary>
    Private Sub CHKIsReqMinIntDue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKIsReqMinIntDue.CheckedChanged
        Try
            Dim strSplfunctionValue As String
            CHKIsReqMinIntDue.Attributes.Add("OnCheckedChanged", "fnOnProcessStart();")
            Dim result As Object = FnUIEventRtnFuncs("CHKIsReqMinIntDue", "CheckedChanged")
            If result <> "-1" Then
                ViewState("IsFromEvent") = "True#CHKIsReqMinIntDue"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    strSplfunctionValue = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("CHKIsReqMinIntDue", strSplfunctionValue)
                End If
                SetFocus("CHKIsReqMinIntDue")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)

            '****Error in Page        
            Session("TTErrMsg") = GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
            '************************
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same steps as CHKIsMinBaln_CheckedChanged, keyed to CHKIsReqMonthBaln
    ''' throughout.
    ''' </summary>
    Private Sub CHKIsReqMonthBaln_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKIsReqMonthBaln.CheckedChanged
        Try
            Dim strSplfunctionValue As String
            CHKIsReqMonthBaln.Attributes.Add("OnCheckedChanged", "fnOnProcessStart();")
            Dim result As Object = FnUIEventRtnFuncs("CHKIsReqMonthBaln", "CheckedChanged")
            If result <> "-1" Then
                ViewState("IsFromEvent") = "True#CHKIsReqMonthBaln"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    strSplfunctionValue = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("CHKIsReqMonthBaln", strSplfunctionValue)
                End If
                SetFocus("CHKIsReqMonthBaln")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)

            '****Error in Page        
            Session("TTErrMsg") = GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
            '************************
        End Try
    End Sub

    '** OM Entity Variables 
    Private Sub procInitEntVar()
        ' ReDim with an upper bound of 23 gives 24 slots, 0 to 23. Adding a variable means raising
        ' this bound as well as adding its slot.
        Try
            ReDim ColnEntVar(23)
            ' Each slot is a Collection holding the value under key "INNERTEXT" and the variable's
            ' name under key "NAME". The value is added first, so it is item 1 and the name is
            ' item 2.
            ColnEntVar(0) = New Collection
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
            ' Slots 4, 5 and 14 come from positions 1, 2 and 4 of HdnPageQryStrVal, not from the
            ' session.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT", , )
            ColnEntVar(4).Add("evMnuId", "NAME", , )
            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT", , )
            ColnEntVar(5).Add("evScrId", "NAME", , )
            ColnEntVar(6) = New Collection
            ' evOprtnTag starts as the fixed value "Z". Slots that start empty, such as
            ' evRecStatus, evTaskName, evOMSplValue and the modification fields, get their values
            ' later from other code.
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
            ColnEntVar(14).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 4), "INNERTEXT", , )
            ColnEntVar(14).Add("evAccessRights", "NAME", , )
            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT", , )
            ColnEntVar(15).Add("evDateTime", "NAME", , )
            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT", , )
            ColnEntVar(16).Add("evUsrBrwLang", "NAME", , )
            ColnEntVar(17) = New Collection
            ' evGenUniqueID holds the session ID, so every page in one session gets the same
            ' value.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT", , )
            ColnEntVar(17).Add("evGenUniqueID", "NAME", , )
            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT", , )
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
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Finds the parent menu entry for this screen and user and emits a client script that calls
    ''' FnLinkUp with its link. When no row comes back, nothing is registered and the page stays
    ''' where it is.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dsMnuList As New System.Data.DataSet
            Dim drMnuList As System.Data.DataRow
            ' The first argument joins the screen id, the user id and the current time of day into
            ' one string. The other arguments are the menu id, the user and the job role.
            dsMnuList = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            Dim strLinkDet As String
            Dim strLinkPath As String
            Dim strMnuType As String
            Dim strCmdStr As String
            Dim strSavPageQryStrVal As String
            If dsMnuList.Tables.Count > 0 AndAlso dsMnuList.Tables(0).Rows.Count > 0 Then
                drMnuList = dsMnuList.Tables(0).Rows(0)
                ' The hidden field is borrowed so that FnRetPageHdnVal can read the menu row's
                ' values. Its original content is saved here and put back below.
                strSavPageQryStrVal = HdnPageQryStrVal.Value
                ' The row's fields are written pipe-separated in the order MId, ScrId, MenuPath,
                ' AccessRights.
                HdnPageQryStrVal.Value = Trim(FnChkDBNull(drMnuList("MId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(drMnuList("ScrId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(drMnuList("MenuPath"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(drMnuList("AccessRights"), "String"))
                strLinkDet = Trim(FnChkDBNull(drMnuList("link"), "String"))
                strMnuType = Trim(FnChkDBNull(drMnuList("MnuType"), "String"))
                ' For menu type "M" the link is used as it is. For any other type, ACR, MID, SCR
                ' and MPT are appended, taken from positions 4, 1, 2 and 3 of the borrowed value.
                If strMnuType = "M" Then
                    strLinkPath = strLinkDet
                Else
                    strLinkPath = strLinkDet & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & _
                            "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & _
                            "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                ' Restoring the saved value keeps this page's own menu, screen and rights for
                ' later calls to FnRetPageHdnVal in this request.
                HdnPageQryStrVal.Value = strSavPageQryStrVal
                drMnuList = Nothing
                ' strLinkPath is placed inside single quotes in the script, so a link containing a
                ' quote would end the string early.
                strCmdStr = "<SCRIPT language='javascript'>FnLinkUp('" & strLinkPath & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strCmdStr)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Works like ProcBtnUp, except that the menu entry comes from FnGetTopMenuDetl and the script
    ''' is registered under "CloseMenu". Both paths navigate through FnLinkUp.
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dsMnuList As New System.Data.DataSet
            Dim drMnuList As System.Data.DataRow
            dsMnuList = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            Dim strLinkDet As String
            Dim strLinkPath As String
            Dim strMnuType As String
            Dim strCmdStr As String
            Dim strSavPageQryStrVal As String
            If dsMnuList.Tables.Count > 0 AndAlso dsMnuList.Tables(0).Rows.Count > 0 Then
                drMnuList = dsMnuList.Tables(0).Rows(0)
                strSavPageQryStrVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = Trim(FnChkDBNull(drMnuList("MId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(drMnuList("ScrId"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(drMnuList("MenuPath"), "String")) + "|"
                HdnPageQryStrVal.Value += Trim(FnChkDBNull(drMnuList("AccessRights"), "String"))
                strLinkDet = Trim(FnChkDBNull(drMnuList("link"), "String"))
                strMnuType = Trim(FnChkDBNull(drMnuList("MnuType"), "String"))
                If strMnuType = "M" Then
                    strLinkPath = strLinkDet
                Else
                    strLinkPath = strLinkDet & "?ACR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) & _
                    "&MID=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "&SCR=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & _
                    "&MPT=" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                End If
                HdnPageQryStrVal.Value = strSavPageQryStrVal
                drMnuList = Nothing
                strCmdStr = "<SCRIPT language='javascript'>FnLinkUp('" & strLinkPath & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strCmdStr)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The session key is the screen id followed by "EntColl". Pages with the same screen id in one
    ''' session share this slot, and the last one to store wins.
    ''' </summary>
    Private Sub AsgnEntColintoStorage()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "EntColl") Is Nothing Then
                Session.Add(strScrId & "EntColl", ColnEntVar)
            Else
                Session(strScrId & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' After this runs, ColnEntVar is always set: either to the stored array or, when none is
    ''' stored, to a freshly built one.
    ''' </summary>
    Private Sub GetEntColFrmStorage()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strScrId & "EntColl") Is Nothing Then
                ColnEntVar = Session(strScrId & "EntColl")
            Else
                ' The fresh set takes its values from the session and the hidden field at this
                ' moment, so it may differ from what an earlier request stored.
                procInitEntVar()
            End If

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same screen-id key scheme as the entity collection, with the suffix "Dsflds".
    ''' </summary>
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strScrId & "Dsflds") Is Nothing Then
                Session.Add(strScrId & "Dsflds", dsFlds)
            Else
                Session(strScrId & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unlike GetEntColFrmStorage, there is no fallback here. When nothing is stored, dsFlds keeps
    ''' whatever it already held, which may be Nothing.
    ''' </summary>
    Private Sub GetDsfldsFrmSession()
        Try
            Dim strScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strScrId & "Dsflds") Is Nothing Then
                dsFlds = Session(strScrId & "Dsflds")
            End If

        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' strlang prefers the user's browser language and falls back to the branch default language
    ''' only when the browser language is missing from the session.
    ''' </summary>
    Private Sub ProcRefreshSessions()
        Try
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            ' The business date from the session and the server's own date are shown side by side,
            ' and the two can differ.
            tdBusDt.InnerText = Session("evBusnsDt")
            ' Now.Date has its time set to midnight. When converted to text, it shows the date
            ' only.
            sbDatePnl.InnerText = Now.Date
            FnRecModifyStatus(False)
        Catch
            Throw
        End Try
    End Sub



    ''' <summary>
    ''' Positions 1 and 2 of HdnPageQryStrVal go into hidden fields, and position 3 becomes the
    ''' visible menu path.
    ''' </summary>
    Private Sub ProcAsgnEntValues()
        Try
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            ' This builds header text such as "Bank-Branch", and below it "user[role]", for
            ' example "U01[TELLER]".
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub


End Class
