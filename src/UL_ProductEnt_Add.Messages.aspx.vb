Imports System.Xml
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports System.Diagnostics
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.WebService
Imports System.Web.Services.Protocols
Imports System.EventArgs
Imports CydebexCBSStreams.FrameWork.Web.UI
Imports CydebexCBSStreams.BusinessEntities.Deposits.OriginationsTBE
Imports CydebexCBSStreams.FrameWork.Controller.Deposits.Originations
Partial Class UL_ProductEnt_Add
    Inherits System.Web.UI.Page

#Region "Action Bar Functions"

    ''' <summary>
    ''' Runs the draft (G), history (H) or unauthorised (U) toolbar action named by ToolTxt, not by
    ''' the Action argument; any other ToolTxt value does nothing. In view mode the request is
    ''' handed to the add page by redirect. Otherwise the matching Proc runs on this page. In both
    ''' paths the entity collection and dataset are saved afterwards, so the next request reads the
    ''' new operation tag.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal [Action] As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' The hidden value holds menu, screen, path and rights joined by "|". For
            ' "10|20|Deposits|A" these four give "10", "20", "Deposits" and "A".
            Dim StrMenuID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim StrScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim StrMenuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim StrAccRight As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            Select Case ToolTxt.Value.Trim
                Case "G"
                    ' No audit row is written when blnFrmShowMsg is True, so a replay from the
                    ' message flow is not logged again.
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    ' A page opened to view ("V") does not run the action itself. It stores the
                    ' letter under screen ID plus "CALLED", and Page_PreRender removes that key
                    ' again on a first load.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        ' Session.Add replaces any value already stored under the key, so only the
                        ' latest action letter is kept.
                        Session.Add(StrScrID & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", "G")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' CHILD=YES is added only for a child page, so the reloaded page keeps
                            ' its child status. Redirect with False does not end the response, so
                            ' the rest of the request still runs.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath, False)
                        End If
                    Else
                        ' The tag is changed before ProcGetDraftAction, and storage is saved after
                        ' it, so the saved state includes the draft result.
                        FnChangeColValues("evOprtnTag", "G")
                        ProcGetDraftAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                ' Same pattern as the draft case, using "H" and ProcGetHistoryAction.
                Case "H"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrID & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", "H")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "H")
                        ProcGetHistoryAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                ' Same pattern again, using "U" and ProcGetUnauthorised.
                Case "U"
                    If Not blnFrmShowMsg Then objAudTrl.FnCallFrmUIInsertAudit(CStr(Session("UNQID")), "Screen", CStr(Session("evUsrId")), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrID & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", "U")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAccRight & "&MID=" & StrMenuID & "&SCR=" & StrScrID & "&MPT=" & StrMenuPath, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "U")
                        ProcGetUnauthorised()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
            End Select
        Catch exp As Exception
            ' Rethrown unchanged. The button handler that called this publishes it and redirects
            ' to the error page.
            Throw
        End Try
    End Function

#End Region

#Region "txtGetIt"
    ''' <summary>
    ''' Looks up the screen code typed in txtGetIt and opens that screen, either in a new window or
    ''' by redirect. Screen details are passed through session keys built from the target screen ID.
    ''' BtnTriggered tells the next first load to run FnGetItAction.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrTxtGtItVal As String
            Dim ColScrParamDet As Collection
            Dim StrPageQryStrVal As String
            StrTxtGtItVal = Request.Form("txtGetIt").ToUpper
            ColScrParamDet = New Collection
            ColScrParamDet = objUIFunctions.FnGetItCommon(StrTxtGtItVal, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            ' Nothing means the code did not resolve. Focus returns to the text box and no session
            ' state is changed.
            If IsNothing(ColScrParamDet) Then SetFocus("txtGetIt") : Exit Function
            Session("BtnTriggered") = "btnGetIt"
            ' -1 is Visual Basic True; other values leave the page as it is.
            If ColScrParamDet("HasValues") = -1 Then
                StrPageQryStrVal = HdnPageQryStrVal.Value
                ' The hidden value is briefly rewritten to the target screen in the same four-part
                ' layout that FnRetPageHdnVal reads.
                HdnPageQryStrVal.Value = ColScrParamDet("MnuId") + "|"
                HdnPageQryStrVal.Value += ColScrParamDet("ScreenId") + "|"
                HdnPageQryStrVal.Value += ColScrParamDet("MenuPath") + "|"
                HdnPageQryStrVal.Value += ColScrParamDet("AccessRights")
                ' The session value becomes acronym, type, mode and key fields, each of the first
                ' three followed by StrSeperator.
                Session.Item(ColScrParamDet("ScreenId") & "CALLED") = ColScrParamDet("ScrAcronym") + StrSeperator
                Session.Item(ColScrParamDet("ScreenId") & "CALLED") += ColScrParamDet("ScrType") + StrSeperator
                Session.Item(ColScrParamDet("ScreenId") & "CALLED") += ColScrParamDet("Mode") + StrSeperator
                Session.Item(ColScrParamDet("ScreenId") & "CALLED") += ColScrParamDet("KeyFields")
                Session.Item(ColScrParamDet("ScreenId") & "PrntTlBarAXN") = ColScrParamDet("Mode")
                ' Only when SplitLength is above 1 does ScrType choose the route. "EV" and "N"
                ' emit PageType as the OpenNewWindow startup script, and every other case
                ' redirects.
                If ColScrParamDet("SplitLength") > 1 Then
                    Select Case UCase(ColScrParamDet("ScrType"))
                        Case "EV"
                            ' Page_Load of the opened page copies evScrType into its ViewState
                            ' once and then clears it.
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", ColScrParamDet("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", ColScrParamDet("PageType"))
                        Case Else
                            Response.Redirect(ColScrParamDet("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ColScrParamDet("PageType"), False)
                End If
                ' Restored so this page's hidden value again names its own screen; only the
                ' session keys keep the target's data.
                HdnPageQryStrVal.Value = StrPageQryStrVal
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' ColnEntVar is an array of Collections keyed "NAME" and "INNERTEXT". A Collection cannot
    ''' replace an item, so INNERTEXT is removed and added again. Every entry with a matching name
    ''' is changed, not only the first. With no match nothing changes. With Append, "V" plus "G"
    ''' gives "VG".
    ''' </summary>
    Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Dim StrPrevValues As Object
        Dim i As Integer
        Try
            For i = 0 To UBound(ColnEntVar)
                If ColnEntVar(i)("NAME") = ItemName Then
                    StrPrevValues = ColnEntVar(i)("INNERTEXT")
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add(StrPrevValues + ItemValue, "INNERTEXT", Nothing, Nothing)
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT", Nothing, Nothing)
                    End If
                End If
            Next
        Catch exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns INNERTEXT of the first entry with a matching name. An unknown name returns "", the
    ''' same as an empty value.
    ''' </summary>
    Function FnRtnColValue(ByVal ItemName As String) As String
        Dim i As Integer
        Try
            Dim strReturn As String = ""
            For i = 0 To UBound(ColnEntVar)
                If ColnEntVar(i)("NAME") = ItemName Then
                    strReturn = ColnEntVar(i)("INNERTEXT")
                    Exit For
                End If
            Next
            Return strReturn
        Catch exp As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True when the root ERRMSG has at least one child element named MsgType; otherwise False is
    ''' returned by default. Names are case-sensitive, so callers pass upper-case names. Without an
    ''' ERRMSG root, ObjXN is Nothing and the count call throws.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim ObjXN As XmlNode
        Dim ObjXD As New XmlDocument
        Dim Count As Integer
        Try
            ' With the resolver set to Nothing, LoadXml fetches no external DTDs or entities.
            ObjXD.XmlResolver = Nothing
            ObjXD.LoadXml(StrXML)
            ObjXN = ObjXD.SelectSingleNode("ERRMSG")
            Count = ObjXN.SelectNodes(MsgType).Count
            If Count > 0 Then Return True
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies the text of ERRMSG/MSGBOXSET's BTNTYPE, DEFFOCUS and DEFEVENT into the ByRef
    ''' arguments. The element indexer picks the first child with that name.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim objXEl As XmlElement
            objXEl = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = objXEl("BTNTYPE").InnerText
            StrDefFocus = objXEl("DEFFOCUS").InnerText
            StrDefEvent = objXEl("DEFEVENT").InnerText
            objXEl = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds the client message box from the XML in StrRtnErrMsg. An explicit MSGBOXSET wins.
    ''' Otherwise the action picks the buttons: an action not listed leaves them unset. The message
    ''' is kept in ViewState for btnHdnErrMsg_ServerClick, which reads it after the user answers.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim ObjXN As XmlNode
        Dim ObjXD As New XmlDocument
        Dim ErrMsg As String
        Dim strScrType As String
        Dim DefFocus, DefEvent, BtnType As String
        Try
            ObjXD.XmlResolver = Nothing
            ObjXD.LoadXml(StrRtnErrMsg)
            ObjXN = ObjXD.SelectSingleNode("ERRMSG")
            If ObjXN.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(ObjXD, BtnType, DefFocus, DefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "E", "PB", "Z"
                        BtnType = "ok"
                        DefFocus = "ok"
                        DefEvent = "ok"
                    Case "C", "A"
                        ' A business-rule exception on save (C) or add (A) becomes a yes/no
                        ' question. A "yes" answer returns through btnHdnErrMsg_ServerClick with
                        ' "Y", which reruns the action with override allowed.
                        Dim IsValMsgPresent As Boolean = FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions"))
                        If IsValMsgPresent Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", " Do You Want to Continue? ")
                            BtnType = "yesno"
                            DefFocus = "yes"
                            DefEvent = "no"
                        Else
                            BtnType = "ok"
                            DefFocus = "ok"
                            DefEvent = "ok"
                        End If
                End Select
            End If
            ' Action "E" with an empty MSGVALUE shows no dialog and only reloads the fields from
            ' the dataset.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode escapes quotes so the XML can sit inside the
                ' single-quoted script argument.
                ErrMsg = "<SCRIPT language='javascript'>FnDispMsg('" + HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) + "','','','" + BtnType + "', 'Alert',true,'" + DefFocus + "','" + DefEvent + "');"
                ' After a toolbar action, a Process message also calls FnAfterTBaction. ScrType
                ' comes from ViewState first, else "Y" when a child page is pending, else "N".
                If AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then
                    If Me.ViewState("ScrType") <> Nothing Then strScrType = ViewState("ScrType") Else If blnHasChildPage Then strScrType = "Y" Else strScrType = "N"
                    HdnScrType.Value = Trim(strScrType)
                    ErrMsg = ErrMsg & "FnAfterTBaction('" & Trim(strScrType) & "');"
                ElseIf FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                    ' A Validations message puts the toolbar back to the action before the failed
                    ' one and rebuilds the buttons for that screen type.
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    If Me.ViewState("ScrType") <> Nothing Then strScrType = ViewState("ScrType") Else If blnHasChildPage Then strScrType = "Y" Else strScrType = "N"
                    HdnScrType.Value = Trim(strScrType)
                    ErrMsg = ErrMsg & "objTB.Build('" & Trim(strScrType) & "');" & "objTB.fnChangeTBBtn('" & Trim(strScrType) & "');"
                End If
                ErrMsg = ErrMsg & "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", ErrMsg)
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces the content of the first TagName element with the current MSGVALUE text followed by
    ''' value. With MSGVALUE "Limit exceeded." the result is "Limit exceeded. Do You Want to
    ''' Continue? ". The whole document is returned as a string. InnerXml parses value as markup, so
    ''' it must be well-formed.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim doc As New XmlDocument

            doc.XmlResolver = Nothing
            doc.LoadXml(XMLStr)
            Dim element As XmlElement = doc.GetElementsByTagName(TagName).Item(0)
            element.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return doc.InnerXml
        Catch exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Searches all descendants and returns the first match's InnerXml, so any markup inside is
    ''' kept; "" when there is no match.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim doc As New XmlDocument
            Dim NodeLst As XmlNodeList

            doc.XmlResolver = Nothing
            doc.LoadXml(Str)
            NodeLst = doc.GetElementsByTagName(TagName)
            If NodeLst.Count > 0 Then Return NodeLst.Item(0).InnerXml Else Return ""
        Catch exp As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The index is 1-based: 2 on "10|20|Deposits|A" gives "20", and 5 gives "". Index 0 reads
    ''' element -1 and throws. An empty Value splits into one empty part, so index 1 returns "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim StrArr(4) As String
            StrArr = Split(Value, "|")
            If StrArr.Length >= ForMenuOrScreenOrPathOrRights Then Return StrArr(ForMenuOrScreenOrPathOrRights - 1) Else Return ""
        Catch exp As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the session's UNQID, which Page_Load sets to the session ID, with the screen and key
    ''' fields to objUIFunctions.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim StrUnqId As String = Session("UNQID")
            Return objUIFunctions.FnGetUnAuthorizedId(StrUnqId, ScrId, KeyFields)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the hidden value part by part, taking each query-string parameter when present and
    ''' the old part otherwise. Old "10|20|Deposits|A" with only SCR=30 becomes "10|30|Deposits|A".
    ''' A missing parameter is Nothing, which Visual Basic treats as equal to "".
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim StrPageQry As String = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then HdnPageQryStrVal.Value = Request.QueryString("MID") & "|" Else HdnPageQryStrVal.Value = FnRetPageHdnVal(StrPageQry, 1) & "|"
            If Request.QueryString("SCR") <> "" Then HdnPageQryStrVal.Value += Request.QueryString("SCR") & "|" Else HdnPageQryStrVal.Value += FnRetPageHdnVal(StrPageQry, 2) & "|"
            If Request.QueryString("MPT") <> "" Then HdnPageQryStrVal.Value += Request.QueryString("MPT") & "|" Else HdnPageQryStrVal.Value += FnRetPageHdnVal(StrPageQry, 3) & "|"
            If Request.QueryString("ACR") <> "" Then HdnPageQryStrVal.Value += Request.QueryString("ACR") Else HdnPageQryStrVal.Value += FnRetPageHdnVal(StrPageQry, 4)
            ' HdnStrTag is updated only when the rights part is non-empty; otherwise it keeps its
            ' earlier value.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Ctrl is late-bound, so any object with a Checked property works; True gives "Y", anything
    ''' else "N".
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
        Try
            If Ctrl.Checked = True Then Return "Y" Else Return "N"
        Catch
            Throw
        End Try
    End Function

End Class
