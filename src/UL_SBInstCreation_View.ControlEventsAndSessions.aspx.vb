Imports TTDataAccessLib

Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient

Imports TTProcDataConfiglib

Imports WELNONO.DS_UL_SBInstCreation
Imports TTSecurity
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTErrorHandler

Imports Deposits.DAL_DEPOSITS
Imports Deposits.OM_DEPOSITS

Partial Public Class UL_SBInstCreation_View
    Inherits System.Web.UI.Page


#Region "Private Methods/Functions"

#Region "User Controls/Toolbar related Methods/Functions"

    'Created Date: 04-Nov-2015
    'To Show/Hide Address Tabs
    Private Sub ADDNomAddrs_ServerClick(sender As Object, e As System.EventArgs) Handles ADDNomAddrs.ServerClick
        ' Sets up the two hidden fields that the address dialog script reads, then registers a
        ' startup script so the dialog opens in the browser once this postback's response renders.
        Try
            ' HDNNomAddr is passed through FnChangeAttrib before the client script hands it to the
            ' dialog as argobject.str.
            HDNNomAddr.Value = FnChangeAttrib(HDNNomAddr.Value)
            ' HDNHdnNom is set to Y only in toolbar modes V, U and H; it goes to the dialog as
            ' argobject.strtag, and in any other mode it keeps whatever value it already held.
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then HDNHdnNom.Value = "Y"

            'for changing address name
            Dim StrAdd As String

            ' The browser reads both hidden fields when the script runs and opens
            ' /Includes/UL_Address.aspx modally. It writes the returned objAdd.str back into
            ' HDNNomAddr so the edited address posts with the next submit, then returns focus to
            ' the button.
            StrAdd = "<script language='javascript'>" & _
            "var objAdd=new Object(); " & _
            "var argobject=new Object();" & _
            "argobject.strtag=document.getElementById('HDNHdnNom').value; " & _
            "argobject.str=document.getElementById('HDNNomAddr').value; " & _
            "objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, " & _
            "'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');" & _
            "document.getElementById('HDNNomAddr').value=objAdd.str;" & _
            "document.getElementById('ADDNomAddrs').focus();</script>"

            ' Scripts are registered by key, so a second "Address" registration in the same
            ' request would not add another copy.
            RegisterStartupScript("Address", StrAdd)
        Catch ex As Exception
            ' Every handler in this file uses this error path: publish the exception, store a
            ' message in Session("TTErrMsg") built with strlang, and redirect to the shared error
            ' page.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Before the child window opens, the current screen's state is saved to session so it can be
    ''' restored later. The pipe-separated arguments in HDNCommon are then turned into a client
    ''' FnOpenWindow call.
    ''' </summary>
    Private Sub btnChildMnu_ServerClick(sender As Object, e As System.EventArgs) Handles btnChildMnu.ServerClick
        Dim StrParentSc As String
        Dim iCnta, iCntb As Integer
        Dim strLinkProp As String
        Dim StrArray() As String
        Try
            ' The toolbar action is stored under a key prefixed with the screen id (segment 2 of
            ' HdnPageQryStrVal), so each screen keeps its own entry.
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = Me.ToolTxt.Value.Trim()
            ' PrntIDs is stored as "menuId|screenId", for example "M01|S05".
            Session("PrntIDs") = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "|" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' FnAssignToDataset runs before AsgnDsfldsintoSession, which stores dsFlds. All five
            ' calls finish before the script is registered, so the saved state is in session by
            ' the time the child page can load.
            ProcAsgnKeyFldValToSes()
            FnAssignToDataset()
            FnAsgnSessionVar()
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

            ' Each pipe-separated part becomes a single-quoted, JavaScript-escaped argument. For
            ' example, "Scr.aspx|O'Brien" gives FnOpenWindow('Scr.aspx','O\'Brien').
            StrArray = FnSplit(Me.HDNCommon.Value, "|")
            strLinkProp = "FnOpenWindow("
            iCnta = StrArray.Length - 1
            For iCntb = 0 To iCnta
                ' Every element except the last is followed by a comma, and the last one closes
                ' the call with a parenthesis.
                If iCntb <> StrArray.Length - 1 Then
                    strLinkProp = strLinkProp & "'" & System.Web.HttpUtility.JavaScriptStringEncode(StrArray(iCntb)) & "',"
                Else
                    strLinkProp = strLinkProp & "'" & System.Web.HttpUtility.JavaScriptStringEncode(StrArray(iCntb)) & "')"
                End If
            Next
            ' HDNCommon is cleared so a later postback does not reopen the same child window with
            ' the old arguments.
            Me.HDNCommon.Value = ""

            StrParentSc = "<SCRIPT language='javascript'>" & strLinkProp & "</SCRIPT>"

            RegisterStartupScript("OpenChildPage", StrParentSc)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' FnUIEventRtnFuncs supplies a pre-click result. Any value other than "-1" takes the message
    ''' path and returns early, while "-1" goes on to normal processing.
    ''' </summary>
    Private Sub BTNintparam_ServerClick(sender As Object, e As System.EventArgs) Handles BTNintparam.ServerClick
        Try

            ' This onclick attribute only takes effect in the markup rendered after this postback.
            BTNintparam.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim objEvent As Object
            objEvent = FnUIEventRtnFuncs("BTNintparam", "ServerClick") '//Before Clicking on any user button
            If objEvent <> "-1" Then
                ' ViewState records which button raised the event, in the form "True#BTNintparam".
                ViewState("IsFromEvent") = "True" & "#" & "BTNintparam"
                FnShowMsgPage(Me.ToolTxt.Value.Trim)
                FnGetOMTaskGroup(dsFlds)
                ' Exit Sub skips the SetFocus call, so focus is set only on the "-1" path.
                Exit Sub
            Else
                FnRetriveFromDs()
                ' HDNparam is reformatted through FnChangeAttribute only in this handler;
                ' BTNRateofInt has no matching step.
                HDNparam.Value = FnChangeAttribute(HDNparam.Value)
                FnAssgnSessValFrmOM()
                ' A non-empty evOMSplValue is registered as a startup script exactly as returned,
                ' under the button's own key.
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Dim StrScript As String = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("BTNintparam", StrScript)
                End If
            End If

            SetFocus("BTNintparam")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same two-path flow as BTNintparam: "-1" reloads values and may run an
    ''' evOMSplValue script, and any other result shows the message page and returns.
    ''' </summary>
    Private Sub BTNRateofInt_ServerClick(sender As Object, e As System.EventArgs) Handles BTNRateofInt.ServerClick
        Try

            BTNRateofInt.Attributes.Add("onclick", "fnOnProcessStart();")
            Dim objEvent As Object
            objEvent = FnUIEventRtnFuncs("BTNRateofInt", "ServerClick") '//Before Clicking on any user button
            If objEvent <> "-1" Then
                ViewState("IsFromEvent") = "True" & "#" & "BTNRateofInt"
                FnShowMsgPage(Me.ToolTxt.Value.Trim)
                FnGetOMTaskGroup(dsFlds)
                Exit Sub
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Dim StrScript As String = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("BTNRateofInt", StrScript)
                End If
            End If

            SetFocus("BTNRateofInt")
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Builds the entity-variable array. Each slot is a Collection holding a value under the key
    ''' "INNERTEXT" and the variable's name under the key "NAME".
    ''' </summary>
    Private Sub procInitEntVar()
        Try
            ' ReDim without Preserve discards any earlier contents and sizes the array to indexes
            ' 0 through 23, which is 24 slots.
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
            ' Slots 4, 5 and 14 take segments 1, 2 and 4 of HdnPageQryStrVal. These hold the menu
            ' id, screen id and access rights, matching the layout ProcBtnUp builds.
            ColnEntVar(4).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), "INNERTEXT")
            ColnEntVar(4).Add("evMnuId", "NAME")

            ColnEntVar(5) = New Collection
            ColnEntVar(5).Add(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), "INNERTEXT")
            ColnEntVar(5).Add("evScrId", "NAME")

            ColnEntVar(6) = New Collection
            ' evOprtnTag starts as "Z". The status, task name, OM and modified-by/date slots start
            ' empty.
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
            ColnEntVar(14).Add(FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 4), "INNERTEXT")
            ColnEntVar(14).Add("evAccessRights", "NAME")

            ColnEntVar(15) = New Collection
            ColnEntVar(15).Add(Session("evDateTime"), "INNERTEXT")
            ColnEntVar(15).Add("evDateTime", "NAME")

            ColnEntVar(16) = New Collection
            ColnEntVar(16).Add(Session("evUsrBrwLang"), "INNERTEXT")
            ColnEntVar(16).Add("evUsrBrwLang", "NAME")

            '---Added new elements
            ColnEntVar(17) = New Collection
            ' SessionID stays the same for every request in the session, so evGenUniqueID does not
            ' change between postbacks.
            ColnEntVar(17).Add(Session.SessionID, "INNERTEXT")
            ColnEntVar(17).Add("evGenUniqueID", "NAME")

            ColnEntVar(18) = New Collection
            ColnEntVar(18).Add("", "INNERTEXT")
            ColnEntVar(18).Add("evOMSplValue", "NAME")

            ColnEntVar(19) = New Collection
            ColnEntVar(19).Add("", "INNERTEXT")
            ColnEntVar(19).Add("evOMSessionValue", "NAME")

            ColnEntVar(20) = New Collection()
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
            ' A bare Throw rethrows with the original stack trace, leaving handling to the
            ' caller's catch block.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the menu row one level up and builds its URL, then registers a client FnLinkUp call
    ''' to move there.
    ''' </summary>
    Private Sub ProcBtnUp()
        Try
            Dim dsUp As New DataSet
            Dim strLink, strParentSc, strUplink, strMnuTyp, strQryPage As String
            ' The first argument joins the screen id, user id and current time of day, so it
            ' differs from call to call.
            dsUp = ObjOmMgr.FnGetUpMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, _
            FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            ' If no table or row comes back, no script is registered and the page stays where it
            ' is.
            If dsUp.Tables.Count > 0 AndAlso dsUp.Tables(0).Rows.Count > 0 Then
                With dsUp.Tables(0).Rows(0)
                    ' HdnPageQryStrVal is briefly overwritten with the fetched row's fields in the
                    ' same pipe positions, so FnRetPageHdnVal can read them. It is restored
                    ' afterwards so the current page keeps its own values.
                    strQryPage = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim()

                    strLink = FnChkDBNull(.Item("link"), "String").Trim()
                    strMnuTyp = FnChkDBNull(.Item("MnuType"), "String").Trim()

                    ' For menu type M the link is used as it is. Otherwise a query string is
                    ' appended: link "X.aspx", MId "10", ScrId "20", MenuPath "A>B" and
                    ' AccessRights "RW" give "X.aspx?ACR=RW&MID=10&SCR=20&MPT=A>B".
                    If (strMnuTyp = "M") Then
                        strUplink = strLink
                    Else
                        strUplink = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + _
                        "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If

                    ' This restore must happen after the URL is built, because building it reads
                    ' the temporary values.
                    HdnPageQryStrVal.Value = strQryPage
                End With
                strParentSc = "<SCRIPT language='javascript'>FnLinkUp('" & strUplink & "')</SCRIPT>"
                RegisterStartupScript("UpMenu", strParentSc)
            End If
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as ProcBtnUp, but fetches the top menu row through FnGetTopMenuDetl and
    ''' registers under the key "CloseMenu".
    ''' </summary>
    Private Sub ProcBtnClose()
        Try
            Dim dsUp As New DataSet
            Dim strLink, strParentSc, strUplink, strMnuTyp, strQryPage As String
            dsUp = ObjOmMgr.FnGetTopMenuDetl(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + Session("evUsrId") + Now.TimeOfDay.ToString, FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Session("evUsrId"), Session("evJobRole"))
            If dsUp.Tables.Count > 0 AndAlso dsUp.Tables(0).Rows.Count > 0 Then
                With dsUp.Tables(0).Rows(0)
                    strQryPage = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = FnChkDBNull(.Item("MId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("ScrId"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("MenuPath"), "String").Trim() + "|"
                    HdnPageQryStrVal.Value += FnChkDBNull(.Item("AccessRights"), "String").Trim()

                    strLink = FnChkDBNull(.Item("link"), "String").Trim()
                    strMnuTyp = FnChkDBNull(.Item("MnuType"), "String").Trim()

                    If (strMnuTyp = "M") Then
                        strUplink = strLink
                    Else
                        strUplink = strLink + "?ACR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) + "&MID=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) + _
                        "&SCR=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) + "&MPT=" + FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
                    End If

                    HdnPageQryStrVal.Value = strQryPage
                End With

                strParentSc = "<SCRIPT language='javascript'>FnLinkUp('" & strUplink & "')</SCRIPT>"
                RegisterStartupScript("CloseMenu", strParentSc)
            End If
        Catch
            Throw
        End Try
    End Sub

    '---procedure to assign Collection of Entity Variables to Storage.
    Private Sub AsgnEntColintoStorage()
        ' Both branches leave ColnEntVar in session under the screen id followed by "EntColl", so
        ' each screen keeps its own collection.
        Try

            Dim strKeyValue As String
            strKeyValue = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strKeyValue & "EntColl") Is Nothing Then
                Session.Add(strKeyValue & "EntColl", ColnEntVar)
            Else
                Session(strKeyValue & "EntColl") = ColnEntVar
            End If
        Catch
            Throw
        End Try
    End Sub

    '---Procedure to Get Entity Variable Collection from storage.
    Private Sub GetEntColFrmStorage()
        ' The first time a screen is shown there is no stored collection, so procInitEntVar builds
        ' the default one.
        Try
            Dim strKeyValue As String
            strKeyValue = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strKeyValue & "EntColl") Is Nothing Then
                ColnEntVar = Session(strKeyValue & "EntColl")
            Else
                procInitEntVar()
            End If
        Catch
            Throw
        End Try
    End Sub

    '---Procedure to assign Dataset into Session Storage.
    Private Sub AsgnDsfldsintoSession()
        Try
            Dim strSessValue As String
            strSessValue = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Session(strSessValue & "Dsflds") Is Nothing Then
                Session.Add(strSessValue & "Dsflds", dsFlds)
            Else
                Session(strSessValue & "Dsflds") = dsFlds
            End If
        Catch
            Throw
        End Try
    End Sub

    '---Procedure to Get Dataset from Session Storage.
    Private Sub GetDsfldsFrmSession()
        ' Unlike the entity collection, there is no fallback here; if nothing is stored, dsFlds
        ' keeps its current value.
        Try
            Dim strSessValue As String
            strSessValue = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strSessValue & "Dsflds") Is Nothing Then
                dsFlds = Session(strSessValue & "Dsflds")
            End If
        Catch
            Throw
        End Try
    End Sub

    '---Procedure to Pre reset the Required Session related values at Page Load event.
    Private Sub ProcRefreshSessions()
        Try
            ' The browser language is preferred, and the branch default is used when it is
            ' missing. strlang feeds the error messages built in the catch blocks.
            If Not IsNothing(Session("evUsrBrwLang")) Then
                strlang = Session("evUsrBrwLang")
            Else
                strlang = Session("evBrDefLangId")
            End If
            '------Assgning Business Date and Time------
            tdBusDt.InnerText = Session("evBusnsDt")
            ' Shows the server's current date, which is separate from the business date shown
            ' above it.
            sbDatePnl.InnerText = Now.Date
            '---------Making Record Modify Status------
            FnRecModifyStatus(False)

            ' The screen type comes straight from the SCRTYP query-string parameter on each
            ' refresh.
            StrScrType = Request.QueryString("SCRTYP")
        Catch
            Throw
        End Try
    End Sub

    '---Procedure to Assign Session and other external values to Current Screen Entity Variable.
    Private Sub ProcAsgnEntValues()
        Try
            '----Assigning Menu Id, Screen Id, Button Rights Id----
            HdnMenuID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            ' The menu id, screen id and menu path come from segments 1, 2 and 3 of
            ' HdnPageQryStrVal.
            HdnScreenID.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            tdMenuPath.InnerText = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)

            '--Displaying User and bank name----
            tdBankName.InnerText = Session("evBnkName") & "-" & Session("evBrName")
            ' The header fields are filled from session values. For example, bank "Alpha" with
            ' branch "North" shows "Alpha-North", and user "u1" in role "CLK" shows "u1[CLK]".
            LBLCmpName.Text = Session("evCmpName")
            tdPrdDesc.InnerText = Session("evPrdDesc")

            '----Displaying user Id and Role Id-----------
            sbUsrPnl.InnerText = Session("evUsrId") & "[" & Session("evJobRole") & "]"
        Catch
            Throw
        End Try
    End Sub

    '---procedure to save values for Draft mode
    Private Sub ProcDraftAction()
        ' Saves the form in draft mode. Any result other than "-1" shows the message page for the
        ' current toolbar action, while "-1" reloads the values and flags the form to be cleared.
        Try
            Dim objRslt As Object
            objRslt = FnSaveValues()
            If objRslt <> "-1" Then
                FnShowMsgPage(Me.ToolTxt.Value.Trim)
            Else
                FnRetriveFromDs()
                ' The current toolbar action is prepended to HdnDynTlBrChange. For example,
                ' ToolTxt "D" and an existing "A" give "D#A".
                HdnDynTlBrChange.Value = ToolTxt.Value & "#" & HdnDynTlBrChange.Value
                ' Both the key and non-key fields are flagged to be cleared, so the form is reset
                ' after the draft is kept.
                ViewState("ClrKeyFlds") = True
                ViewState("ClrNonKeyFlds") = True
                HdnErrMsgTxt.Value = "-1"
                ' HdnErrMsgTxt is set to "-1" first, then the message page is shown for action "F"
                ' with the extra True argument.
                FnShowMsgPage("F", True)
            End If
        Catch
            Throw
        End Try
    End Sub

#End Region
End Class
