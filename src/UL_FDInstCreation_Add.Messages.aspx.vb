' Handles the page's retrieval toolbar actions (draft, history, unauthorised), a jump-to-screen
' box, and the display of XML message payloads as client-side message boxes. State is shared
' through the ColnEntVar array of keyed collections, read by FnRtnColValue and written by
' FnChangeColValues. Its evOprtnTag entry decides whether a toolbar action redirects or runs in
' place. The hidden field HdnPageQryStrVal carries a pipe-separated menu|screen|path|rights string
' that FnRetPageHdnVal splits by one-based position, and FnGetIt overwrites it for a moment.
' Messages flow from the StrRtnErrMsg XML string through FnShowMsgPage, which picks button
' settings, edits MSGVALUE through FnSetTagValue and registers a startup script.
Imports System.Xml
Imports WELNONOFRW.FRW
Imports OM_DEPOSITS.OM



Partial Public Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page


#Region "Declarations"

#End Region

#Region "Button Name"

    ''' <summary>
    ''' Branches on the trimmed ToolTxt hidden value, not on the Action argument. For G, H and U it
    ''' writes an audit row unless blnFrmShowMsg is True, then sets evOprtnTag to that letter. When
    ''' the tag was V before the call, the letter is also stored in session under the screen id plus
    ''' CALLED and the browser is redirected to StrAddPageName; otherwise the matching Proc action
    ''' runs on this request. Any other ToolTxt value does nothing.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' Query string parts come from positions 1 to 4 of the pipe-separated hidden value,
            ' e.g. 'M01|S05|Path|RW' yields M01, S05, Path and RW.
            Dim StrMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMnuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAcr As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            Select Case ToolTxt.Value.Trim
                Case "G"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    ' V in evOprtnTag sends this branch to a fresh page load instead of loading
                    ' data here; the tag change and the stored columns are saved before the
                    ' redirect.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", "G")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            ' Passing False to Redirect does not end the response, so execution
                            ' continues to the end of this method. Child pages add CHILD=YES to
                            ' the same query string.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & _
                            "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMnuPath & _
                           "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' The tag is set before ProcGetDraftAction runs and storage is refreshed
                        ' after it, so the tag is already G during the call and its results are
                        ' included in the storage and session copies.
                        FnChangeColValues("evOprtnTag", "G")
                        ProcGetDraftAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                ' Same flow as G, auditing History and calling ProcGetHistoryAction in place.
                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", "H")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & _
                            "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & _
                            "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "H")
                        ProcGetHistoryAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                ' Same flow again for unauthorised records, audited as GetUnauthorised.
                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", "U")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage = True Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & _
                            "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & _
                            "&MPT=" & StrMnuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "U")
                        ProcGetUnauthorised()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If

            End Select
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Resolves the upper-cased text from txtGetIt through FnGetItCommon for the current screen,
    ''' user and job role. A Nothing result leaves focus in the box; otherwise the returned
    ''' collection describes the target screen, which is opened in a new window or reached by
    ''' redirect.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim ObjMsgColn As Collection
            ' A post without a txtGetIt field makes ToUpper throw, and the exception is rethrown.
            Dim StrInput As String = Request.Form("txtGetIt").ToUpper
            ObjMsgColn = New Collection
            ObjMsgColn = objUIFunctions.FnGetItCommon(StrInput, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))

            If IsNothing(ObjMsgColn) Then
                SetFocus("txtGetIt")
            Else
                Session("BtnTriggered") = "btnGetIt"
                ' -1 is the integer value of VB True, so this tests a HasValues flag of True.
                If ObjMsgColn("HasValues") = -1 Then
                    Dim strOldPageQryStrVal As String = HdnPageQryStrVal.Value
                    ' The target's menu, screen, path and rights are packed in the same order
                    ' FnRetPageHdnVal reads them.
                    HdnPageQryStrVal.Value = ObjMsgColn("MnuId") + "|"
                    HdnPageQryStrVal.Value += ObjMsgColn("ScreenId") + "|"
                    HdnPageQryStrVal.Value += ObjMsgColn("MenuPath") + "|"
                    HdnPageQryStrVal.Value += ObjMsgColn("AccessRights")
                    ' The session key is the target screen id plus CALLED. The value is acronym,
                    ' screen type, mode and key fields joined by StrSeperator, and the mode is
                    ' also stored on its own under PrntTlBarAXN.
                    Session.Item(ObjMsgColn("ScreenId") & "CALLED") = ObjMsgColn("ScrAcronym") + StrSeperator
                    Session.Item(ObjMsgColn("ScreenId") & "CALLED") += ObjMsgColn("ScrType") + StrSeperator
                    Session.Item(ObjMsgColn("ScreenId") & "CALLED") += ObjMsgColn("Mode") + StrSeperator
                    Session.Item(ObjMsgColn("ScreenId") & "CALLED") += ObjMsgColn("KeyFields")
                    Session.Item(ObjMsgColn("ScreenId") & "PrntTlBarAXN") = ObjMsgColn("Mode")
                    ' A SplitLength above 1 lets EV and N screen types open PageType in a new
                    ' window through a startup script, with EV also setting evScrType. Other types
                    ' and single-part results redirect this window.
                    If ObjMsgColn("SplitLength") > 1 Then
                        Select Case UCase(ObjMsgColn("ScrType"))
                            Case "EV"
                                Session("evScrType") = "EV"
                                RegisterStartupScript("OpenNewWindow", ObjMsgColn("PageType"))
                            Case "N"
                                RegisterStartupScript("OpenNewWindow", ObjMsgColn("PageType"))
                            Case Else
                                Response.Redirect(ObjMsgColn("PageType"), False)
                        End Select
                    Else
                        Response.Redirect(ObjMsgColn("PageType"), False)
                    End If

                    ' The original hidden value is put back, so this page keeps its own menu and
                    ' screen values after the jump.
                    HdnPageQryStrVal.Value = strOldPageQryStrVal
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "Collection"

    ''' <summary>
    ''' Every entry whose NAME matches gets its INNERTEXT replaced or, with Append, concatenated;
    ''' e.g. INNERTEXT 'AB' with ItemValue 'C' and Append becomes 'ABC'. A name with no match
    ''' changes nothing.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim I As Integer
            For I = 0 To UBound(ColnEntVar)
                If ColnEntVar(I).Item("NAME") = ItemName Then
                    Dim TempObj As Object
                    TempObj = ColnEntVar(I).Item("INNERTEXT")
                    ' Collection items cannot be reassigned, so the INNERTEXT item is removed and
                    ' re-added under the same key.
                    ColnEntVar(I).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(I).Add(TempObj + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(I).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches, or an empty string when
    ''' ColnEntVar is Nothing or nothing matches.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            If IsNothing(ColnEntVar) = False Then
                For I As Integer = 0 To UBound(ColnEntVar)
                    If ColnEntVar(I).Item("NAME") = ItemName Then

                        FnRtnColValue = ColnEntVar(I).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

