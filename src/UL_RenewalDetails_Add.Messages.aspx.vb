Imports System
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports WELNONO.FRWREF
Imports WELNONOFRW.FRW.TTDevExcp
Imports WELNONO.DAL_DEPOSITS
Imports System.Collections.ObjectModel
Imports System.Web.UI.Page
Imports WELNONOFRW.FRW.TTAuditTrail
Imports WELNONOFRW.FRW.TTDeveloper
Imports WELNONOFRW.FRW.TTConnectionManager
Imports WELNONOFRW.FRW.TTExceptionManager
Imports System.Xml
Imports System.Linq

Partial Public Class UL_RenewalDetails_Add
    Inherits System.Web.UI.Page

#Region " Form Designer Generated Code "
#End Region

#Region "Function for Toolbar"
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' Splits the pipe-delimited hidden page value into menu id, screen id, menu path and
            ' access rights, in that order; FnRetPageHdnVal uses 1-based positions and returns an
            ' empty string for any missing part.
            Dim strMnuId As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1)
            Dim strScrId As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2)
            Dim strMenuPath As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 3)
            Dim strAccrgts As String = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 4)
            ' The branch comes from the hidden ToolTxt value, not from the Action argument; G, H
            ' and U are handled the same way and any other value does nothing.
            Select Case Me.ToolTxt.Value.Trim
                Case "G"
                    ' An audit row naming the screen's menu id and the action is written only when
                    ' the call does not come from the message flow (blnFrmShowMsg False).
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", _
                                                     Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), _
                                                     Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    ' In view mode (tag "V") the action is not run here: the letter is stored in
                    ' the session under screen id & "CALLED", the tag is changed, state is
                    ' persisted, and the browser is sent to the add page to carry out the action
                    ' there.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", "G")
                        ' Entity values and dataset fields must be saved before redirecting,
                        ' because the add page reads them back from storage and the session.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Response.Redirect with False does not end the response, so the code
                            ' after the Select still runs. Child pages get the extra CHILD=YES
                            ' parameter so the target page knows it is nested.
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccrgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccrgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode the tag is set first so that ProcGetDraftAction and
                        ' the later storage calls see "G" as the current operation.
                        FnChangeColValues("evOprtnTag", "G")
                        ProcGetDraftAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                ' Same flow as "G", but it audits "History" and runs ProcGetHistoryAction when not
                ' in view mode.
                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", _
                                            Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), _
                                            Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", "H")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccrgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccrgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "H")
                        ProcGetHistoryAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                ' Same flow as "G", but it audits "GetUnauthorised" and runs ProcGetUnauthorised
                ' when not in view mode.
                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", _
                                           Session("evUsrId"), FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 1), _
                                           Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(strScrId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", "U")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccrgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & strAccrgts & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "U")
                        ProcGetUnauthorised()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
            End Select
        Catch
            ' Rethrows unchanged, which keeps the original stack trace for the caller's error
            ' handling.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Handles the "go to" box: it resolves the uppercased key text into a target screen and opens
    ''' it, either in a new window or by redirect.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim HdnVal As String
            Dim CollMenu As Collection
            Dim StrEvKeyFields As String = Request.Form("txtGetIt").ToUpper
            CollMenu = New Collection
            ' FnGetItCommon returns Nothing when the key does not resolve; the box is then
            ' refocused and no navigation happens.
            CollMenu = objUIFunctions.FnGetItCommon(StrEvKeyFields, FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(CollMenu) Then
                SetFocus("txtGetIt")
            Else
                Session("BtnTriggered") = "btnGetIt"
                ' -1 is VB's numeric True, so this branch runs only when the lookup produced
                ' navigation values.
                If CollMenu("HasValues") = -1 Then
                    ' The current hidden value is saved so it can be restored at the end.
                    ' Meanwhile it is rebuilt as MnuId|ScreenId|MenuPath|AccessRights for the
                    ' target screen.
                    HdnVal = Me.HdnPageQryStrVal.Value
                    Me.HdnPageQryStrVal.Value = CollMenu("MnuId") + "|"
                    Me.HdnPageQryStrVal.Value += CollMenu("ScreenId") + "|"
                    Me.HdnPageQryStrVal.Value += CollMenu("MenuPath") + "|"
                    Me.HdnPageQryStrVal.Value += CollMenu("AccessRights")
                    ' Stores acronym, screen type, mode and key fields for the target screen,
                    ' joined by StrSeperator, under target screen id & "CALLED"; the mode is also
                    ' kept separately as PrntTlBarAXN.
                    Session.Item(CollMenu("ScreenId") & "CALLED") = CollMenu("ScrAcronym") + StrSeperator
                    Session.Item(CollMenu("ScreenId") & "CALLED") += CollMenu("ScrType") + StrSeperator
                    Session.Item(CollMenu("ScreenId") & "CALLED") += CollMenu("Mode") + StrSeperator
                    Session.Item(CollMenu("ScreenId") & "CALLED") += CollMenu("KeyFields")
                    Session.Item(CollMenu("ScreenId") & "PrntTlBarAXN") = CollMenu("Mode")
                    ' With SplitLength above 1 the screen type picks the method. Because of UCase,
                    ' "ev" and "EV" both set evScrType and open a new window through a startup
                    ' script; "N" opens a window without setting it; other types redirect.
                    If CollMenu("SplitLength") > 1 Then
                        Select Case UCase(CollMenu("ScrType"))
                            Case "EV"
                                Session.Item("evScrType") = "EV"
                                RegisterStartupScript("OpenNewWindow", CollMenu("PageType"))
                            Case "N"
                                RegisterStartupScript("OpenNewWindow", CollMenu("PageType"))
                            Case Else
                                Response.Redirect(CollMenu("PageType"), False)
                        End Select
                    Else
                        Response.Redirect(CollMenu("PageType"), False)
                    End If
                    ' Redirects here use False, so this line still runs and the page keeps its own
                    ' menu/screen values.
                    Me.HdnPageQryStrVal.Value = HdnVal
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region " FrameWork Save and Delete and Error Handling "

#Region " Changes Col Values "
    ''' <summary>
    ''' Replaces the INNERTEXT of every ColnEntVar entry whose NAME matches; it does not stop at the
    ''' first match. With Append True the new text follows the old, so "AB" plus "C" gives "ABC".
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim j As Integer
            Dim StrOldValue As Object

            For j = 0 To UBound(ColnEntVar)
                If ColnEntVar(j)("NAME") = ItemName Then
                    StrOldValue = ColnEntVar(j)("INNERTEXT")
                    ' A Collection item cannot be changed in place, so the old value is removed
                    ' and a new one is added under the same "INNERTEXT" key.
                    ColnEntVar(j).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(j).Add(StrOldValue + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(j).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Return Col Values "
    ''' <summary>
    ''' Returns the INNERTEXT of the first entry named ItemName. The result is an empty string when
    ''' ColnEntVar is Nothing or no entry matches, so callers cannot tell a missing field from an
    ''' empty one.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim Value As String = ""
            Dim i As Integer
            If Not IsNothing(ColnEntVar) Then
                For i = 0 To UBound(ColnEntVar)
                    If ColnEntVar(i)("NAME") = ItemName Then
                        Value = ColnEntVar(i)("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
            Return Value
        Catch
            Throw
        End Try
    End Function
#End Region
#End Region

#Region " Private Members "
#End Region

#Region " Check Message Exists/Not "
    ''' <summary>
    ''' True when the ERRMSG root has at least one direct child element named MsgType; callers pass
    ''' uppercased names such as BRExCEPTIONS or VALIDATIONS.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XMlDoc As New XmlDocument
            ' With no resolver, external DTDs and entities in the message XML are not fetched.
            XMlDoc.XmlResolver = Nothing
            XMlDoc.LoadXml(StrXML)
            Dim XEle As XmlNode = XMlDoc.SelectSingleNode("ERRMSG")
            Dim Count As Integer = XEle.SelectNodes(MsgType).Count
            If Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region " Validations"
    ''' <summary>
    ''' Reads ERRMSG/MSGBOXSET/BTNTYPE, DEFFOCUS and DEFEVENT into the three ByRef arguments, which
    ''' FnShowMsgPage then passes to the client-side message box.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim XEle As XmlElement = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = XEle("BTNTYPE").InnerText
            StrDefFocus = XEle("DEFFOCUS").InnerText
            StrDefEvent = XEle("DEFEVENT").InnerText
            XEle = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns the XML in StrRtnErrMsg into a client message box. The button style comes from
    ''' MSGBOXSET or from the action code, and the message type decides the follow-up toolbar
    ''' script.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim StrDefFocus, StrBtnType, StrDefEvent, strAppAdd, strMsg As String
            Dim blnUsrMsg As Boolean
            Dim XMlDoc As New XmlDocument
            XMlDoc.XmlResolver = Nothing
            XMlDoc.LoadXml(Me.StrRtnErrMsg)
            Dim XEle As XmlNode = XMlDoc.SelectSingleNode("ERRMSG")
            ' Settings carried in the message XML take precedence over all the defaults chosen
            ' from the action code below.
            If XEle.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XMlDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' On actions C, A and E, business-rule exceptions turn the message into a
                        ' yes/no question: the resource P038 text is appended to MSGVALUE, focus
                        ' starts on yes and the default event is no.
                        blnUsrMsg = FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions"))
                        If blnUsrMsg = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "no"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                    Case "CN"
                        ' For "CN" on a page with child pages, the resource P039 text goes as a
                        ' separate last argument to FnDispMsg instead of being merged into the
                        ' XML.
                        If blnHasChildPage = True Then
                            strMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "yes"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                End Select
            End If
            ' VB's And evaluates both sides, so StrRtnErrMsg is parsed here for every action and
            ' must be well-formed XML. An "E" action with an empty MSGVALUE shows no message and
            ' reloads the data through FnRetriveFromDs.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' Every value placed in the script is JavaScript-string encoded, so quotes or line
                ' breaks in message text cannot end the string literal early.
                strAppAdd = "<SCRIPT language='javascript'>FnDispMsg('" + HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" +
                HttpUtility.JavaScriptStringEncode(StrBtnType) + "', 'Alert',true,'" + HttpUtility.JavaScriptStringEncode(StrDefFocus) + "','" + HttpUtility.JavaScriptStringEncode(StrDefEvent) + "','" + HttpUtility.JavaScriptStringEncode(strMsg) + "');"
                Dim StrTmpScrType As String
                ' After a toolbar action, a "Process" message also calls FnAfterTBaction. When
                ' ViewState holds no ScrType, the screen type falls back to "Y" for pages with
                ' child pages and "N" otherwise.
                If AfterTbAction = True And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then
                    If Not Me.ViewState("ScrType") = Nothing Then
                        StrTmpScrType = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then
                            StrTmpScrType = "Y"
                        Else
                            StrTmpScrType = "N"
                        End If
                    End If
                    Me.HdnScrType.Value = Trim(StrTmpScrType)
                    strAppAdd = strAppAdd + "FnAfterTBaction('" + HttpUtility.JavaScriptStringEncode(Trim(StrTmpScrType)) + "');"
                ElseIf FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                    ' On validation messages, ToolTxt is reset to the previous toolbar action from
                    ' ViewState and the client toolbar is rebuilt, so the failed action is not
                    ' left as the current one.
                    Me.ToolTxt.Value = Me.ViewState("PreTBAction")
                    If Not Me.ViewState("ScrType") = Nothing Then
                        StrTmpScrType = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then
                            StrTmpScrType = "Y"
                        Else
                            StrTmpScrType = "N"
                        End If
                    End If
                    Me.HdnScrType.Value = Trim(StrTmpScrType)
                    strAppAdd = strAppAdd + "objTB.Build('" + HttpUtility.JavaScriptStringEncode(Trim(StrTmpScrType)) + "');objTB.fnChangeTBBtn('" + HttpUtility.JavaScriptStringEncode(Trim(StrTmpScrType)) + "');"
                End If
                strAppAdd = strAppAdd & "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", strAppAdd)
                ' The message is kept in ViewState so it is still available on the next postback.
                Me.ViewState("StrRtnErrMsg") = Me.StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the first element named TagName anywhere in the document to the current MSGVALUE
    ''' content followed by value. For example, MSGVALUE "Rate missing." and value " Continue?" give
    ''' "Rate missing. Continue?". InnerXml is used, so markup in value becomes child nodes.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XmlDoc As New XmlDocument
            XmlDoc.XmlResolver = Nothing
            XmlDoc.LoadXml(XMLStr)
            Dim MsgTag As XmlElement = XmlDoc.GetElementsByTagName(TagName).Item(0)
            MsgTag.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return XmlDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element with this name at any depth, or an empty string
    ''' when none exists.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XmlDoc As New XmlDocument
            XmlDoc.XmlResolver = Nothing
            XmlDoc.LoadXml(Str)
            Dim nlSetTag As XmlNodeList = XmlDoc.GetElementsByTagName(TagName)
            If nlSetTag.Count > 0 Then
                Return nlSetTag(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Position is 1-based: for "M01|S02|Main&gt;Sub|RW", 2 gives "S02", and 5 gives "" because the
    ''' split has only four parts.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrArrTemp(4) As String
            ' Split replaces the array declared above, so the result's length follows the number
            ' of pipes, not the declared size.
            StrArrTemp = Split(Value, "|")
            If StrArrTemp.Length < ForMenuOrScreenOrPathOrRights Then Return ""
            Return StrArrTemp(ForMenuOrScreenOrPathOrRights - 1)
        Catch
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Passes the session's UNQID with the screen id and key fields to objUIFunctions and returns
    ''' its string array directly; the ReDim result is replaced by that return value.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim StrTId() As String
            ReDim StrTId(2)
            Dim UId As String
            UId = CType(Me.Session("UNQID"), String)
            StrTId = objUIFunctions.FnGetUnAuthorizedId(UId, ScrId, KeyFields)
            Return StrTId
        Catch
            Throw
        End Try
    End Function

End Class
