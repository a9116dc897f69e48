' Code-behind helpers for this page's toolbar actions, the "Get It" quick jump and message
' display. The toolbar handler reads the action letter from ToolTxt and the pipe-separated
' menu|screen|path|rights string in HdnPageQryStrVal. It switches the "evOprtnTag" entry in the
' ColnEntVar collections, then either redirects or runs the action in place. The message helpers
' parse the ERRMSG XML held in StrRtnErrMsg and choose the message box buttons. They then register
' a FnDispMsg startup script and keep the XML in ViewState for later postbacks.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic
Imports System.Xml
Imports System.Web
Imports System.Web.HttpServerUtility
Imports System.Web.HttpApplication

Imports WELNONO.FRW

Imports WELNONOFRW

Partial Public Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Handles the G (get draft), H (history) and U (get unauthorised) toolbar codes from ToolTxt;
    ''' any other code does nothing. blnFrmShowMsg set to True skips the audit row, so a repeated
    ''' call made from the message flow is not audited twice. In view mode ("V") it saves state and
    ''' redirects to the add page instead of acting here.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' HdnPageQryStrVal holds menu|screen|path|rights, so indexes 1 to 4 pick those parts
            ' in order, e.g. "M1|S9|Home|RW" gives StrParentScrId = "S9".
            Dim StrMenuID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrParentScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMpt As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAcr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            If ToolTxt.Value.Trim = "G" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then 'If "V" do get draft.
                    ' The "<screen>CALLED" session key carries the pending action letter across
                    ' the redirect to the add page.
                    Session.Add(StrParentScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G", False)
                    ' The tag is changed before the columns are stored, so the stored copy that
                    ' the redirected page reads already holds the new operation tag.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        ' Passing False to Redirect lets the request finish instead of ending it
                        ' at once; CHILD=YES is added only for child pages.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuID & "&SCR=" & StrParentScrId & "&MPT=" & StrMpt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuID & "&SCR=" & StrParentScrId & "&MPT=" & StrMpt & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Outside view mode the page is already in edit state, so the draft is fetched
                    ' directly and the result is then stored as in the redirect branch.
                    FnChangeColValues("evOprtnTag", "G", False)
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then 'If "V" do History.
                    Session.Add(StrParentScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H", False)
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuID & "&SCR=" & StrParentScrId & "&MPT=" & StrMpt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuID & "&SCR=" & StrParentScrId & "&MPT=" & StrMpt & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H", False)
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then 'If "V" do Get Unauthorised.
                    Session.Add(StrParentScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U", False)
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuID & "&SCR=" & StrParentScrId & "&MPT=" & StrMpt & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuID & "&SCR=" & StrParentScrId & "&MPT=" & StrMpt & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U", False)
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch
            ' Rethrows unchanged so the caller's handler sees the original exception and stack
            ' trace; every Catch in this class does the same.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Resolves the text typed in the txtGetIt box into a target screen through
    ''' objUIFunctions.FnGetItCommon. A Nothing result means no match, and focus goes back to the
    ''' box.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrSavedQryStr As String
            ' Upper-cased so the lookup does not depend on how the user typed the code.
            Dim StrTxtGetItMat As String = Request.Form("txtGetIt").ToUpper
            Dim objCln As New Collection
            objCln = objUIFunctions.FnGetItCommon(StrTxtGetItMat, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(objCln) Then
                SetFocus("txtGetIt")
            Else
                Session("BtnTriggered") = "btnGetIt"
                ' -1 is VB's numeric True, so this branch runs only when the lookup found a
                ' screen.
                If objCln.Item("HasValues") = -1 Then
                    ' HdnPageQryStrVal is overwritten with the target's menu|screen|path|rights
                    ' only while the jump is prepared, and is restored at the end. The current
                    ' page's hidden value is therefore unchanged in the response it renders.
                    StrSavedQryStr = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = objCln.Item("MnuId") + "|"
                    HdnPageQryStrVal.Value += objCln.Item("ScreenId") + "|"
                    HdnPageQryStrVal.Value += objCln.Item("MenuPath") + "|"
                    HdnPageQryStrVal.Value += objCln.Item("AccessRights")
                    ' Builds "<ScreenId>CALLED" as acronym, type, mode and key fields joined by
                    ' StrSeperator, for the target screen to read on load.
                    Session.Item(objCln.Item("ScreenId") & "CALLED") = objCln.Item("ScrAcronym") + StrSeperator
                    Session.Item(objCln.Item("ScreenId") & "CALLED") += objCln.Item("ScrType") + StrSeperator
                    Session.Item(objCln.Item("ScreenId") & "CALLED") += objCln.Item("Mode") + StrSeperator
                    Session.Item(objCln.Item("ScreenId") & "CALLED") += objCln.Item("KeyFields")
                    Session.Item(objCln.Item("ScreenId") & "PrntTlBarAXN") = objCln.Item("Mode")
                    ' With more than one split part, EV and N screen types open in a new window
                    ' through client script; every other case navigates the current window.
                    If (objCln.Item("SplitLength") > 1) Then
                        Select Case UCase(objCln.Item("ScrType"))
                            Case "EV"
                                Session("evScrType") = "EV"
                                RegisterStartupScript("OpenNewWindow", objCln.Item("PageType"))
                            Case "N"
                                RegisterStartupScript("OpenNewWindow", objCln.Item("PageType"))
                            Case Else
                                Response.Redirect(objCln.Item("PageType"), False)
                        End Select
                    Else
                        Response.Redirect(objCln.Item("PageType"), False)
                    End If
                    ' Runs even after Redirect, because Redirect was called with False and
                    ' execution continues.
                    HdnPageQryStrVal.Value = StrSavedQryStr
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets INNERTEXT on every ColnEntVar entry whose NAME matches, not just the first. With Append
    ''' True the new value is added to the end of the old one, e.g. "A" then "B" gives "AB".
    ''' ColnEntVar must already be set, because UBound is taken without a Nothing check.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim IntCln, IntNd As Integer
            Dim StrTemp As Object
            Dim IntvarUbound As Integer = UBound(ColnEntVar)
            For IntCln = 0 To IntvarUbound
                If ColnEntVar(IntCln).Item("NAME") = ItemName Then
                    StrTemp = ColnEntVar(IntCln).Item("INNERTEXT")
                    ' A VB Collection item cannot be replaced in place, so the key is removed and
                    ' re-added with the new value.
                    ColnEntVar(IntCln).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(IntCln).Add(StrTemp + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(IntCln).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches, or "" when there is no match or
    ''' ColnEntVar is Nothing. Callers therefore see an empty string rather than an error before the
    ''' collections are loaded.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            Dim IntCln, IntNd As Integer
            Dim StrRtnVal As String = ""
            Dim IntvarUbound As Integer
            If Not IsNothing(ColnEntVar) Then
                IntvarUbound = UBound(ColnEntVar)
                For IntCln = 0 To IntvarUbound
                    If ColnEntVar(IntCln).Item("NAME") = ItemName Then
                        StrRtnVal = ColnEntVar(IntCln).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
            Return StrRtnVal
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when the ERRMSG root has at least one direct child element named MsgType; otherwise the
    ''' function's default False is returned. The XPath match is case-sensitive, which is why
    ''' callers pass upper-cased names such as "BREXCEPTIONS". XML without an ERRMSG root makes
    ''' XNode Nothing and the call throws.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim XDoc As XmlDocument
        Dim XNode As XmlNode
        Dim IntListNodeCount As Integer
        Try
            XDoc = New XmlDocument
            XDoc.LoadXml(StrXML)
            XNode = XDoc.SelectSingleNode("ERRMSG")
            IntListNodeCount = XNode.SelectNodes(MsgType).Count
            If IntListNodeCount > 0 Then
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the ByRef arguments, so
    ''' message box settings in the XML take priority over the defaults chosen from the action code.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Dim xNodCh As XmlElement
        Try
            xNodCh = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = xNodCh.Item("BTNTYPE").InnerText
            StrDefFocus = xNodCh.Item("DEFFOCUS").InnerText
            StrDefEvent = xNodCh.Item("DEFEVENT").InnerText
            xNodCh = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Shows the messages held in StrRtnErrMsg for the given toolbar action code. It also restores
    ''' or rebuilds the client toolbar depending on which message groups are present.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        '**************************************************************************
        'Procedure Name	: FnShowMsgPage
        'Module Name	: UL_SBInstCreation_Add
        'Type			: Function
        'Tables used    : None
        'Input Parameters: 1) Action - Type of Message
        '                  2) AfterTbAction - Boolean-Msg Type
        '**************************************************************************
        Dim StrJscriptRtn, StrBtnType, StrDefFocus, StrDefEvent, strConfirmmsg As String

        Try
            Dim XDoc As XmlDocument
            Dim XNode As XmlNode
            ' Declared locally, so the assignments below do not change the StrScrType used when
            ' the redirect URLs are built.
            Dim StrScrType As String
            XDoc = New XmlDocument
            XDoc.LoadXml(StrRtnErrMsg)
            XNode = XDoc.SelectSingleNode("ERRMSG")
            If XNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else

                Select Case Action
                    ' Plain informational actions always get a single OK button.
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok" : StrDefFocus = "ok" : StrDefEvent = "ok"
                    Case "C", "A", "E" 'Clear or Authorise Or Exit
                        ' For clear, authorise or exit with business-rule exceptions, resource
                        ' P038 is appended to MSGVALUE and a yes/no box is shown with focus on yes
                        ' and no as the default event.
                        If FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions")) Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnType = "yesno" : StrDefFocus = "yes" : StrDefEvent = "no"
                        Else
                            StrBtnType = "ok" : StrDefFocus = "ok" : StrDefEvent = "ok"
                        End If
                    Case "CN" 'Clear No
                        ' Clearing with a child page asks for confirmation with resource P039; it
                        ' is passed to FnDispMsg separately instead of being merged into MSGVALUE.
                        If blnHasChildPage Then
                            strConfirmmsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBtnType = "yesno" : StrDefFocus = "yes" : StrDefEvent = "yes"
                        Else
                            StrBtnType = "ok" : StrDefFocus = "ok" : StrDefEvent = "ok"
                        End If
                End Select

            End If

            ' An exit with no message text shows nothing and reloads the data through
            ' FnRetriveFromDs instead.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' Each value is JavaScript-encoded because it is placed inside single-quoted
                ' literals in the emitted script.
                StrJscriptRtn = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & HttpUtility.JavaScriptStringEncode(StrBtnType) & "', 'Alert',true,'" & HttpUtility.JavaScriptStringEncode(StrDefFocus) & "','" & HttpUtility.JavaScriptStringEncode(StrDefEvent) & "','" & HttpUtility.JavaScriptStringEncode(strConfirmmsg) & "');"
                ' After a completed toolbar action with Process messages, the client moves on via
                ' FnAfterTBaction. Screen type comes from ViewState, otherwise "Y" or "N"
                ' depending on whether the page has a child page.
                If AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then
                    If ViewState("ScrType") <> Nothing Then
                        StrScrType = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            StrScrType = "Y"
                        Else
                            StrScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrJscriptRtn = StrJscriptRtn + "FnAfterTBaction('" & HttpUtility.JavaScriptStringEncode(Trim(StrScrType)) & "');"
                ElseIf FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                    ' On validation messages ToolTxt goes back to the previous toolbar action, and
                    ' the toolbar is rebuilt for the screen type.
                    ToolTxt.Value = ViewState("PreTBAction")
                    If ViewState("ScrType") <> Nothing Then
                        StrScrType = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            StrScrType = "Y"
                        Else
                            StrScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrJscriptRtn = StrJscriptRtn + "objTB.Build('" & HttpUtility.JavaScriptStringEncode(Trim(StrScrType)) & "');" & "objTB.fnChangeTBBtn('" & HttpUtility.JavaScriptStringEncode(Trim(StrScrType)) & "');"
                End If
                StrJscriptRtn = StrJscriptRtn & "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", StrJscriptRtn)
                ' Kept in ViewState so the message XML is still available on the next postback.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the first element named TagName to the current MSGVALUE text plus value, so with
    ''' TagName "MSGVALUE" it appends. The result is assigned as InnerXml, so value is parsed as
    ''' markup and is not escaped.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Dim objXmlDoc As XmlDocument
        Dim objElement As XmlElement
        Try
            objXmlDoc = New XmlDocument
            objXmlDoc.LoadXml(XMLStr)
            objElement = objXmlDoc.GetElementsByTagName(TagName).Item(0)
            objElement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            FnSetTagValue = objXmlDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element named TagName anywhere in the document, or ""
    ''' when none exists.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Dim Xdoc As XmlDocument
        Dim XMList As XmlNodeList
        Try
            Xdoc = New XmlDocument
            Xdoc.LoadXml(Str)
            XMList = Xdoc.GetElementsByTagName(TagName)
            If XMList.Count > 0 Then
                Return XMList(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the 1-based pipe-separated part of Value, or "" when Value has fewer parts. For
    ''' example "a|b" with index 3 gives "", and with index 2 gives "b".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim Str() As String
        Try
            ReDim Str(4)
            Str = Split(Value, "|")
            If Str.Length < ForMenuOrScreenOrPathOrRights Then
                Return ""
            Else
                Return Str(ForMenuOrScreenOrPathOrRights - 1)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the session's UNQID with the screen id and key fields to objUIFunctions, and returns
    ''' the array it gives back.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Dim StrResult(2) As String
        Try
            'Getting The Ids 
            Dim StrUnqId As String = Session("UNQID")
            StrResult = objUIFunctions.FnGetUnAuthorizedId(StrUnqId, ScrId, KeyFields)
            FnGetUnAuthorizedId = StrResult
        Catch
            Throw
        End Try
    End Function
End Class
