' Helpers for a charges page's partial class: message display, hidden-field state, session
' plumbing and client script. A list of name/value entries in ColnEntVar is read and written by
' name. Error text in StrRtnErrMsg is XML under an ERRMSG root; it is parsed to pick dialog
' buttons and is emitted as a FnDispMsg startup script. HdnPageQryStrVal carries four
' pipe-separated parts that FnInitScrSessions fills, so it must run before FnGetItAction reads the
' screen id from part 2. ViewState keys such as ScrType, PreTBAction, DynTlBar and OMTaskGroup
' carry toolbar and task state across postbacks.
Imports System.Xml
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports OM_DEPOSITS.DEPOSITS
Imports DEPOSITS.WELNONO.DAL_DEPOSITS

Partial Public Class UL_ProdCharges_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Scans every entry, not just the first, so duplicate names all get the new value. The old
    ''' INNERTEXT is read before it is removed so that append mode can join it with ItemValue; for
    ''' example "AB" plus "C" gives "ABC".
    ''' </summary>
    Public Function FnChangeColValues(ByVal ItemName As String, ByVal ItemValue As String, Optional ByVal Append As Boolean = False)
        Try
            Dim i As Integer
            Dim oldvalue As Object
            For i = 0 To UBound(ColnEntVar)
                If ColnEntVar(i).Item("NAME") = ItemName Then
                    oldvalue = ColnEntVar(i).Item("INNERTEXT")
                    ColnEntVar(i).Remove("INNERTEXT")
                    If Append = True Then
                        ColnEntVar(i).Add(oldvalue + ItemValue, "INNERTEXT")
                    Else
                        ColnEntVar(i).Add(ItemValue, "INNERTEXT")
                    End If

                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the INNERTEXT of the first entry whose NAME matches, or an empty string when there
    ''' is no match or ColnEntVar is Nothing.
    ''' </summary>
    Public Function FnRtnColValue(ByVal ItemName As String) As String
        Try
            FnRtnColValue = ""
            Dim i As Integer
            Dim UbndName As Integer
            If Not ColnEntVar Is Nothing Then
                UbndName = UBound(ColnEntVar)
                For i = 0 To UbndName
                    If ColnEntVar(i).Item("NAME") = ItemName Then
                        FnRtnColValue = ColnEntVar(i).Item("INNERTEXT")
                        Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Loads the message XML on each call and counts the direct children of the ERRMSG root that
    ''' have the given element name. The result stays False when there are none. Malformed XML makes
    ''' LoadXml throw, and the error is rethrown.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim intCount As Integer
        Dim errnode As XmlNode

        Try


            Dim xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(StrXML)
            errnode = xmlDoc.SelectSingleNode("ERRMSG")
            intCount = errnode.SelectNodes(MsgType).Count
            If intCount > 0 Then FnIsMsgTypeExist = True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fills the three ByRef outputs from the BTNTYPE, DEFFOCUS and DEFEVENT children of
    ''' ERRMSG/MSGBOXSET, so settings carried in the message override the defaults chosen by action
    ''' code.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Dim ParentNode As XmlElement
        Try

            ParentNode = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = ParentNode.Item("BTNTYPE").InnerText
            StrDefFocus = ParentNode.Item("DEFFOCUS").InnerText
            StrDefEvent = ParentNode.Item("DEFEVENT").InnerText
            ParentNode = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Chooses the button type, default focus and default event, then either reloads data or
    ''' registers one startup script that shows StrRtnErrMsg. After that it adds toolbar follow-up
    ''' calls that depend on the message type.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim StrScript As String : Dim StrScrType As String
        Dim strBType As String : Dim StrDefFoc As String : Dim StrDefEvent As String = Nothing

        Try
            Dim xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(StrRtnErrMsg)
            Dim ParentObjNode As XmlNode = xmlDoc.SelectSingleNode("ERRMSG")
            ' Explicit MSGBOXSET settings win; only when they are absent does the Action code pick
            ' the defaults. An action code in neither Case list leaves the three settings
            ' unassigned.
            If ParentObjNode.SelectNodes("MSGBOXSET").Count > 0 Then
                FnMsgBoxSettings(xmlDoc, strBType, StrDefFoc, StrDefEvent)
            Else
                Select Case Action
                    Case "F", "V", "D", "N", "M", "R", "H", "G", "U", "E", "PB", "Z"

                        strBType = "ok"
                        StrDefFoc = "ok"
                        StrDefEvent = "ok"
                    Case "C", "A"
                        ' The tag name is upper-cased, as the message's element names are. A
                        ' business-rule exception on C or A becomes a yes/no confirmation
                        ' with the question appended to MSGVALUE.
                        If FnIsMsgTypeExist(StrRtnErrMsg, UCase("BRExceptions")) = True Then
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", " Do You Want to Continue? ")
                            strBType = "yesno"
                            StrDefFoc = "yes"
                            StrDefEvent = "no"
                        Else
                            strBType = "ok"
                            StrDefFoc = "ok"
                            StrDefEvent = "ok"
                        End If
                End Select
            End If

            ' An E action whose MSGVALUE is empty has no message to show, so the page goes to
            ' FnRetriveFromDs and no script is registered.
            If Action = "E" And FnGetTagValue(StrRtnErrMsg, "MSGVALUE") = "" Then
                FnRetriveFromDs()
            Else
                ' Each value placed inside the quoted JavaScript arguments is passed through
                ' JavaScriptStringEncode, so quotes and line breaks in the XML cannot end the
                ' string literal early.
                StrScript = "<SCRIPT language='javascript'>FnDispMsg('" & Global.System.Web.HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & Global.System.Web.HttpUtility.JavaScriptStringEncode(strBType) & "', 'Alert',true,'" & Global.System.Web.HttpUtility.JavaScriptStringEncode(StrDefFoc) & "','" & Global.System.Web.HttpUtility.JavaScriptStringEncode(StrDefEvent) & "');"
                ' Screen type comes first from ViewState ScrType. Without it, the type is Y when
                ' blnHasChildPage is set and N otherwise. The same three-way choice is repeated in
                ' the validations branch.
                If AfterTbAction = True And FnIsMsgTypeExist(StrRtnErrMsg, UCase("Process")) Then
                    If Me.ViewState("ScrType") <> Nothing Then
                        StrScrType = CStr(Me.ViewState("ScrType"))
                    ElseIf blnHasChildPage = True Then
                        StrScrType = "Y"
                    Else
                        StrScrType = "N"
                    End If
                    HdnScrType.Value = Trim(StrScrType)
                    StrScript = StrScript & "FnAfterTBaction('" & Trim(StrScrType) & "');"
                Else
                    If FnIsMsgTypeExist(StrRtnErrMsg, UCase("Validations")) = True Then
                        ' On validation messages the toolbar action is restored from ViewState
                        ' PreTBAction before the client toolbar is rebuilt, so the toolbar returns
                        ' to the action that was in place before the failed step.
                        ToolTxt.Value = CStr(Me.ViewState("PreTBAction"))
                        If Me.ViewState("ScrType") <> Nothing Then
                            StrScrType = CStr(Me.ViewState("ScrType"))
                        ElseIf blnHasChildPage = True Then
                            StrScrType = "Y"
                        Else
                            StrScrType = "N"
                        End If
                        HdnScrType.Value = Trim(StrScrType)
                        StrScript = StrScript & "objTB.Build('" & Trim(StrScrType) & "');objTB.fnChangeTBBtn('" & Trim(StrScrType) & "');"
                    End If
                End If
                StrScript = StrScript & "</SCRIPT>"
                RegisterStartupScript("ErrorMsg", StrScript)
                ' The final message, including any appended confirmation question, is kept in
                ' ViewState for the next postback.
                Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the first element named TagName anywhere in the document to MSGVALUE's current content
    ''' followed by value. Its one caller passes MSGVALUE, so the net effect is an append; for
    ''' example "Limit exceeded." becomes "Limit exceeded. Do You Want to Continue? ". InnerXml
    ''' parses the text as markup.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Dim XmlNodelst As XmlNodeList
        Dim XmlElmt As XmlElement
        Dim XmlDoc As XmlDocument
        Try
            XmlDoc = New XmlDocument
            XmlDoc.XmlResolver = Nothing
            XmlDoc.LoadXml(XMLStr)
            XmlNodelst = XmlDoc.GetElementsByTagName(TagName)
            XmlElmt = XmlNodelst.Item(0)
            XmlElmt.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            FnSetTagValue = XmlDoc.InnerXml

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first element with this tag name at any depth, or an empty
    ''' string when no such element exists.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Dim XmlNodelst As XmlNodeList
        Dim XMLDoc As XmlDocument
        Try
            XMLDoc = New XmlDocument
            XMLDoc.XmlResolver = Nothing
            XMLDoc.LoadXml(Str)
            XmlNodelst = XMLDoc.GetElementsByTagName(TagName)
            If XmlNodelst.Count > 0 Then
                FnGetTagValue = XmlNodelst(0).InnerXml
            Else
                FnGetTagValue = ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The position is 1-based. For "M1|S2|P3|R4", position 2 gives "S2" and position 5 gives an
    ''' empty string, because only four parts exist.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim ValueArr(4) As String
        Try
            ValueArr = Split(Value, "|")
            If ValueArr.Length >= ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = ValueArr(ForMenuOrScreenOrPathOrRights - 1)
            Else
                FnRetPageHdnVal = ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Passes the session's UNQID value along with the screen id and key fields to objUIFunctions
    ''' and returns its result unchanged.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Dim UniqueId As String
        Try
            UniqueId = CType(Session.Item("UNQID"), String)
            Return objUIFunctions.FnGetUnAuthorizedId(UniqueId, ScrId, KeyFields)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as MID|SCR|MPT|ACR. Each part comes from the query string when it
    ''' is present and non-empty; otherwise the same position is taken from the value saved before
    ''' this call. This lets postbacks without query parameters keep their context.
    ''' </summary>
    Private Function FnInitScrSessions()
        Dim StrHdnVal As String
        Try
            ' The prior value is captured first, because the hidden field is overwritten part by
            ' part below.
            StrHdnVal = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrHdnVal, 1) & "|"
            End If
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHdnVal, 2) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHdnVal, 3) & "|"
            End If
            If Request.QueryString("ACR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(StrHdnVal, 4)
            End If
            ' HdnStrTag changes only when the fourth part is non-empty, so an empty ACR leaves its
            ' earlier value in place.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Reads Checked through late binding, so any control exposing Checked works. The result is Y
    ''' or N.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            If Ctrl.Checked = True Then
                FnRtnBlnValue = "Y"
            Else
                FnRtnBlnValue = "N"
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only the value Y checks the control; every other value, including empty, unchecks it.
    ''' </summary>
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try

            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' StrType is trimmed and upper-cased before comparison, so "string" and " String " both match.
    ''' DBNull becomes an empty string for String and 0 for the listed numeric types. Line breaks
    ''' are then removed and the result is trimmed; for example "ab" &amp; vbCrLf &amp; "c " gives
    ''' "abc".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            StrType = UCase(Trim(StrType))
            If StrType = UCase("String") Then
                If IsDBNull(strValue) Then strValue = ""
            ElseIf StrType = UCase("Int16") Or StrType = UCase("Int32") Or StrType = UCase("Int64") Or StrType = UCase("Double") Then
                If IsDBNull(strValue) Then strValue = 0
            End If
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            FnChkDBNull = Trim(strValue)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A missing CHILD parameter means False, YES means True and NO means False. Any other value
    ''' leaves IsChildPage as it was, and the current value is saved to ViewState in every case.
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

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The screen id is part 2 of HdnPageQryStrVal, and it prefixes the session keys. Work happens
    ''' only when both the parent toolbar action key and the CALLED key exist. In that case
    ''' evOprtnTag is overwritten with the parent's action and the CALLED value is handed to
    ''' ProcRetKeyFldValFrmSes.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strScreenID As String
            strScreenID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(strScreenID & "PrntTlBarAXN") Is Nothing Then
                If Not Session(strScreenID & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", CStr(Session(strScreenID & "PrntTlBarAXN")), False)
                    ProcRetKeyFldValFrmSes(CStr(Session(strScreenID & "CALLED")))
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds one FnTaskGroupsProp(...) client call per TBLOMTASK row that has a non-empty CTLID,
    ''' with each call on its own line. Flag values are lower-cased. With no such rows the result
    ''' stays Nothing, which the caller's comparison with an empty string treats as empty.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String

        Try
            Dim ctlid As String
            Dim CtlEnable As String
            Dim Visible As String
            Dim CtlReadOnly As String
            Dim RowHide As String
            Dim ClearCtl As String
            Dim FocusToCtrl As String
            Dim UpperBound As Integer
            Dim i As Integer
            Dim DrFldRow As DataRow
            UpperBound = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            For i = 0 To UpperBound
                DrFldRow = dsFlds.Tables("TBLOMTASK").Rows(i)
                ctlid = ""
                ctlid = Trim(FnChkDBNull(DrFldRow("CTLID"), "String"))
                CtlEnable = LCase(Trim(FnChkDBNull(DrFldRow("ENABLE"), "String")))
                Visible = LCase(Trim(FnChkDBNull(DrFldRow("VISIBLE"), "String")))
                CtlReadOnly = LCase(Trim(FnChkDBNull(DrFldRow("READONLY"), "String")))
                RowHide = LCase(Trim(FnChkDBNull(DrFldRow("ROWHIDE"), "String")))
                ClearCtl = LCase(Trim(FnChkDBNull(DrFldRow("CLEARCTL"), "String")))
                FocusToCtrl = Trim(FnChkDBNull(DrFldRow("FOCUSTOCTRL"), "String"))

                If ctlid <> "" Then
                    FnOMTaskGroupsProp = FnOMTaskGroupsProp & "FnTaskGroupsProp('" & ctlid & "','" & CtlEnable & "','" & Visible & "','" & CtlReadOnly & "','" & RowHide & "','" & ClearCtl & "')" & vbCrLf
                    ' When several rows name a focus control, each calls SetFocus in turn and the
                    ' ViewState value ends as the last one.
                    If FocusToCtrl <> "" Then
                        Me.ViewState("FocusToCtrl") = FocusToCtrl
                        SetFocus(FocusToCtrl)
                    End If
                End If
                DrFldRow = Nothing
            Next
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The task script is stored in ViewState on both paths. The only difference is the second
    ''' argument, which tells ProcRegStartOMTask whether a startup script keyed OMTask is already
    ''' registered.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Dim OMTaskGroup As String
        Try
            OMTaskGroup = FnOMTaskGroupsProp(dsFlds)
            If OMTaskGroup <> "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    Me.ViewState("OMTaskGroup") = OMTaskGroup
                    ProcRegStartOMTask(OMTaskGroup, False)
                Else
                    Me.ViewState("OMTaskGroup") = OMTaskGroup
                    ProcRegStartOMTask(OMTaskGroup, True)
                End If
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function


    'Function to get the tagged caption value for the controls from resource file 
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim CaptionNode As XmlNodeList : Dim NameNode As XmlNode
        Dim blnGetCaptn As Boolean
        Try
            blnGetCaptn = False
            If ResValue <> Nothing Then
                Dim GetNameNode As String = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                NameNode = xmlDoc.SelectSingleNode(GetNameNode)
                If IsNothing(NameNode) = False Then
                    CaptionNode = NameNode.ParentNode.SelectNodes("PageCtlCaption")
                    If CaptionNode.Count > 0 Then
                        CaptionNode.Item(0).InnerText = ResValue
                        blnGetCaptn = True
                    End If
                End If
            End If
            If blnGetCaptn = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' evOMSessionValue holds comma-separated key|value pairs. For "A|1,,B|2" this sets
    ''' Session("A") to "1" and Session("B") to "2", and it skips the empty pair and any pair with
    ''' an empty key.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try

            Dim BuildString() As String
            Dim LoopCount As Integer
            Dim SubBuildStr() As String
            If FnRtnColValue("evOMSessionValue") <> "" Then
                BuildString = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For LoopCount = 0 To BuildString.Length - 1
                    If BuildString(LoopCount) <> "" Then
                        ReDim SubBuildStr(2)
                        SubBuildStr = FnSplit(BuildString(LoopCount), "|")
                        If SubBuildStr(0) <> "" Then
                            Session(SubBuildStr(0)) = SubBuildStr(1)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            FnSplit = Split(Value, Splitter)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Maps a control id to the FnFillcombo code for its list. Ids not listed do nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOCyID"
                    FnFillcombo(CBOCyID, "CY")
                Case "CBODurSlabType"
                    FnFillcombo(CBODurSlabType, "DST")
                Case "CBOAmtSlabType"
                    FnFillcombo(CBOAmtSlabType, "AST")
                Case "CBOPercSlabType"
                    FnFillcombo(CBOPercSlabType, "PST")
                Case "CBOChrgType"
                    FnFillcombo(CBOChrgType, "ChrgTyp")

            End Select
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' HdnDynTlBrChange holds a value whose first #-separated part is a toolbar action. On a normal
    ''' call, a pending value whose action differs from ToolTxt moves into ViewState DynTlBar and
    ''' the hidden field is cleared. On a call from the error-message path, the saved value goes
    ''' back to the hidden field only when its action equals ToolTxt, and ViewState is then cleared.
    ''' For example, a hidden value of "E#x" with ToolTxt S is parked in ViewState.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim strNewSesValue() As String
            Dim strOldSesValue() As String

            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    strNewSesValue = Split(HdnDynTlBrChange.Value, "#")
                    If (strNewSesValue(0) <> ToolTxt.Value) Then
                        Me.ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If Me.ViewState("DynTlBar") <> "" Then
                    strOldSesValue = Split(Me.ViewState("DynTlBar"), "#")
                    If (strOldSesValue(0) = ToolTxt.Value) Then
                        HdnDynTlBrChange.Value = Me.ViewState("DynTlBar")
                        Me.ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
