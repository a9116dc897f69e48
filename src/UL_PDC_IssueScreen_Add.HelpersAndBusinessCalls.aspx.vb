' Helper and business-call routines for the post-dated cheque issue page. They rebuild a
' pipe-delimited hidden field from the query string, convert between checkboxes and Y/N flags,
' normalise database values, and turn rows of a TBLOMTASK table into client script calls. A
' key-field string is split to fill the page controls and then drives a toolbar action. The save
' and fetch routines share one sequence: copy page values into dsFlds, stamp evDateTime, serialise
' through objXmlMsg, call objOMan, load the reply back into dsFlds and return its first element.
' ViewState and Session carry FocusToCtrl, DynTlBar, OMTaskGroup and ParentPgAction between
' requests.
Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.IO

Partial Class UL_PDC_IssueScreen_Add
    Inherits System.Web.UI.Page

#Region "User-Defined Function For Initializing The Page Hidden variables and to VerifyChildPage and Get the State of Checkbox before posting back to the Server, FnGetItAction Function"
    ''' <summary>
    ''' Rebuilds HdnPageQryStrVal as four parts joined by pipes, in the order MID, SCR, MPT, ACR.
    ''' Each part comes from the query string when that key is non-empty. Otherwise it comes from
    ''' FnRetPageHdnVal on the previous value at the same position. For example, with only MID=A and
    ''' SCR=B in the query string, the result is "A|B|" plus position 3 of the old value, "|", and
    ''' position 4 of the old value.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            ' The old value is captured first because the hidden field is overwritten below, and
            ' the fallbacks must still read the earlier parts.
            Dim StrOldQryStrVal = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(StrOldQryStrVal, 1) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrOldQryStrVal, 2) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value &= Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrOldQryStrVal, 3) & "|"
            End If

            If Request.QueryString("ACR") <> "" Then
                ' No pipe follows the fourth part, so the rebuilt value always has exactly three
                ' separators.
                HdnPageQryStrVal.Value &= Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value &= FnRetPageHdnVal(StrOldQryStrVal, 4)
            End If
            ' HdnStrTag changes only when the fourth part is non-empty; otherwise it keeps
            ' whatever value it already had.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Reads Checked through late binding, so any control exposing that property works. An object
    ''' without it fails at run time and the error is rethrown. True gives "Y"; anything else gives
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
    ''' Reverse of FnRtnBlnValue. Only the exact string "Y" checks the control. Any other value,
    ''' including "y", an empty string or Nothing, unchecks it.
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
    'Function for String Handling
    Public Function FnChkDBNull(ByVal strValue As Object, ByVal StrType As Object)
        ' StrType is trimmed and upper-cased, so "string" and " String " both match. DBNull
        ' becomes "" for String and 0 for the listed numeric types. Other type names leave the
        ' value as passed.
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) = True Then
                        strValue = ""
                    End If
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then
                        strValue = 0
                    End If
            End Select
            ' Every CR/LF, lone CR and lone LF is removed before trimming, and the result is
            ' always text. For example, " a" & vbCrLf & "b " becomes "ab", and a DBNull Int32
            ' becomes "0".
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
            ' With no CHILD key the page is not a child page. "YES" and "NO" set the flag
            ' explicitly. Any other value leaves IsChildPage as it already was, and that value is
            ' still saved to ViewState.
            If (Request.QueryString("CHILD") Is Nothing) = True Then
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
    '---------------------------------------------------
    'Purpose: Get Item Action in evOprtnTag
    '---------------------------------------------------
    Private Function FnGetItAction()
        Try
            Dim StrScrId As String
            ' The screen id is the second part of the hidden value built by FnInitScrSessions. It
            ' prefixes the session keys, so each screen reads only its own entries.
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Both session entries must exist. evOprtnTag is set from the parent toolbar action
            ' before ProcRetKeyFldValFrmSes fills the controls and runs its own toolbar action
            ' from the CALLED string.
            If Session(StrScrId & "PrntTlBarAXN") IsNot Nothing Then
                If Session(StrScrId & "CALLED") IsNot Nothing Then
                    FnChangeColValues("evOprtnTag", Session(StrScrId & "PrntTlBarAXN"), False)

                    ProcRetKeyFldValFrmSes(Session(StrScrId & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "User-Defined Function For OMTaskGroup"
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim iRows As Integer
            Dim iCols As Integer
            Dim StrCtlID As String
            Dim strArr As String
            Dim strEnable As String
            Dim strClrCtl As String
            Dim StrVisible As String
            Dim StrReadonly As String
            Dim strHide As String
            Dim strFocusToCtrl As String

            Dim iChkRow As Integer
            ' The table must be present in dsFlds. An empty table gives -1 here, so the loop does
            ' not run.
            iChkRow = dsFlds.Tables("TBLOMTASK").Rows.Count - 1
            For iRows = 0 To iChkRow
                With dsFlds.Tables("TBLOMTASK").Rows(iRows)
                    StrCtlID = ""
                    StrCtlID = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                    strEnable = LCase(Trim(FnChkDBNull(.Item("ENABLE"), "String")))
                    StrVisible = LCase(Trim(FnChkDBNull(.Item("VISIBLE"), "String")))
                    StrReadonly = LCase(Trim(FnChkDBNull(.Item("READONLY"), "String")))
                    strHide = LCase(Trim(FnChkDBNull(.Item("ROWHIDE"), "String")))
                    strClrCtl = LCase(Trim(FnChkDBNull(.Item("CLEARCTL"), "String")))
                    strFocusToCtrl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))
                End With
                ' Rows with an empty CTLID are skipped. Each other row adds one script line,
                ' FnTaskGroupsProp('id','enable','visible','readonly','rowhide','clearctl'), with
                ' the flags lower-cased and the id kept as stored. For example, CTLID TXTBankName
                ' with ENABLE "False" yields 'TXTBankName','false',... The result builds up in the
                ' function's own return variable. It stays Nothing when no row qualifies, and
                ' Nothing compares equal to "" in FnGetOMTaskGroup.
                If StrCtlID <> "" Then
                    FnOMTaskGroupsProp = FnOMTaskGroupsProp + "FnTaskGroupsProp('" + StrCtlID + "','" + strEnable + "','" + StrVisible + "','" + StrReadonly + "','" + strHide + "','" + strClrCtl + "')" + vbCrLf
                    If strFocusToCtrl <> "" Then
                        ' When several rows name a focus control, the last non-empty one wins.
                        ViewState("FocusToCtrl") = strFocusToCtrl
                    End If
                End If
            Next
            Return FnOMTaskGroupsProp
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrScriptTxt As String
            ' The script is stored in ViewState("OMTaskGroup") in both branches. The branches
            ' differ only in the flag passed to ProcRegStartOMTask, which is True when an "OMTask"
            ' startup script is already registered for this request.
            StrScriptTxt = FnOMTaskGroupsProp(dsFlds)
            If StrScriptTxt <> "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = StrScriptTxt
                    ProcRegStartOMTask(StrScriptTxt, False)
                Else
                    ViewState("OMTaskGroup") = StrScriptTxt
                    ProcRegStartOMTask(StrScriptTxt, True)
                End If
                ' FocusToCtrl lives in ViewState and is only written when a row supplies it. A
                ' value saved on an earlier request is therefore still used when the current table
                ' names none.
                If ViewState("FocusToCtrl") <> Nothing Then

                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    Private Function FnAsgnCaptn(ByRef xmlDoc As System.Xml.XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim xmlNodeLst As XmlNodeList
            Dim contxmlNde As XmlNode
            Dim strXpath As String
            Dim bFound As Boolean = False
            ' In VB an empty string compares equal to Nothing, so both an empty and a missing
            ' ResValue skip the lookup and return strCaptn.
            If ResValue <> Nothing Then
                ' Finds the first DETAIL/Table element whose PageCtlName equals StrName. Its first
                ' PageCtlCaption sibling is rewritten in place in xmlDoc, so the caller's document
                ' changes as well as the returned caption.
                strXpath = "DETAIL/Table[PageCtlName='" + StrName + "']/PageCtlName"
                contxmlNde = xmlDoc.SelectSingleNode(strXpath)
                If Not IsNothing(contxmlNde) Then
                    xmlNodeLst = contxmlNde.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNodeLst.Count > 0 Then
                        xmlNodeLst.Item(0).InnerText = ResValue
                        bFound = True
                    End If
                End If
            End If
            If bFound = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

    '---------------------------------------------------
    'Purpose: Assign value from up stream to a session variables
    '---------------------------------------------------
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim StrOMSes As String
            Dim intLoop As Integer
            Dim StrOMtemp() As String
            Dim ArrSession() As String
            Dim intArray As Integer

            ' evOMSessionValue holds comma-separated "name|value" pairs. For example, "A|1,B|2"
            ' sets Session("A")="1" and Session("B")="2". Empty pairs, as from a trailing comma,
            ' and pairs with an empty name are skipped. Any parts after the second pipe are
            ' ignored.
            If FnRtnColValue("evOMSessionValue") <> "" Then
                StrOMtemp = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                intArray = StrOMtemp.Length - 1
                For intLoop = 0 To intArray
                    If StrOMtemp(intLoop) <> "" Then
                        ' The ReDim is replaced by the array that FnSplit returns on the next
                        ' line.
                        ReDim ArrSession(2)
                        ArrSession = FnSplit(StrOMtemp(intLoop), "|")
                        If ArrSession(0) <> "" Then
                            Session(ArrSession(0)) = ArrSession(1)
                        End If
                    End If
                Next

            End If

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Thin wrapper over the VB Split function, so the splitter is matched as a whole string and
    ''' not as a set of characters.
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            FnSplit = Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function
#Region "Fill combo using XML during add,modify,Delete and used for handling spec tasks."
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            ' Maps a control id to the list purpose code passed to FnFillcombo. Ids not listed
            ' here do nothing.
            Select Case CtlID
                Case "CBOChequeType"
                    FnFillcombo(CBOChequeType, "PDC1")
                Case "CBOChequeStatus"
                    FnFillcombo(CBOChequeStatus, "PDCC")
            End Select
        Catch
            Throw
        End Try
    End Function
