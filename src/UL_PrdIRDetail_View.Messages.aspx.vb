Imports WELNONO.Screen_Specific
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONO.ID
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW.TTDates
Imports DAL_DEPOSITS.CLS_DEPOSITS
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTExceptionHandle
Imports System.Xml

Partial Public Class UL_PrdIRDetail_View
    Inherits System.Web.UI.Page

#Region "Toolbar Functions"
    ''' <summary>
    ''' Handles the Get Draft (G), History (H) and Get Unauthorised (U) toolbar actions chosen in
    ''' ToolTxt. Any other ToolTxt value does nothing. When the entity is in view mode ("V"), it
    ''' sends the user to the add page. In every other mode it runs the action on this page. In both
    ''' branches the operation tag is set first, and entity values are stored before the page is
    ''' left or re-rendered.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal [Action] As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' HdnPageQryStrVal holds "menu|screen|path|rights". Positions 1 to 4 are rebuilt into
            ' the redirect query string as MID, SCR, MPT and ACR.
            Dim StrMenuID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMenuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAcsRight As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            If ToolTxt.Value.Trim() = "G" Then
                ' blnFrmShowMsg is True when this is re-entered from a message box. That skips the
                ' audit, so one user action is logged once.
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' From view mode the action cannot run in place. Session key "<screen id>CALLED"
                ' records the action so the add page knows which action to perform after the
                ' redirect.
                If (FnRtnColValue("evOprtnTag") = "V") Then
                    Session.Add(StrScrID & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")

                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    ' Child pages add CHILD=YES so the target page opens in child mode.
                    ' Redirect(…, False) does not end the response, so the rest of this method and
                    ' the page lifecycle still run.
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' The tag must be "G" before ProcGetDraftAction runs. It is then saved with
                    ' the other entity values by AsgnEntColintoStorage.
                    FnChangeColValues("evOprtnTag", "G")

                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim() = "H" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If (FnRtnColValue("evOprtnTag") = "V") Then
                    Session.Add(StrScrID & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")

                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")

                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim() = "U" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If (FnRtnColValue("evOprtnTag") = "V") Then
                    Session.Add(StrScrID & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")

                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")

                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Handles the "Get It" quick-jump box. The typed text is resolved into a target screen, which
    ''' is opened in a new window or by redirect.
    ''' </summary>
    Private Function FnGetIt()
        Try

            ' The text is upper-cased so the lookup in FnGetItCommon does not depend on case.
            Dim strGetItText As String = Request.Form("txtGetIt").ToUpper()
            Dim BackupHdnPageQryStrVal As String
            Dim dict As New Collection
            dict = objUIFunctions.FnGetItCommon(strGetItText, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            ' Nothing means no screen matched. Focus returns to the box and nothing else changes.
            If IsNothing(dict) Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session.Item("BtnTriggered") = "btnGetIt"
            ' HasValues is compared with -1, the integer form of a Visual Basic True.
            If dict("HasValues") = -1 Then
                ' HdnPageQryStrVal is swapped to the target screen's menu, screen, path and rights
                ' while the jump is prepared. It is restored at the end, so this page keeps its
                ' own values.
                BackupHdnPageQryStrVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = dict("MnuId") + "|"
                HdnPageQryStrVal.Value += dict("ScreenId") + "|"
                HdnPageQryStrVal.Value += dict("MenuPath") + "|"
                HdnPageQryStrVal.Value += dict("AccessRights")
                ' The target's "CALLED" session entry is built as acronym, type, mode and key
                ' fields, joined by StrSeperator. The target screen reads these to open the record
                ' in the given mode.
                Session.Item(dict("ScreenId") & "CALLED") = dict("ScrAcronym") + StrSeperator
                Session.Item(dict("ScreenId") & "CALLED") += dict("ScrType") + StrSeperator
                Session.Item(dict("ScreenId") & "CALLED") += dict("Mode") + StrSeperator
                Session.Item(dict("ScreenId") & "CALLED") += dict("KeyFields")
                Session.Item(dict("ScreenId") & "PrntTlBarAXN") = dict("Mode")
                ' A SplitLength above 1 with screen type EV or N opens the target in a new window
                ' through a startup script. EV also sets evScrType in session. Every other case
                ' redirects this window.
                If dict("SplitLength") > 1 Then
                    If UCase(dict("ScrType")) = "EV" Then
                        Session.Item("evScrType") = "EV"
                        RegisterStartupScript("OpenNewWindow", dict("PageType"))
                    ElseIf UCase(dict("ScrType")) = "N" Then
                        RegisterStartupScript("OpenNewWindow", dict("PageType"))
                    Else
                        Response.Redirect(dict("PageType"), False)
                    End If
                Else
                    Response.Redirect(dict("PageType"), False)
                End If
                HdnPageQryStrVal.Value = BackupHdnPageQryStrVal
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Replaces the INNERTEXT of every entry in ColnEntVar whose NAME equals ItemName. With Append,
    ''' ItemValue is added after the old text, e.g. "AB" with "C" gives "ABC". ColnEntVar must
    ''' already be filled, because UBound runs without a null check.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim i As Integer, strText As Object
            Dim c As Integer
            c = UBound(ColnEntVar)
            For i = 0 To c
                If ColnEntVar(i).Item("NAME") = ItemName Then
                    strText = ColnEntVar(i).Item("INNERTEXT")
                    ' A Collection item cannot be reassigned by key. The value is therefore
                    ' removed and re-added under the same "INNERTEXT" key. Lookups by key are
                    ' unaffected.
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add(strText + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when no entry
    ''' matches or ColnEntVar is Nothing.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            Dim i As Integer
            Dim c As Integer
            If Not (IsNothing(ColnEntVar)) Then
                c = UBound(ColnEntVar)
                For i = 0 To c
                    If ColnEntVar(i).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i).Item("INNERTEXT")
                        Exit Function
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "GeneralFunctions"
    ''' <summary>
    ''' Returns True when the root ERRMSG element has at least one direct child named MsgType.
    ''' Callers pass upper-case names such as "BREXCEPTIONS", "PROCESS" or "VALIDATIONS". The XML
    ''' must have an ERRMSG root, or the node lookup fails.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim ERMsgNode As XmlNode
            Dim Xdoc As New XmlDocument
            Xdoc.LoadXml(StrXML)
            Dim NodeCnt As Integer
            ERMsgNode = Xdoc.SelectSingleNode("ERRMSG")
            NodeCnt = ERMsgNode.SelectNodes(MsgType).Count()
            If NodeCnt > 0 Then FnIsMsgTypeExist = True
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies the button type, default focus and default event from ERRMSG/MSGBOXSET into the three
    ''' ByRef arguments. All three child elements must be present.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim ERMsgNode As XmlElement
            ERMsgNode = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = ERMsgNode("BTNTYPE").InnerText()
            StrDefFocus = ERMsgNode("DEFFOCUS").InnerText()
            StrDefEvent = ERMsgNode("DEFEVENT").InnerText()
            ERMsgNode = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Shows the message XML in StrRtnErrMsg through the client FnDispMsg function. Button settings
    ''' come from the XML when MSGBOXSET is present; otherwise they are chosen by Action. Depending
    ''' on which child nodes the message holds, script is added after the message to resume or
    ''' rebuild the toolbar.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim Msgbox As XmlNode
            Dim Xdoc As New XmlDocument
            Dim MsgBoxStr As String = "", Errvalue As String
            Dim StrBtnType As String, StrDefFocus As String, StrDefEvt As String
            Dim sScrType As String

            Xdoc.LoadXml(StrRtnErrMsg)
            Msgbox = Xdoc.SelectSingleNode("ERRMSG")

            If Msgbox.SelectNodes("MSGBOXSET").Count() > 0 Then
                FnMsgBoxSettings(Xdoc, StrBtnType, StrDefFocus, StrDefEvt)
            Else
                Select Case Action
                    ' These actions only need acknowledging, so a single OK button is used.
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok" : StrDefFocus = "ok" : StrDefEvt = "ok"
                    ' For create, amend and edit actions, a business-rule exception adds resource
                    ' P038 to the message. It turns the box into a yes/no question that defaults
                    ' focus to yes and the event to no.
                    Case "C", "A", "E"
                        If FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions")) Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnType = "yesno" : StrDefFocus = "yes" : StrDefEvt = "no"
                        Else
                            StrBtnType = "ok" : StrDefFocus = "ok" : StrDefEvt = "ok"
                        End If
                    ' CN with a child page fills Errvalue from resource P039, passed as
                    ' FnDispMsg's last argument. Actions not listed here leave the three button
                    ' strings unassigned, and they concatenate as empty text.
                    Case "CN"
                        If blnHasChildPage Then
                            Errvalue = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBtnType = "yesno" : StrDefFocus = "yes" : StrDefEvt = "yes"
                        Else
                            StrBtnType = "ok" : StrDefFocus = "ok" : StrDefEvt = "ok"
                        End If
                End Select
            End If

            ' An edit action with an empty MSGVALUE shows no message box; it reloads the data
            ' through FnRetriveFromDs instead.
            If (Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "") Then
                FnRetriveFromDs()
            Else
                ' The message and Errvalue are JavaScript-string-encoded, so quotes or line breaks
                ' in the XML cannot end the script literal early.
                MsgBoxStr = "<SCRIPT language='javascript'>FnDispMsg('" & System.Web.HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvt & "','" & System.Web.HttpUtility.JavaScriptStringEncode(Errvalue) & "');"

                ' A PROCESS node after a toolbar action calls FnAfterTBaction. The screen type
                ' comes from ViewState, or is "Y" with a child page and "N" without one.
                If AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then
                    If ViewState("ScrType") <> Nothing Then
                        sScrType = ViewState("ScrType")
                    ElseIf blnHasChildPage Then
                        sScrType = "Y"
                    Else
                        sScrType = "N"
                    End If
                    HdnScrType.Value = Trim(sScrType)
                    MsgBoxStr = MsgBoxStr & "FnAfterTBaction('" & Trim(sScrType) & "');"
                ElseIf FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                    ' A validation failure restores the previous toolbar action and rebuilds the
                    ' toolbar buttons, so the screen returns to the state before the failed
                    ' action.
                    ToolTxt.Value = ViewState("PreTBAction")
                    If ViewState("ScrType") <> Nothing Then
                        sScrType = ViewState("ScrType")
                    ElseIf blnHasChildPage Then
                        sScrType = "Y"
                    Else
                        sScrType = "N"
                    End If
                    HdnScrType.Value = Trim(sScrType)
                    MsgBoxStr = MsgBoxStr & "objTB.Build('" & Trim(sScrType) & "');objTB.fnChangeTBBtn('" & Trim(sScrType) & "');"
                End If
                MsgBoxStr = MsgBoxStr & "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", MsgBoxStr)
                ' The final message text is kept in ViewState so it is still available on the next
                ' postback.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets the first TagName element's inner XML to the current MSGVALUE text followed by value,
    ''' and returns the whole document as a string. The prefix is always read from MSGVALUE, and the
    ''' only call here passes MSGVALUE, so the text is appended. Because InnerXml is used, value is
    ''' parsed as markup.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim xmlErrMsgDoc As New XmlDocument
            xmlErrMsgDoc.LoadXml(XMLStr)
            Dim Node As XmlElement = xmlErrMsgDoc.GetElementsByTagName(TagName).Item(0)
            Node.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return xmlErrMsgDoc.InnerXml()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element named TagName anywhere in the document, or ""
    ''' when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim xmlErrMsgDoc As New XmlDocument
            xmlErrMsgDoc.LoadXml(Str)

            Dim list As XmlNodeList = xmlErrMsgDoc.GetElementsByTagName(TagName)

            If (list.Count > 0) Then
                Return (list.Item(0).InnerXml)
            Else
                Return ("")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Takes a 1-based position from a pipe-separated string. For "M1|S2|P|RW" and position 2 it
    ''' returns "S2". A position past the last part returns "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrSplit(4) As String
            StrSplit = Split(Value, "|")
            If StrSplit.Length >= ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = StrSplit(ForMenuOrScreenOrPathOrRights - 1)
            Else
                FnRetPageHdnVal = ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Looks up the unauthorised record id for a screen and key fields, using the session's UNQID
    ''' through objUIFunctions.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim strUnqId As String
            strUnqId = Session("UNQID")
            FnGetUnAuthorizedId = objUIFunctions.FnGetUnAuthorizedId(strUnqId, ScrId, KeyFields)
        Catch
            Throw
        End Try
    End Function
#End Region


End Class
