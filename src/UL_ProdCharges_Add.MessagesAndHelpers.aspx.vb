Imports System
Imports System.Data
Imports System.Xml
Imports System.Web
Imports Proc = System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTDataAccess
Imports TTDataCollectionAccess
Imports TTDataEntities
Imports System.IO
Partial Public Class UL_ProdCharges_Add
    Inherits System.Web.UI.Page


#Region "Common Delegate Functions"

    ' FUNCTION FOR CHANGE COLLECTION VALUES BASED ON INPUT DELIMETER
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        ' Walks every entry of ColnEntVar and, for each one whose NAME equals ItemName, replaces
        ' its INNERTEXT. All matches are updated, not just the first. With Append the new text
        ' goes after the old one, so when the old INNERTEXT is "AB" and ItemValue is "C" the
        ' result is "ABC".
        Try
            Dim ColCount As Integer
            Dim HoldVal As Object
            For ColCount = 0 To UBound(ColnEntVar)
                If ColnEntVar(ColCount)("NAME") = ItemName Then
                    HoldVal = ColnEntVar(ColCount)("INNERTEXT")
                    ' An item in a keyed Collection cannot be overwritten in place, so the key is
                    ' removed and then added again. The entry then sits last in that collection's
                    ' order.
                    ColnEntVar(ColCount).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(ColCount).Add(HoldVal + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(ColCount).Add(ItemValue, "INNERTEXT")
                    End If
                End If
            Next ColCount
        Catch
            Throw
        End Try
    End Function

    ' FUNCTION FOR RETURNING COLLECTION VALUES BASED ON INPUT DELIMETER NAME
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Dim RtnVal As String
        Dim ColCount As Integer
        Try
            RtnVal = ""
            ' A Nothing collection returns "", and so does a name with no entry. The first
            ' matching entry wins and the loop stops.
            If Not (ColnEntVar Is Nothing) Then
                For ColCount = 0 To UBound(ColnEntVar)
                    If ColnEntVar(ColCount)("NAME") = ItemName Then
                        RtnVal = ColnEntVar(ColCount)("INNERTEXT")
                        Exit For
                    End If
                Next
            End If
        Catch
            Throw
        End Try
        Return RtnVal
    End Function

    ' FUNCTION FOR FINDING ERROR VALIDATION IN GIVEN ERROR XML COLLECTION
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim XDoc As New XmlDocument
        Dim XElt As XmlNode
        Dim XNod As XmlNode
        Dim XNodLst As XmlNodeList
        Dim icount As Integer
        Try
            ' StrXML must be well-formed with an ERRMSG root. The result is True when ERRMSG has
            ' at least one direct child element named MsgType, and otherwise stays at the Boolean
            ' default False. Callers pass upper-case names such as BREXCEPTIONS, PROCESS and
            ' VALIDATIONS.
            XDoc.LoadXml(StrXML)
            XElt = XDoc.SelectSingleNode("ERRMSG")
            icount = XElt.SelectNodes(MsgType).Count
            If icount > 0 Then FnIsMsgTypeExist = True
        Catch
            Throw
        End Try
    End Function

    ' FUNCTION FOR SETTING MESSAGEBOX BUTTON SETTINGS AND FOR RETURNING ACTION TREATMENT TAG VALUE
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Dim XNodDefAct As XmlNode
        Dim XNod As XmlNode
        Dim XElt As XmlElement
        Dim XNodLst As XmlNodeList
        Dim i As Integer
        Try
            ' Copies the texts of the BTNTYPE, DEFFOCUS and DEFEVENT children of ERRMSG/MSGBOXSET
            ' into the ByRef arguments. This is how FnShowMsgPage gets explicit button settings.
            ' All three children must exist.
            XElt = XDoc.SelectSingleNode("ERRMSG")
            XElt = XElt("MSGBOXSET")
            StrBtnType = XElt("BTNTYPE").InnerText
            StrDefFocus = XElt("DEFFOCUS").InnerText
            StrDefEvent = XElt("DEFEVENT").InnerText
            XElt = Nothing
        Catch
            Throw
        End Try
    End Function
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim StrScrpt As String
        Dim XElt As XmlElement
        Dim XNodLst As XmlNodeList
        Dim XDoc As XmlDocument
        Dim BtnTyp, DefFocus, DefEvent As String
        Dim IsMsgDefined As Boolean
        Dim StrScrType As String
        Try
            XDoc = New XmlDocument
            ' StrRtnErrMsg holds the message XML set by callers such as Page_Load. An explicit
            ' MSGBOXSET in it takes priority over the defaults chosen by Action.
            XDoc.LoadXml(StrRtnErrMsg)
            XElt = XDoc.SelectSingleNode("ERRMSG")
            If XElt.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(XDoc, BtnTyp, DefFocus, DefEvent)
            Else
                ' Action is a toolbar or operation code. Codes in neither list leave the three
                ' button values unset, and they then join the script as empty text.
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "E", "PB", "Z"
                        BtnTyp = "ok"
                        DefFocus = "ok"
                        DefEvent = "ok"
                    Case "C", "A"
                        ' For C and A, a business-rule exception becomes a question. The prompt is
                        ' appended to MSGVALUE, the buttons become yes/no with focus on yes, and
                        ' the default event is no.
                        If FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions")) = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", " Do You Want to Continue? ")
                            BtnTyp = "yesno"
                            DefFocus = "yes"
                            DefEvent = "no"
                        Else
                            BtnTyp = "ok"
                            DefFocus = "ok"
                            DefEvent = "ok"
                        End If
                End Select
            End If
            ' For E with an empty MSGVALUE there is nothing to show. The page is refreshed from
            ' the dataset instead, and no script is registered.
            If (Action = "E") And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                Call FnRetriveFromDs()
            Else
                ' The message XML is JavaScript-string-encoded because it sits inside single
                ' quotes in the client call.
                StrScrpt = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & BtnTyp & "', 'Alert',true,'" & DefFocus & "','" & DefEvent & "');"
                ' After a toolbar action with a PROCESS message, the client also runs
                ' FnAfterTBaction with the screen type. That type is the one kept in ViewState, or
                ' else Y when the page has a child page and N otherwise.
                If AfterTbAction = True And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) = True Then
                    If Me.ViewState("ScrType") <> Nothing Then
                        StrScrType = Me.ViewState("ScrType")
                    Else
                        If blnHasChildPage = True Then StrScrType = "Y" Else StrScrType = "N"
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrScrpt = StrScrpt & "FnAfterTBaction('" & Trim(StrScrType) & "');"
                Else
                    ' A VALIDATIONS message rolls the toolbar back. ToolTxt gets the previous
                    ' action from ViewState, and the client toolbar is rebuilt for the screen
                    ' type.
                    If FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) = True Then
                        ToolTxt.Value = Me.ViewState("PreTBAction")
                        If Me.ViewState("ScrType") <> Nothing Then
                            StrScrType = Me.ViewState("ScrType")
                        Else
                            If blnHasChildPage = True Then StrScrType = "Y" Else StrScrType = "N"
                        End If
                        HdnScrType.Value = Trim(StrScrType)
                        StrScrpt = StrScrpt & "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
                    End If
                End If
                StrScrpt = StrScrpt & "</SCRIPT>"
                ' Registered under the key ErrorMsg, so only the first such script in a request
                ' reaches the page.
                Call RegisterStartupScript("ErrorMsg", StrScrpt)
                ' Kept in ViewState so that btnHdnErrMsg_ServerClick can check the message type
                ' when the user answers on the next postback.
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch
            Throw
        End Try

    End Function

    ' FUNCTION FOR SETTING XML TAG VALUE
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Dim XDoc As XmlDocument
        Dim XEle As XmlElement
        Try
            XDoc = New XmlDocument
            XDoc.LoadXml(XMLStr)
            ' Needs at least one TagName element. The first one receives the current MSGVALUE text
            ' plus value, so the call in FnShowMsgPage appends the continue prompt to the message.
            ' InnerXml is used, so value is parsed as markup.
            XEle = XDoc.GetElementsByTagName(TagName).Item(0)
            XEle.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            FnSetTagValue = XDoc.InnerXml
        Catch
            Throw
        End Try

    End Function

    ' FUNCTION FOR GETTING XML TAG VALUE
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Dim XDoc As XmlDocument
        Dim XNodLst As XmlNodeList
        Dim XNod As XmlNode
        Try
            XDoc = New XmlDocument
            XDoc.LoadXml(Str)
            ' Returns the InnerXml of the first element named TagName anywhere in the document, or
            ' "" when there is none. A Str that is not well-formed XML raises an error.
            XNodLst = XDoc.GetElementsByTagName(TagName)
            If XNodLst.Count > 0 Then
                FnGetTagValue = XNodLst.Item(0).InnerXml
            Else
                FnGetTagValue = ""
            End If
        Catch
            Throw
        End Try
    End Function

    ' FUNCTION FOR RETRIVING PAGE HDN VALUES
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim sArrValues(4) As String
        Try
            ' Value is a pipe-separated list read by a one-based position. For "a|b|c|d", position
            ' 2 gives "b", and position 5 gives "" because only four parts exist.
            sArrValues = Split(Value, "|")
            If sArrValues.Length >= ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = sArrValues(ForMenuOrScreenOrPathOrRights - 1)
            Else
                FnRetPageHdnVal = ""
            End If
        Catch
            Throw
        End Try
    End Function

    ' FUNCTION FOR RETRIVING UNAUTHORISED ID TEXT
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Dim UnqId As String
        Try
            ' Session("UNQID") is the value Page_Load stores from the session ID. The lookup
            ' itself is passed to objUIFunctions.
            UnqId = Session("UNQID")
            Return objUIFunctions.FnGetUnAuthorizedId(UnqId, ScrId, KeyFields)
        Catch
            Throw
        End Try
    End Function
    ' FOR INTIALIZE THE PAGE SESSIONS
    Private Function FnInitScrSessions()
        Dim StrHdnVal As String
        Dim StrStrTag As String
        Try
            ' The old hidden value is captured first because HdnPageQryStrVal is overwritten while
            ' it is rebuilt, and each fallback must read the previous request's part.
            StrHdnVal = HdnPageQryStrVal.Value
            '--------MENU ID------------
            If Request.QueryString("MID") <> "" Then
                ' The hidden field is rebuilt as four pipe-separated parts in the order of the
                ' MID, SCR, MPT and ACR query keys. Each part comes from its query-string key when
                ' that is non-empty, or otherwise from the matching part of the old value, so
                ' requests without those keys keep the earlier parts.
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrHdnVal, enmPageCtlIndex.MenuId) & "|"
            End If

            '--------SCREEN ID------------
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHdnVal, enmPageCtlIndex.ScreenID) & "|"
            End If

            '--------SCREEN PATH------------
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHdnVal, enmPageCtlIndex.MenuPath) & "|"
            End If

            '--------SCREEN ACCESS RIGHTS------------
            If Request.QueryString("ACR") <> "" Then
                ' The last part has no trailing pipe, so a full value has the form "m|s|p|r".
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHdnVal, enmPageCtlIndex.AccessRights)
            End If

            ''--------SCREEN STRING TAG (CRITERIA) --------
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.AccessRights) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.AccessRights)
            End If

        Catch
            Throw
        End Try
    End Function

    ' FOR GETTING CHECKBOX VALUE
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            ' Ctrl is late-bound and must expose a Checked property. A checked box gives "Y" and
            ' an unchecked one gives "N".
            If Ctrl.Checked = True Then
                FnRtnBlnValue = "Y"
            Else
                FnRtnBlnValue = "N"
            End If
        Catch
            Throw
        End Try
    End Function

    ' FOR SETTING CHECKBOX VALUE IN THE PAGE
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' Only "Y" checks the box. Any other value, including an empty one, clears it.
            If CtrlValue = "Y" Then Ctrl.Checked = True Else Ctrl.Checked = False
        Catch
            Throw
        End Try
    End Function

    ' FOR CHECKING NULL VALUE IN THE ROW
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Dim blnIsNull As Boolean
        Try
            ' Both parameters are untyped. DBNull becomes "" for String and 0 for Int16, Int32,
            ' Int64 and Double. The value is then stripped of CR and LF characters and trimmed, so
            ' "ab" & vbCrLf & " " returns "ab".
            StrType = UCase(Trim(StrType))
            Select Case StrType
                Case UCase("String")
                    blnIsNull = IsDBNull(strValue)
                    If blnIsNull = True Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    blnIsNull = IsDBNull(strValue)
                    If blnIsNull = True Then strValue = 0
            End Select
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
    Private Function FnVerifyChildPage()
        Try
            ' A missing CHILD key or NO means the page is not a child page, and YES means it is.
            ' Any other value leaves IsChildPage as it was.
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            ElseIf Request.QueryString("CHILD") = "YES" Then
                IsChildPage = True
            ElseIf Request.QueryString("CHILD") = "NO" Then
                IsChildPage = False
            End If
            ' Stored because Page_Load runs this only on first load and reads the flag back from
            ' ViewState on postbacks.
            Me.ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function
    ' Function for getting the action triggered from button click
    Private Function FnGetItAction()
        Dim StrSessPreFix As String
        Try
            ' The session keys are prefixed with the screen-id part of the hidden value. Both the
            ' parent toolbar action and the CALLED entry must be present, or nothing happens.
            ' Page_PreRender removes both keys after the first load.
            StrSessPreFix = FnRetPageHdnVal(HdnPageQryStrVal.Value, enmPageCtlIndex.ScreenID)
            If Session(StrSessPreFix & "PrntTlBarAXN") Is Nothing Then Exit Function
            If Session(StrSessPreFix & "CALLED") Is Nothing Then Exit Function
            ' The operation tag becomes the parent's toolbar action before the key field values
            ' are read back from the CALLED entry.
            Call FnChangeColValues("evOprtnTag", Session(StrSessPreFix & "PrntTlBarAXN"))
            Call ProcRetKeyFldValFrmSes(Session(StrSessPreFix & "CALLED"))
        Catch
            Throw
        End Try
    End Function
    ' FN FOR BINDING THE TASK GROUPS PROPERTIES FROM OM
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Dim RCnt As Integer
        Dim CtlId As String
        Dim CtlEnable As String
        Dim CtlVisible As String
        Dim CtlReadOnly As String
        Dim CtlHide As String
        Dim CtlClear As String
        Dim OMTaskGroupProp As String
        Dim RowFldset As DataRow
        Dim FocusToCtl As String
        Try
            ' Each TBLOMTASK row with a non-empty CTLID adds one FnTaskGroupsProp call line. The
            ' flag columns are lower-cased, and DBNull becomes "". With no usable rows the result
            ' is empty.
            For RCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                RowFldset = dsFlds.Tables("TBLOMTASK").Rows(RCnt)
                CtlId = ""
                CtlId = Trim(FnChkDBNull(RowFldset("CTLID"), "String"))
                CtlEnable = LCase(Trim(FnChkDBNull(RowFldset("ENABLE"), "String")))
                CtlVisible = LCase(Trim(FnChkDBNull(RowFldset("VISIBLE"), "String")))
                CtlReadOnly = LCase(Trim(FnChkDBNull(RowFldset("READONLY"), "String")))
                CtlHide = LCase(Trim(FnChkDBNull(RowFldset("ROWHIDE"), "String")))
                CtlClear = LCase(Trim(FnChkDBNull(RowFldset("CLEARCTL"), "String")))
                FocusToCtl = Trim(FnChkDBNull(RowFldset("FOCUSTOCTRL"), "String"))
                If CtlId <> "" Then
                    OMTaskGroupProp = OMTaskGroupProp & "FnTaskGroupsProp('" & CtlId & "','" & CtlEnable & "','" & CtlVisible & "','" & CtlReadOnly & "','" & CtlHide & "','" & CtlClear & "')" & vbCrLf
                    ' When several rows name a focus control, the last one is the value left in
                    ' ViewState.
                    If FocusToCtl <> "" Then
                        Me.ViewState("FocusToCtrl") = FocusToCtl
                        SetFocus(FocusToCtl)
                    End If
                End If
                RowFldset = Nothing
            Next

            Return OMTaskGroupProp
        Catch
            Throw
        End Try
    End Function

    ' Function for getting the OMTaskGroupProperties
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Dim StrScript As String
        Try
            ' The script is saved in ViewState so that Page_Load registers it again on later
            ' requests. The second argument tells ProcRegStartOMTask whether a script under the
            ' OMTask key is already registered.
            StrScript = FnOMTaskGroupsProp(dsFlds)
            If StrScript <> "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    Me.ViewState("OMTaskGroup") = StrScript
                    Call ProcRegStartOMTask(StrScript, False)
                Else
                    Me.ViewState("OMTaskGroup") = StrScript
                    Call ProcRegStartOMTask(StrScript, True)
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ' Function for Asigning resource values in to the Page
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim StrXpath As String
        Dim XNod As XmlNode
        Dim XNodLst As XmlNodeList
        Dim blnAsgnd As Boolean
        Try
            ' A string compared with Nothing is equal to "". An empty ResValue therefore counts as
            ' no resource value, and strCaptn is returned unchanged.
            blnAsgnd = False
            If ResValue <> Nothing Then
                ' Finds the DETAIL/Table record whose PageCtlName equals StrName and overwrites
                ' its first PageCtlCaption text in xmlDoc. ResValue is returned only if that write
                ' happened.
                StrXpath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                XNod = xmlDoc.SelectSingleNode(StrXpath)
                If IsNothing(XNod) = False Then
                    XNodLst = XNod.ParentNode.SelectNodes("PageCtlCaption")
                    If XNodLst.Count > 0 Then
                        XNodLst.Item(0).InnerText = ResValue
                        blnAsgnd = True
                    End If
                End If
            End If
            If blnAsgnd = True Then
                FnAsgnCaptn = ResValue
            Else
                FnAsgnCaptn = strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
    ' Function for assign the session values from OM
    Private Function FnAssgnSessValFrmOM()
        Dim ColnCount As Integer
        Dim StrXMLVal As String
        Dim ArrColField() As String
        Dim ArrCol() As String
        Dim i As Integer
        Try
            ' evOMSessionValue holds comma-separated key|value pairs, so "A|1,B|2" sets
            ' Session("A") to "1" and Session("B") to "2". Empty entries, such as the one after a
            ' trailing comma, are skipped, and so are entries with an empty key.
            If FnRtnColValue("evOMSessionValue") <> "" Then
                ArrColField = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For i = 0 To ArrColField.Length - 1
                    If ArrColField(i) <> "" Then
                        ReDim ArrCol(2)
                        ArrCol = FnSplit(ArrColField(i), "|")
                        If ArrCol(0) <> "" Then
                            Session(ArrCol(0)) = ArrCol(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        '------------------------------'
        'Function to do control specific tasks
        '------------------------------'
        Try
            ' Refills one combo with the same list code that Page_Load uses on first load. Any
            ' other control id does nothing.
            Select Case CtlID
                Case "CBOCyID"
                    Call FnFillcombo(CBOCyID, "CY")
                Case "CBODurSlabType"
                    Call FnFillcombo(CBODurSlabType, "DST")
                Case "CBOAmtSlabType"
                    Call FnFillcombo(CBOAmtSlabType, "AST")
                Case "CBOPercSlabType"
                    Call FnFillcombo(CBOPercSlabType, "PST")
                Case "CBOChrgType"
                    Call FnFillcombo(CBOChrgType, "ChrgTyp")
            End Select
        Catch
            Throw
        End Try
    End Function

    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Dim StrArrModify() As String
        Dim StrArrMod() As String
        Try
            ' HdnDynTlBrChange holds #-separated text whose first field is a toolbar value.
            ' Normally, if that field differs from ToolTxt, the text is moved into ViewState and
            ' the hidden field is cleared. For example, "M#..." while ToolTxt is "A" is stored
            ' away.
            If IsFrmErrMsg = False Then
                If Not HdnDynTlBrChange.Value = "" Then
                    StrArrModify = Split(HdnDynTlBrChange.Value, "#")
                    If StrArrModify(0) <> ToolTxt.Value Then
                        Me.ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' On the error-message path, the stored text is put back only when its first field
                ' matches ToolTxt, which btnHdnErrMsg_ServerClick has just reset to the previous
                ' action. Stored text that is Nothing compares equal to "" and is skipped.
                If Me.ViewState("DynTlBar") <> "" Then
                    StrArrMod = Split(Me.ViewState("DynTlBar"), "#")
                    If StrArrMod(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = Me.ViewState("DynTlBar")
                        Me.ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function

#End Region

End Class
