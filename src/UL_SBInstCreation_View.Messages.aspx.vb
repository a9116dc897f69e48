Imports WELNONOFRW.FRW.TTDeveloper
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml

Partial Class UL_SBInstCreation_View
    Inherits System.Web.UI.Page
    'Declaration of the Classes

    'Code added on 7-Sep-2005 for CH_ Child Screen Button

    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' FnRetPageHdnVal reads the hidden value as "menu|screen|path|rights". These four parts
        ' are used both for the audit entry and to rebuild the query string when the page
        ' redirects. Actions other than G, H and U fall through the Select and do nothing.
        Try
            Dim MnuID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            Dim ScrID As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Dim MPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            Dim ACR As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            Select Case ToolTxt.Value.Trim()
                Case "G"
                    ' When the call comes back after a message box, blnFrmShowMsg is True and no
                    ' second audit entry is written for the same action.
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    ' The "V" tag marks a return from the View Audit Trail. The page redirects to
                    ' StrAddPageName instead of running the action here. The branches for H and U
                    ' below follow the same pattern with their own letter and action.
                    If FnRtnColValue("evOprtnTag") = "V" Then  ' After return from the View Audit Trail
                        ' The chosen letter is stored under the screen id plus "CALLED".
                        ' Page_PreRender removes this key after the target page's first load.
                        Session.Add(ScrID & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", "G")
                        ' The entity collection and dataset are stored before the redirect so that
                        ' the target page can read them from storage in its Page_Load.
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            ' Passing False to Redirect lets the current request finish instead of
                            ' ending it at this point. Child pages add CHILD=YES to the query
                            ' string.
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MnuID & "&SCR=" & ScrID & "&MPT=" & MPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MnuID & "&SCR=" & ScrID & "&MPT=" & MPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "G")
                        ' The operation tag is changed before ProcGetDraftAction runs, and the
                        ' updated state is stored afterwards.
                        ProcGetDraftAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                Case "H"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then  ' After return from the View Audit Trail
                        Session.Add(ScrID & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", "H")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MnuID & "&SCR=" & ScrID & "&MPT=" & MPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MnuID & "&SCR=" & ScrID & "&MPT=" & MPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "H")
                        ProcGetHistoryAction()
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                    End If
                Case "U"
                    If Not blnFrmShowMsg Then
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then  ' After return from the View Audit Trail
                        Session.Add(ScrID & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", "U")
                        AsgnEntColintoStorage()
                        AsgnDsfldsintoSession()
                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MnuID & "&SCR=" & ScrID & "&MPT=" & MPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & ACR & "&MID=" & MnuID & "&SCR=" & ScrID & "&MPT=" & MPath & "&SCRTYP=" & StrScrType, False)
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
    ''' The typed code is upper-cased, so lookups do not depend on case. For example, "ab12" is sent
    ''' as "AB12".
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim txtGetItVal As String = Request.Form("txtGetIt").ToUpper()
            Dim ColGetItDetails As New Collection
            ColGetItDetails = objUIFunctions.FnGetItCommon(txtGetItVal, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            ' A Nothing result marks an unknown entry. Focus returns to the text box, and nothing
            ' else changes.
            If IsNothing(ColGetItDetails) Then 'If invalid item entered in GetIt textbox
                SetFocus("txtGetIt")
                Exit Function
            End If

            ' Page_Load on the next first load sees this marker, removes it and calls
            ' FnGetItAction.
            Session("BtnTriggered") = "btnGetIt"

            ' A HasValues of -1 marks a valid record. Other values leave the page as it is.
            If ColGetItDetails.Item("HasValues") = -1 Then 'Valid record entered in gettxtIt box
                ' The hidden query value is swapped for the target screen's four parts while the
                ' navigation is set up, then restored at the end of this block.
                Dim StrSavedQryStr As String = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = ColGetItDetails.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += ColGetItDetails.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += ColGetItDetails.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += ColGetItDetails.Item("AccessRights")
                ' The CALLED entry joins the acronym, screen type, mode and key fields, in that
                ' order, with StrSeperator between them.
                Session.Item(ColGetItDetails.Item("ScreenId") & "CALLED") = ColGetItDetails.Item("ScrAcronym") + StrSeperator 'variable added to retain the screen acronym
                Session.Item(ColGetItDetails.Item("ScreenId") & "CALLED") += ColGetItDetails.Item("ScrType") + StrSeperator 'Variable added to retain the screen type
                Session.Item(ColGetItDetails.Item("ScreenId") & "CALLED") += ColGetItDetails.Item("Mode") + StrSeperator 'Variable added to retain the screen mode
                Session.Item(ColGetItDetails.Item("ScreenId") & "CALLED") += ColGetItDetails.Item("KeyFields") 'Variable added to retain the record details
                ' The mode becomes the parent toolbar action for the target screen. Page_Load
                ' reads it back under the screen id plus "PrntTlBarAXN".
                Session.Item(ColGetItDetails.Item("ScreenId") & "PrntTlBarAXN") = ColGetItDetails.Item("Mode")
                ' When SplitLength is more than 1, types EV and N register PageType as a startup
                ' script. Any other type uses PageType as a redirect URL.
                If (ColGetItDetails.Item("SplitLength") > 1) Then
                    Select Case UCase(ColGetItDetails.Item("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", ColGetItDetails.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", ColGetItDetails.Item("PageType"))
                        Case Else
                            Response.Redirect(ColGetItDetails.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ColGetItDetails.Item("PageType"), False)
                End If
                HdnPageQryStrVal.Value = StrSavedQryStr
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Every entry whose NAME matches is updated, not only the first. A VB Collection has no way to
    ''' replace an item by key, so INNERTEXT is removed and added again. With Append, for example,
    ''' "A" followed by "B" gives "AB".
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim i As Int32
            Dim ExtValue As Object

            For i = 0 To UBound(ColnEntVar)
                If ColnEntVar(i).Item("NAME") = ItemName Then
                    ExtValue = ColnEntVar(i).Item("INNERTEXT")
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append Then
                        ColnEntVar(i).Add(ExtValue + ItemValue, "INNERTEXT", Nothing, Nothing)
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT", Nothing, Nothing)
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The INNERTEXT of the first matching entry is returned. If there is no match, or ColnEntVar
    ''' is Nothing, the result is "".
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            If Not IsNothing(ColnEntVar) Then
                Dim Count As Int32
                For Count = 0 To UBound(ColnEntVar)
                    If ColnEntVar(Count).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(Count).Item("INNERTEXT")
                        Exit Function
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The count is taken only over direct children of the ERRMSG root that are named MsgType. If
    ''' there are none, the result stays at its default of False.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New XmlDocument
            XDoc.LoadXml(StrXML)
            Dim xPnParent As XmlNode
            xPnParent = XDoc.SelectSingleNode("ERRMSG")
            Dim intCount As Integer
            intCount = xPnParent.SelectNodes(MsgType).Count
            If intCount > 0 Then FnIsMsgTypeExist = True
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The three ByRef outputs are filled from the BTNTYPE, DEFFOCUS and DEFEVENT children of
    ''' ERRMSG/MSGBOXSET.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As System.Xml.XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Try
            Dim xPnMsgbox As XmlElement
            xPnMsgbox = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = xPnMsgbox.Item("BTNTYPE").InnerText
            StrDefFocus = xPnMsgbox.Item("DEFFOCUS").InnerText
            StrDefEvent = xPnMsgbox.Item("DEFEVENT").InnerText
            xPnMsgbox = Nothing
        Catch
            Throw
        End Try
    End Function

    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        '=======================================================================================================
        ' for displaying the error messages
        '=======================================================================================================
        Try
            ' StrRtnErrMsg must be XML with an ERRMSG root. The button type, default focus and
            ' default event start unset. Actions that no case below matches leave them unset, and
            ' they are then added to the script as empty text.
            Dim XDoc As New XmlDocument, xPnParent As XmlNode, ScrMessage As String, StrBtnType As String, StrDefEvent As String, StrDefFocus As String
            XDoc.LoadXml(StrRtnErrMsg)
            xPnParent = XDoc.SelectSingleNode("ERRMSG")
            'If MsgBox settings are available set the same else call the FnGetRecordMode Function
            If xPnParent.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, StrBtnType, StrDefFocus, StrDefEvent)
            Else

                Select Case Action
                    ' Any MSGBOXSET element in the message overrides these per-action defaults.
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A", "E"
                        ' To check whether "BRExceptions" type of message comes from BL.
                        Dim blnHasExceptionsMsg As Boolean
                        ' A BRExceptions message on a C, A or E action becomes a yes/no question.
                        ' The resource text P038 is added to MSGVALUE. A "Y" answer then lets
                        ' btnHdnErrMsg_ServerClick rerun the action with an override.
                        blnHasExceptionsMsg = FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions"))
                        If blnHasExceptionsMsg Then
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
                        ' This Error message is for ChildScreens
                        If blnHasChildPage Then
                            ' Only child screens get the extra ScrMessage from resource P039. It
                            ' is passed as the last argument to FnDispMsg.
                            ScrMessage = objTdll.FNReadResource("P039", strlang, "MSG")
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
            ' An E action whose message has an empty MSGVALUE shows nothing. The form is simply
            ' refilled from the dataset.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
                Exit Function
            End If
            Dim StrScript As String
            ' The message is JavaScript-encoded because it is placed inside single quotes in the
            ' generated call.
            StrScript = "<SCRIPT language='javascript'>FnDispMsg('" & System.Web.HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" + StrBtnType + _
            "', 'Alert',true,'" + StrDefFocus + "','" + StrDefEvent + "','" + ScrMessage + "');"


            ' The screen type comes from ViewState("ScrType") first. Otherwise it is "Y" for a
            ' page with a child page and "N" for any other page. A Process message after a toolbar
            ' action hands that type to FnAfterTBaction.
            If AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then
                Dim StrScrTyp As String
                If ViewState("ScrType") <> Nothing Then
                    StrScrTyp = ViewState("ScrType")
                ElseIf blnHasChildPage Then
                    StrScrTyp = "Y"
                Else
                    StrScrTyp = "N"
                End If
                HdnScrType.Value = Trim(StrScrTyp)
                StrScript = StrScript & "FnAfterTBaction('" & Trim(StrScrTyp) & "');"
            ElseIf FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                ToolTxt.Value = ViewState("PreTBAction")
                Dim StrScrTyp As String
                If ViewState("ScrType") <> Nothing Then
                    StrScrTyp = ViewState("ScrType")
                ElseIf blnHasChildPage Then
                    StrScrTyp = "Y"
                Else
                    StrScrTyp = "N"
                End If
                HdnScrType.Value = Trim(StrScrTyp)
                StrScript = StrScript & "objTB.Build('" & Trim(StrScrTyp) & "');objTB.fnChangeTBBtn('" & Trim(StrScrTyp) & "');"
            End If

            StrScript = StrScript & "</SCRIPT>"

            ' This fixed key registers at most one error script per request.
            RegisterStartupScript("ErrorMsg", StrScript)

            'store the message in the view state which will be again displayed when the page refreshes after error message
            ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Whatever TagName is, the first element with that name is given the current MSGVALUE text
    ''' followed by value. For example, "Limit exceeded." and " Continue?" give "Limit exceeded.
    ''' Continue?".
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XDoc As New XmlDocument, Node As XmlElement
            XDoc.LoadXml(XMLStr)
            Node = XDoc.GetElementsByTagName(TagName).Item(0)
            ' Because InnerXml is assigned, value is parsed as markup, not as plain text.
            Node.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            Return XDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The search covers the whole document, not only the root's children. It returns the inner XML
    ''' of the first match, or "" when nothing matches.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XDoc As New XmlDocument, NdLst As XmlNodeList
            XDoc.LoadXml(Str)
            NdLst = XDoc.GetElementsByTagName(TagName)
            If NdLst.Count > 0 Then Return NdLst(0).InnerXml Else Return ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The position is 1-based. For "M01|S05|P|R" with position 2, the result is "S05". A value
    ''' with fewer parts than the position gives "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Int32) As String
        Try
            Dim SplitVal(4) As String
            SplitVal = Split(Value, "|")
            If SplitVal.Length >= ForMenuOrScreenOrPathOrRights Then
                Return SplitVal(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The unique id is the one that Page_Load copies from Session.SessionID into Session("UNQID").
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim strTempUniqueId As String = Session("UNQID")
            Return objUIFunctions.FnGetUnAuthorizedId(strTempUniqueId, ScrId, KeyFields)
        Catch
            Throw
        End Try
    End Function
End Class
