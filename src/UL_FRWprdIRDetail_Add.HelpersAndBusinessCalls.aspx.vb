' Supports a detail-entry page, using the page's hidden fields, ViewState and Session to carry
' screen state between requests. It rebuilds a pipe-separated query-string record, converts
' checkbox and database values, turns TBLOMTASK rows into client script calls, fills dropdowns
' from list items returned by objOMan, and restores key fields and toolbar mode from a delimited
' key string. The save and fetch methods all follow one order: FnAssignToDataset, stamp
' evDateTime, serialize ColnEntVar and dsFlds, call objOMan, parse the second returned string back
' into dsFlds, return the first, then FnExecuteTask(False).
Imports System.Xml
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports WELNONOFRW.FRW.TTDeveloper
Imports OM_DEPOSITS

Partial Class UL_FRWprdIRDetail_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as four parts, MID|SCR|MPT|ACR, read back through FnRetPageHdnVal
    ''' positions 1 to 4. A non-empty query-string value wins; otherwise the same position of the
    ''' previous hidden value is kept, so state survives postbacks that lack the query string.
    ''' Example: previous "10|S1|V|T" plus a request with only SCR=S2 gives "10|S2|V|T".
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim StrPrevQStr As String = HdnPageQryStrVal.Value
            ' This line assigns with = and so discards the old value; the copy kept in StrPrevQStr
            ' is what the fallbacks on the following lines read.
            If Request.QueryString("MID") <> "" Then HdnPageQryStrVal.Value = Request.QueryString("MID") & "|" Else HdnPageQryStrVal.Value = FnRetPageHdnVal(StrPrevQStr, 1) & "|"
            If Request.QueryString("SCR") <> "" Then HdnPageQryStrVal.Value &= Request.QueryString("SCR") & "|" Else HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrPrevQStr, 2) & "|"
            If Request.QueryString("MPT") <> "" Then HdnPageQryStrVal.Value &= Request.QueryString("MPT") & "|" Else HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrPrevQStr, 3) & "|"
            ' The fourth part gets no trailing pipe, so the record always has exactly three
            ' separators.
            If Request.QueryString("ACR") <> "" Then HdnPageQryStrVal.Value &= Request.QueryString("ACR") Else HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrPrevQStr, 4)
            ' HdnStrTag is overwritten only when the ACR part is non-empty; otherwise it keeps
            ' whatever value it already had.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Late-bound: Ctrl must expose a Checked property, or the run-time error is rethrown. Checked
    ''' gives "Y", anything else gives "N".
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl As Object) As String
        Try
            If Ctrl.Checked = True Then Return ("Y") Else Return ("N")
        Catch
            Throw
        End Try
    End Function
    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            ' The comparison is exact, so "y", "" or Nothing all uncheck the control.
            If CtrlValue = "Y" Then
                Ctrl.Checked = True
            Else
                Ctrl.Checked = False
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns a trimmed string with every line break removed. DBNull becomes "" for "String" and
    ''' "0" for the numeric type names, and the type name is matched case-insensitively. Example:
    ''' "ab" &amp; vbCrLf &amp; "c " gives "abc".
    ''' </summary>
    Function FnChkDBNull(ByVal strValue, ByVal StrType)
        Try
            Select Case UCase(Trim(CType(StrType, String)))
                Case UCase("String")
                    If IsDBNull(strValue) = True Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then strValue = 0
            End Select
            ' CrLf pairs are removed before lone CR and LF, and nothing replaces them, so words
            ' split across lines are joined without a space.
            strValue = Replace(CType(strValue, String), vbCrLf, "")
            strValue = Replace(CType(strValue, String), vbCr, "")
            strValue = Replace(CType(strValue, String), vbLf, "")
            Return Trim(CType(strValue, String))
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' CHILD absent or "NO" gives False and "YES" gives True. Any other value, such as "yes",
    ''' leaves IsChildPage unchanged, but that value is still copied to ViewState.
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
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function
    Private Function FnGetItAction()
        Try
            Dim StrScrId As String
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Session keys are prefixed with the screen id (part 2 of the hidden record), and both
            ' keys must be present before anything runs. The operation tag is set before the key
            ' fields are restored, and ProcRetKeyFldValFrmSes then sets ToolTxt and runs a toolbar
            ' action.
            If Not Session(StrScrId & "PrntTlBarAXN") Is Nothing Then
                If Not Session(StrScrId & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", CType(Session(StrScrId & "PrntTlBarAXN"), String), False)
                    ProcRetKeyFldValFrmSes(CType(Session(StrScrId & "CALLED"), String))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim i As Integer
            Dim drRow As DataRow
            Dim StrCtrlId As String
            Dim StrEnable As String
            Dim StrVisible As String
            Dim StrReadOnly As String
            Dim StrRowHide As String
            Dim StrClear As String
            Dim StrFocusCtrl As String
            Dim StrOMEvntFn As String
            ' Each row whose CTLID is non-empty adds one client call line. The five flags are
            ' lowercased, so ENABLE "TRUE" is emitted as 'true'. Rows with an empty CTLID are
            ' skipped entirely, including their focus value.
            For i = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                drRow = dsFlds.Tables("TBLOMTASK").Rows(i)
                StrCtrlId = ""
                StrCtrlId = Trim(FnChkDBNull(drRow("CTLID"), "String"))
                StrEnable = LCase(Trim(FnChkDBNull(drRow("ENABLE"), "String")))
                StrVisible = LCase(Trim(FnChkDBNull(drRow("VISIBLE"), "String")))
                StrReadOnly = LCase(Trim(FnChkDBNull(drRow("READONLY"), "String")))
                StrRowHide = LCase(Trim(FnChkDBNull(drRow("ROWHIDE"), "String")))
                StrClear = LCase(Trim(FnChkDBNull(drRow("CLEARCTL"), "String")))
                StrFocusCtrl = Trim(FnChkDBNull(drRow("FOCUSTOCTRL"), "String"))
                If StrCtrlId <> "" Then
                    StrOMEvntFn &= "FnTaskGroupsProp('" & StrCtrlId & "','" & StrEnable & "','" & StrVisible & "','" & StrReadOnly & "','" & StrRowHide & "','" & StrClear & "')" & vbCrLf
                    ' When several kept rows name a focus control, the last one wins.
                    If StrFocusCtrl <> "" Then ViewState("FocusToCtrl") = StrFocusCtrl
                End If
                drRow = Nothing
            Next
            ' If no row qualifies, the string is never assigned and Nothing is returned; the
            ' caller's comparison with "" treats that as empty.
            Return StrOMEvntFn
        Catch
            Throw
        End Try
    End Function
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMEvntFn As String = FnOMTaskGroupsProp(dsFlds)
            ' Both branches store the same script in ViewState. The only difference is the second
            ' argument: it is True when a startup script keyed "OMTask" is already registered on
            ' the page.
            If Not StrOMEvntFn = "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = StrOMEvntFn
                    ProcRegStartOMTask(StrOMEvntFn, False)
                Else
                    ViewState("OMTaskGroup") = StrOMEvntFn
                    ProcRegStartOMTask(StrOMEvntFn, True)
                End If
                ' Focus is read from ViewState, so a focus control saved on an earlier request is
                ' applied again even when the current rows set none.
                If ViewState("FocusToCtrl") <> Nothing Then SetFocus(CType(ViewState("FocusToCtrl"), String))
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Writes ResValue into the PageCtlCaption of the DETAIL/Table entry whose PageCtlName equals
    ''' StrName. It returns ResValue when that caption was updated, and the unchanged strCaptn
    ''' otherwise.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim IsFind As Boolean = False
            Dim strCtrlCaptNode As String
            Dim xmlNode As XmlNode
            Dim xmlCaptnNde As XmlNodeList
            ' With VB string comparison, an empty ResValue also counts as Nothing, so "" never
            ' overwrites a caption.
            If ResValue <> Nothing Then
                strCtrlCaptNode = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                xmlNode = xmlDoc.SelectSingleNode(strCtrlCaptNode)
                If Not IsNothing(xmlNode) Then
                    xmlCaptnNde = xmlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlCaptnNde.Count > 0 Then
                        ' Only the first PageCtlCaption under the matching table node is changed.
                        xmlCaptnNde.Item(0).InnerText = ResValue
                        IsFind = True
                    End If
                End If
            End If
            If IsFind = True Then Return ResValue Else Return strCaptn
        Catch
            Throw
        End Try
    End Function
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim strOMSessVal() As String
            Dim StrSessCol() As String
            Dim i, Iocount As Integer
            ' evOMSessionValue holds comma-separated "key|value" pairs. Example: "BR|001,CY|INR"
            ' sets Session("BR")="001" and Session("CY")="INR". Empty entries and entries with an
            ' empty key are skipped.
            If FnRtnColValue("evOMSessionValue") <> "" Then
                strOMSessVal = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                Iocount = strOMSessVal.Length - 1
                For i = 0 To Iocount
                    If strOMSessVal(i) <> "" Then
                        ReDim StrSessCol(2)
                        StrSessCol = FnSplit(strOMSessVal(i), "|")
                        ' An entry without a pipe splits into one element, so reading
                        ' StrSessCol(1) fails and the error is rethrown.
                        If StrSessCol(0) <> "" Then Session(StrSessCol(0)) = StrSessCol(1)
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return (Split(Value, Splitter))
        Catch
            Throw
        End Try
    End Function
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            ' Maps a control id to the list purpose code that FnFillcombo sends to objOMan; ids
            ' not listed here do nothing.
            Select Case CtlID
                Case "CBOCyID"
                    FnFillcombo(CBOCyID, "CY")
                Case "CBOIRType"
                    FnFillcombo(CBOIRType, "TYPE")
                Case "CBODurSlabType"
                    FnFillcombo(CBODurSlabType, "dst")
                Case "CBOAmtSlabType"
                    FnFillcombo(CBOAmtSlabType, "ast")
                Case "CBOPerSlabType"
                    FnFillcombo(CBOPerSlabType, "PST")
            End Select
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Works in two directions. On a normal call, a pending dynamic toolbar change whose mode (the
    ''' text before the first "#") differs from ToolTxt is parked in ViewState and the hidden field
    ''' is cleared. On an error-message call, the parked change is moved back once ToolTxt matches
    ''' its mode again. Example: "M#..." parked while ToolTxt is "A" is restored when ToolTxt
    ''' becomes "M".
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            If Not IsFrmErrMsg Then
                If HdnDynTlBrChange.Value <> "" Then
                    Dim strToolBarChange() As String = Split(HdnDynTlBrChange.Value, "#")
                    If strToolBarChange(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    Dim strToolBarChange() As String = Split(CType(ViewState("DynTlBar"), String), "#")
                    If strToolBarChange(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim strCItem As String = "<Select>" : Dim strCValue As String = ""
            ' The timestamp is written into the entity values before they are serialized into the
            ' list request.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            Dim ds As DataSet = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            ' The current selection is captured before Items.Clear, so it can be reselected after
            ' the list is rebuilt.
            If Not IsNothing(ctrlName.SelectedItem) Then
                strCItem = ctrlName.SelectedItem.Text
                strCValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If ds.Tables.Count > 0 Then
                Dim dt As DataTable = ds.Tables(0)
                If dt.Rows.Count > 0 Then
                    For i As Integer = 0 To dt.Rows.Count - 1
                        ' With two or more columns, column 0 is the text and column 1 is the
                        ' value; with one column, column 0 serves as both. Example: the row
                        ' ("Indian Rupee","INR") shows "Indian Rupee" and posts "INR".
                        If dt.Columns.Count > 1 Then ctrlName.Items.Add(New ListItem(dt.Rows(i).Item(0), dt.Rows(i).Item(1))) Else ctrlName.Items.Add(New ListItem(dt.Rows(i).Item(0), dt.Rows(i).Item(0)))
                    Next
                End If
                dt = Nothing
            End If
            ' If the old value is no longer in the list, nothing is marked selected and the
            ' dropdown shows its first item, "<Select>".
            Dim PrevItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(strCValue, "String"))
            If Not IsNothing(PrevItem) Then PrevItem.Selected = True
        Catch
            Throw
        End Try
    End Function
    Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            ' Splits on StrSeperator. Part 2 carries the toolbar mode, and the parts from 3 onward
            ' carry field values.
            Dim strKeyArr() As String = Split(KeyWords, StrSeperator)
            Dim icount As Integer = strKeyArr.Length - 1
            ' Parts 0 to 2 are not field values. Parts 3 to 9 fill the seven key fields in order, and
            ' each part is applied only if the key string has that many parts.
            For i As Integer = 3 To icount
                Select Case i
                    Case 3
                        TXTRefid.Text = strKeyArr(3).ToString
                    Case 4
                        TXTRefAcctID.Text = strKeyArr(4).ToString
                    Case 5
                        TXTBorrwid.Text = strKeyArr(5).ToString
                    Case 6
                        TXTClamno.Text = strKeyArr(6).ToString
                    Case 7
                        CBOCyID.ClearSelection()
                        ' FindByValue returns Nothing when the value is absent, so setting
                        ' Selected then fails and the error is rethrown. CBOCyID must already be
                        ' filled, through FnCtlSpecTasks or FnFillcombo, before this runs; the
                        ' same applies to CBOIRType below.
                        CBOCyID.Items.FindByValue(strKeyArr(7).ToString).Selected = True
                    Case 8
                        CBOIRType.ClearSelection()
                        CBOIRType.Items.FindByValue(strKeyArr(8).ToString).Selected = True
                    Case 9
                        TTDEffDate.Text = strKeyArr(9).ToString
                End Select
            Next
            If strKeyArr.Length > 2 Then
                Select Case strKeyArr(2)
                    ' Mode "C" is kept in ToolTxt, but the toolbar action run for it is "M".
                    Case "C"
                        ToolTxt.Value = strKeyArr(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = strKeyArr(2) : FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three parts, ToolTxt is set to "Z" but no toolbar action runs.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Stores the first character of the operation tag as the parent page action, with "G" mapped
    ''' to "N". The ViewState OprtnTagTemp value takes priority over the evOprtnTag column. Example:
    ''' "GEN" gives "N" and "MOD" gives "M".
    ''' </summary>
    Function FnAsgnSessionVar()
        Try
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(CType(ViewState("OprtnTagTemp"), String), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(CType(ViewState("OprtnTagTemp"), String), 1)
                End If
            Else
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Function FnRetSessionVar()
        Try
            ' Reverses FnAsgnSessionVar: screen type "V" always forces "V", and any other type
            ' takes the saved parent action. The result is copied into evOprtnTag and pushed into
            ' the dataset.
            If StrScrType = "V" Then ToolTxt.Value = "V" Else ToolTxt.Value = CType(Session("ParentPgAction"), String)
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function
    Function FnSaveValues()
        Try
            ' Control values must reach dsFlds before serialization, or the save would send stale
            ' fields.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' The call returns a string array: element 0 is returned to the caller, and element 1
            ' is XML that FuncGetXMLString parses back into ColnEntVar and dsFlds.
            Dim strMsgs() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strMsgs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Returns TTK. Error Code is set in OMTasks
            FnSaveValues = strMsgs(0)
            ' Post-save tasks run only after the returned values are loaded, so they see the data
            ' the server sent back.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    Function FnRetValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' This is the same sequence as FnSaveValues, but it calls FnFetchFrmDB, so the fetched
            ' record replaces dsFlds before the tasks run.
            Dim strMsgs() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strMsgs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Returns TTK. Error Code is set in OMTasks
            FnRetValues = strMsgs(0)
            'For authorise mode
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' The body is identical to FnRetValues. Any difference in what is fetched can only
            ' come from ColnEntVar, dsFlds and blnAllowOverride as they stand before the call.
            Dim strMsgs() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strMsgs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Returns TTK. Error Code is set in OMTasks
            FnGetUnauthorised = strMsgs(0)
            'For authorise mode
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' This repeats the FnRetValues fetch. The request is built only from the current
            ' entity values and dataset, so the caller must set them first.
            Dim strMsgs() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strMsgs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Returns TTK. Error Code is set in OMTasks
            FnGetHistoryValues = strMsgs(0)
            'For authorise mode
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now().TimeOfDay.ToString, False)
            ' This is the same fetch-and-reload as FnRetValues, and FnExecuteTask runs on the
            ' draft values after they are loaded into dsFlds.
            Dim strMsgs() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strMsgs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Returns TTK. Error Code is set in OMTasks
            FnGetDraftValues = strMsgs(0)
            'For authorise mode
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

End Class
