' Serves the toolbar, Get-It and message-box actions of an ASP.NET page, keeping state in three
' places: the pipe-separated hidden field HdnPageQryStrVal, the array ColnEntVar of collections
' keyed "NAME"/"INNERTEXT", and Session keys built from a screen id plus "CALLED". Toolbar actions
' set the "evOprtnTag" entry through FnChangeColValues and read it back through FnRtnColValue. In
' view mode they redirect to StrAddPageName; otherwise they run in place. Messages arrive as an
' XML string rooted at ERRMSG in StrRtnErrMsg. FnShowMsgPage turns that string into a startup
' script that calls FnDispMsg, using the tag helpers to read and extend it.
#Region " Namespace Imports "

Imports System.Math
Imports System.Convert
Imports Microsoft.VisualBasic
Imports System.Resources
Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpContext

Imports System.Xml

Imports WELNONO.OM_Deposits
Imports WELNONO.DAL_Deposits

Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.FTException
Imports TTDataAccess.TTAgentMapping
Imports TTDataAccess.TTDataAccessLayer
Imports TTDataAccess.TTCurrencyMapping
Imports TTtext
Imports TTDataAccess
Imports TTDateWeb

#End Region

Partial Public Class UL_FRWprdIRDetail_Add
    Inherits System.Web.UI.Page

#Region " Private Member Variables "

#End Region

