Imports System.Web.UI.Page
Imports System.Web.HttpContext
Imports System.Web.HttpRequest
Imports System.Transaction
Imports System.Web.Services
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Web.UI
Imports System.Web.SessionState
Imports System.Data.SqlClient
Imports System.Exception
Imports system.object
Imports System.Security.Permissions
Imports System.Web.Mail
Imports System.EventArgs
Imports System.Xml
Imports System.Math
Imports TTProperty
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW.FRW


Partial Public Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page

    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' The hidden field holds "menu|screen|path|rights", so positions 1 to 4 give the menu
            ' id, screen id, menu path and access rights that are passed on in the redirect query
            ' string below.
            Dim StrMenuName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrScreenName As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMenuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim stracr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            ' ToolTxt selects Get Draft (G), History (H) or Get Unauthorised (U); each branch
            ' follows the same pattern, and any other value does nothing.
            If ToolTxt.Value.Trim = "G" Then
                ' The audit row is written only on a direct toolbar click; when called back from
                ' the message box (blnFrmShowMsg True), the action was already audited.
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' In view mode ("V"), the requested action is stored in session under
                ' "<screen>CALLED" and the user is sent to the add page, which picks up that
                ' action. In any other mode, the action runs here on the current page.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScreenName + "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    ' Entity values and dataset fields are pushed to storage and session before
                    ' redirecting, so the add page can rebuild the screen from them.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Redirect with endResponse False does not abort the thread, so the rest
                        ' of this method and the page lifecycle still run after the redirect is
                        ' queued.
                        Response.Redirect(StrAddPageName & "?ACR=" & stracr & "&MID=" & StrMenuName & "&SCR=" & StrScreenName & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & stracr & "&MID=" & StrMenuName & "&SCR=" & StrScreenName & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' The operation tag is changed before the draft is fetched, so
                    ' ProcGetDraftAction and the later storage calls see the mode "G".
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
                    Session.Add(StrScreenName + "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & stracr & "&MID=" & StrMenuName & "&SCR=" & StrScreenName & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & stracr & "&MID=" & StrMenuName & "&SCR=" & StrScreenName & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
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
                    Session.Add(StrScreenName + "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & stracr & "&MID=" & StrMenuName & "&SCR=" & StrScreenName & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & stracr & "&MID=" & StrMenuName & "&SCR=" & StrScreenName & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Handles the quick-jump box: the typed acronym is resolved to a target screen, which is then
    ''' opened in a new window or by redirect.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrScrAcr As String
            StrScrAcr = Request.Form("txtGetIt").ToUpper
            Dim DrRow As Collection
            DrRow = New Collection
            DrRow = objUIFunctions.FnGetItCommon(StrScrAcr, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), CStr(Session("evUsrId")), CStr(Session("evJobRole")))
            ' A Nothing result means the acronym could not be resolved for this user and job role,
            ' so focus returns to the box and nothing else happens.
            If IsNothing(DrRow) = True Then
                SetFocus("txtGetIt")
                Exit Function
            End If
            Session("BtnTriggered") = "btnGetIt"
            ' -1 is how the VB value True is stored in the collection, so this branch runs only
            ' when the lookup returned a usable screen.
            If DrRow.Item("HasValues") = -1 Then
                ' The hidden value is switched to the target screen's menu|screen|path|rights for
                ' the rest of this call, then restored below so the current page keeps its own
                ' context.
                Dim StrPageHidVal As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = DrRow.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += DrRow.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += DrRow.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += DrRow.Item("AccessRights")
                ' The target screen reads its start-up request from "<screenId>CALLED", built as
                ' acronym, screen type, mode and key fields joined by StrSeperator, for example
                ' "ABC" & sep & "N" & sep & "V" & sep & keys.
                Session.Item(DrRow.Item("ScreenId") & "CALLED") = DrRow.Item("ScrAcronym") + StrSeperator
                Session.Item(DrRow.Item("ScreenId") & "CALLED") += DrRow.Item("ScrType") + StrSeperator
                Session.Item(DrRow.Item("ScreenId") & "CALLED") += DrRow.Item("Mode") + StrSeperator
                Session.Item(DrRow.Item("ScreenId") & "CALLED") += DrRow.Item("KeyFields")
                Session.Item(DrRow.Item("ScreenId") & "PrntTlBarAXN") = DrRow.Item("Mode")

                ' A SplitLength above 1 lets "EV" and "N" screen types open in a new window
                ' through a startup script. Every other case, including SplitLength 0 or 1,
                ' replaces the current page.
                If DrRow.Item("SplitLength") > 1 Then
                    Select Case UCase(DrRow.Item("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", DrRow.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", DrRow.Item("PageType"))
                        Case Else
                            Response.Redirect(DrRow.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(DrRow.Item("PageType"), False)
                End If
                HdnPageQryStrVal.Value = StrPageHidVal
            End If
        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sets the INNERTEXT of every ColnEntVar entry whose NAME matches ItemName; with no match
    ''' nothing changes. ColnEntVar must already be assigned, because UBound raises on Nothing.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim inttot As Integer = UBound(ColnEntVar) : Dim intCnt As Integer : Dim StrPrevValue

            For intCnt = 0 To inttot
                If ColnEntVar(intCnt)("NAME") = ItemName Then
                    StrPrevValue = ColnEntVar(intCnt)("INNERTEXT")
                    ' A VB Collection cannot overwrite an item in place, so the old value is
                    ' removed and the new one re-added under the same "INNERTEXT" key.
                    ColnEntVar(intCnt).Remove("INNERTEXT")
                    ' With Append, the new text is concatenated to the old, for example previous
                    ' "AB" and ItemValue "C" give "ABC".
                    If Append = True Then
                        ColnEntVar(intCnt).Add(StrPrevValue + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(intCnt).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the INNERTEXT of the first ColnEntVar entry whose NAME matches ItemName. It returns
    ''' "" when ColnEntVar is Nothing or no entry matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim inttot As Integer : Dim intCnt As Integer : FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                inttot = UBound(ColnEntVar)
                For intCnt = 0 To inttot
                    If ColnEntVar(intCnt)("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(intCnt)("INNERTEXT")
                        Exit Function
                    End If
                Next
            End If
        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the ERRMSG root has at least one direct child element named MsgType. Names
    ''' are case-sensitive, which is why callers pass upper-cased names such as "BREXCEPTIONS". It
    ''' stays False otherwise.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim intMsgCnt As Integer
            Dim objXML As New XmlDocument
            ' Clearing the resolver stops the parser from fetching external DTDs or entities while
            ' loading the message XML.
            objXML.XmlResolver = Nothing
            Dim objNode As XmlNode
            objXML.LoadXml(StrXML)
            objNode = objXML.SelectSingleNode("ERRMSG")
            intMsgCnt = objNode.SelectNodes(MsgType).Count
            If intMsgCnt > 0 Then FnIsMsgTypeExist = True
        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies the button type, default focus and default event from ERRMSG/MSGBOXSET into the ByRef
    ''' arguments. Every one of BTNTYPE, DEFFOCUS and DEFEVENT must be present, or reading InnerText
    ''' raises.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim child As XmlElement = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = child.Item("BTNTYPE").InnerText
            StrDefFocus = child.Item("DEFFOCUS").InnerText
            StrDefEvent = child.Item("DEFEVENT").InnerText
            child = Nothing
        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Turns the XML in StrRtnErrMsg into a client-side message box. Button settings come from the
    ''' message itself when it carries MSGBOXSET, otherwise from the Action code.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim objXml As New XmlDocument
            objXml.XmlResolver = Nothing
            Dim objnode As XmlNode, strAlertScript, strBtnType, strDefFocus, strDefEvent, StrMsgVal As String
            objXml.LoadXml(StrRtnErrMsg)
            objnode = objXml.SelectSingleNode("ERRMSG")
            If objnode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(objXml, strBtnType, strDefFocus, strDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        strBtnType = "ok" : strDefFocus = "ok" : strDefEvent = "ok"
                    ' For Create, Amend and Edit, business-rule exceptions append resource text
                    ' P038 to the message and ask yes/no, focused on yes, with "no" as the default
                    ' event.
                    Case "C", "A", "E"
                        If FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions")) = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            strBtnType = "yesno" : strDefFocus = "yes" : strDefEvent = "no"
                        Else
                            strBtnType = "ok" : strDefFocus = "ok" : strDefEvent = "ok"
                        End If
                    Case "CN"
                        ' Closing a screen that has a child page asks a yes/no question whose text
                        ' is resource P039, passed to FnDispMsg as the extra message value.
                        If blnHasChildPage = True Then
                            StrMsgVal = objTdll.FNReadResource("P039", strlang, "MSG")
                            strBtnType = "yesno" : strDefFocus = "yes" : strDefEvent = "yes"
                        Else
                            strBtnType = "ok" : strDefFocus = "ok" : strDefEvent = "ok"
                        End If
                End Select
            End If

            ' An Edit that returned no message text shows no box and reloads the form from the
            ' dataset instead.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' Every value is JavaScript-string encoded, so quotes or line breaks in the
                ' message XML cannot end the quoted argument early.
                strAlertScript = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & HttpUtility.JavaScriptStringEncode(strBtnType) & "', 'Alert',true,'" & HttpUtility.JavaScriptStringEncode(strDefFocus) & "','" & HttpUtility.JavaScriptStringEncode(strDefEvent) & "','" & HttpUtility.JavaScriptStringEncode(StrMsgVal) & "');"

                ' After a toolbar action that produced PROCESS messages, the client runs
                ' FnAfterTBaction with the screen type. ViewState "ScrType" wins; otherwise it is
                ' "Y" when a child page exists and "N" when not.
                If AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then
                    Dim StrScrType As String
                    If Me.ViewState("ScrType") <> Nothing Then
                        StrScrType = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then
                            StrScrType = "Y"
                        Else
                            StrScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrScrType)

                    strAlertScript = strAlertScript + "FnAfterTBaction('" & Trim(StrScrType) & "');"
                ElseIf FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    Dim StrScrType As String
                    If Me.ViewState("ScrType") <> Nothing Then
                        StrScrType = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then
                            StrScrType = "Y"
                        Else
                            StrScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    strAlertScript = strAlertScript + "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
                End If
                strAlertScript = strAlertScript + "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", strAlertScript)
                ' The message is kept in ViewState so it is still available on the next postback.
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Replaces the inner XML of the first element named TagName with the current MSGVALUE content
    ''' followed by value, then returns the whole document as text. Because value is assigned as
    ''' inner XML, any markup in it is parsed, and the first TagName element must exist.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim objxmldoc As New xmldocument
            objxmldoc.XmlResolver = Nothing
            objxmldoc.LoadXml(XMLStr)
            Dim xmlElem As XmlElement = CType(objxmldoc.GetElementsByTagName(TagName).Item(0), XmlElement)
            xmlElem.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return (objxmldoc.InnerXml)
        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the inner XML of the first element named TagName anywhere in the document, or ""
    ''' when there is none, for example
    ''' "&lt;ERRMSG&gt;&lt;MSGVALUE&gt;Hi&lt;/MSGVALUE&gt;&lt;/ERRMSG&gt;" with "MSGVALUE" gives
    ''' "Hi".
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim objxmldoc As New xmldocument
            objxmldoc.XmlResolver = Nothing
            objxmldoc.LoadXml(Str)
            Dim xmlNodLst As XmlNodeList
            xmlNodLst = objxmldoc.GetElementsByTagName(TagName)
            If xmlNodLst.Count > 0 Then Return xmlNodLst(0).InnerXml Else Return ""
        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the pipe-separated field at 1-based position ForMenuOrScreenOrPathOrRights, for
    ''' example "M1|S2|P3|R4" with 2 gives "S2". A position past the last field gives "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim ValArray(4) As String
            ValArray = Split(Value, "|")
            If ValArray.Length >= ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = ValArray(ForMenuOrScreenOrPathOrRights - 1)
            Else
                FnRetPageHdnVal = ""
            End If
        Catch Exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Looks up the unauthorised record id for a screen and its key fields, scoped to the session's
    ''' UNQID.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim StrUnqId As String = Session("UNQID")
            FnGetUnAuthorizedId = objUIFunctions.FnGetUnAuthorizedId(StrUnqId, ScrId, KeyFields)
        Catch Exp As Exception
            Throw
        End Try
    End Function

End Class