#End Region


    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            ' HDNDynTlBrChange holds a "#"-separated value whose first part is compared with the
            ' current action in ToolTxt. On the normal path, a value whose first part differs from
            ' the action is moved into ViewState("DynTlBar") and the hidden field is cleared. For
            ' example, "M#..." is parked while ToolTxt is "A".
            If IsFrmErrMsg = False Then
                If HDNDynTlBrChange.Value <> "" Then
                    Dim strTlTxt As String() = Split(HDNDynTlBrChange.Value, "#")
                    If strTlTxt(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HDNDynTlBrChange.Value
                        HDNDynTlBrChange.Value = ""
                    End If
                End If
            Else
                ' On the error-message path, a parked value is restored to the hidden field and
                ' removed from ViewState only when its first part matches the current action. A
                ' missing ViewState entry compares equal to "" and is skipped.
                If ViewState("DynTlBar") <> "" Then
                    Dim strTlTxt As String() = Split(ViewState("DynTlBar"), "#")
                    If strTlTxt(0) = ToolTxt.Value Then
                        HDNDynTlBrChange.Value = ViewState("DynTlBar")
                        ViewState("DynTlBar") = ""
                    End If
                End If
            End If
        Catch
            Throw
        End Try
    End Function

#Region "Fill combo using XML and used for handling spec tasks."
    Private Function FnFillcombo(ByVal ctrlName As System.Web.UI.WebControls.DropDownList, ByVal strPurpose As String)
        Try
            Dim dtSuppCRes As DataSet
            Dim datatab As DataTable
            Dim inti As Integer
            Dim intRowLen As Integer
            Dim StrHold As String
            Dim StrholdVal As String

            StrHold = "<Select>"
            StrholdVal = ""

            ' evDateTime is the date in Global_asax.DateFormat, two spaces, then the time of day.
            ' It is stamped before serialising so the list request carries the current time.
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat)) & "  " & Now.TimeOfDay.ToString, False)

            ' The whole entity state is serialised and passed with the purpose code. The reply is
            ' converted to a DataSet whose first table supplies the items.
            dtSuppCRes = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, _
                                             objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")


            ' The current selection's value is remembered before the list is cleared so it can be
            ' selected again after the refill.
            If Not IsNothing(ctrlName.SelectedItem) Then

                StrHold = ctrlName.SelectedItem.Text
                StrholdVal = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ' A "<Select>" entry with an empty value always comes first. With two or more columns,
            ' column 0 is the text and column 1 the value. With one column, column 0 serves as
            ' both.
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If dtSuppCRes.Tables.Count > 0 Then
                datatab = dtSuppCRes.Tables(0)
                If datatab.Rows.Count > 0 Then
                    intRowLen = datatab.Rows.Count - 1
                    For inti = 0 To intRowLen
                        If datatab.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(datatab.Rows(inti)(0), datatab.Rows(inti)(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(datatab.Rows(inti)(0), datatab.Rows(inti)(0)))
                        End If
                    Next
                End If
                datatab = Nothing
            End If
            ' The saved value passes through FnChkDBNull, so it is matched after trimming and
            ' line-break removal. When the new list lacks it, this code marks no item selected.
            Dim PrevItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(StrholdVal, "String"))
            If Not IsNothing(PrevItem) Then PrevItem.Selected = True
        Catch
            Throw
        End Try
    End Function
