' Server-side event handlers for a deposit account creation page, holding the click, text-change
' and check-change reactions and the end-of-request cleanup. Field handlers ask FnUIEventRtnFuncs
' to run the business event. A result other than "-1" marks ViewState("IsFromEvent") as
' "True#<control id>" and shows the message page; otherwise the page reloads from its dataset and
' emits any returned script. btnHdnErrMsg is the follow-up postback from that message: it reads
' IsFromEvent, StrRtnErrMsg, PreTBAction and the hidden answer, then either continues an override
' or restores the previous toolbar action held in ToolTxt. Popup buttons pass data through hidden
' fields or Session to registered startup scripts.
Imports System.ComponentModel
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports WELNONOFRW.FRW.TTErrorHandler
Imports OM_DEPOSITS

Imports DAL_DEPOSITS

Partial Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page

    Private Sub BtnParent_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnParent.ServerClick
        ' Session("BtnTriggered") is written only after ProcBtnUp returns, so a failing ProcBtnUp
        ' leaves the previous marker in place.
        Try
            ProcBtnUp()
            Session("BtnTriggered") = "BtnParent"
        Catch ex As Exception
            ' Every handler ends the same way: publish the exception, store a message built from
            ' the VB Err object and the page language for the shared error page, then redirect
            ' there.
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub
    Private Sub BtnClose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClose.ServerClick
        'Event Handler to process manual close button click.
        Try
            ProcBtnClose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub
    Private Sub btnGetIt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetIt.ServerClick
        'Event Handler for btnGetIt button click event.
        Try
            FnGetIt()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Runs when the client answers a message raised by an earlier postback; HdnErrMsgvalue carries
    ''' the answer, "Y" for continue and "N" for the privilege case.
    ''' </summary>
    Private Sub btnHdnErrMsg_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHdnErrMsg.ServerClick
        'Event Handler to process the ErrorMessage actions
        Dim blnAllowOverride As Boolean
        Dim strErrMsgVal, strLogTB As String
        Dim strArr() As String



        Try
            ' The local flag is reset on each call and is raised only for the privilege answer in
            ' the Process branch, which later routes to ProcCancelAction.
            blnAllowOverride = False

            strErrMsgVal = HdnErrMsgvalue.Value

            ' Override path: the user answered "Y" and the stored return message contains a
            ' BREXCEPTIONS entry.
            If strErrMsgVal = "Y" And FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("BRExceptions")) = True Then
                ' This assigns the page-level field, not the local declared above; the local stays
                ' False for the rest of this call.
                Me.blnAllowOverride = True 'No server side call to continue for Override.
                ' The operation tag is put back to the pre-message action before the toolbar
                ' action in ToolTxt is run again with its second argument True.
                FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                FnToolbarActions(ToolTxt.Value.Trim, True)
                ' Clearing the answer keeps a later postback from repeating the override.
                HdnErrMsgvalue.Value = ""
            Else
                ' A pending postback marker means the message interrupted a move up, so the move
                ' is completed and the marker cleared before anything else.
                If ViewState("IsFromPostBack") = "True" Then
                    ProcBtnUp()
                    If IsChildPage = True Then Session("BtnTriggered") = "BtnUp"
                    ViewState("IsFromPostBack") = "False"

                    ' The second piece of HdnPageQryStrVal prefixes the session keys, so only this
                    ' page's entity collection and field dataset are dropped.
                    Dim StrPageName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
                    Session(StrPageName & "EntColl") = Nothing
                    Session(StrPageName & "Dsflds") = Nothing

                    Exit Sub
                End If


                ' Field handlers store "True#<control id>". Split on "#" that gives two parts,
                ' e.g. "True#TXTCusID" becomes "True" plus focus on TXTCusID; a plain value gives
                ' one part and is kept as is.
                If Not IsNothing(ViewState("IsFromEvent")) Then
                    strArr = ViewState("IsFromEvent").Split("#")
                    Select Case strArr.Length
                        Case 0
                            ViewState("IsFromEvent") = "False"
                        Case 1      'No active control, process validation
                            ViewState("IsFromEvent") = strArr(0)
                        Case 2      'Having active control so assign it
                            ViewState("IsFromEvent") = strArr(0)
                            SetFocus(strArr(1))
                    End Select
                End If

                ' Only a message that did not come from a field event restores toolbar state; an
                ' event-raised message simply clears the flag in the Else branch.
                If ViewState("IsFromEvent") <> "True" Then
                    ' For action "C" with a Process-type message, answer "N" leads to a cancel.
                    ' Otherwise, on a page with child pages, the current operation tag is saved in
                    ' OprtnTagTemp and the previous action becomes "M".
                    If ToolTxt.Value = "C" Then
                        If FnIsMsgTypeExist(ViewState("StrRtnErrMsg"), UCase("Process")) Then
                            If strErrMsgVal = "N" Then 'Privilege Exception Message occured
                                blnAllowOverride = True
                            ElseIf blnHasChildPage = True Then
                                ViewState("OprtnTagTemp") = FnRtnColValue("evOprtnTag")
                                ViewState("PreTBAction") = "M"
                            End If

                        End If
                    End If
                    ' The controls are refilled from the dataset before the cancel or the action
                    ' reset, so both work on the stored values.
                    FnRetriveFromDs()
                    If blnAllowOverride Then
                        ViewState("PreTBAction") = "Z"
                        ProcCancelAction()
                    ElseIf StrScrType = "V" And ViewState("PreTBAction") = "V" Then 'Not Current action but The previous one.
                        ViewState("PreTBAction") = "Z"
                        FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                        FnToolbarActions(ViewState("PreTBAction"), True)
                    End If
                    ' Whatever branch ran, the operation tag and ToolTxt end up equal to
                    ' PreTBAction; the record is flagged as modified and the toolbar returns to
                    ' that action.
                    FnChangeColValues("evOprtnTag", ViewState("PreTBAction"), False)
                    ToolTxt.Value = ViewState("PreTBAction")
                    FnRecModifyStatus(True)
                    FnChangeToPreTBAction()
                Else
                    ViewState("IsFromEvent") = "False"
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try

    End Sub

    ''' <summary>
    ''' Releases the page-level references at the end of each request, including the override flag
    ''' and the page-relationship flags.
    ''' </summary>
    Private Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        'To destroy all created objects .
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
    Private Sub ADDApplnAddr_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ADDApplnAddr.ServerClick
        Try
            ' FnChangeAttrib transforms the stored address before it is handed to the dialog.
            HDNApplicantAdd.Value = FnChangeAttrib(HDNApplicantAdd.Value)

            ' In modes "V", "U" and "H", a "Y" is passed to the dialog as argobject.strtag.
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then
                HDNHDNAddr.Value = "Y"
            End If
            ' The script opens the address dialog modally with the tag and current address, writes
            ' the returned str back into the hidden field, then returns focus to the button.
            Dim StrscriptA As String = "<script language='javascript'>var objAdd=new Object(); var argobject=new Object();argobject.strtag=document.getElementById('HDNHDNAddr').value; argobject.str=document.getElementById('HDNApplicantAdd').value; objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');document.getElementById('HDNApplicantAdd').value=objAdd.str;document.getElementById('ADDApplnAddr').focus();</script>"
            ' The nominee address handler registers under the same "Address" key, and ASP.NET
            ' emits only the first script registered under a given key in one request.
            RegisterStartupScript("Address", StrscriptA)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub IMGAppSign_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles IMGAppSign.ServerClick
        Try
            ' Purpose "A" and the branch, product, account and customer IDs are written to Session
            ' in this request, before the browser opens the image popup from the startup script.
            Session("Img_Purpose") = "A"
            Session("Img_BrID") = TXTBrID.Text
            Session("Img_PrdID") = LBLPrdID.Text
            Session("Img_AcctID") = TXTAcctID.Text
            Session("Img_CusID") = TXTCusID.Text
            Dim StrscriptA As String = "<script language='javascript'>var objAdd=new Object();objAdd=window.open(""/Includes/UL_ImageDetl_Add.aspx"",'Image','height=450,fullscreen=no,width=550,status=yes,toolbar=no,menubar=no,left=50,top=25,resizable=no,location=no');</script>"
            RegisterStartupScript("Image", StrscriptA)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub ADDNomAddrs_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ADDNomAddrs.ServerClick
        Try
            HDNNomAddr.Value = FnChangeAttrib(HDNNomAddr.Value)
            If ToolTxt.Value = "V" Or ToolTxt.Value = "U" Or ToolTxt.Value = "H" Then
                HDNHdnNom.Value = "Y"
            End If
            Dim StrscriptA As String = "<script language='javascript'>var objAdd=new Object(); var argobject=new Object();argobject.strtag=document.getElementById('HDNHdnNom').value; argobject.str=document.getElementById('HDNNomAddr').value; objAdd=window.showModalDialog('/Includes/UL_Address.aspx',argobject, 'dialogHeight: 270px; dialogWidth: 600px;edge: Sunken;directories=no;center: Yes;help: no;scrollbars=no; resizable: No; status: no;toolbar=no;menubar=no;location=no; modal=yes;titlebar=no;');document.getElementById('HDNNomAddr').value=objAdd.str;if (document.getElementById('ADDNomAddrs').disabled == false){document.getElementById('ADDNomAddrs').focus()};</script>"
            RegisterStartupScript("Address", StrscriptA)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    ''' <summary>
    ''' Opens a child page: the parent's state is stored in Session first, then a client call to
    ''' FnOpenWindow is emitted with the values held in HDNCommon.
    ''' </summary>
    Private Sub btnChildMnu_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChildMnu.ServerClick
        Dim strscript As String
        Try
            ' The toolbar action is stored under a key built from the page name, and PrntIDs is
            ' set to the first and second HdnPageQryStrVal pieces joined by "|".
            Session(FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) & "PrntTlBarAXN") = ToolTxt.Value.Trim
            Session("PrntIDs") = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1) & "|" & FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Key fields, dataset, session variables, entity collection and field dataset are all
            ' saved before the script is built, so they are in Session when the child window
            ' opens.
            ProcAsgnKeyFldValToSes()

            FnAssignToDataset()
            FnAsgnSessionVar()
            AsgnEntColintoStorage()
            AsgnDsfldsintoSession()

            Dim StrArrOpFlds() As String = FnSplit(HDNCommon.Value, "|")
            Dim Jval As Integer
            Dim StrOpenWinCall As String = "FnOpenWindow("
            ' Each piece becomes a quoted argument, with a comma after all but the last; e.g.
            ' pieces a, b and c produce FnOpenWindow('a','b','c').
            For Jval = 0 To StrArrOpFlds.Length - 1
                If Jval <> StrArrOpFlds.Length - 1 Then
                    ' JavaScriptStringEncode escapes quotes and backslashes so each value stays
                    ' inside its single-quoted literal.
                    StrOpenWinCall = StrOpenWinCall & "'" & HttpUtility.JavaScriptStringEncode(StrArrOpFlds(Jval)) & "',"
                Else
                    StrOpenWinCall = StrOpenWinCall & "'" & HttpUtility.JavaScriptStringEncode(StrArrOpFlds(Jval)) & "')"
                End If
            Next
            ' HDNCommon is cleared so the next postback does not reopen the same window.
            HDNCommon.Value = ""
            strscript = "<SCRIPT language='javascript'>" & StrOpenWinCall & "</SCRIPT>"
            RegisterStartupScript("OpenChildPage", strscript)
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub TXTCusID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCusID.TextChanged
        Dim strOMRetFuncs As Object
        Dim Stroscript As String
        Try

            ' Adds a client attribute naming fnOnProcessStart to the control's rendered markup.
            TXTCusID.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            strOMRetFuncs = FnUIEventRtnFuncs("TXTCusID", "TextChanged")
            ' "-1" is the success value; any other result is treated as a business message needing
            ' the message page.
            If strOMRetFuncs <> "-1" Then 'OM returned Exception Msg do exception Process
                ' The control id after "#" lets btnHdnErrMsg put focus back on this field after
                ' the message is answered.
                ViewState("IsFromEvent") = "True#TXTCusID"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                ' FnGetOMTaskGroup is given the field dataset after the message page has been
                ' requested with the current toolbar action.
                FnGetOMTaskGroup(dsFlds)
            Else
                ' Success path: the controls are refilled from the dataset, then session values
                ' are taken from the OM results.
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                ' A non-empty evOMSplValue column holds script that is emitted under this
                ' control's id, so each field's script uses its own key.
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Stroscript = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("TXTCusID", Stroscript)
                End If
                ' Focus returns to the field that raised the event.
                SetFocus("TXTCusID")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub TXTNominID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTNominID.TextChanged
        Dim strOMRetFuncs As Object
        Dim Stroscript As String
        Try

            ' The nominee field uses the same event cycle as the customer field, keyed by its own
            ' control id for both the IsFromEvent marker and the script.
            TXTNominID.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            strOMRetFuncs = FnUIEventRtnFuncs("TXTNominID", "TextChanged")
            If strOMRetFuncs <> "-1" Then 'OM returned Exception Msg do exception Process
                ViewState("IsFromEvent") = "True#TXTNominID"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Stroscript = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("TXTNominID", Stroscript)
                End If
                SetFocus("TXTNominID")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub CHKAcctLvlAddr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKAcctLvlAddr.CheckedChanged
        Dim strOMRetFuncs As Object
        Dim Stroscript As String
        Try
            ' The checkbox uses an OnCheckedChanged attribute and the "CheckedChanged" event name;
            ' the rest follows the text-field cycle.
            CHKAcctLvlAddr.Attributes.Add("OnCheckedChanged", "fnOnProcessStart();")
            strOMRetFuncs = FnUIEventRtnFuncs("CHKAcctLvlAddr", "CheckedChanged")
            If strOMRetFuncs <> "-1" Then 'OM returned Exception Msg do exception Process
                ViewState("IsFromEvent") = "True#CHKAcctLvlAddr"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Stroscript = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("CHKAcctLvlAddr", Stroscript)
                End If
                SetFocus("CHKAcctLvlAddr")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub TXTGuardID_DEP_tAcctGuardLnk_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTGuardID_DEP_tAcctGuardLnk.TextChanged
        Dim strOMRetFuncs As Object
        Dim Stroscript As String
        Try

            ' The guardian link field follows the same cycle; its full control id is used for the
            ' event name, the IsFromEvent marker, the script key and the focus target.
            TXTGuardID_DEP_tAcctGuardLnk.Attributes.Add("OnTextChanged", "fnOnProcessStart();")
            strOMRetFuncs = FnUIEventRtnFuncs("TXTGuardID_DEP_tAcctGuardLnk", "TextChanged")
            If strOMRetFuncs <> "-1" Then 'OM returned Exception Msg do exception Process
                ViewState("IsFromEvent") = "True#TXTGuardID_DEP_tAcctGuardLnk"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Stroscript = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("TXTGuardID_DEP_tAcctGuardLnk", Stroscript)
                End If
                SetFocus("TXTGuardID_DEP_tAcctGuardLnk")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BTNMaturityAmt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNMaturityAmt.ServerClick
        Dim strOMRetFuncs As Object
        Dim Stroscript As String
        Try

            ' Server-click buttons add the client call through "onclick" and pass "ServerClick" as
            ' the event name.
            BTNMaturityAmt.Attributes.Add("onclick", "fnOnProcessStart();")
            strOMRetFuncs = FnUIEventRtnFuncs("BTNMaturityAmt", "ServerClick")
            If strOMRetFuncs <> "-1" Then 'OM returned Exception Msg do exception Process
                ViewState("IsFromEvent") = "True#BTNMaturityAmt"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Stroscript = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("BTNMaturityAmt", Stroscript)
                End If
                SetFocus("BTNMaturityAmt")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BTNintparam_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNintparam.ServerClick
        Dim strOMRetFuncs As Object
        Dim Stroscript As String
        Try

            ' Same event cycle as the other buttons, except for the extra HDNparam step on
            ' success.
            BTNintparam.Attributes.Add("onclick", "fnOnProcessStart();")
            strOMRetFuncs = FnUIEventRtnFuncs("BTNintparam", "ServerClick")
            If strOMRetFuncs <> "-1" Then 'OM returned Exception Msg do exception Process
                ViewState("IsFromEvent") = "True#BTNintparam"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                ' HDNparam is transformed after the dataset is read back and before the session
                ' values are assigned, so the later steps see the changed value.
                HDNparam.Value = FnChangeAttribute(HDNparam.Value)
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Stroscript = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("BTNintparam", Stroscript)
                End If
                SetFocus("BTNintparam")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
    Private Sub BTNRateofInt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNRateofInt.ServerClick
        Dim strOMRetFuncs As Object
        Dim Stroscript As String
        Try

            ' The rate-of-interest button follows the same success and message paths as the
            ' maturity amount button, keyed by its own id.
            BTNRateofInt.Attributes.Add("onclick", "fnOnProcessStart();")
            strOMRetFuncs = FnUIEventRtnFuncs("BTNRateofInt", "ServerClick")
            If strOMRetFuncs <> "-1" Then 'OM returned Exception Msg do exception Process
                ViewState("IsFromEvent") = "True#BTNRateofInt"
                FnShowMsgPage(ToolTxt.Value.Trim, False)
                FnGetOMTaskGroup(dsFlds)
            Else
                FnRetriveFromDs()
                FnAssgnSessValFrmOM()
                If FnRtnColValue("evOMSplValue") <> "" Then
                    Stroscript = FnRtnColValue("evOMSplValue")
                    RegisterStartupScript("BTNRateofInt", Stroscript)
                End If
                SetFocus("BTNRateofInt")
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Session("TTErrMsg") = TTException.GetErrMsg(Err.Number, Err.Description, strlang, ex)
            Response.Redirect("/Includes/TTErrPage.aspx")
        End Try
    End Sub
End Class
