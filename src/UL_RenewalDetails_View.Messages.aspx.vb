Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Xml
Imports System.Web.HttpServerUtility
Imports System.Web.HttpApplication
Imports WELNONO.clsGlobal
Imports TTDataAccess.clsTTDataAccess
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpRequest
Imports System.Web.HttpResponse

Partial Public Class UL_RenewalDetails_View
    Inherits System.Web.UI.Page


#Region "Common Functions"

    ''' <summary>
    ''' Handles the Get Draft ("G"), History ("H") and Get Unauthorised ("U") toolbar modes chosen
    ''' in ToolTxt. Each branch follows the same pattern, and any other ToolTxt value does nothing.
    ''' When blnFrmShowMsg is True the audit insert is skipped and only the mode change runs.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' The four values come from the pipe-separated HdnPageQryStrVal in the order menu,
            ' screen, menu path, access rights. They are rebuilt into the query string of the
            ' redirects below.
            Dim StrMnuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMnuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAccRights As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            If ToolTxt.Value.Trim = "G" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If

                ' When the record is only being viewed ("V"), the page hands the mode over to
                ' StrAddPageName through the session and a redirect. In any other mode the
                ' matching procedure runs on this page instead.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' HttpSessionState.Add replaces an existing key, so the "CALLED" entry for
                    ' this screen always holds the latest mode letter.
                    Session.Add(StrScrId & "CALLED", "G")

                    ' The tag is changed in ColnEntVar before the two storage calls, so they run
                    ' with the new mode already set.
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage = True Then
                        ' Passing False to Response.Redirect does not end the response, so
                        ' execution returns here and the Try block finishes normally. Child pages
                        ' add CHILD=YES so the target page knows it was opened as a child.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Here the procedure call sits between the tag change and the storage calls.
                    ' Whatever it loads is in place before ColnEntVar and the dataset fields are
                    ' saved.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim = "H" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If

                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If

            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If

                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()

                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAccRights & "&MID=" & StrMnuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch Ex As Exception
            ' Throw without an argument rethrows the original exception with its stack trace, so
            ' the caller sees it unchanged. The other methods use the same pattern.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Jumps to another screen by the code typed in the posted txtGetIt field. The code is
    ''' upper-cased first, so matching does not depend on case.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrGetIt As String
            StrGetIt = Request.Form.Item("txtGetIt").ToUpper
            Dim MnuDtls As Collection
            MnuDtls = New Collection()

            ' The lookup is scoped by this page's screen id (position 2 of HdnPageQryStrVal) and
            ' the session user and job role. A Nothing result means no screen was found, and focus
            ' goes back to the input.
            MnuDtls = objUIFunctions.FnGetItCommon(StrGetIt, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(MnuDtls) Then
                SetFocus("txtGetIt")
                Exit Function
            Else
                Session("BtnTriggered") = "btnGetIt"

                ' -1 is what True becomes under VB numeric conversion, so this branch runs when
                ' the lookup reports it found a screen.
                If MnuDtls("HasValues") = -1 Then
                    ' HdnPageQryStrVal is overwritten with the target screen's menu id, screen id,
                    ' path and rights, in the same order FnRetPageHdnVal reads. The saved copy is
                    ' put back further down.
                    Dim TmpPageQrySTr As String = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = MnuDtls("MnuId") + "|"
                    HdnPageQryStrVal.Value += MnuDtls("ScreenId") + "|"
                    HdnPageQryStrVal.Value += MnuDtls("MenuPath") + "|"
                    HdnPageQryStrVal.Value += MnuDtls("AccessRights")
                    ' The target screen's "CALLED" session entry is built as acronym, type, mode
                    ' and key fields, joined by StrSeperator.
                    Session.Item(MnuDtls("ScreenId") & "CALLED") = MnuDtls("ScrAcronym") + StrSeperator
                    Session.Item(MnuDtls("ScreenId") & "CALLED") += MnuDtls("ScrType") + StrSeperator
                    Session.Item(MnuDtls("ScreenId") & "CALLED") += MnuDtls("Mode") + StrSeperator
                    Session.Item(MnuDtls("ScreenId") & "CALLED") += MnuDtls("KeyFields")

                    ' added to maintain the Form Level Transaction Tool Bar for Navigating through the Pages
                    Session.Item(MnuDtls("ScreenId") & "PrntTlBarAXN") = MnuDtls("Mode")

                    ' For a split length above 1, screen types "EV" and "N" open in a new window
                    ' through a startup script. Any other type, or a split length of 1 or less,
                    ' redirects in place.
                    If MnuDtls("SplitLength") > 1 Then
                        Select Case UCase(MnuDtls("ScrType"))
                            Case "EV"
                                Session("evScrType") = "EV"
                                RegisterStartupScript("OpenNewWindow", MnuDtls("PageType"))
                            Case "N"
                                RegisterStartupScript("OpenNewWindow", MnuDtls("PageType"))
                            Case Else
                                Response.Redirect(MnuDtls("PageType"), False)
                        End Select
                    Else
                        Response.Redirect(MnuDtls("PageType"), False)
                    End If

                    ' Because the redirects above pass False, execution continues to this point
                    ' and the page's own menu/screen values are restored.
                    HdnPageQryStrVal.Value = TmpPageQrySTr
                End If
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the INNERTEXT item of every ColnEntVar entry whose NAME equals ItemName. The loop does
    ''' not stop at the first match. With Append, the new text is added to the end, so "ab" appended
    ''' with "c" gives "abc".
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim i As Integer
            Dim j As Integer = UBound(ColnEntVar)

            For i = 0 To j
                If ColnEntVar(i).Item("NAME") = ItemName Then
                    Dim tmpstorevalue
                    tmpstorevalue = ColnEntVar(i).Item("INNERTEXT")
                    ' A VB Collection cannot update an item in place, so the old value is removed
                    ' and a new one is added under the same key. Lookups by key still work
                    ' afterwards.
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(i).Add(tmpstorevalue + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first ColnEntVar entry named ItemName. It returns "" when
    ''' ColnEntVar is Nothing or no entry matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            Dim i As Integer
            Dim j As Integer

            If Not IsNothing(ColnEntVar) Then
                j = UBound(ColnEntVar)
                For i = 0 To j
                    If ColnEntVar(i).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reports whether the ERRMSG root has at least one child element named MsgType. Otherwise the
    ''' function keeps its default value of False.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim Count As Integer

            Dim XMLdoc As New XmlDocument
            XMLdoc.LoadXml(StrXML)

            Dim SelectNode As XmlNode = XMLdoc.SelectSingleNode("ERRMSG")
            ' XML element names are case-sensitive, so callers pass upper-cased names such as
            ' "BREXCEPTIONS" to match the tags in the message document.
            Count = SelectNode.SelectNodes(MsgType).Count

            If Count > 0 Then FnIsMsgTypeExist = True
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the button type, default focus and default event from ERRMSG/MSGBOXSET into the three
    ''' ByRef arguments. XmlElement.Item returns the first child element with the given name.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim SettingEL As XmlElement = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = SettingEL.Item("BTNTYPE").InnerText
            StrDefFocus = SettingEL.Item("DEFFOCUS").InnerText
            StrDefEvent = SettingEL.Item("DEFEVENT").InnerText

            SettingEL = Nothing
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns the XML in StrRtnErrMsg into a client-side message box call. It first picks the
    ''' buttons, then either hands an empty edit message to FnRetriveFromDs or registers the script.
    ''' The message is also saved to ViewState.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim StrScpt As String
            Dim StrBtnSettings As String, StrDefFocusBtn As String, StrDefEventBtn As String
            Dim DisplayOption As String
            Dim strMsg As String

            ' Converting Err Msg XML into Dom Document
            Dim XMLdoc As New XmlDocument
            XMLdoc.LoadXml(StrRtnErrMsg)
            Dim XRoot As XmlNode = XMLdoc.SelectSingleNode("ERRMSG")

            ' Settings carried in the message itself take priority over the defaults chosen by
            ' Action below.
            If XRoot.SelectNodes("MSGBOXSET").Count > 0 Then
                ' Retrieve the Settings for the Error Msg Box
                FnMsgBoxSettings(XMLdoc, StrBtnSettings, StrDefFocusBtn, StrDefEventBtn)
            Else
                ' For an Action not listed, the three settings stay Nothing and are written into
                ' the script as empty strings.
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnSettings = "ok"
                        StrDefFocusBtn = "ok"
                        StrDefEventBtn = "ok"
                    Case "C", "A", "E"
                        ' For "C", "A" or "E", business-rule exceptions add resource text to the
                        ' end of MSGVALUE and switch the box to yes/no. All other messages get a
                        ' plain ok box.
                        If FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions")) Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnSettings = "yesno"
                            StrDefFocusBtn = "yes"
                            StrDefEventBtn = "no"
                        Else
                            StrBtnSettings = "ok"
                            StrDefFocusBtn = "ok"
                            StrDefEventBtn = "ok"
                        End If
                    Case "CN"
                        If blnHasChildPage = True Then
                            ' strMsg is only filled here. It is passed as the last FnDispMsg
                            ' argument, and is empty in every other case.
                            strMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBtnSettings = "yesno"
                            StrDefFocusBtn = "yes"
                            StrDefEventBtn = "yes"
                        Else
                            StrBtnSettings = "ok"
                            StrDefFocusBtn = "ok"
                            StrDefEventBtn = "ok"
                        End If
                End Select
            End If

            ' An edit ("E") whose message has no MSGVALUE text shows no box. The data is reloaded
            ' through FnRetriveFromDs instead.
            If (Action = "E") And (FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "") Then
                FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode escapes quotes and line breaks in the XML, so it can sit
                ' inside the single-quoted script argument.
                StrScpt = "<SCRIPT language='javascript'>" _
                        + "FnDispMsg('" + System.Web.HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + StrBtnSettings + "', " _
                        + "'Alert',true,'" + StrDefFocusBtn + "','" + StrDefEventBtn + "','" & strMsg & "');"

                ' Check with the Action Done(Process, Validation), Fire the Appropriate After Events after the Error Msg Ok Action
                If AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then
                    ' A ViewState value of "" also compares equal to Nothing here. In that case
                    ' the display option falls back to "Y" or "N", depending on whether the page
                    ' has a child page.
                    If ViewState("ScrType") <> Nothing Then
                        DisplayOption = ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then
                            DisplayOption = "Y"
                        Else
                            DisplayOption = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(DisplayOption)
                    StrScpt = StrScpt + "FnAfterTBaction('" + Trim(DisplayOption) + "');"
                ElseIf FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                    ' On Validation Failure, Resume to the older Toolbar Buttons Sates
                    ToolTxt.Value = ViewState("PreTBAction")
                    If ViewState("ScrType") <> Nothing Then
                        DisplayOption = ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then
                            DisplayOption = "Y"
                        Else
                            DisplayOption = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(DisplayOption)
                    StrScpt = StrScpt + "objTB.Build('" + Trim(DisplayOption) + "');objTB.fnChangeTBBtn('" + Trim(DisplayOption) + "');"
                End If
                StrScpt = StrScpt + "</SCRIPT>"

                RegisterStartupScript("ErrorMsg", StrScpt)
                ' The final message is kept in ViewState, so it is still available on the next
                ' postback.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the first element named TagName and sets its content to the current MSGVALUE text
    ''' followed by value. With TagName "MSGVALUE", as FnShowMsgPage passes, the call appends. It
    ''' returns the whole document re-serialised.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XMLdoc As New XmlDocument
            XMLdoc.LoadXml(XMLStr)
            Dim XNode As XmlElement
            XNode = XMLdoc.GetElementsByTagName(TagName).Item(0)
            ' Setting InnerXml parses any markup in value as XML rather than storing it as literal
            ' text.
            XNode.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value

            FnSetTagValue = XMLdoc.InnerXml
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Searches the whole document for the first element named TagName and returns its inner XML,
    ''' or "" when no element has that name.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XMLdoc As New XmlDocument
            XMLdoc.LoadXml(Str)

            Dim NodeList As XmlNodeList = XMLdoc.GetElementsByTagName(TagName)
            If NodeList.Count > 0 Then
                FnGetTagValue = NodeList(0).InnerXml
            Else
                FnGetTagValue = ""
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns one field of a pipe-separated value by 1-based position, or "" when there are too
    ''' few fields. For example, "M1|S2|P|R" at position 2 gives "S2", and at position 5 gives "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrArrHdnFullVals(4) As String
            ' Split returns a new array sized by the number of pipes, so the length declared above
            ' plays no part in the result.
            StrArrHdnFullVals = Split(Value, "|")

            If Not (StrArrHdnFullVals.Length < ForMenuOrScreenOrPathOrRights) Then
                FnRetPageHdnVal = StrArrHdnFullVals(ForMenuOrScreenOrPathOrRights - 1)
            Else
                FnRetPageHdnVal = ""
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Looks up the unauthorised-record id for a screen and its key fields, scoped by the session's
    ''' UNQID. The array returned by objUIFunctions is passed back as is.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim StrArrUnAuthId(2) As String
            Dim SsnUnqName As String = Session("UNQID")
            StrArrUnAuthId = objUIFunctions.FnGetUnAuthorizedId(SsnUnqName, ScrId, KeyFields)
            Return StrArrUnAuthId

        Catch Ex As Exception
            Throw
        End Try
    End Function

#End Region


End Class