#Region "Toolbar Action Functions"
    ''' <summary>
    ''' Dispatches on the trimmed ToolTxt value: "G" for draft, "H" for history and "U" for
    ''' unauthorised. Other values do nothing. When blnFrmShowMsg is True, the audit-trail insert is
    ''' skipped, so re-entering from a message box does not audit the action twice.
    ''' </summary>
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        Try
            Dim StrAcr As String
            ' The hidden field holds "menu|screen|path|rights". For "M1|S7|P|R", position 1 gives
            ' "M1" and position 2 gives "S7".
            Dim StrMenuId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)

            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2) 'Get ScrId for ByIndicator
            Dim StrMenuPath As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            StrAcr = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)

            Select Case ToolTxt.Value.Trim
                Case "G"
                    If Not blnFrmShowMsg Then
                        'Insert Audit Trail
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                    End If
                    ' In view mode ("V") the action is not run here. The calling letter is
                    ' recorded under "<ScrId>CALLED", the tag is changed, values are stored, and
                    ' the browser is sent to the add page with the same query parameters. Child
                    ' pages also get CHILD=YES.
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "G")
                        FnChangeColValues("evOprtnTag", "G") 'Change the evOprtnTag value to G(Get it)
                        AsgnEntColintoStorage()

                        'Save the Fld values into Session object and send to ChildPage
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            ' Passing False to Redirect avoids ending the request with a
                            ' ThreadAbortException, so control returns normally through the Try
                            ' block to the caller.
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        ' Outside view mode the tag becomes "G" before ProcGetDraftAction runs, so
                        ' any FnRtnColValue("evOprtnTag") call made during that step sees "G".
                        FnChangeColValues("evOprtnTag", "G") 'Change the evOprtnTag value to G(Get it)
                        ProcGetDraftAction()
                        AsgnEntColintoStorage()

                        'Save the Fld values into Session object
                        AsgnDsfldsintoSession()
                    End If

                ' Follows the same flow as "G" with tag "H", calling ProcGetHistoryAction when not
                ' in view mode.
                Case "H"
                    If Not blnFrmShowMsg Then
                        'Insert Audit Trail
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "H")
                        FnChangeColValues("evOprtnTag", "H") 'Change the evOprtnTag value to H(History)
                        AsgnEntColintoStorage()

                        'Save the Fld values into Session object
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "H") 'Change the evOprtnTag value to H(History)
                        ProcGetHistoryAction()
                        AsgnEntColintoStorage()

                        'Save the Fld values into Session object
                        AsgnDsfldsintoSession()
                    End If
                ' Follows the same flow as "G" with tag "U", calling ProcGetUnauthorised when not
                ' in view mode.
                Case "U"
                    If Not blnFrmShowMsg Then
                        'Insert Audit Trail
                        objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                    End If
                    If FnRtnColValue("evOprtnTag") = "V" Then
                        Session.Add(StrScrId & "CALLED", "U")
                        FnChangeColValues("evOprtnTag", "U") 'Change the evOprtnTag value to U(Unauthorised)
                        AsgnEntColintoStorage()

                        'Save the Fld values into Session object
                        AsgnDsfldsintoSession()

                        If IsChildPage Then
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType & "&CHILD=" & "YES", False)
                        Else
                            Response.Redirect(StrAddPageName & "?ACR=" & StrAcr & "&MID=" & StrMenuId & "&SCR=" & StrScrId & "&MPT=" & StrMenuPath & "&SCRTYP=" & StrScrType, False)
                        End If
                    Else
                        FnChangeColValues("evOprtnTag", "U") 'Change the evOprtnTag value to U(Unauthorised)
                        ProcGetUnauthorised()
                        AsgnEntColintoStorage()

                        'Save the Fld values into Session object
                        AsgnDsfldsintoSession()
                    End If
            End Select
        Catch
            ' A bare Throw rethrows the original exception with its stack intact. The same pattern
            ' is used throughout this class.
            Throw
        End Try
    End Function
#End Region

#Region "GetIt Action Function"
    ''' <summary>
    ''' Looks up the uppercased Get-It text for the current screen, user and job role, then opens
    ''' the screen it resolves to. Request.Form returns Nothing when the field is absent, so ToUpper
    ''' then throws.
    ''' </summary>
    Private Function FnGetIt()
        Try
            Dim StrGetIt As String = Request.Form("txtGetIt").ToUpper
            Dim ArrResult As New Collection
            ArrResult = objUIFunctions.FnGetItCommon(StrGetIt, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole")) 'FnGetItCommon(strWhereFld, PgScrId, evUsrId, evJobRole)
            ' A Nothing result means no navigation happens, and focus returns to the Get-It box.
            If IsNothing(ArrResult) Then
                SetFocus("txtGetIt")
                Exit Function
            End If

            Session("BtnTriggered") = "btnGetIt"

            ' -1 is the integer form of True in Visual Basic, so this branch runs only when the
            ' lookup reports values.
            If ArrResult.Item("HasValues") = -1 Then

                'Hide the Normal Hidd query string by changing its name to keep value for processing in Child Page
                Dim StrPgQrFldVl As String = HdnPageQryStrVal.Value

                'Load the Hidd Value Accordingly
                HdnPageQryStrVal.Value = ArrResult.Item("MnuId") + "|"
                ' The field is rebuilt in the same "menu|screen|path|rights" order that
                ' FnRetPageHdnVal reads. The saved original is put back at the end, so the
                ' rendered page keeps its own values.
                HdnPageQryStrVal.Value += ArrResult.Item("ScreenId") + "|"
                HdnPageQryStrVal.Value += ArrResult.Item("MenuPath") + "|"
                HdnPageQryStrVal.Value += ArrResult.Item("AccessRights")

                ' Under "<ScreenId>CALLED" this stores acronym, type, mode and key fields joined
                ' by StrSeperator, for example "ACR", sep, "N", sep, mode, sep, keys. The toolbar
                ' actions store only a single letter under the same key pattern.
                Session.Item(ArrResult.Item("ScreenId") & "CALLED") = ArrResult.Item("ScrAcronym") + StrSeperator
                Session.Item(ArrResult.Item("ScreenId") & "CALLED") += ArrResult.Item("ScrType") + StrSeperator
                Session.Item(ArrResult.Item("ScreenId") & "CALLED") += ArrResult.Item("Mode") + StrSeperator
                Session.Item(ArrResult.Item("ScreenId") & "CALLED") += ArrResult.Item("KeyFields")

                Session.Item(ArrResult.Item("ScreenId") & "PrntTlBarAXN") = ArrResult.Item("Mode")

                ' With a SplitLength above 1, the types "EV" and "N" register PageType as a
                ' startup script to open a window. "EV" also marks the session screen type. Every
                ' other type, and a SplitLength of 1 or less, redirects to PageType.
                If ArrResult.Item("SplitLength") > 1 Then
                    Select Case UCase(ArrResult.Item("ScrType"))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", ArrResult.Item("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", ArrResult.Item("PageType"))
                        Case Else
                            Response.Redirect(ArrResult.Item("PageType"), False)
                    End Select
                Else
                    Response.Redirect(ArrResult.Item("PageType"), False)
                End If

                'Restore the Original Page QueryString Value 
                HdnPageQryStrVal.Value = StrPgQrFldVl

            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Get/Change Collection Column Values"

    ''' <summary>
    ''' Every entry whose NAME matches is updated, because the loop does not stop at the first hit.
    ''' ColnEntVar must be assigned, because UBound is called on it without a Nothing check.
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim iCount As Integer
            Dim objOldValue As Object

            For iCount = 0 To UBound(ColnEntVar) 'ColnEntVar Defined Globally
                If ColnEntVar(iCount).Item("NAME") = ItemName Then
                    objOldValue = ColnEntVar(iCount).Item("INNERTEXT")
                    ' A VB Collection cannot replace an item in place, so the old value is removed
                    ' and re-added under the same key. Key lookups still find it afterwards.
                    ColnEntVar(iCount).Remove("INNERTEXT")
                    ' With Append, an old value "AB" and ItemValue "C" become "ABC". Without it,
                    ' the value becomes "C".
                    If Append = True Then 'This Variable specifies whether the prev value of named fld need to be appended or replaced in dynamic array
                        ColnEntVar(iCount).Add(objOldValue + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(iCount).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches. It returns "" when the array is
    ''' Nothing or nothing matches, so callers can compare directly against letters such as "V".
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            Dim iCount As Integer
            If Not IsNothing(ColnEntVar) Then
                For iCount = 0 To UBound(ColnEntVar)
                    If ColnEntVar(iCount).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(iCount).Item("INNERTEXT")
                        Exit Function
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Show Msg Box "
    ''' <summary>
    ''' Counts children named MsgType under the root ERRMSG. Callers uppercase the type, as the
    ''' element names are, so "Process" matches a PROCESS element. Without an ERRMSG root, XNode
    ''' is Nothing and the call throws.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Try
            Dim XDoc As New XmlDocument
            ' Clearing the resolver means LoadXml does not fetch external resources referenced by
            ' the message text. Every XML load in this class does the same.
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrXML)
            Dim XNode As XmlNode = XDoc.SelectSingleNode("ERRMSG")
            Dim Count As Integer
            Count = XNode.SelectNodes(MsgType).Count
            ' When no child matches, the function keeps its default result of False.
            If Count > 0 Then
                FnIsMsgTypeExist = True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads BTNTYPE, DEFFOCUS and DEFEVENT from ERRMSG/MSGBOXSET into the ByRef arguments. The
    ''' return value is never set. A missing element leaves XNode or a child as Nothing, and the
    ''' read throws.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String) As Object
        Try
            Dim XNode As XmlElement = XDoc.SelectSingleNode("ERRMSG")("MSGBOXSET")
            StrBtnType = XNode("BTNTYPE").InnerText
            StrDefFocus = XNode("DEFFOCUS").InnerText
            StrDefEvent = XNode("DEFEVENT").InnerText
            XNode = Nothing
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Picks the message-box buttons and then emits the display script. An explicit MSGBOXSET in
    ''' the message overrides the defaults chosen by Action. An Action outside the listed cases
    ''' leaves all three settings as Nothing, which JavaScriptStringEncode turns into empty strings.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Try
            Dim strMsg As String
            Dim strBtnType As String, strDefEvent As String, strDefFocus As String
            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(StrRtnErrMsg)
            Dim XNode As XmlNode
            XNode = XDoc.SelectSingleNode("ERRMSG")
            If XNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, strBtnType, strDefFocus, strDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P" 'Transaction Status Change Msgs no Popup
                        strBtnType = "ok"
                        strDefFocus = "ok"
                        strDefEvent = "ok"
                    Case "C", "A", "E"
                        ' When a C, A or E action returned BREXCEPTIONS, resource text P038 is
                        ' appended to MSGVALUE. The user then gets Yes/No with focus on Yes, while
                        ' the default event is No.
                        If FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions")) Then 'All Errors Shows with Yes/No
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            strBtnType = "yesno"
                            strDefFocus = "yes"
                            strDefEvent = "no"
                        Else
                            strBtnType = "ok"
                            strDefFocus = "ok"
                            strDefEvent = "ok"
                        End If
                    Case "CN" 'When Cancel Button Clicked to set the buttons
                        ' On cancel with a child page, resource text P039 is passed as the extra
                        ' message argument, and Yes is both the focus and the default event.
                        If blnHasChildPage Then
                            strMsg = objTdll.FNReadResource("P039", strlang, "MSG")
                            strBtnType = "yesno"
                            strDefFocus = "yes"
                            strDefEvent = "yes"
                        Else
                            strBtnType = "ok"
                            strDefFocus = "ok"
                            strDefEvent = "ok"
                        End If
                End Select
            End If
            ' An "E" action with an empty MSGVALUE shows no popup. The values are reloaded
            ' instead, and ViewState keeps its previous message.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs() 'Values Need to be Retrieved if there is no value prompted to user
            Else
                ' Each value is escaped with JavaScriptStringEncode, so quotes or line breaks in
                ' the XML cannot end the single-quoted JavaScript literals early.
                Dim strScript As String = "<SCRIPT language='javascript'>" & "FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & HttpUtility.JavaScriptStringEncode(strBtnType) & "', 'Alert',true,'" & HttpUtility.JavaScriptStringEncode(strDefFocus) & "','" & HttpUtility.JavaScriptStringEncode(strDefEvent) & "','" & HttpUtility.JavaScriptStringEncode(strMsg) & "');"
                ' After a toolbar action that produced PROCESS messages, the script calls
                ' FnAfterTBaction with the screen type. The ViewState type is preferred; otherwise
                ' the type is "Y" for a page with a child page and "N" without one.
                If AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then
                    Dim strCurScrType As String
                    ' Comparing with Nothing treats an empty string as Nothing in Visual Basic, so
                    ' a stored "" also falls back to the Y/N default.
                    If ViewState("ScrType") <> Nothing Then
                        strCurScrType = ViewState("ScrType")
                    Else
                        If blnHasChildPage Then
                            strCurScrType = "Y"
                        Else
                            strCurScrType = "N"
                        End If

                    End If
                    HdnScrType.Value = Trim(strCurScrType) 'ScreenType Validation hidd value is to set the screen type on Child Page enter
                    strScript += "FnAfterTBaction('" & Trim(strCurScrType) & "');"
                Else
                    ' When validations failed, ToolTxt is reset to the previous toolbar action, so
                    ' the next postback does not repeat the failed one. The toolbar is then
                    ' rebuilt for the current screen type.
                    If FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) Then
                        ToolTxt.Value = ViewState("PreTBAction")
                        Dim strCurScrType As String
                        If ViewState("ScrType") <> Nothing Then
                            strCurScrType = ViewState("ScrType")
                        Else
                            If blnHasChildPage Then
                                strCurScrType = "Y"
                            Else
                                strCurScrType = "N"
                            End If
                        End If
                        HdnScrType.Value = Trim(strCurScrType) 'ScreenType Validation hidd value is to set the screen type on Child Page enter
                        strScript += "objTB.Build('" & Trim(strCurScrType) & "');objTB.fnChangeTBBtn('" & Trim(strCurScrType) & "');"
                    End If
                End If

                strScript += "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", strScript)
                ' The last message XML is kept in ViewState so it survives the postback.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the first element named TagName to MSGVALUE's current content followed by value. With
    ''' TagName "MSGVALUE", "Err1" plus " Retry?" gives "Err1 Retry?". The result goes through
    ''' InnerXml, so value is parsed as markup, and a missing tag leaves xeResValue Nothing and
    ''' throws.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Try
            Dim XDoc As New XmlDocument
            XDoc.XmlResolver = Nothing
            XDoc.LoadXml(XMLStr)
            Dim xeResValue As XmlElement
            xeResValue = XDoc.GetElementsByTagName(TagName).Item(0) 'The Message Will Be Pushed Inside the "MSGVALUE" Node
            xeResValue.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return XDoc.InnerXml
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Searches the whole document, not just the root's children. It returns the first match's
    ''' InnerXml with any markup kept, or "" when there is no match.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Try
            Dim XDocTras As New XmlDocument
            XDocTras.XmlResolver = Nothing
            XDocTras.LoadXml(Str)
            Dim Nodes As XmlNodeList
            Nodes = XDocTras.GetElementsByTagName(TagName)
            If Nodes.Count > 0 Then
                Return Nodes(0).InnerXml
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Common Functions "

    ''' <summary>
    ''' Takes a 1-based position in the pipe-separated value. For "M|S|P|R", 2 gives "S" and 5 gives
    ''' "". Split replaces the array declared above it, and a position of 0 would index -1 and
    ''' throw.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Try
            Dim Arr(4) As String
            Arr = Split(Value, "|")
            If Arr.Length >= ForMenuOrScreenOrPathOrRights Then
                Return Arr(ForMenuOrScreenOrPathOrRights - 1)
            Else
                Return ""
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Unauthorized Details for ByIndicator"
    ''' <summary>
    ''' Combines the session's UNQID with the screen id and key fields, and returns whatever
    ''' objUIFunctions gives back, untyped.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Try
            Dim StrUnqId As String = Session("UNQID")
            Return objUIFunctions.FnGetUnAuthorizedId(StrUnqId, ScrId, KeyFields)
        Catch
            Throw
        End Try
    End Function

#End Region


End Class
