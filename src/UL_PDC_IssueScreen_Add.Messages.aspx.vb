' Routes toolbar actions, the GetIt jump box and server messages for an ASP.NET page. Screen
' context travels in the hidden field HdnPageQryStrVal as "menu|screen|path|rights", which
' FnRetPageHdnVal reads by position. Entity values live in the ColnEntVar array of keyed
' collections, read by FnRtnColValue and written by FnChangeColValues. FnGHUToolBarAction either
' redirects to the add page or loads draft, history or unauthorised data in place, saving state
' afterwards. FnShowMsgPage parses the ERRMSG XML in StrRtnErrMsg, picks dialog buttons and
' registers a startup script that shows the message and may rebuild the toolbar. Each Catch
' rethrows the error unchanged.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient
Imports System.Web.Security
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Web.Mail
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Collections.ObjectModel
Imports System.Diagnostics.Trace
Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Serialization
Imports Trirand.Web.UI.WebControls
Imports System.Collections.Generic
Imports Newtonsoft.Json
Imports TTDataAccess
Imports WELNONOFRW
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.Common
Imports WELNONOFRW.FRW.TTException
Imports TTDCollection
Imports TTCmnDB
Imports TTDeposits.OM.DAL.DAL_DEPOSITS

Partial Public Class UL_PDC_IssueScreen_Add
    Inherits System.Web.UI.Page


    '**************************************************************************************************/		 
    '  Function		 :	FnGHUToolBarAction																																						
    '	LineId		 :	114																																									
    '**************************************************************************************************
    Private Function FnGHUToolBarAction(ByVal Action As String, Optional ByVal blnFrmShowMsg As Boolean = False)
        ' The branch comes from the hidden ToolTxt value, not from the Action argument, and only
        ' G, H and U do anything. Each branch writes an audit row unless blnFrmShowMsg is True. It
        ' then redirects when the operation tag is "V", and otherwise loads the data on this
        ' request.
        Try
            Dim strAccRights As String
            Dim strMnuId As String
            Dim strScrId As String
            Dim strScrPath As String

            ' Positions 1 to 4 are read here so the redirect can rebuild the same query string for
            ' the add page.
            strMnuId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 1)
            strScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            strScrPath = FnRetPageHdnVal(HdnPageQryStrVal.Value, 3)
            strAccRights = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)


            If ToolTxt.Value.Trim = "G" Then
                If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetDraft")
                ' In view mode the action moves to a fresh request. The session key screenId &
                ' "CALLED" holds the letter for the target page, the tag is switched, and both
                ' stores are saved before the redirect, because this page instance is left behind.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrId & "CALLED", "G")
                    FnChangeColValues("evOprtnTag", "G")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        ' Passing False to Redirect does not end the response, so execution
                        ' returns here and the function finishes normally. CHILD=YES is added only
                        ' for child pages.
                        Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    ' Outside view mode the tag changes to "G" before ProcGetDraftAction runs, and
                    ' both stores are saved afterwards so storage matches the new mode.
                    FnChangeColValues("evOprtnTag", "G")
                    ProcGetDraftAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "H" Then
                If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "History")
                ' Same view-mode split as the draft branch, with the letter H and
                ' ProcGetHistoryAction.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrId & "CALLED", "H")
                    FnChangeColValues("evOprtnTag", "H")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "H")
                    ProcGetHistoryAction()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            ElseIf ToolTxt.Value.Trim = "U" Then
                If blnFrmShowMsg = False Then objAudTrl.FnCallFrmUIInsertAudit(Session("UNQID"), "Screen", Session("evUsrId"), FnRetPageHdnVal(HdnPageQryStrVal.Value, 1), Format(Now.Date, Global_asax.DateFormat), "GetUnauthorised")
                ' Same split again, with the letter U and ProcGetUnauthorised.
                If FnRtnColValue("evOprtnTag") = "V" Then
                    Session.Add(strScrId & "CALLED", "U")
                    FnChangeColValues("evOprtnTag", "U")
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                    If IsChildPage = True Then
                        Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath & "&SCRTYP=" & StrScrType & "&CHILD=YES", False)
                    Else
                        Response.Redirect(StrAddPageName & "?ACR=" & strAccRights & "&MID=" & strMnuId & "&SCR=" & strScrId & "&MPT=" & strScrPath & "&SCRTYP=" & StrScrType, False)
                    End If
                Else
                    FnChangeColValues("evOprtnTag", "U")
                    ProcGetUnauthorised()
                    AsgnEntColintoStorage()
                    AsgnDsfldsintoSession()
                End If
            End If

        Catch
            Throw
        End Try

    End Function

    '**************************************************************************************************/		 
    '  Function		 :	FnGetIt																																						
    '	Purpose		 :	This  function is used for Showing the other Screen through the Textbox				
    '	LineId		 :	120																																 
    '**************************************************************************************************
    Private Function FnGetIt()
        ' The typed code, upper-cased, is resolved by FnGetItCommon against the current screen id,
        ' user and job role. A Nothing result means no target, so focus returns to the text box
        ' and nothing else changes.
        Try
            Dim strGetIt As String
            Dim strHdnVal As String
            strGetIt = Request.Form("txtGetIt").ToUpper
            Dim coll As New Collection
            coll = objUIFunctions.FnGetItCommon(strGetIt, FnRetPageHdnVal(HdnPageQryStrVal.Value, 2), Session("evUsrId"), Session("evJobRole"))
            If IsNothing(coll) = True Then
                SetFocus("txtGetIt")
                Exit Function
            Else
                ' BtnTriggered records in session that this postback came from the GetIt button.
                Session("BtnTriggered") = "btnGetIt"
            End If
            ' -1 is Visual Basic's numeric True, so this branch runs only when FnGetItCommon
            ' reports a target.
            If coll("HasValues") = -1 Then
                ' The hidden field is switched to the target screen's context while the session
                ' entries and navigation are prepared. It is restored at the end so this page
                ' keeps its own context. For example, MnuId "M2", ScreenId "S9", MenuPath "P" and
                ' AccessRights "R" give "M2|S9|P|R".
                strHdnVal = HdnPageQryStrVal.Value
                HdnPageQryStrVal.Value = coll("MnuId") + "|"
                HdnPageQryStrVal.Value += coll("ScreenId") + "|"
                HdnPageQryStrVal.Value += coll("MenuPath") + "|"
                HdnPageQryStrVal.Value += coll("AccessRights")
                ' The target screen finds its calling details under ScreenId & "CALLED": acronym,
                ' type, mode and key fields joined by StrSeperator. PrntTlBarAXN holds the mode on
                ' its own.
                Session.Item(coll("ScreenId") & "CALLED") = coll("ScrAcronym") + StrSeperator
                Session.Item(coll("ScreenId") & "CALLED") += coll("ScrType") + StrSeperator
                Session.Item(coll("ScreenId") & "CALLED") += coll("Mode") + StrSeperator
                Session.Item(coll("ScreenId") & "CALLED") += coll("KeyFields")
                Session.Item(coll("ScreenId") & "PrntTlBarAXN") = coll("Mode")
                ' When SplitLength is above 1, screen types EV and N open through a startup script
                ' built from PageType, and EV also sets evScrType. Any other type, or a
                ' SplitLength of 1 or less, redirects this window.
                If coll("SplitLength") > 1 Then
                    Select Case (UCase(coll("ScrType")))
                        Case "EV"
                            Session("evScrType") = "EV"
                            RegisterStartupScript("OpenNewWindow", coll("PageType"))
                        Case "N"
                            RegisterStartupScript("OpenNewWindow", coll("PageType"))
                        Case Else
                            ' Redirect with False lets execution continue, so the hidden-field
                            ' restore below still runs.
                            Response.Redirect(coll("PageType"), False)
                    End Select
                Else
                    Response.Redirect(coll("PageType"), False)
                End If
                HdnPageQryStrVal.Value = strHdnVal
            End If
        Catch
            Throw
        End Try
    End Function

    '**************************************************************************************************/		 
    '  Function		 :	FnChangeColValues																																						
    '	Purpose		 :	Change or add value to the Hashtble																				
    '	LineId		 :	125																																 
    '**************************************************************************************************
    Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        ' Each ColnEntVar element is a keyed Collection holding NAME and INNERTEXT. Every element
        ' whose NAME matches is updated, not only the first. A name with no match leaves the array
        ' unchanged, so nothing is added. UBound is taken without a Nothing check, so the array
        ' must already be loaded.
        Try
            Dim iCount As Integer
            Dim Oldvalue As Object

            For iCount = 0 To UBound(ColnEntVar)
                If ColnEntVar(iCount).Item("NAME") = ItemName Then
                    Oldvalue = ColnEntVar(iCount).Item("INNERTEXT")
                    ' A Collection item cannot be replaced in place, so INNERTEXT is removed and
                    ' added back under the same key. Lookups go by key, so its new position at the
                    ' end of the collection does not matter.
                    ColnEntVar(iCount).Remove("INNERTEXT")
                    If Append = True Then         'True indicates append subsequently to existing value
                        ' With Append True, an old value "AB" and ItemValue "C" give "ABC",
                        ' because adding two strings concatenates them.
                        ColnEntVar(iCount).Add(Oldvalue + ItemValue, "INNERTEXT")
                    Else                           'However, by default; value WILL be set and NOT APPENDED
                        ColnEntVar(iCount).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next
        Catch
            Throw
        End Try
    End Function
    '**************************************************************************************************/		 
    '  Function		 :	FnRtnColValue																																						
    '	Purpose		 :	This function returns value for the requested column							
    '	LineId		 :	128																																 
    '**************************************************************************************************
    Public Function FnRtnColValue(ByVal ItemName As String) As String           'Function to Accept Column Name and return Value
        ' Returns the INNERTEXT of the first element whose NAME equals ItemName. For example, an
        ' element with NAME "evOprtnTag" and INNERTEXT "V" makes this return "V", which is the
        ' view-mode test in FnGHUToolBarAction. An unknown name or a Nothing array gives "".
        Try
            Dim ArrCount As Integer

            FnRtnColValue = ""  'Default Value
            If Not IsNothing(ColnEntVar) Then
                For ArrCount = 0 To UBound(ColnEntVar)
                    If ColnEntVar(ArrCount).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(ArrCount).Item("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function

    '**************************************************************************************************/		 
    '  Function		 :	FnIsMsgTypeExist
    '	Purpose		 :	Checks whether the message XML holds a message of the given type
    '**************************************************************************************************
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        ' SelectNodes with a bare name matches only direct children of ERRMSG, so deeper elements
        ' of that name are not counted. Callers pass upper-case names because XML names are
        ' case-sensitive. A zero count leaves the function at its default of False. A document
        ' whose root is not ERRMSG leaves RootZne Nothing, so the next line throws.
        Dim IntMsgCount As Integer
        Dim RootZne As XmlNode
        Try
            Dim xdoc As New XmlDocument()
            xdoc.LoadXml(StrXML)
            RootZne = xdoc.SelectSingleNode("ERRMSG")
            IntMsgCount = RootZne.SelectNodes(MsgType).Count
            If IntMsgCount > 0 Then FnIsMsgTypeExist = True
        Catch
            Throw
        End Try
    End Function

    '**************************************************************************************************/		 
    '  Function		 :	FnMsgBoxSettings																																						
    '	LineId		 :	130																																 
    '**************************************************************************************************
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        ' Copies the BTNTYPE, DEFFOCUS and DEFEVENT text from ERRMSG/MSGBOXSET into the three
        ' ByRef arguments, which is how FnShowMsgPage receives the dialog settings. FnShowMsgPage
        ' calls this only after finding MSGBOXSET, but a missing child element still throws here.
        Try
            Dim Zn_MsgBoxSet As XmlElement

            Zn_MsgBoxSet = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = Zn_MsgBoxSet.Item("BTNTYPE").InnerText
            StrDefFocus = Zn_MsgBoxSet.Item("DEFFOCUS").InnerText
            StrDefEvent = Zn_MsgBoxSet.Item("DEFEVENT").InnerText
            Zn_MsgBoxSet = Nothing
        Catch
            Throw
        End Try
    End Function

    ' '**************************************************************************************************/		 
    ''  Function		 :	FnShowMsgPage
    ''	Purpose		 :	This function is used to Display the Error Messages page
    ''	LineId		 :	564
    ''**************************************************************************************************

    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        ' Dialog settings come from MSGBOXSET when the XML has one, and otherwise from Action.
        ' Unless this is an "E" action with an empty message, a script calling FnDispMsg is
        ' registered, possibly followed by a toolbar call, and the XML is kept in ViewState.
        Try
            Dim StrMsgExecute As String
            ' This local StrScrType hides the page-level StrScrType used in FnGHUToolBarAction's
            ' redirects.
            Dim StrScrType As String
            Dim strBtnType As String
            Dim StrDefFocus As String
            Dim strDefEvent As String
            Dim StrCallVdnCtl As String
            Dim blnChkMsgType As Boolean

            Dim xdoc As New XmlDocument()
            xdoc.LoadXml(StrRtnErrMsg)
            Dim rootZne As XmlNode
            rootZne = xdoc.SelectSingleNode("ERRMSG")
            If rootZne.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(xdoc, strBtnType, StrDefFocus, strDefEvent)
            Else
                Select Case Action
                    ' These actions get a single OK button, with focus and the default event both
                    ' on it.
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "PB", "Z", "AP", "P"
                        strBtnType = "ok"
                        StrDefFocus = "ok"
                        strDefEvent = "ok"
                    Case "C", "A", "E"
                        ' For C, A and E, a BREXCEPTIONS entry turns the dialog into a yes/no
                        ' question. Resource text P038 is appended to MSGVALUE, focus starts on
                        ' yes, and the default event is no.
                        blnChkMsgType = FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions"))

                        If blnChkMsgType = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", objTdll.FNReadResource("P038", strlang, "MSG"))
                            strBtnType = "yesno"
                            StrDefFocus = "yes"
                            strDefEvent = "no"
                        Else
                            strBtnType = "ok"
                            StrDefFocus = "ok"
                            strDefEvent = "ok"
                        End If

                    Case "CN"
                        ' The single-line If applies all three assignments on each side of Else.
                        ' For child pages, resource P039 becomes the last FnDispMsg argument. An
                        ' Action not listed in any Case leaves all three settings unassigned.
                        If blnHasChildPage = True Then StrCallVdnCtl = objTdll.FNReadResource("P039", strlang, "MSG") : strBtnType = "yesno" : StrDefFocus = "yes" : strDefEvent = "yes" Else strBtnType = "ok" : StrDefFocus = "ok" : strDefEvent = "ok"
                End Select
            End If
            ' An "E" action with an empty MSGVALUE shows no dialog and calls FnRetriveFromDs
            ' instead.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' Each value is escaped with JavaScriptStringEncode, so quotes and line breaks
                ' stay inside the single-quoted literals.
                StrMsgExecute = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & HttpUtility.JavaScriptStringEncode(strBtnType) & "', 'Alert',true,'" & HttpUtility.JavaScriptStringEncode(StrDefFocus) & "','" & HttpUtility.JavaScriptStringEncode(strDefEvent) & "','" & HttpUtility.JavaScriptStringEncode(StrCallVdnCtl) & "');"
                ' PROCESS counts only when AfterTbAction is True. And does not short-circuit, so
                ' FnIsMsgTypeExist runs either way.
                blnChkMsgType = AfterTbAction And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process"))
                If blnChkMsgType = True Then

                    ' The screen type comes from ViewState when it is set. Otherwise it is "Y" for
                    ' a page with child pages and "N" for one without. It is also copied to
                    ' HdnScrType for the client.
                    If Not (ViewState("ScrType") = Nothing) Then
                        StrScrType = CType(ViewState("ScrType"), String)
                    Else
                        If blnHasChildPage = True Then
                            StrScrType = "Y"
                        Else
                            StrScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrMsgExecute = StrMsgExecute + "FnAfterTBaction('" & Trim(StrScrType) & "');"
                Else
                    blnChkMsgType = FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations"))
                    If blnChkMsgType = True Then
                        ' For VALIDATIONS, ToolTxt reverts to the action saved in ViewState
                        ' PreTBAction. The client then rebuilds the toolbar and its buttons for
                        ' the screen type.
                        ToolTxt.Value = CType(ViewState("PreTBAction"), String)
                        If Not (ViewState("ScrType") = Nothing) Then
                            StrScrType = CType(ViewState("ScrType"), String)
                        Else
                            If blnHasChildPage = True Then
                                StrScrType = "Y"
                            Else
                                StrScrType = "N"
                            End If
                        End If
                        HdnScrType.Value = Trim(StrScrType)
                        StrMsgExecute = StrMsgExecute + "objTB.Build('" & Trim(StrScrType) & "');" + "objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
                    End If
                End If
                StrMsgExecute = StrMsgExecute + "</SCRIPT>"
                ' The script is registered under the key "ErrorMsg", so a second registration with
                ' this key in the same request is ignored.
                RegisterStartupScript("ErrorMsg", StrMsgExecute)
                ' The message XML is kept in ViewState so it survives the postback.
                ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try
    End Function
    '**************************************************************************************************/		 
    '  Function		 :	FnSetTagValue																																						
    '	LineId		 :	559																																 
    '**************************************************************************************************

    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        ' Sets the first element named TagName, at any depth, to MSGVALUE's current inner XML
        ' followed by value, and returns the whole document as a string. The prefix always comes
        ' from MSGVALUE: with TagName "MSGVALUE", content "A" and value "B", the result holds
        ' "AB", with no separator. value is assigned as InnerXml and parsed as markup, so text
        ' that is not valid XML throws. A missing tag makes Item(0) Nothing, and the next line
        ' throws.
        Try
            Dim ZoDoc As New System.Xml.XmlDocument
            ZoDoc.LoadXml(XMLStr)
            Dim Zn_RootElmnt As XmlElement
            Zn_RootElmnt = ZoDoc.GetElementsByTagName(TagName).Item(0)
            Zn_RootElmnt.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") + value
            Return (ZoDoc.InnerXml)
        Catch
            Throw
        End Try
    End Function

    '**************************************************************************************************/		 
    '  Function		 :	FnGetTagValue																																						
    '	Purpose		 : To Get The Tag value(First Occurance) of Corresponding String(XML) 		
    '	LineId		 :	247																																 
    '**************************************************************************************************
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String 'Function to convert the String into XML Doc and Get Value from the specified Tag
        Try
            Dim ZoDoc As New System.Xml.XmlDocument
            ' Str must be well-formed XML; otherwise LoadXml throws and the Catch rethrows.
            ZoDoc.LoadXml(Str)
            Dim CollTagCollection As XmlNodeList 'Declare nodelist
            CollTagCollection = ZoDoc.GetElementsByTagName(TagName)  'Get all the tags of the required tag name
            If CollTagCollection.Count > 0 Then 'Check if any tag is present
                ' Returns the first occurrence in document order at any depth. InnerXml keeps
                ' child markup and entity escapes such as &amp;. An absent tag and an empty tag
                ' both return "".
                Return CollTagCollection(0).InnerXml
            End If
            Return ""
        Catch
            Throw
        End Try
    End Function
    '**************************************************************************************************/		 
    '  Function		 :	FnRetPageHdnVal																																						
    '	Purpose		 :	This  function  is used to Get the value from querystring value after separating the array values 				
    '	LineId		 :	388																																 
    '**************************************************************************************************
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        ' Positions count from 1 over the "|" pieces. For example, "M1|S2|Path|R" with 2 gives
        ' "S2", while 5 fails the length check of 4 and returns "". An empty Value splits into one
        ' empty piece, so every position gives "". Split replaces the preset StrArr, so its
        ' declared size sets no limit.
        Try
            Dim StrArr(4) As String
            StrArr = Split(Value, "|")
            If StrArr.Length >= ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = StrArr(ForMenuOrScreenOrPathOrRights - 1)
            Else
                FnRetPageHdnVal = ""
            End If
        Catch
            Throw
        End Try
    End Function
    '**************************************************************************************************/		 
    '  Function		 :	FnGetUnAuthorizedId																																						
    '	Purpose		 :	This function is used to get the unauthorised primary key 				
    '	LineId		 :	476																																 
    '**************************************************************************************************
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        ' Passes the session UNQID, the screen id and the key fields to
        ' objUIFunctions.FnGetUnAuthorizedId and returns that array unchanged. The declared size
        ' of StrUnauthorisedArr is replaced by the returned array. No return type is declared, so
        ' callers receive an Object.
        Try
            Dim StrUnauthorisedArr(2) As String
            Dim strUNQID As String
            strUNQID = CType(Session("UNQID"), String)
            StrUnauthorisedArr = objUIFunctions.FnGetUnAuthorizedId(strUNQID, ScrId, KeyFields)
            Return StrUnauthorisedArr

        Catch
            Throw
        End Try
    End Function



End Class
