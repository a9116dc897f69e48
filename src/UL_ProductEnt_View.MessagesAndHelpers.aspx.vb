Imports System
Imports WELNONOFRW.clsConvXmlStr
Imports WELNONOFRW.clsSessionVariables
Imports OM_DEPOSITS
Imports DAL_DEPOSITS
Imports TTDataAccess.clsDataAccess
Imports System.Data.SqlClient
Imports TTDateWeb.clsDateFunction
Imports TTText.clsTTTextFunction
Imports Microsoft.VisualBasic
Imports WELNONOFRW.clsCommon
Imports WELNONO.Extentity
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports System.Xml

Partial Public Class UL_ProductEnt_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs a quick-jump search on the text typed into txtGetIt, which is uppercased first. It then
    ''' opens or redirects to the target screen and leaves that screen's entry details in Session.
    ''' FnGetItAction later reads them back.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrSearchItem, StrTmpTbQryStrVal As String
            Dim ColSearchRes As Collection
            StrSearchItem = Request.Form("txtGetIt").ToUpper()
            ColSearchRes = New Collection
            ColSearchRes = objUIFunctions.FnGetItCommon(StrSearchItem, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))

            ' A result of Nothing puts focus back on the search box, and nothing is stored in
            ' Session.
            If IsNothing(ColSearchRes) Then
                SetFocus("txtGetIt")
                Exit Function
            Else
                Session("BtnTriggered") = "btnGetIt"
            End If

            ' Only a HasValues of -1 opens a screen. Any other value falls through with only
            ' BtnTriggered set.
            If ColSearchRes("HasValues") = -1 Then
                ' The hidden value is swapped for the target's
                ' MnuId|ScreenId|MenuPath|AccessRights while the target is opened, and the page's
                ' own value is put back afterwards.
                StrTmpTbQryStrVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = ColSearchRes.Item("MnuId") + "|"
                HdnPageQryStrVal.Value += ColSearchRes.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += ColSearchRes.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += ColSearchRes.Item("AccessRights")

                ' Builds ScrAcronym, ScrType, Mode and KeyFields joined by StrSeperator.
                ' ProcRetKeyFldValFrmSes later takes part 2 (Mode) as the toolbar action and part
                ' 3 (KeyFields) as the product ID.
                Session(ColSearchRes.Item("ScreenId") & "CALLED") = ColSearchRes.Item("ScrAcronym") + StrSeperator
                Session(ColSearchRes.Item("ScreenId") & "CALLED") += ColSearchRes.Item("ScrType") + StrSeperator
                Session(ColSearchRes.Item("ScreenId") & "CALLED") += ColSearchRes.Item("Mode") + StrSeperator
                Session(ColSearchRes.Item("ScreenId") & "CALLED") += ColSearchRes.Item("KeyFields")
                Session(ColSearchRes.Item("ScreenId") & "PrntTlBarAXN") = ColSearchRes.Item("Mode")

                ' With a SplitLength of 1 or less, the page always redirects. Otherwise screen
                ' types EV and N open in a new window from script, and any other type redirects.
                If ColSearchRes.Item("SplitLength") > 1 Then
                    Select Case UCase(ColSearchRes.Item("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", ColSearchRes.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", ColSearchRes.Item("PageType"))
                        Case Else
                            ' Passing False to Redirect does not end the response, so the restore
                            ' of HdnPageQryStrVal below still runs.
                            Response.Redirect(ColSearchRes.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ColSearchRes.Item("PageType"), False)
                End If
                HdnPageQryStrVal.Value = StrTmpTbQryStrVal
            End If
            Exit Function
        Catch
            Throw
        End Try
    End Function

#Region "PL/SQL Result Set Subs & Functions"
    'Function to change the collection values
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        ' ColnEntVar is an array of Collections, each keyed "NAME" and "INNERTEXT". A Collection
        ' item cannot be replaced in place, so INNERTEXT is removed and added again. There is no
        ' Exit For, so every entry with a matching name is updated. An unknown name changes
        ' nothing.
        Try
            Dim Cnt As Integer
            Dim OldValue As Object
            For Cnt = 0 To UBound(ColnEntVar)
                If ColnEntVar(Cnt).Item("NAME") = ItemName Then
                    OldValue = ColnEntVar(Cnt).Item("INNERTEXT")
                    ColnEntVar(Cnt).Remove("INNERTEXT")

                    ' With Append, the new text goes after the old, for example "AB" plus "C"
                    ' gives "ABC".
                    If Append = True Then
                        ColnEntVar(Cnt).Add((OldValue + ItemValue), "INNERTEXT")
                    Else
                        ColnEntVar(Cnt).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    'Function to return the collection values
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        ' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when no entry
        ' matches.
        Try
            Dim Cnt As Integer
            FnRtnColValue = ""
            For Cnt = 0 To UBound(ColnEntVar)
                If ColnEntVar(Cnt).Item("NAME") = ItemName Then
                    FnRtnColValue = ColnEntVar(Cnt).Item("INNERTEXT")
                    Exit For
                End If
            Next
        Catch
            Throw
        End Try
    End Function
#End Region

    'Function to check whether the message type exist in the message
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        ' Tells whether the ERRMSG root holds at least one child element named MsgType. When there
        ' is none, the function's default result of False is returned.
        Dim XmlDom As XmlDocument
        Dim XmlNode As XmlNode
        Dim TotMsg As Integer

        Try
            XmlDom = New XmlDocument
            ' Clearing the resolver stops the loader from fetching external DTDs or entities.
            XmlDom.XmlResolver = Nothing
            XmlDom.LoadXml(StrXML)

            ' The input must have an ERRMSG element at the top, because the count is taken from
            ' that node.
            XmlNode = XmlDom.SelectSingleNode("ERRMSG")
            TotMsg = XmlNode.SelectNodes(MsgType).Count

            If TotMsg > 0 Then
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads the button set, default focus and default event from ERRMSG/MSGBOXSET into the three
    ''' ByRef arguments. All three child elements must be present.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Dim XElmt As System.Xml.XmlElement
        Try
            XElmt = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = XElmt.Item("BTNTYPE").InnerText
            StrDefFocus = XElmt.Item("DEFFOCUS").InnerText
            StrDefEvent = XElmt.Item("DEFEVENT").InnerText
            XElmt = Nothing
        Catch
            Throw
        End Try
    End Function

    'Show MessagePage
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        ' Builds the client script that shows the message held in StrRtnErrMsg. The button set
        ' depends on the toolbar action and on the kinds of message present.
        Dim StrErrMsg As String
        Dim XmlDom As XmlDocument
        Dim XmlNode As XmlNode
        Dim StrBtnType, StrDefFocus, StrDefEvent, StrScrType As String

        Try
            XmlDom = New XmlDocument
            XmlDom.XmlResolver = Nothing
            XmlDom.LoadXml(StrRtnErrMsg)

            XmlNode = XmlDom.SelectSingleNode("ERRMSG")

            ' Explicit MSGBOXSET settings from the message take priority over the defaults chosen
            ' per action below.
            If XmlNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XmlDom, StrBtnType, StrDefFocus, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "E", "PB", "Z"
                        StrBtnType = "ok"
                        StrDefFocus = "ok"
                        StrDefEvent = "ok"
                    ' For actions C and A, business-rule exceptions turn the box into a yes/no
                    ' question with "no" as the default event. An action not listed leaves all
                    ' three settings empty.
                    Case "C", "A"
                        If FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions")) Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", " Do You Want to Continue? ")
                            StrBtnType = "yesno"
                            StrDefFocus = "yes"
                            StrDefEvent = "no"
                        Else
                            StrBtnType = "ok"
                            StrDefFocus = "ok"
                            StrDefEvent = "ok"
                        End If
                End Select
            End If

            ' For action E with an empty MSGVALUE, no message box is shown and the data is
            ' reloaded instead.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                Call FnRetriveFromDs()
            Else
                ' JavaScriptStringEncode keeps quotes or line breaks in the XML from ending the
                ' single-quoted script literal.
                StrErrMsg = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & StrBtnType & "', 'Alert',true,'" & StrDefFocus & "','" & StrDefEvent & "');"
                ' After a toolbar action, a Process message also calls FnAfterTBaction. Otherwise,
                ' a Validations message puts ToolTxt back to the action from before the toolbar
                ' click and rebuilds the toolbar.
                If AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then
                    ' The screen type comes from ViewState when it is set. Otherwise it is "Y" or
                    ' "N" depending on blnHasChildPage.
                    If Me.ViewState("ScrType") <> Nothing Then
                        StrScrType = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            StrScrType = "Y"
                        Else
                            StrScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrErrMsg += "FnAfterTBaction('" & Trim(StrScrType) & "');"
                Else
                    If FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                        ToolTxt.Value = Me.ViewState("PreTBAction")

                        If Me.ViewState("ScrType") <> Nothing Then
                            StrScrType = Me.ViewState("ScrType")
                        Else
                            If blnHasChildPage Then
                                StrScrType = "Y"
                            Else
                                StrScrType = "N"
                            End If
                        End If
                        HdnScrType.Value = Trim(StrScrType)
                        StrErrMsg += "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
                    End If
                End If
                StrErrMsg += "</SCRIPT>"

                RegisterStartupScript("ErrorMsg", StrErrMsg)
                ' The final message is kept in ViewState so that it is still available on the next
                ' postback.
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the first TagName element to the current MSGVALUE text followed by value. Since
    ''' FnShowMsgPage passes MSGVALUE, the text is appended, so "Rate low" becomes "Rate low Do You
    ''' Want to Continue? ". Because InnerXml is set, value is parsed as markup.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Dim XmlDom As XmlDocument
        Dim ElemXml As System.Xml.XmlElement

        Try
            XmlDom = New XmlDocument
            XmlDom.XmlResolver = Nothing
            XmlDom.LoadXml(XMLStr)

            ElemXml = CType(XmlDom.GetElementsByTagName(TagName).Item(0), XmlElement)

            ElemXml.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value

            Return XmlDom.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element named TagName anywhere in the document, or ""
    ''' when there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Dim XmlDom As XmlDocument
        Dim xnList As XmlNodeList

        Try
            XmlDom = New XmlDocument
            XmlDom.XmlResolver = Nothing
            XmlDom.LoadXml(Str)

            xnList = XmlDom.GetElementsByTagName(TagName)
            If xnList.Count > 0 Then
                Return xnList(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Picks one part of a "|" separated value by a 1-based position. For example, "10|20|P|R" with
    ''' position 2 gives "20". A position past the last part gives "".
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim arrValues(4) As String
        Try
            arrValues = Split(Value, "|")
            If arrValues.Length >= ForMenuOrScreenOrPathOrRights Then
                Return arrValues(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function

    '(for avoiding uniqueness flag)
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        ' The session's UNQID is passed along with the screen ID and key fields.
        Dim strUNQID As String
        Try
            strUNQID = Session("UNQID")
            Return objUIFunctions.FnGetUnAuthorizedId(strUNQID, ScrId, KeyFields)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as MID|SCR|MPT|ACR. A non-empty query-string value replaces only
    ''' its own part and the rest are kept from the old value. For example, "10|20|P|R" with SCR=30
    ''' becomes "10|30|P|R".
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim StrTmpHdnValues As String
            StrTmpHdnValues = HdnPageQryStrVal.Value

            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrTmpHdnValues, 1) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrTmpHdnValues, 2) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrTmpHdnValues, 3) & "|"
            End If

            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(StrTmpHdnValues, 4)
            End If

            ' HdnStrTag is updated only when the fourth part is non-empty, so an earlier tag
            ' survives a blank one.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
        Catch
            Throw
        End Try
    End Function

#Region "Dates Conversion Formatting"
    ''' <summary>
    ''' Reads Checked late-bound, so any control with a Checked property works. It maps to "Y" or
    ''' "N".
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            If Ctrl.Checked = True Then
                Return "Y"
            Else
                Return "N"
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only an exact "Y" checks the control. "y", "" or any other value unchecks it.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Turns DBNull into "" for String, or into 0 for the numeric type names, which comes back as
    ''' "0". Any other type name leaves DBNull as it is. Line breaks are then removed and the value
    ''' is trimmed and returned as a string.
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then
                        strValue = 0
                    End If
            End Select
            'Remove if string contains \n or \r
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(CStr(strValue))
        Catch
            Throw
        End Try
    End Function

#Region "New Function"
    ''' <summary>
    ''' CHILD missing or "NO" clears IsChildPage, and "YES" sets it. Any other value leaves
    ''' IsChildPage as it was. The result is copied to ViewState in every case.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            ElseIf Request.QueryString("CHILD") = "YES" Then
                IsChildPage = True
            ElseIf Request.QueryString("CHILD") = "NO" Then
                IsChildPage = False
            End If
            Me.ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Runs only when both Session keys written by FnGetIt for this screen ID exist. The Mode
    ''' stored there becomes evOprtnTag, and the CALLED string is parsed for the action and product
    ''' ID.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim StrScrId As String
            StrScrId = Me.FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(StrScrId + "PrntTlBarAXN") Is Nothing AndAlso Not Session(StrScrId + "CALLED") Is Nothing Then
                Me.FnChangeColValues("evOprtnTag", Session(StrScrId + "PrntTlBarAXN"))
                ProcRetKeyFldValFrmSes(Session(StrScrId + "CALLED"))
            End If
        Catch
            Throw
        End Try
    End Function

End Class