#Region "Display Message And Exception"
    ''' <summary>
    ''' Counts the direct children of the root ERRMSG element that are named MsgType. It returns
    ''' True when at least one exists and the function's default False otherwise. The name match is
    ''' case-sensitive, which is why callers pass upper-cased names. Malformed XML or a missing
    ''' ERRMSG root raises an exception.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean

        Dim CountMsgType As Integer
        Try
            Dim ObjXDoc As New XmlDocument
            ObjXDoc.LoadXml(StrXML)
            Dim XNod As XmlNode
            XNod = ObjXDoc.SelectSingleNode("ERRMSG")
            CountMsgType = XNod.SelectNodes(MsgType).Count
            If CountMsgType > 0 Then
                Return True
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Copies the BTNTYPE, DEFFOCUS and DEFEVENT texts of ERRMSG/MSGBOXSET into the ByRef
    ''' arguments; a missing child element raises an exception.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim Temp As XmlElement = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = Temp("BTNTYPE").InnerText
            StrDefFocus = Temp("DEFFOCUS").InnerText
            StrDefEvent = Temp("DEFEVENT").InnerText
            Temp = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns the XML message in StrRtnErrMsg into a client script. Box settings come from an
    ''' explicit MSGBOXSET when one is present, else from defaults keyed by Action. Action E with an
    ''' empty MSGVALUE calls FnRetriveFromDs instead of showing anything. Otherwise the script calls
    ''' FnDispMsg, may chain a toolbar follow-up, and the final message is kept in ViewState.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim MsgBoxtype, MsgDefaultFocus, MsgDefaultEvent, StrMsgToShuttle As String
        Try
            Dim ObjXDoc As New XmlDocument
            Dim XNod As XmlNode
            Dim StrFinalMsg As String
            ObjXDoc.LoadXml(StrRtnErrMsg)
            XNod = ObjXDoc.SelectSingleNode("ERRMSG")
            Dim blnValue As Boolean

            If XNod.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(ObjXDoc, MsgBoxtype, MsgDefaultFocus, MsgDefaultEvent)
            Else
                Select Case Action
                    ' Plain retrieval and navigation actions get a single OK button.
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        MsgBoxtype = "ok"
                        MsgDefaultFocus = "ok"
                        MsgDefaultEvent = "ok"
                    Case "C", "A", "E"
                        ' For C, A and E, business-rule exceptions append resource P038 to
                        ' MSGVALUE and ask yes/no, with focus on yes but no as the default event.
                        ' Without them a plain OK is shown.
                        blnValue = FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions"))
                        If blnValue = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            MsgBoxtype = "yesno"
                            MsgDefaultFocus = "yes"
                            MsgDefaultEvent = "no"
                        Else
                            MsgBoxtype = "ok"
                            MsgDefaultFocus = "ok"
                            MsgDefaultEvent = "ok"
                        End If
                    Case "CN"
                        ' CN on a page with child pages fetches resource P039 as the extra text
                        ' passed to FnDispMsg and asks yes/no, defaulting to yes.
                        If blnHasChildPage = True Then
                            StrMsgToShuttle = objTdll.FNReadResource("P039", strlang, "MSG")
                            MsgBoxtype = "yesno"
                            MsgDefaultFocus = "yes"
                            MsgDefaultEvent = "yes"
                        Else
                            MsgBoxtype = "ok"
                            MsgDefaultFocus = "ok"
                            MsgDefaultEvent = "ok"
                        End If
                End Select
            End If

            ' And evaluates both sides, so FnGetTagValue parses the XML even when Action is not E.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' Every argument is JavaScript-string-encoded, so quotes or line breaks in the
                ' values are escaped inside the single-quoted literals.
                StrFinalMsg = "<SCRIPT language='javascript'>" & "FnDispMsg('" & System.Web.HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & System.Web.HttpUtility.JavaScriptStringEncode(MsgBoxtype) & "', " & _
                                "'" & "Alert" & "',true,'" & System.Web.HttpUtility.JavaScriptStringEncode(MsgDefaultFocus) & "','" & System.Web.HttpUtility.JavaScriptStringEncode(MsgDefaultEvent) & "','" & System.Web.HttpUtility.JavaScriptStringEncode(StrMsgToShuttle) & "');"
                ' After a toolbar action, a PROCESS message adds a FnAfterTBaction call with the
                ' screen type; e.g. no ViewState ScrType on a page with child pages gives 'Y'.
                If AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then
                    Dim StrScrTyp As String
                    If Me.ViewState("ScrType") <> Nothing Then
                        StrScrTyp = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then
                            StrScrTyp = "Y"
                        Else
                            StrScrTyp = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrScrTyp)

                    StrFinalMsg = StrFinalMsg & "FnAfterTBaction('" & Trim(StrScrTyp) & "');"
                Else
                    ' VALIDATIONS messages restore ToolTxt to the toolbar action saved before this
                    ' one and rebuild the client toolbar for the screen type.
                    If FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                        ToolTxt.Value = Me.ViewState("PreTBAction")
                        Dim StrScrTyp As String
                        If Me.ViewState("ScrType") <> Nothing Then
                            StrScrTyp = Me.ViewState("ScrType")
                        Else
                            If blnHasChildPage = True Then
                                StrScrTyp = "Y"
                            Else
                                StrScrTyp = "N"
                            End If
                        End If

                        HdnScrType.Value = Trim(StrScrTyp)

                        StrFinalMsg = StrFinalMsg & "objTB.Build('" & Trim(StrScrTyp) & "');" & _
                                "objTB.fnChangeTBBtn('" & Trim(StrScrTyp) & "');"
                    End If
                End If
                StrFinalMsg = StrFinalMsg & "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", StrFinalMsg)
                ' The final XML, including any P038 text added above, is kept in ViewState for
                ' later postbacks.
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces the InnerXml of the first TagName element with the current MSGVALUE content
    ''' followed by value, and returns the whole document's XML. The existing text is read from
    ''' MSGVALUE whatever TagName is, so with TagName MSGVALUE and existing 'Err1', value ' Ask?'
    ''' gives 'Err1 Ask?'. A missing TagName element raises an exception.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim ObjXdoc As XmlDocument
            Dim Xnod As XmlElement
            Dim ExistingMsg As String

            ObjXdoc = New XmlDocument
            ObjXdoc.LoadXml(XMLStr)

            Xnod = ObjXdoc.GetElementsByTagName(TagName).Item(0)
            ExistingMsg = FnGetTagValue(XMLStr, "MSGVALUE")
            Xnod.InnerXml = ExistingMsg + value
            Return ObjXdoc.InnerXml
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the InnerXml of the first element named TagName anywhere in the document, so nested
    ''' markup comes back as text. It returns an empty string when there is no such element.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim ObjXdoc As XmlDocument
            Dim Xnodlist As XmlNodeList

            ObjXdoc = New XmlDocument
            ObjXdoc.LoadXml(Str)
            Xnodlist = ObjXdoc.GetElementsByTagName(TagName)

            If Xnodlist.Count > 0 Then
                Return Xnodlist(0).InnerXml
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

#Region "Retriving Function"

    ''' <summary>
    ''' Picks a one-based field from a pipe-separated string: 1 menu, 2 screen, 3 path, 4 rights.
    ''' For 'M|S|P', position 4 returns an empty string because the array has only three parts.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrReturn(4) As String
            ' Split replaces the four-slot array declared above, so its size is simply the number
            ' of parts.
            StrReturn = Split(Value, "|")
            If (StrReturn.Length < ForMenuOrScreenOrPathOrRights) Then
                Return ""
            Else
                Return StrReturn((ForMenuOrScreenOrPathOrRights - 1))
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "Common Function"
    ''' <summary>
    ''' Looks up the unauthorised record id for a screen and its key fields, scoped to the session's
    ''' UNQID.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try

            Dim StrUnqId As String = Session("UNQID")


            Return objUIFunctions.FnGetUnAuthorizedId(StrUnqId, ScrId, KeyFields)
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

End Class
