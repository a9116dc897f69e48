Imports QualaTia
Imports System.Web
Imports System
Imports System.Xml
Imports WELNONOFRW
Imports TTDateWeb
Imports WELNONO.FRW

Partial Public Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs the Get Draft, History or Get Unauthorised toolbar action, chosen by the trimmed
    ''' ToolTxt value "G", "H" or "U". Any other value does nothing. Setting blnFrmShowMsg to True
    ''' skips the audit entry. In view mode the action is handed to the add page by a redirect;
    ''' otherwise it runs here on the current page.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try

            Dim StrSrc As String
            Dim StrMPath As String
            Dim StrMenuId As String
            Dim StrAcsRts As String


            ' The four parts come from the pipe-separated hidden value and are passed on unchanged
            ' in the redirect query string below.
            StrMenuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID)
            StrSrc = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            StrMPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MPT)
            StrAcsRts = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.ACR)

            If ToolTxt.Value.Trim = "G" Then
                If Not blnFrmShowMsg Then
                    ' The audit entry is dated with today's date in the application date format
                    ' and labelled with the action name.
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now().Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' In view mode the action is recorded in session under the screen id plus
                ' "CALLED", where the add page can pick it up.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrSrc & "CALLED", "G")
                    ' The tag is changed before the collections and dataset are stored, so the
                    ' stored operation tag is the new action and not "V".
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        ' A redirect with False does not end the response, so the rest of the
                        ' request still runs after this call. Child pages add CHILD=YES to the
                        ' query string.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRts & "&MID=" & StrMenuId & "&SCR=" & StrSrc & "&MPT=" & StrMPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRts & "&MID=" & StrMenuId & "&SCR=" & StrSrc & "&MPT=" & StrMPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Outside view mode the tag is switched and the draft is fetched in place.
                    ' Storing afterwards saves the fetched state for the next request.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now().Date, Global_asax.DateFormat), "History")
                End If
                ' Same pattern as the draft branch, recorded as "H".
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrSrc & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRts & "&MID=" & StrMenuId & "&SCR=" & StrSrc & "&MPT=" & StrMPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRts & "&MID=" & StrMenuId & "&SCR=" & StrSrc & "&MPT=" & StrMPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If Not blnFrmShowMsg Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.MID), Format(Now().Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                ' Same pattern as the draft branch, recorded as "U".
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrSrc & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRts & "&MID=" & StrMenuId & "&SCR=" & StrSrc & "&MPT=" & StrMPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrAcsRts & "&MID=" & StrMenuId & "&SCR=" & StrSrc & "&MPT=" & StrMPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If


        Catch
            ' Rethrown unchanged, so the calling event handler publishes the exception and
            ' redirects to the error page.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Handles the Get It box. The typed code is upper-cased and resolved by FnGetItCommon against
    ''' this screen, user and job role. When Nothing comes back, the page stays and focus returns to
    ''' the box. When a result is found, the target screen's values are written into the hidden
    ''' value for the navigation and restored afterwards.
    ''' </summary>
    Private Function FnGetIt()


        Try
            Dim strToGO As String
            Dim Collvar As Collection
            Dim StrOldPageQryStrVal As String
            strToGO = Request.Form("txtGetIt").ToUpper
            Collvar = New Collection
            Collvar = objUIFunctions.FnGetItCommon(strToGO, FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(Collvar) Then
                Call SetFocus("txtGetIt")
            Else
                Session("BtnTriggered") = "btnGetIt"
                ' Only -1 counts as found. Any other HasValues value does nothing further.
                If Collvar("HasValues") = -1 Then
                    StrOldPageQryStrVal = HdnPageQryStrVal.Value
                    ' Builds "MnuId|ScreenId|MenuPath|AccessRights", the same order in which
                    ' FnRetPageHdnVal reads parts by position.
                    HdnPageQryStrVal.Value = Collvar("MnuId") + "|"
                    HdnPageQryStrVal.Value += Collvar("ScreenId") + "|"
                    HdnPageQryStrVal.Value += Collvar("MenuPath") + "|"
                    HdnPageQryStrVal.Value += Collvar("AccessRights")
                    ' The target screen gets its CALLED entry as acronym, type, mode and key
                    ' fields joined by StrSeperator. Its PrntTlBarAXN is set to the mode.
                    Session.Item(Collvar("ScreenId") & "CALLED") = Collvar("ScrAcronym") + StrSeperator
                    Session.Item(Collvar("ScreenId") & "CALLED") += Collvar("ScrType") + StrSeperator
                    Session.Item(Collvar("ScreenId") & "CALLED") += Collvar("Mode") + StrSeperator
                    Session.Item(Collvar("ScreenId") & "CALLED") += Collvar("KeyFields")
                    Session.Item(Collvar("ScreenId") & "PrntTlBarAXN") = Collvar("Mode")

                    ' With SplitLength above 1, screen types "EV" and "N" are opened through a
                    ' startup script taken from PageType. Other types, and single-part results,
                    ' redirect to PageType.
                    If Collvar("SplitLength") > 1 Then

                        Select Case UCase(Collvar("ScrType"))
                            Case "EV"
                                ' Only "EV" also sets the session screen type, which Page_Load
                                ' copies into ViewState and clears on a later load.
                                Session("evScrType") = "EV"
                                RegisterStartupScript("OpenNewWindow", Collvar("PageType"))
                            Case "N"
                                RegisterStartupScript("OpenNewWindow", Collvar("PageType"))
                            Case Else
                                Response.Redirect(Collvar("PageType"), False)
                        End Select
                    Else
                        Response.Redirect(Collvar("PageType"), False)
                    End If

                    ' Restored after the navigation call, so this page's own hidden value is
                    ' unchanged. A redirect with False still lets the method reach this line.
                    HdnPageQryStrVal.Value = StrOldPageQryStrVal
                End If
            End If
        Catch
            Throw
        End Try
    End Function


    'Change the value of Collection
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        ' ColnEntVar is an array of collections, each with "NAME" and "INNERTEXT" keys. Every
        ' entry whose NAME matches is updated, not just the first. A collection item cannot be
        ' replaced by key, so INNERTEXT is removed and added again. With Append, the new value
        ' goes after the old one, so for strings "A" appended with "B" gives "AB". A name with no
        ' match changes nothing.
        Try

            Dim StrOutPut As Object
            Dim i As Integer
            Dim cnt, start As Integer
            ' The loop runs from 0 to the upper bound, so the last element is included.
            cnt = UBound(ColnEntVar)
            start = 0

            For i = start To cnt
                If ColnEntVar(i).Item("NAME") = ItemName Then
                    StrOutPut = ColnEntVar(i).Item("INNERTEXT")
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add(StrOutPut + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    'Return Value of Item In Collection
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        ' Returns the INNERTEXT of the first entry whose NAME matches, or "" when the array is
        ' Nothing or no entry matches. Page_Load and the toolbar code compare its result with "V"
        ' to detect view mode.
        Try
            FnRtnColValue = ""
            Dim i As Integer
            Dim cnt, start As Integer
            If Not IsNothing(ColnEntVar) Then
                cnt = UBound(ColnEntVar)
                start = 0
                For i = start To cnt
                    If ColnEntVar(i).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Loads the message XML and reports whether the root ERRMSG element has at least one child
    ''' element named MsgType. Callers pass upper-cased names such as "PROCESS" and "VALIDATIONS",
    ''' and element names match case-sensitively. When there is no match, the function's default
    ''' value of False is returned.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean

        Try

            Dim XDoc As New XmlDocument
            Dim Xnode As XmlNode
            Dim XnodeList As XmlNodeList
            ' With no resolver, external entities and DTDs are not fetched while parsing.
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrXML)
            Xnode = XDoc.SelectSingleNode("ERRMSG")
            XnodeList = Xnode.SelectNodes(MsgType)
            If XnodeList.Count > 0 Then
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Reads BTNTYPE, DEFFOCUS and DEFEVENT under ERRMSG/MSGBOXSET into the three ByRef arguments.
    ''' FnShowMsgPage calls it only when MSGBOXSET exists.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)

        Try

            Dim Xnode As XmlNode
            Xnode = XDoc.SelectSingleNode("ERRMSG")
            Xnode = Xnode.Item("MSGBOXSET")
            StrBtnType = Xnode.Item("BTNTYPE").InnerText
            StrDefFocus = Xnode.Item("DEFFOCUS").InnerText
            StrDefEvent = Xnode.Item("DEFEVENT").InnerText
            Xnode = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns StrRtnErrMsg, an ERRMSG XML string, into a startup script that calls the client
    ''' function FnDispMsg. Button type, default focus and default event come from MSGBOXSET when it
    ''' is present, otherwise from the Action code. The final message is kept in ViewState.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)


        Try
            Dim XDoc As New XmlDocument
            Dim Xnode As XmlNode
            Dim StrFinalString As String
            Dim StrScript As String
            Dim ScrType As String
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrRtnErrMsg)
            Xnode = XDoc.SelectSingleNode("ERRMSG")
            Dim StrBtnTyp As String, StrDefFocus As String, StrDefEvent As String, StrChBxText As String

            If Xnode.SelectNodes("MSGBOXSET").Count > 0 Then
                'Get Value Of Msgbox Setting
                Call FnMsgBoxSettings(XDoc, StrBtnTyp, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    ' Success actions show a single ok button.
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP" '"Success (Save/Authorize/Reject/Delete) Cases
                        StrBtnTyp = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    ' For these actions a BREXCEPTIONS element turns the box into a yes/no
                    ' question. Resource P038 is appended to MSGVALUE, focus goes to yes and the
                    ' default event is no.
                    Case "C", "A", "E", "P"
                        Dim blnIS_BRExp As Boolean
                        blnIS_BRExp = FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions"))
                        If blnIS_BRExp Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            StrBtnTyp = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "no"
                        Else
                            StrBtnTyp = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                    ' With a child page the box becomes yes/no with checkbox text from resource
                    ' P039. StrChBxText stays empty in every other case.
                    Case "CN"
                        If blnHasChildPage Then
                            StrChBxText = objTdll.FNReadResource("P039", strlang, "MSG")
                            StrBtnTyp = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "yes"
                        Else
                            StrBtnTyp = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If

                End Select
            End If

            ' An "E" action with an empty MSGVALUE shows no message and only reloads the controls
            ' from the dataset.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                Call FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode escapes quotes and line breaks, so the XML can sit inside
                ' the single-quoted script argument.
                StrScript = "<SCRIPT language='javascript'>" & "FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnTyp & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "','" & StrChBxText & "');"
                ' After a toolbar action whose message has a PROCESS element, the script also
                ' calls FnAfterTBaction with the screen type.
                If AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then

                    ' The screen type comes from ViewState when it is set. Otherwise it is "Y" for
                    ' a page with child pages and "N" for any other page.
                    If Me.ViewState("ScrType") <> Nothing Then
                        ScrType = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            ScrType = "Y"
                        Else
                            ScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(ScrType)
                    StrScript = StrScript & "FnAfterTBaction('" & Trim(ScrType) & "');"
                ElseIf FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                    ' On VALIDATIONS, the toolbar value goes back to the one saved before the
                    ' action, and the client toolbar is rebuilt for the screen type.
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    If Me.ViewState("ScrType") <> Nothing Then
                        ScrType = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            ScrType = "Y"
                        Else
                            ScrType = "N"
                        End If
                    End If

                    HdnScrType.Value = Trim(ScrType)
                    StrScript = StrScript & "objTB.Build('" & Trim(ScrType) & "');objTB.fnChangeTBBtn('" & Trim(ScrType) & "');"
                End If
                StrScript = StrScript & "</SCRIPT>"
                Call RegisterStartupScript("ErrorMsg", StrScript)
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the first element named TagName to the current MSGVALUE text followed by value, and
    ''' returns the whole document as a string. Called with "MSGVALUE", it appends, so "Error." plus
    ''' " Continue?" gives "Error. Continue?". InnerXml parses the result, so value is read as
    ''' markup.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XDoc As New XmlDocument
            Dim Xelement As XmlElement

            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(XMLStr)
            Xelement = XDoc.GetElementsByTagName(TagName).Item(0)
            Xelement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value

            Return XDoc.InnerXml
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
            Dim XDoc As New XmlDocument
            Dim xe As XmlNodeList


            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(Str)
            xe = XDoc.GetElementsByTagName(TagName)
            If xe.Count > 0 Then
                Return xe(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Picks one part of the pipe-separated hidden value by 1-based position. With "M1|S1|P1|R1",
    ''' position 2 gives "S1" and position 5 gives "" because only four parts exist. The
    ''' preallocated array is replaced by Split's result.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrSplit As String
            Dim strvalue() As String = New String(4) {}
            StrSplit = "|"
            strvalue = Split(Value, StrSplit, , CompareMethod.Binary)
            If strvalue.Length >= ForMenuOrScreenOrPathOrRights Then
                Return strvalue(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the session's unique id, which Page_Load sets to the session id, with the screen id
    ''' and key fields to objUIFunctions.FnGetUnAuthorizedId and returns its result.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim StrUnqId As String

            StrUnqId = Session("UNQID")
            Return objUIFunctions.FnGetUnAuthorizedId(StrUnqId, ScrId, KeyFields)
        Catch
            Throw
        End Try
    End Function

End Class
