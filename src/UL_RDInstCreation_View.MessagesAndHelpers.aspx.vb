Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTCustomerDeposit
Imports TTCommon
Imports TTCustomerDept
Imports TTAccounting
Imports System.Xml

Partial Public Class UL_RDInstCreation_View
    Inherits System.Web.UI.Page
#Region "Functions"

    ''' <summary>
    ''' Returns True when the root ERRMSG element has at least one direct child named MsgType. The
    ''' XML must have ERRMSG as its root, or xNode is Nothing and the count below throws.
    ''' </summary>
    Private Function FnIsMsgTypeExist(ByVal StrXML As String, ByVal MsgType As String) As Boolean
        Dim blnFlg As Boolean
        Dim xmlDoc As XmlDocument
        Dim xNode As XmlNode
        Dim xNodeList As XmlNodeList
        Dim IntNoOfErrMsg As Integer
        Try
            xmlDoc = New XmlDocument
            ' With no resolver, LoadXml does not fetch external DTDs or entities named in the
            ' message XML.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(StrXML)
            xNode = xmlDoc.SelectSingleNode("ERRMSG")
            IntNoOfErrMsg = xNode.SelectNodes(MsgType).Count
            If IntNoOfErrMsg > 0 Then
                blnFlg = True
            End If

        Catch ex As System.Exception
            Throw
        End Try
        Return blnFlg
    End Function

    ''' <summary>
    ''' Fills the three ByRef outputs from ERRMSG/MSGBOXSET. Each of BTNTYPE, DEFFOCUS and DEFEVENT
    ''' must be present, because a missing child gives Nothing and reading InnerText then throws.
    ''' </summary>
    Private Function FnMsgBoxSettings(ByVal XDoc As XmlDocument, ByRef StrBtnType As String, ByRef StrDefFocus As String, ByRef StrDefEvent As String)
        Dim xNode As XmlNode
        Try
            xNode = XDoc.SelectSingleNode("ERRMSG").Item("MSGBOXSET")
            StrBtnType = xNode.Item("BTNTYPE").InnerText
            StrDefFocus = xNode.Item("DEFFOCUS").InnerText
            StrDefEvent = xNode.Item("DEFEVENT").InnerText
            xNode = Nothing
        Catch ex As System.Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Shows StrRtnErrMsg in the browser by registering a FnDispMsg startup script. Button type,
    ''' default focus and default event come from MSGBOXSET when the message has one; otherwise they
    ''' are chosen from Action. The message is then kept in ViewState for the hidden message-button
    ''' handler.
    ''' </summary>
    Private Function FnShowMsgPage(ByVal Action As String, Optional ByVal AfterTbAction As Boolean = False)
        Dim xmlDoc As XmlDocument
        Dim xNode As XmlNode
        Dim StrScriptBlock As String
        Dim strType As String
        Dim strDefEvent As String
        Dim StrDefFocus As String
        Dim strbtnType As String
        Dim ShowConfirmbox As Boolean
        Dim ShowMsgAfterTbAction As Boolean
        Dim ScrType As String
        Try
            xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(StrRtnErrMsg)
            xNode = xmlDoc.SelectSingleNode("ERRMSG")
            ' Settings carried in the message XML take priority over the action-based defaults
            ' below.
            If xNode.SelectNodes("MSGBOXSET").Count > 0 Then
                Call FnMsgBoxSettings(xmlDoc, strType, StrDefFocus, strDefEvent)
            Else
                Select Case Action
                    ' "F" and "V" set nothing, so strType, StrDefFocus and strDefEvent stay
                    ' Nothing and are concatenated into the script as empty text.
                    Case "F", "V"
                    Case "D", "N", "M", "R", "H", "G", "U", "E", "PB", "Z"
                        strType = "ok"
                        StrDefFocus = "ok"
                        strDefEvent = "ok"

                    ' On create or add, a message with a BREXCEPTIONS entry becomes a yes/no
                    ' confirmation that defaults to "no" and focuses "yes". Any other message gets
                    ' a plain OK box.
                    Case "C", "A"
                        ShowConfirmbox = FnIsMsgTypeExist(Me.StrRtnErrMsg, UCase("BRExceptions"))
                        If ShowConfirmbox = True Then
                            ' The question is appended after the existing MSGVALUE text, for
                            ' example "Limit exceeded." becomes "Limit exceeded. Do You Want to
                            ' Continue? ".
                            StrRtnErrMsg = FnSetTagValue(StrRtnErrMsg, "MSGVALUE", " Do You Want to Continue? ")
                            strType = "yesno"
                            StrDefFocus = "yes"
                            strDefEvent = "no"
                        Else
                            strType = "ok"
                            StrDefFocus = "ok"
                            strDefEvent = "ok"
                        End If
                End Select
            End If
            ' An "E" action whose MSGVALUE is empty has nothing to show, so the form is refreshed
            ' from the dataset and no script is registered. With And, not AndAlso, the message is
            ' parsed even when Action is not "E".
            ShowConfirmbox = Action = "E" And FnGetTagValue(Me.StrRtnErrMsg, "MSGVALUE") = ""
            If ShowConfirmbox = True Then
                Call FnRetriveFromDs()
                Exit Function
            End If
            ' The message is JavaScript-string encoded so quotes or line breaks in it cannot end
            ' the quoted argument early.
            StrScriptBlock = "<SCRIPT language='javascript'>FnDispMsg('" & HttpUtility.JavaScriptStringEncode(StrRtnErrMsg) & "','','','" & strType & "', 'Alert',true,'" & StrDefFocus & "','" & strDefEvent & "');"
            ' A PROCESS message shown after a toolbar action also calls FnAfterTBaction. The
            ' message is checked for PROCESS even when AfterTbAction is False.
            ShowMsgAfterTbAction = AfterTbAction And FnIsMsgTypeExist(Me.StrRtnErrMsg, UCase("Process"))
            If ShowMsgAfterTbAction = True Then
                ' The screen type comes from ViewState when the page stored one. Otherwise it is
                ' "Y" when the page has a child page and "N" when it does not.
                If Me.ViewState("ScrType") <> Nothing Then
                    ScrType = ViewState("ScrType")
                Else
                    If Me.blnHasChildPage = True Then
                        ScrType = "Y"
                    Else
                        ScrType = "N"
                    End If
                End If
                HdnScrType.Value = Trim(ScrType)
                StrScriptBlock = StrScriptBlock & "FnAfterTBaction('" & Trim(ScrType) & "');"
            Else
                'If this is a validation error then redirect it to the particular tab/tool bar by itself.
                ShowConfirmbox = FnIsMsgTypeExist(Me.StrRtnErrMsg, UCase("Validations"))
                If ShowConfirmbox = True Then
                    ' On a validation error the toolbar goes back to the previous action and is
                    ' rebuilt, so the user stays on the same tab.
                    Me.ToolTxt.Value = Me.ViewState("PreTBAction")
                    If Me.ViewState("ScrType") <> Nothing Then
                        ScrType = ViewState("ScrType")
                    Else
                        If Me.blnHasChildPage = True Then
                            ScrType = "Y"
                        Else
                            ScrType = "N"
                        End If
                    End If
                    HdnScrType.Value = Trim(ScrType)
                    StrScriptBlock = StrScriptBlock & "objTB.Build('" & Trim(ScrType) & "');" & _
                    "objTB.fnChangeTBBtn('" & Trim(ScrType) & "');"

                End If
            End If
            StrScriptBlock = StrScriptBlock & "</SCRIPT>"
            ' ASP.NET keeps only the first script registered under the key "ErrorMsg" in a
            ' request, so a second call in the same request adds no second message.
            Me.RegisterStartupScript("ErrorMsg", StrScriptBlock)
            Me.ViewState("StrRtnErrMsg") = StrRtnErrMsg
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the first TagName element so its content is the current MSGVALUE content followed
    ''' by value, whatever TagName is, and returns the whole document as a string. TagName must
    ''' exist, or objElement is Nothing and the assignment throws.
    ''' </summary>
    Private Function FnSetTagValue(ByVal XMLStr As String, ByVal TagName As String, ByVal value As String) As String
        Dim objXmlDoc As XmlDocument
        Dim oNodesList As XmlNodeList
        Dim objElement As XmlElement
        Try
            objXmlDoc = New XmlDocument
            objXmlDoc.XmlResolver = Nothing
            objXmlDoc.LoadXml(XMLStr)
            objElement = objXmlDoc.GetElementsByTagName(TagName).Item(0)
            objElement.InnerXml = FnGetTagValue(XMLStr, "MSGVALUE") & value
            FnSetTagValue = objXmlDoc.InnerXml
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the inner XML of the first TagName element anywhere in the document, or "" when
    ''' there is none.
    ''' </summary>
    Private Function FnGetTagValue(ByVal Str As String, ByVal TagName As String) As String
        Dim xmlDoc As XmlDocument
        Dim xChildNodeList As XmlNodeList
        Try
            xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(Str)
            xChildNodeList = xmlDoc.GetElementsByTagName(TagName)
            If xChildNodeList.Count > 0 Then
                FnGetTagValue = xChildNodeList(0).InnerXml
            Else
                FnGetTagValue = ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns one 1-based field of a "|"-separated value, for example ("10|S7|P|R", 2) gives "S7".
    ''' It returns "" when the value has fewer fields.
    ''' </summary>
    Private Function FnRetPageHdnVal(ByVal Value As String, ByVal ForMenuOrScreenOrPathOrRights As Integer) As String
        Dim StrArrFields(4) As String

        Try
            StrArrFields = Split(Value, "|")
            If StrArrFields.Length >= ForMenuOrScreenOrPathOrRights Then
                FnRetPageHdnVal = StrArrFields(ForMenuOrScreenOrPathOrRights - 1)
                Exit Function
            End If
            FnRetPageHdnVal = ""
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Looks up the unauthorised id for this screen and key fields under the current user's UNQID
    ''' session value, which Page_Load sets from the session id.
    ''' </summary>
    Private Function FnGetUnAuthorizedId(ByVal ScrId As String, ByVal KeyFields As String)
        Dim UnqId As String
        Try
            UnqId = Session("UNQID")
            Return objUIFunctions.FnGetUnAuthorizedId(UnqId, ScrId, KeyFields)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as "MID|SCR|MPT|ACR". Each query-string value that is present
    ''' wins, and a missing one keeps the same field from the earlier hidden value, so postbacks
    ''' without a query string keep their fields. For example, "?MID=5" over an old "4|S1|P|R" gives
    ''' "5|S1|P|R".
    ''' </summary>
    Private Function FnInitScrSessions()
        Dim StrScrVal As String
        Try
            StrScrVal = HdnPageQryStrVal.Value
            If Not Request.QueryString("MID") = "" Then
                Me.HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                Me.HdnPageQryStrVal.Value = FnRetPageHdnVal(StrScrVal, 1) & "|"
            End If
            If Not Request.QueryString("SCR") = "" Then
                Me.HdnPageQryStrVal.Value = Me.HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                Me.HdnPageQryStrVal.Value = Me.HdnPageQryStrVal.Value & FnRetPageHdnVal(StrScrVal, 2) & "|"
            End If
            If Not Request.QueryString("MPT") = "" Then
                Me.HdnPageQryStrVal.Value = Me.HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                Me.HdnPageQryStrVal.Value = Me.HdnPageQryStrVal.Value & FnRetPageHdnVal(StrScrVal, 3) & "|"
            End If
            If Not Request.QueryString("ACR") = "" Then
                Me.HdnPageQryStrVal.Value = Me.HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                Me.HdnPageQryStrVal.Value = Me.HdnPageQryStrVal.Value & FnRetPageHdnVal(StrScrVal, 4)
            End If

            ' A non-empty fourth field (ACR) is also copied into HdnStrTag. An empty one leaves
            ' HdnStrTag as it was.
            If Not FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) = "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Late-bound: Ctrl must expose a Boolean Checked property. Checked gives "Y" and unchecked
    ''' gives "N".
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
    ''' Only the exact value "Y" checks the control. Anything else, including "y" or "", unchecks
    ''' it.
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
    ''' Turns DBNull into "" for "String" or 0 for the numeric types named, then removes every CR
    ''' and LF and trims. For example, " ab" &amp; vbCrLf &amp; "cd " becomes "abcd". The type name
    ''' is matched without regard to case or surrounding spaces.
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
            ' vbCrLf pairs are removed first, then any lone CR or LF, so no line break is left
            ' inside the value.
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            FnChkDBNull = Trim(strValue)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets IsChildPage from the CHILD query value: missing or "NO" gives False and "YES" gives
    ''' True. Any other value leaves the field as it was. The result goes to ViewState because
    ''' Page_Load reads it back from there on postbacks.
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

    '**************************START:OBMTP Trans Code*******************
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Procedure     : FnGetItAction
    'Description   : Checks Session for PrntTlBarAXN, Calls various functions based on action
    'Return type   : Object
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function FnGetItAction()
        Dim strScrID As String
        Try
            ' Session keys for this screen are prefixed with field 2 (the screen id) of the hidden
            ' query-string value.
            strScrID = FnRetPageHdnVal(Me.HdnPageQryStrVal.Value, 2)
            ' Both the parent toolbar action and the CALLED entry must exist. The operation tag is
            ' then switched to the parent's action before the key fields are restored from CALLED.
            If Not (Session(strScrID & "PrntTlBarAXN") Is Nothing) Then
                If Not Session(strScrID & "CALLED") Is Nothing Then
                    Call FnChangeColValues("evOprtnTag", Session(strScrID & "PrntTlBarAXN"), False)
                    Call ProcRetKeyFldValFrmSes(Session(strScrID & "CALLED"))
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
    '*****************************END*************************************

    '*****************************START: DATA OBJECT MODEL****************

    Private Function FnOMTaskGroupsProp(ByVal dsFlds As System.Data.DataSet) As String
        Dim StrScript As String
        Dim IntCnt As Integer
        Dim StrCtlID As String
        Dim StrTskGrpFlg As String
        Dim intLoop As Integer
        Dim dr As DataRow
        Dim StrEnableFlg As String
        Dim StrVisibleFlg As String
        Dim StrReadonlyFlg As String
        Dim StrClearCtlFlg As String
        Dim StrFocusToCtrl As String
        Dim StrRowHideFlg As String
        Try
            ' Emits one FnTaskGroupsProp call per TBLOMTASK row that has a CTLID, with the flags
            ' lower-cased. Rows with an empty CTLID are skipped, even when they name a focus
            ' control.
            For intLoop = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                dr = dsFlds.Tables("TBLOMTASK").Rows(intLoop)
                StrCtlID = ""
                StrCtlID = Trim(FnChkDBNull(dr("CTLID"), "String"))
                StrEnableFlg = LCase(Trim(FnChkDBNull(dr("ENABLE"), "String")))
                StrVisibleFlg = LCase(Trim(FnChkDBNull(dr("VISIBLE"), "String")))
                StrReadonlyFlg = LCase(Trim(FnChkDBNull(dr("READONLY"), "String")))
                StrRowHideFlg = LCase(Trim(FnChkDBNull(dr("ROWHIDE"), "String")))
                StrClearCtlFlg = LCase(Trim(FnChkDBNull(dr("CLEARCTL"), "String")))
                StrFocusToCtrl = Trim(FnChkDBNull(dr("FOCUSTOCTRL"), "String"))
                If Not StrCtlID = "" Then
                    StrScript = StrScript & "FnTaskGroupsProp('" & StrCtlID & "','" & StrEnableFlg & "','" & StrVisibleFlg & "','" & StrReadonlyFlg & "','" & StrRowHideFlg & "','" & StrClearCtlFlg & "')" & vbCrLf
                    ' When several rows name a focus control, the last one wins in both ViewState
                    ' and SetFocus.
                    If Not StrFocusToCtrl = "" Then
                        ViewState("FocusToCtrl") = StrFocusToCtrl
                        SetFocus(StrFocusToCtrl)
                    End If
                End If
                dr = Nothing
            Next
            ' With no usable rows StrScript was never assigned, so Nothing is returned. VB
            ' compares Nothing equal to "", so the caller's empty check still holds.
            Return StrScript
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds the task-group script from the dataset, keeps it in ViewState (Page_Load re-registers
    ''' it on later requests) and registers it. The second argument is True when an "OMTask" script
    ''' is already registered.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As System.Data.DataSet)
        Dim StrOMTaskGroup As String
        Try
            StrOMTaskGroup = FnOMTaskGroupsProp(dsFlds)
            If Not StrOMTaskGroup = "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    Me.ViewState("OMTaskGroup") = StrOMTaskGroup
                    Call ProcRegStartOMTask(StrOMTaskGroup, False)
                Else
                    Me.ViewState("OMTaskGroup") = StrOMTaskGroup
                    Call ProcRegStartOMTask(StrOMTaskGroup, True)
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the DETAIL/Table row whose PageCtlName equals StrName and puts ResValue into its
    ''' PageCtlCaption, changing xmlDoc in place. It returns ResValue when the caption was set,
    ''' otherwise the original strCaptn.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Dim XNode As XmlNode
        Dim xNodeList As XmlNodeList
        Dim blnAssigned As Boolean
        Dim StrPath As String
        Try
            blnAssigned = False
            ' In VB, "" = Nothing is True, so an empty ResValue is treated like a missing one and
            ' the caption is kept.
            If Not (ResValue = Nothing) Then
                StrPath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                XNode = xmlDoc.SelectSingleNode(StrPath)
                If Not IsNothing(XNode) Then
                    xNodeList = XNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xNodeList.Count > 0 Then
                        xNodeList.Item(0).InnerText = ResValue
                        blnAssigned = True
                    End If
                End If
            End If
            If blnAssigned = True Then
                FnAsgnCaptn = ResValue
            Else
                FnAsgnCaptn = strCaptn
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies name/value pairs from the evOMSessionValue column into Session. The format is
    ''' "name|value" entries joined by commas, so "A|1,B|2" sets Session("A")="1" and
    ''' Session("B")="2".
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Dim IntDataCnt As Integer
        Dim IntLoop As Integer
        Dim StrDataSplit() As String
        Dim StrSessNmValue() As String
        Try
            If Not FnRtnColValue("evOMSessionValue") = "" Then
                StrDataSplit = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                IntDataCnt = StrDataSplit.Length - 1
                For IntLoop = 0 To IntDataCnt
                    If Not StrDataSplit(IntLoop) = "" Then
                        ' The ReDim is replaced by the array FnSplit returns. Each non-empty entry
                        ' needs a "|" so that index 1 exists.
                        ReDim StrSessNmValue(2)
                        StrSessNmValue = FnSplit(StrDataSplit(IntLoop), "|")
                        ' Entries with an empty name are skipped, so no Session item is written
                        ' under an empty key.
                        If Not StrSessNmValue(0) = "" Then
                            Session(StrSessNmValue(0)) = StrSessNmValue(1)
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
            Return Split(Value, Splitter)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Refills the list bound to the given control id from the same sources Page_Load uses on first
    ''' load. Ids not listed here do nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOAccType"
                    FnFillcombo(Me.CBOAccType, "AcctTyp")
                Case "CBOPrdSplRateID"
                    FnFillcombo(Me.CBOPrdSplRateID, "SplRt")
                Case "CKLChargeID"
                    FnFillChkList(Me.CKLChargeID, "pchrge", Me.HDNHDNCharge)
                Case "CBOIntDev"
                    FnFillcombo(Me.CBOIntDev, "IntDv")

            End Select
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' HdnDynTlBrChange holds "action#..." with the toolbar action first. On a normal call, a value
    ''' whose action no longer matches ToolTxt is moved to ViewState("DynTlBar") and the hidden
    ''' field is cleared.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Dim IntLoop As Integer
        Dim strDyntlbar() As String
        Dim StrTlbval() As String
        Dim blnDyntlbarChg As Boolean
        
        Try
            If IsFrmErrMsg = False Then
                If Not HdnDynTlBrChange.Value = "" Then
                    strDyntlbar = Split(HdnDynTlBrChange.Value, "#")
                    If Not strDyntlbar(0) = ToolTxt.Value Then
                        'An ROP has occured so store this value into viewstate.
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' After a message, the parked value is put back only if its action equals the
                ' current ToolTxt, and the ViewState copy is then emptied. Empty or missing parked
                ' values are ignored, because Nothing equals "".
                If Not ViewState("DynTlBar") = "" Then
                    StrTlbval = Split(ViewState("DynTlBar"), "#")
                    If StrTlbval(0) = ToolTxt.Value Then
                        'Reassign the original value to the hidden control.
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    'Sets the ChechBox List's Selected Items Checks
    Public Function FnSetToChkLst(ByVal ChkLstCtrl As System.Web.UI.WebControls.CheckBoxList, ByVal SelectedItems As String, ByVal HdnCtrl As System.Web.UI.HtmlControls.HtmlInputHidden)
        ' HdnCtrl receives the raw "|"-separated string, and the list is cleared before any item
        ' is selected.
        Dim SplitFldItms() As String
        Dim intFldCnt As Integer
        Dim intLstItms As Integer
        Dim intCntFld As Integer
        Dim intLstCnt As Integer
        Try
            HdnCtrl.Value = SelectedItems
            SplitFldItms = Split(SelectedItems, "|")
            ChkLstCtrl.ClearSelection()
            intFldCnt = SplitFldItms.Length - 1
            intLstItms = ChkLstCtrl.Items.Count - 1
            ' For each value, only the first item with an equal Value is selected, so "A|C"
            ' selects items A and C. Unmatched values are ignored, and a repeated value selects
            ' the same item twice.
            For intCntFld = 0 To intFldCnt
                For intLstCnt = 0 To intLstItms
                    If SplitFldItms(intCntFld) = ChkLstCtrl.Items(intLstCnt).Value Then
                        ChkLstCtrl.Items(intLstCnt).Selected = True
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

End Class
