Imports System.Math
Imports System.Xml
Imports System.DBNull
Imports System.Convert
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.DataGrid
Imports System.Web.UI.Page
Imports System.Web.Security
Imports System.Web.HttpServerUtility
Imports System.Web.HttpApplication
Imports System.Web.HttpApplicationState
Imports System.Web.HttpResponse
Imports System.Web.HttpRequest
Imports System.Web.SessionState.HttpSessionState
Imports System.Data.Common
Imports System.Data.SqlClient
Imports TTSExt
Imports TReportDatatxt
Imports SubReportCL
Imports TReportsExt
Imports TReportHeaderTxt
Imports TReportFooterTxtFn
Imports TReportsDateFunc
Imports TReportOtherFunc
Imports TRLevelBreak
Imports TTReportSum
Imports System.Web.UI.WebControls.CheckBoxList
Imports Microsoft.VisualBasic
Imports Localization
Imports System.Collections.Generic
Imports TTaxCal
Imports WELNONOFRW.FRW
Imports TTCalC

Partial Public Class UL_PrdIRDetail_Add
    Inherits System.Web.UI.Page

#Region "Local Variables"
    'Variables for Class

#End Region

#Region "Local Procedure"
    ''' <summary>
    ''' Handles the get-draft (G), history (H) and get-unauthorised (U) toolbar codes. The branch is
    ''' chosen from the trimmed ToolTxt value, not from Action. Each branch writes an audit entry
    ''' unless blnFrmShowMsg is True, then looks at the operation tag. In view mode ("V") it records
    ''' the code under the screen's CALLED session key, saves state and redirects to StrAddPageName.
    ''' Otherwise it runs the matching fetch procedure on this page and saves state after it. Any
    ''' other ToolTxt value does nothing.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            ' The four menu values are read once up front because every redirect below rebuilds
            ' its query string from them.
            Dim StrMnuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID)
            Dim StrScreen As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID)
            Dim StrMPT As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUPATH)
            Dim StrRights As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.ACCESSRIGHT)
            If ToolTxt.Value.Trim = "G" Then
                If blnFrmShowMsg = False Then
                    ' The audit entry names the action GetDraft; the History and GetUnauthorised
                    ' branches log the same way.
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                End If
                ' In view mode the code is handed to the add page instead of being run here. The
                ' CALLED key is prefixed with the screen ID, so the add page reads only its own
                ' request.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(StrScreen & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    ' Storage and session are written before the redirect so that the add page's
                    ' Page_Load can restore the entity collection and dataset with the new G tag.
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Redirect with False does not end the response, so the rest of this
                        ' request still runs. CHILD=YES lets FnVerifyChildPage on the target page
                        ' set IsChildPage.
                        Response.Redirect(StrAddPageName & "?ACR=" & StrRights & "&MID=" & StrMnuId & "&SCR=" & StrScreen & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrRights & "&MID=" & StrMnuId & "&SCR=" & StrScreen & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' The tag is set before ProcGetDraftAction so the fetch request carries G.
                    ' State is saved afterwards so it holds the fetched values.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "History")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' Same hand-off to the add page as the draft branch, with H as the code.
                    Session.Add(StrScreen & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrRights & "&MID=" & StrMnuId & "&SCR=" & StrScreen & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrRights & "&MID=" & StrMnuId & "&SCR=" & StrScreen & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ' History values are fetched on this page under the H tag, then state is
                    ' saved.
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg = False Then
                    objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.MNUID), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                End If
                If FnRtnColValue("evOprtnTag") = "V" Then
                    ' Same hand-off to the add page as the draft branch, with U as the code.
                    Session.Add(StrScreen & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & StrRights & "&MID=" & StrMnuId & "&SCR=" & StrScreen & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & StrRights & "&MID=" & StrMnuId & "&SCR=" & StrScreen & "&MPT=" & StrMPT & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ' Unauthorised values are fetched on this page under the U tag, then state is
                    ' saved.
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If
        Catch
            ' Rethrown unchanged; the page event handlers publish the exception and redirect to
            ' the error page.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Jumps to another screen from the code typed in txtGetIt. The middle tier resolves the code
    ''' for the current screen, user and job role and returns a keyed collection. When nothing
    ''' matches it returns Nothing, and focus goes back to the box.
    ''' </summary>
    Private Function FnGetIt()
        Try
            ' The posted field must be present; its text is upper-cased before the lookup.
            Dim StrGtVal As String = Request.Form("txtGetIt").ToUpper
            Dim ColnGetItRtrned As New Collection
            ColnGetItRtrned = objUIFunctions.FnGetItCommon(StrGtVal, FnRetPageHdnVal(HdnPageQryStrVal.Value, Page_Enum.SCREENID), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(ColnGetItRtrned) Then
                SetFocus("txtGetIt")
                Exit Function
            Else
                ' Page_Load reads this flag on the next non-postback load, then calls
                ' FnGetItAction to restore the key fields.
                Session("BtnTriggered") = "btnGetIt"

                ' -1 means the collection holds a target screen. The hidden value is swapped to
                ' the target's MID|SCR|MPT|ACR for the navigation and put back at the end.
                If ColnGetItRtrned("HasValues") = -1 Then
                    Dim saveHdnPageQryStrVal As String = HdnPageQryStrVal.Value
                    HdnPageQryStrVal.Value = ColnGetItRtrned("MnuId") + "|"
                    HdnPageQryStrVal.Value += ColnGetItRtrned("ScreenId") + "|"
                    HdnPageQryStrVal.Value += ColnGetItRtrned("MenuPath") + "|"
                    HdnPageQryStrVal.Value += ColnGetItRtrned("AccessRights")
                    ' The CALLED value joins acronym, screen type, mode and key fields with
                    ' StrSeperator, so ProcRetKeyFldValFrmSes finds the mode at index 2 and the
                    ' key fields from index 3. For example, acronym A, type EV, mode M and keys P1
                    ' and USD give A,EV,M,P1,USD (separator shown as a comma). That sets the
                    ' product to P1 and the currency to USD and runs action M.
                    Session.Item(ColnGetItRtrned("ScreenId") & "CALLED") = ColnGetItRtrned("ScrAcronym") + StrSeperator
                    Session.Item(ColnGetItRtrned("ScreenId") & "CALLED") += ColnGetItRtrned("ScrType") + StrSeperator
                    Session.Item(ColnGetItRtrned("ScreenId") & "CALLED") += ColnGetItRtrned("Mode") + StrSeperator
                    Session.Item(ColnGetItRtrned("ScreenId") & "CALLED") += ColnGetItRtrned("KeyFields")

                    ' The mode is also stored as the parent toolbar action; FnGetItAction acts
                    ' only when both this key and CALLED exist.
                    Session.Item(ColnGetItRtrned("ScreenId") & "PrntTlBarAXN") = ColnGetItRtrned("Mode")
                    ' For multi-part results, EV and N screens open in a new window through a
                    ' startup script, and EV also passes its type on through evScrType. Any other
                    ' type, and any single-part result, navigates in this window.
                    If ColnGetItRtrned("SplitLength") > 1 Then
                        Select Case UCase(ColnGetItRtrned("ScrType"))
                            Case "EV"
                                Session("evScrType") = "EV"
                                RegisterStartupScript("OpenNewWindow", ColnGetItRtrned("PageType"))
                            Case "N"
                                RegisterStartupScript("OpenNewWindow", ColnGetItRtrned("PageType"))
                            Case Else
                                Response.Redirect(ColnGetItRtrned("PageType"), False)
                        End Select
                    Else
                        Response.Redirect(ColnGetItRtrned("PageType"), False)
                    End If

                    ' Put back because Redirect with False lets this page finish rendering, which
                    ' should use its own values.
                    HdnPageQryStrVal.Value = saveHdnPageQryStrVal
                End If
            End If
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Sets the INNERTEXT of every entry in ColnEntVar whose NAME matches, not just the first. With
    ''' Append the new text follows the old, so "AB" plus "C" becomes "ABC". When no entry matches,
    ''' nothing changes. ColnEntVar must already be loaded.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim IntCnt As Integer
            For IntCnt = 0 To UBound(ColnEntVar)
                Dim MCollection As Object
                If ColnEntVar(IntCnt)("NAME") = ItemName Then
                    MCollection = ColnEntVar(IntCnt)("INNERTEXT")
                    ' A Collection item cannot be replaced in place, so it is removed and added
                    ' again under the same key.
                    ColnEntVar(IntCnt).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(IntCnt).Add((MCollection + ItemValue), "INNERTEXT")
                    Else
                        ColnEntVar(IntCnt).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when no entry
    ''' matches or ColnEntVar is not loaded, so callers can compare with "" or take Left(…, 1)
    ''' without a null check.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            Dim IntCnt As Integer
            If Not IsNothing(ColnEntVar) Then
                For IntCnt = 0 To UBound(ColnEntVar)
                    If ColnEntVar(IntCnt)("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(IntCnt)("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the ERRMSG root of StrXML has at least one direct child named MsgType;
    ''' otherwise the function's default False comes back. Callers pass upper-case names such as
    ''' BREXCEPTIONS, PROCESS and VALIDATIONS, and XML element names match case-sensitively.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XmlDoc As New XmlDocument
            XmlDoc.LoadXml(StrXML)
            Dim ChildNode As XmlNode = XmlDoc.SelectSingleNode("ERRMSG")
            Dim iCount As Integer = ChildNode.SelectNodes(MsgType).Count
            If iCount > 0 Then FnIsMsgTypeExist = True
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the button type, default focus and default event from ERRMSG/MSGBOXSET into the ByRef
    ''' arguments. All three child elements must exist.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim XNode As XmlElement = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = XNode.Item("BTNTYPE").InnerText
            StrDefFocus = XNode.Item("DEFFOCUS").InnerText
            StrDefEvent = XNode.Item("DEFEVENT").InnerText
            XNode = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns the message XML in StrRtnErrMsg into a client FnDispMsg call. Button settings come
    ''' from the XML's MSGBOXSET when it has one, otherwise from Action. After a toolbar action,
    ''' process messages advance the toolbar; validation messages roll it back. The message is then
    ''' kept in ViewState.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim XNode As XmlNode
            Dim strCall As String
            Dim StrDefEvent, StrDefFocus, StrBtnType As String, Msg As String

            Dim XmlDoc As New XmlDocument
            XmlDoc.LoadXml(StrRtnErrMsg)

            XNode = XmlDoc.SelectSingleNode("ERRMSG")
            If XNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XmlDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D"
                    ' Informational actions get a single OK button.
                    Case "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' On C, A or E, a business-rule exception appends the P038 resource text
                        ' to the message and asks yes/no. Focus goes to yes, but the default event
                        ' is no.
                        If FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions")) Then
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
                        ' On CN, only a page with child pages asks yes/no; the P039 text is passed
                        ' as a separate message argument.
                        If blnHasChildPage = True Then
                            Msg = objTdll.FNReadResource("P039", strlang, "MSG")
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

            ' An edit with no message text shows no box and just redisplays the dataset. And
            ' evaluates both sides, so the tag is read for every action.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' Each value is JavaScript-encoded because it sits inside a single-quoted script
                ' literal.
                strCall = "<SCRIPT language='javascript'>FnDispMsg('" & System.Web.HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & System.Web.HttpUtility.JavaScriptStringEncode(StrBtnType) & "', 'Alert',true,'" & System.Web.HttpUtility.JavaScriptStringEncode(StrDefFocus) & "','" & System.Web.HttpUtility.JavaScriptStringEncode(StrDefEvent) & "','" & System.Web.HttpUtility.JavaScriptStringEncode(Msg) & "');"

                ' The screen type comes from ViewState when it is set, otherwise Y or N by
                ' blnHasChildPage. It is written to HdnScrType for the client.
                If (AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process"))) = True Then
                    Dim ScrTp As String
                    If Not Me.ViewState("ScrType") = Nothing Then
                        ScrTp = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then ScrTp = "Y" Else ScrTp = "N"
                    End If
                    HdnScrType.Value = Trim(ScrTp)
                    strCall += "FnAfterTBaction('" & Trim(ScrTp) & "');"
                ElseIf FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                    ' On a validation message the toolbar goes back to the action saved before
                    ' this one and is rebuilt on the client.
                    ToolTxt.Value = Me.ViewState("PreTBAction")
                    Dim ScrTp As String
                    If Not Me.ViewState("ScrType") = Nothing Then
                        ScrTp = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then ScrTp = "Y" Else ScrTp = "N"
                    End If
                    HdnScrType.Value = Trim(ScrTp)
                    strCall += "objTB.Build('" & Trim(ScrTp) & "');"
                    strCall += "objTB.fnChangeTBBtn('" & Trim(ScrTp) & "');"
                End If
                strCall += "</SCRIPT>"
                ' Registered under one key, so a second registration in the same request is
                ' ignored.
                Me.RegisterStartupScript("ErrorMsg", strCall)
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces the inner XML of the first TagName element with the current MSGVALUE text followed
    ''' by value, then returns the whole document. With TagName MSGVALUE this appends, so "Rule
    ''' failed." plus "Proceed?" gives "Rule failed.Proceed?". The value is set as markup, not as
    ''' escaped text.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim doc As New XmlDocument
            doc.LoadXml(XMLStr)
            Dim elemRoot As XmlElement = DirectCast(doc.GetElementsByTagName(TagName).Item(0), XmlElement)
            elemRoot.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return doc.InnerXml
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
            Dim doc As New XmlDocument
            doc.LoadXml(Str)
            Dim itemList As XmlNodeList = doc.GetElementsByTagName(TagName)
            If itemList.Count > 0 Then
                Return itemList.Item(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits the pipe-separated value and returns the field at a 1-based position. For
    ''' "10|20|Path|RW", position 2 gives "20". A position past the last field gives "". Positions
    ''' must be 1 or more, as the Page_Enum values are.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim SavArr(4) As String
            SavArr = Split(Value, "|")
            If SavArr.Length < ForMenuOrScreenOrPathOrRights Then
                Return ""
            Else
                Return SavArr(ForMenuOrScreenOrPathOrRights - 1)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the session's UNQID, which Page_Load sets to the session ID, together with the screen
    ''' and key fields to the UI helper, and returns its result.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim strTmpUnqID As String = Session("UNQID")
            Return objUIFunctions.FnGetUnAuthorizedId(strTmpUnqID, ScrId, KeyFields)
        Catch
            Throw
        End Try
    End Function
#End Region

End Class