#End Region


    '-----------------------------------------------------------------------------
    'Function Name  : ProcRetKeyFldValFrmSes 
    'Parameters     : Key fields
    '-----------------------------------------------------------------------------
    ' Purpose       : It will Check the keyword is empty.
    '                         If the keyword is empty then the account screen 
    '                         will be displayed with blank values for new account, 
    '                         the values filled previously will be cleared.
    '                         If the keyword is not empty then the values for 
    '                        the particular key field will be rettrieved from session cache 
    '-----------------------------------------------------------------------------

    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)

        Dim iLoop As Integer
        Dim intArrLen As Integer
        Dim StrArr() As String
        Dim intColCnt As Integer
        Dim StrItem As String

        Try
            ' Parts 0 to 2 are not copied to controls; part 2 selects the action below. Parts from
            ' 3 up to the last index are copied by position, so a string that splits into five
            ' parts sets only TXTBrID and TXTPrdID. Part 13 is ignored.
            StrArr = Split(KeyWords, StrSeperator)
            intArrLen = StrArr.Length - 1
            For iLoop = 3 To intArrLen
                Select Case iLoop
                    Case 3
                        TXTBrID.Text = StrArr(3)
                    Case 4
                        TXTPrdID.Text = StrArr(4)
                    Case 5
                        TXTAcctID.Text = StrArr(5)
                    Case 6
                        TXTMemLName.Text = StrArr(6)
                    Case 7
                        TTNEMIAmt.Text = StrArr(7)
                    Case 8
                        TTDLast_Date.Text = StrArr(8)
                    Case 9
                        TTNTotalPDCChequeAmount.Text = StrArr(9)
                    Case 10
                        TXTPDCReceiptRefNo.Text = StrArr(10)
                    Case 11
                        FnSetBlnValue(CHKMulti_Bank, StrArr(11))
                    Case 12
                        TXTNo_Bank.Text = StrArr(12)
                    Case 13
                    Case 14
                        TXTBankName.Text = StrArr(14)
                    Case 15
                        TXTDraweeBranch.Text = StrArr(15)
                    Case 16
                        ' The content of part 16 is not read. Whenever the string has a part 16,
                        ' CBOChequeType is set to its "Local" item.
                        CBOChequeType.Items.FindByValue("Local").Selected = True

                    Case 17
                        TTNFromChequeNo.Text = StrArr(17)
                    Case 18
                        TTNToChequeNo.Text = StrArr(18)
                    Case 19
                        TTNAmount.Text = StrArr(19)
                    Case 20
                        TTNTotalChequeAmount.Text = StrArr(20)
                    Case 21
                        ' The existing selection is cleared first because a DropDownList cannot
                        ' have two selected items. Setting Selected on the match alone would leave
                        ' the earlier one marked.
                        CBOChequeStatus.ClearSelection()
                        CBOChequeStatus.Items.FindByValue(StrArr(21)).Selected = True

                    Case 22
                        TTDChequeDt.Text = StrArr(22)
                End Select
            Next

            If StrArr.Length > 2 Then
                Dim StrAction As String
                StrAction = StrArr(2)
                ' "C" is stored in ToolTxt, but the toolbar runs as "M". An empty action becomes
                ' "Z". Any other action is stored and run unchanged.
                Select Case StrAction
                    Case "C"
                        ToolTxt.Value = StrArr(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrArr(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than three parts in the key string, the action is "Z" and no toolbar action
                ' runs.
                ToolTxt.Value = "Z"
            End If


        Catch
            Throw

        End Try

    End Function

    Public Function FnAsgnSessionVar()
        Try
            ' ParentPgAction is the first character of ViewState("OprtnTagTemp") when that entry
            ' exists, and otherwise of the evOprtnTag column. "G" is mapped to "N". For example,
            ' "GX" stores "N" and "MOD" stores "M". FnRetSessionVar reads this value back.
            Session("Last_Date") = TTDLast_Date.Text.ToString
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then

                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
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
    '-----------------------------------------------------------------------------
    'Function Name  : FnRetSessionVar
    'Parameters     : 
    'Returns        : action value
    '-----------------------------------------------------------------------------
    'Purpose        : get the current operation tag from the session cache
    '-----------------------------------------------------------------------------

    Public Function FnRetSessionVar()
        Try
            ' Screen type "V" always forces action "V". Otherwise the action saved by
            ' FnAsgnSessionVar is restored. It is then written to evOprtnTag, and
            ' FnAssignToDataset is called so dsFlds carries it.
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function
    '-----------------------------------------------------------------------------
    'Function Name  : FnSaveValues
    'Parameters     : None
    'Returns        : None
    '-----------------------------------------------------------------------------
    'Purpose        : The values saved in the account screen will be saved to
    '                 the DataBase
    '-----------------------------------------------------------------------------
    Public Function FnSaveValues()
        Try
            Dim StrAddRetVals() As String
            ' Control values are copied into dsFlds first, so the serialised request reflects the
            ' screen as it is now. blnAllowOverride is passed through unchanged to objOMan.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat)) & "  " & Now.TimeOfDay.ToString, False)
            StrAddRetVals = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Element 1 of the reply is parsed back into ColnEntVar and dsFlds, and element 0 is
            ' returned. FnExecuteTask(False) runs only after the reply has been loaded.
            objXmlMsg.FuncGetXMLString(StrAddRetVals(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = StrAddRetVals(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    '-----------------------------------------------------------------------------
    'Function Name  : FnRetValues
    'Parameters     : None
    'Returns        : None
    '-----------------------------------------------------------------------------
    'Purpose        : Get the values for the account screen
    '-----------------------------------------------------------------------------
    Public Function FnRetValues() As String
        Dim StrFetchRetVals() As String
        Try
            ' Same sequence as FnSaveValues, but through FnFetchFrmDB: element 1 of the reply
            ' reloads dsFlds, and element 0 is returned.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat)) & "  " & Now.TimeOfDay.ToString, False)
            StrFetchRetVals = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrFetchRetVals(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = StrFetchRetVals(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    '-----------------------------------------------------------------------------

    Public Function FnGetUnauthorised() As String
        Dim StrFetchRetVals() As String
        Try
            ' Same body as FnRetValues. Any difference in what is fetched can come only from the
            ' entity state set before this call, such as evOprtnTag.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat)) & "  " & Now.TimeOfDay.ToString, False)
            StrFetchRetVals = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrFetchRetVals(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = StrFetchRetVals(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    '-----------------------------------------------------------------------------

    Public Function FnGetHistoryValues() As String
        Dim StrFetchRetVals() As String
        Try
            ' Same body as FnRetValues and FnGetUnauthorised, so the request sent depends only on
            ' the state already held in ColnEntVar and dsFlds.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", (Format(Now.Date, Global_asax.DateFormat)) & "  " & Now.TimeOfDay.ToString, False)
            StrFetchRetVals = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrFetchRetVals(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = StrFetchRetVals(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

End Class
