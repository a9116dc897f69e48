' Keeps page state between requests and drives the page's lists and toolbar from data the OM
' objects return. FnInitScrSessions rebuilds HdnPageQryStrVal as four pipe-joined parts, and its
' second part is later used as the prefix of the Session keys that FnGetItAction reads. The list
' fillers fetch items by a purpose code, rebuild a DropDownList or CheckBoxList, and keep the
' earlier selection where it still exists; checkbox-list selections travel as pipe-joined values
' in a hidden input. Task-group rows become client script calls, session values are unpacked from
' a comma-and-pipe string, and key fields plus the toolbar action are restored from a
' separator-joined keyword string.
Imports System.Xml
Imports OM_DEPOSITS.DEPOSITS_OM
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW
Imports DAL_DEPOSITS.DEPOSITS_DAL

Partial Public Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page

#Region "Global Variable"
#End Region

#Region "Controls"
#End Region

#Region "InitializeScreenSessions"
    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as MID|SCR|MPT|ACR. Each part comes from the query string when it
    ''' is present and non-empty, otherwise from FnRetPageHdnVal on the value saved before the
    ''' rebuild. An absent key returns Nothing, which VB compares as equal to "", so it also takes
    ''' the fallback.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim strQryStr As String
            ' The old value is copied first because the hidden field is overwritten piece by piece
            ' below, and the fallbacks must read the value from before this call.
            strQryStr = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(strQryStr, 1) & "|"
            End If
            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strQryStr, 2) & "|"
            End If
            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strQryStr, 3) & "|"
            End If
            If Request.QueryString("ACR") <> "" Then
                ' The fourth part is appended without a trailing separator, so the finished value
                ' has exactly three pipes.
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value = HdnPageQryStrVal.Value & FnRetPageHdnVal(strQryStr, 4)
            End If
            ' HdnStrTag changes only when the fourth part is non-empty. Otherwise it keeps
            ' whatever it held before.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "MultiTheme Functions"
    ''' <summary>
    ''' Ctrl is untyped, so Checked is resolved late; an object without that property throws, and
    ''' the exception is rethrown.
    ''' </summary>
    Private Function FnRtnBlnValue(ByVal Ctrl) As String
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

    ''' <summary>
    ''' DBNull becomes "" for "String" and 0 for the listed numeric names; the type name is trimmed
    ''' and compared without case. Every result then passes through Replace and Trim, so it comes
    ''' back as a string, e.g. DBNull with "Int32" gives "0".
    ''' </summary>
    Public Function FnChkDBNull(ByVal strValue, ByVal StrType) As Object
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then strValue = 0
            End Select
            ' CRLF pairs go first, then lone CRs, then lone LFs. For example " ab" & vbCrLf & "cd
            ' " becomes "abcd".
            strValue = Replace(strValue, vbNewLine, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, Chr(10), "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' An absent CHILD gives False, "YES" gives True and "NO" gives False. Any other value leaves
    ''' IsChildPage as it was, and that value is what gets stored in ViewState.
    ''' </summary>
    Private Function FnVerifyChildPage()
        Try
            If Request.QueryString("CHILD") Is Nothing Then
                IsChildPage = False
            Else
                If Request.QueryString("CHILD") = "YES" Then
                    IsChildPage = True
                ElseIf Request.QueryString("CHILD") = "NO" Then
                    IsChildPage = False
                End If
            End If
            ViewState("IsChildPage") = IsChildPage
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Session keys are prefixed with the second part of HdnPageQryStrVal. Only when both the
    ''' PrntTlBarAXN and CALLED entries exist is the parent action written to evOprtnTag and the
    ''' CALLED string passed to ProcRetKeyFldValFrmSes.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim PgPrefix As String
            PgPrefix = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            If Not Session(PgPrefix & "PrntTlBarAXN") Is Nothing Then
                If Not Session(PgPrefix & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", CStr(Session(PgPrefix & "PrntTlBarAXN")), False)
                    ProcRetKeyFldValFrmSes(CStr(Session(PgPrefix & "CALLED")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Emits one FnTaskGroupsProp(...) line per TBLOMTASK row with a non-empty CTLID, with the
    ''' flags lowercased. A row with CTLID "TXTA", ENABLE "Y" and VISIBLE "N" gives
    ''' FnTaskGroupsProp('TXTA','y','n','','',''). With no usable rows the result stays Nothing,
    ''' which callers compare as "".
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As System.Data.DataSet) As String
        Try
            Dim rowCnt As Integer
            Dim strScript As String
            Dim dtrow As DataRow
            Dim CtlId, strToFocusCtrl, strEnabled, strVisible, strReadOnly, strClearCtl, strRowHide As String

            For rowCnt = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                dtrow = dsFlds.Tables("TBLOMTASK").Rows(rowCnt)
                CtlId = ""
                CtlId = Trim(FnChkDBNull(dtrow("CTLID"), "String"))
                strEnabled = LCase(Trim(FnChkDBNull(dtrow("ENABLE"), "String")))
                strVisible = LCase(Trim(FnChkDBNull(dtrow("VISIBLE"), "String")))
                strReadOnly = LCase(Trim(FnChkDBNull(dtrow("READONLY"), "String")))
                strRowHide = LCase(Trim(FnChkDBNull(dtrow("ROWHIDE"), "String")))
                strClearCtl = LCase(Trim(FnChkDBNull(dtrow("CLEARCTL"), "String")))
                strToFocusCtrl = Trim(FnChkDBNull(dtrow("FOCUSTOCTRL"), "String"))
                ' Rows with an empty CTLID are skipped completely, including their FOCUSTOCTRL.
                If CtlId <> "" Then
                    strScript = strScript & "FnTaskGroupsProp('" & CtlId & "','" & strEnabled & "','" & strVisible & "','" & strReadOnly & "','" & strRowHide & "','" & strClearCtl & "')" & vbCrLf
                    ' Each row that names a focus control overwrites the earlier one, so the last
                    ' such row decides the focus.
                    If strToFocusCtrl <> "" Then
                        ViewState("FocusToCtrl") = strToFocusCtrl
                        SetFocus(strToFocusCtrl)
                    End If
                End If
                dtrow = Nothing
            Next
            Return strScript
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Both branches store the script in ViewState. They differ only in the flag passed to
    ''' ProcRegStartOMTask, which is True when a startup script keyed "OMTask" is already
    ''' registered.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As System.Data.DataSet)
        Try
            Dim strOMTaskScript As String
            strOMTaskScript = FnOMTaskGroupsProp(dsFlds)
            If strOMTaskScript <> "" Then
                If Not Page.IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = strOMTaskScript
                    ProcRegStartOMTask(strOMTaskScript, False)
                Else
                    ViewState("OMTaskGroup") = strOMTaskScript
                    ProcRegStartOMTask(strOMTaskScript, True)
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Finds the first DETAIL/Table whose PageCtlName equals StrName and writes ResValue into that
    ''' element's first PageCtlCaption, changing xmlDoc in place. It returns ResValue only when that
    ''' write happens and strCaptn otherwise. An empty ResValue compares equal to Nothing, so it is
    ''' treated as absent.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim strTmp As String
            Dim blnIsAsgned As Boolean = False
            Dim nodeList As XmlNodeList, nodes As XmlNode
            If ResValue <> Nothing Then
                Dim strCtlName As String
                strCtlName = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                nodes = xmlDoc.SelectSingleNode(strCtlName)
                If Not IsNothing(nodes) Then
                    nodeList = nodes.ParentNode.SelectNodes("PageCtlCaption")
                    If nodeList.Count > 0 Then
                        nodeList.Item(0).InnerText = ResValue
                        blnIsAsgned = True
                    End If
                End If
            End If
            If blnIsAsgned = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' evOMSessionValue holds entries like "A|1,,B|2". Each non-empty entry with a non-empty key
    ''' sets Session(key) to the text after the first pipe, so this example sets A to "1" and B to
    ''' "2" and skips the empty middle entry.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim SessionValues() As String
            Dim SsValFlds() As String
            Dim spCntr As Integer
            Dim cntr As Integer

            If FnRtnColValue("evOMSessionValue") <> "" Then
                SessionValues = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                spCntr = SessionValues.Length - 1
                For cntr = 0 To spCntr
                    If SessionValues(cntr) <> "" Then
                        ReDim SsValFlds(2)
                        SsValFlds = FnSplit(SessionValues(cntr), "|")
                        If SsValFlds(0) <> "" Then
                            Session(SsValFlds(0)) = SsValFlds(1)
                        End If
                    End If
                Next cntr
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Thin wrapper over VB Split. An empty Value yields a single-element array holding "".
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            FnSplit = Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Maps a control ID to the purpose code used to load its items. Unlisted IDs do nothing.
    ''' CKLChargeID is the only checkbox list and pairs with the HDNCharge hidden input.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOAccType"
                    FnFillcombo(CBOAccType, "AcctTyp")
                Case "CBOSplAcctType"
                    FnFillcombo(CBOSplAcctType, "SPLACTYPE")
                Case "CBOTitle_DEP_tApplntNomneeDetl"
                    FnFillcombo(CBOTitle_DEP_tApplntNomneeDetl, "Title")
                Case "CBOAcctCyID"
                    FnFillcombo(CBOAcctCyID, "CurrID")
                Case "CBOonMaturity"
                    FnFillcombo(CBOonMaturity, "Renew")
                Case "CBOPayModeID"
                    FnFillcombo(CBOPayModeID, "PAYMODEFD")
                Case "CBOPrdSplRateID"
                    FnFillcombo(CBOPrdSplRateID, "SplRt")
                Case "CKLChargeID"
                    FnFillChkList(CKLChargeID, "pchrge", HDNCharge)
                Case "CBOIntDev"
                    FnFillcombo(CBOIntDev, "IntDv")
            End Select

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' In normal mode, a pending HdnDynTlBrChange whose first "#" part differs from ToolTxt is
    ''' moved into ViewState and the hidden field is cleared. In error mode, a saved value whose
    ''' first part equals ToolTxt is moved back. For example "E#..." is stashed while ToolTxt is "A"
    ''' and restored when ToolTxt is "E".
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim strVal() As String
            Dim strVal1() As String

            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    strVal = Split(HdnDynTlBrChange.Value, "#")
                    If strVal(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' An unset ViewState entry is Nothing, which compares equal to "", so this branch
                ' is skipped.
                If ViewState("DynTlBar") <> "" Then
                    strVal1 = Split(ViewState("DynTlBar"), "#")
                    If strVal1(0) = ToolTxt.Value Then
                        HdnDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Stores the raw pipe string in HdnCtrl, clears the selection, then selects each item whose
    ''' Value matches a part. "A|C" over items A, B and C selects A and C, and parts with no
    ''' matching item are ignored.
    ''' </summary>
    Public Function FnSetToChkLst(ByVal ChkLstCtrl As CheckBoxList, ByVal SelectedItems As String, ByVal HdnCtrl As HtmlInputHidden)
        Try
            Dim strNames() As String
            Dim rowCnt As Integer
            Dim itmCnt As Integer
            Dim TotSlctedItm As Integer
            Dim TotHdnVals As Integer

            HdnCtrl.Value = SelectedItems
            strNames = Split(SelectedItems, "|")
            ChkLstCtrl.ClearSelection()
            TotHdnVals = strNames.Length - 1
            TotSlctedItm = ChkLstCtrl.Items.Count - 1

            For rowCnt = 0 To TotHdnVals
                For itmCnt = 0 To TotSlctedItm
                    If strNames(rowCnt) = ChkLstCtrl.Items(itmCnt).Value Then
                        ChkLstCtrl.Items(itmCnt).Selected = True
                        ' Exit For stops at the first matching item, so among items sharing a
                        ' value only the first is selected.
                        Exit For
                    End If
                Next
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Captures the current selection before reloading, then loads items for strPurpose. Column 0
    ''' is the text, and column 1 is the value when it exists, else column 0. The earlier selection
    ''' is reapplied afterwards.
    ''' </summary>
    Private Function FnFillChkList(ByVal ctrlName As CheckBoxList, ByVal strPurpose As String, ByVal HdnCtrl As HtmlInputHidden)
        Try
            Dim SelValue As String = ""
            Dim Ds As DataSet
            Dim Dt As DataTable
            Dim TotRows As Integer
            Dim Cnt As Integer

            SelValue = FnGetFromChkLst(ctrlName)
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Ds = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            If Ds.Tables.Count > 0 Then
                Dt = Ds.Tables(0)
                ' Items are replaced only when rows come back, so an empty result leaves the old
                ' items and selection in place.
                If Dt.Rows.Count > 0 Then
                    ctrlName.Items.Clear()
                    TotRows = Dt.Rows.Count - 1
                    For Cnt = 0 To TotRows
                        If Dt.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(Dt.Rows(Cnt)(0), Dt.Rows(Cnt)(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(Dt.Rows(Cnt)(0), Dt.Rows(Cnt)(0)))
                        End If
                    Next
                End If
                Dt = Nothing
            End If
            ' With nothing selected beforehand, FnSetToChkLst is not called and HdnCtrl keeps its
            ' old value.
            If SelValue <> "" Then
                FnSetToChkLst(ctrlName, SelValue, HdnCtrl)
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Parses the XML string into a DataSet, switches every column of the first table to Element
    ''' mapping, and returns GetXml, so column values are written as child elements. Blank or
    ''' whitespace input returns "".
    ''' </summary>
    Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String
        Try
            Dim xmlDs As DataSet

            If Trim(HdnCtlName) <> "" Then
                xmlDs = New DataSet
                xmlDs = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each myCol As DataColumn In xmlDs.Tables(0).Columns
                    myCol.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = xmlDs.Tables(0).DataSet.GetXml
            Else
                HdnCtlName = ""
            End If

            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Always clears the list and puts "&lt;Select&gt;" with value "" first, even when the fetch
    ''' returns no rows. The data rows follow, using the same text and value columns as
    ''' FnFillChkList.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim ds As DataSet
            Dim dt As DataTable
            Dim CtrlText As String = "<Select>"
            Dim CtrlValue As String = ""
            Dim TotRows As Integer
            Dim RowCounter As Integer

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ds = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            ' The selection is read before Items.Clear, which would discard it.
            If Not IsNothing(ctrlName.SelectedItem) Then
                CtrlText = ctrlName.SelectedItem.Text
                CtrlValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))

            If ds.Tables.Count > 0 Then
                dt = ds.Tables(0)
                If dt.Rows.Count > 0 Then
                    TotRows = dt.Rows.Count - 1
                    For RowCounter = 0 To TotRows
                        If dt.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(dt.Rows(RowCounter)(0), dt.Rows(RowCounter)(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(dt.Rows(RowCounter)(0), dt.Rows(RowCounter)(0)))
                        End If
                    Next
                End If
                dt = Nothing
            End If
            ' The earlier value is selected again when it exists among the reloaded items. With no
            ' earlier selection the value is "", which selects the "<Select>" entry.
            Dim PrevItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(CtrlValue, "String"))
            If Not IsNothing(PrevItem) Then PrevItem.Selected = True
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Performs the same conversion as FnChangeAttribute, returning "" for blank input.
    ''' </summary>
    Private Function FnChangeAttrib(ByVal HdnCtlName As String) As String
        Try
            Dim xmlDs As DataSet

            If Trim(HdnCtlName) <> "" Then
                xmlDs = New DataSet
                xmlDs = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each myCol As DataColumn In xmlDs.Tables(0).Columns
                    myCol.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = xmlDs.Tables(0).DataSet.GetXml
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Joins the values of selected items with "|" in list order, e.g. A and C give "A|C", which is
    ''' the format FnSetToChkLst reads. Nothing selected gives "".
    ''' </summary>
    Public Function FnGetFromChkLst(ByVal ChkLstCtrl As CheckBoxList) As String
        Try
            Dim SelValues As String = ""
            Dim ItmCnt As Integer
            Dim TotRws As Integer

            TotRws = ChkLstCtrl.Items.Count - 1
            For ItmCnt = 0 To TotRws
                If ChkLstCtrl.Items(ItmCnt).Selected = True Then
                    If Trim(SelValues) = "" Then
                        SelValues = ChkLstCtrl.Items(ItmCnt).Value
                    Else
                        ' The accumulated text is trimmed before each join. If the first selected
                        ' value is only spaces, the next selected value replaces it rather than
                        ' being appended.
                        SelValues = Trim(SelValues) & "|" & ChkLstCtrl.Items(ItmCnt).Value
                    End If
                End If
            Next
            Return SelValues
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Returns Val Of The Key Cols And Reterives Values in the .vb"
    ''' <summary>
    ''' Splits KeyWords on StrSeperator. Parts 3, 4 and 5 fill TXTBrID, LBLPrdID and TXTAcctID, and
    ''' part 2 picks the toolbar action.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim intKeyCntr As Integer
            Dim intTotKeys As Integer
            Dim strKeywords() As String
            Dim strAction As String

            strKeywords = Split(KeyWords, StrSeperator)
            intTotKeys = strKeywords.Length - 1
            ' The loop ends at the last part, so missing parts leave their fields untouched and
            ' parts after index 5 are ignored.
            For intKeyCntr = 3 To intTotKeys
                Select Case intKeyCntr
                    Case 3
                        TXTBrID.Text = strKeywords(3)

                    Case 4
                        LBLPrdID.Text = strKeywords(4)

                    Case 5
                        TXTAcctID.Text = strKeywords(5)


                End Select
            Next

            If strKeywords.Length > 2 Then
                strAction = strKeywords(2)
                ' "C" is stored in ToolTxt but the toolbar runs "M". An empty action becomes "Z",
                ' and any other value is passed through unchanged. For example, parts a, b, E, 001
                ' set TXTBrID to "001" and run "E".
                Select Case strAction
                    Case "C"
                        ToolTxt.Value = strKeywords(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = strKeywords(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three parts, ToolTxt becomes "Z" but no toolbar action runs.
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw

        End Try
    End Function
#End Region

End Class
