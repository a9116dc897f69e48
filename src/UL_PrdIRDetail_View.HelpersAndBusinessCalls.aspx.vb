' Page helpers for a detail screen. They keep the MID, SCR, MPT and ACR query-string values across
' postbacks in one pipe-separated hidden field, convert checkbox and DBNull values, fill dropdown
' lists through objOMan, and build client-side task-group script from the TBLOMTASK table. The
' toolbar routines all follow one sequence: copy the screen into the dataset with
' FnAssignToDataset, stamp evDateTime, pass an XML string built from ColnEntVar and dsFlds to an
' objOMan method, read the second returned string back into the same collection and dataset,
' return the first, then run FnExecuteTask(False). State is shared through ViewState and through
' Session keys, some of which are prefixed with the screen id taken from the hidden field.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml

Partial Public Class UL_PrdIRDetail_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Passed with StrDetXmlSchema to objXmlMsg.FuncGetXMLString each time a middle-tier reply is
    ''' read back.
    ''' </summary>
    Private StrRtnErrMsg As String
    Private StrDetXmlSchema As String
    Private dsFlds As DataSet
    ''' <summary>
    ''' Passed together with dsFlds when each request XML is built and when each reply is read back,
    ''' so both must stay in step.
    ''' </summary>
    Private ColnEntVar() As Collection
    ''' <summary>
    ''' When this is "V", FnRetSessionVar sets the toolbar text to "V" instead of using the parent
    ''' page's action.
    ''' </summary>
    Private StrScrType As String
    ''' <summary>
    ''' Set from the CHILD query-string value and copied into ViewState so postbacks can read it.
    ''' </summary>
    Private IsChildPage As Boolean

    ''' <summary>
    ''' Holds "MID|SCR|MPT|ACR". A postback that carries no query string can still read these values
    ''' by position; position 2 is used as the screen id in session keys.
    ''' </summary>
    Protected WithEvents HdnPageQryStrVal As Global.System.Web.UI.HtmlControls.HtmlInputHidden

#Region "CODE FOR INITIATING THE PAGE"
    ''' <summary>
    ''' Rebuilds the hidden value field by field. Each of the four positions takes the query-string
    ''' value when it is non-empty, otherwise the same position of the previous hidden value.
    ''' Example: ?MID=A&amp;SCR=B&amp;MPT=C&amp;ACR=D gives "A|B|C|D", and a later postback without
    ''' a query string rebuilds "A|B|C|D" from positions 1 to 4.
    ''' </summary>
    Private Function FnInitScrSessions()
        Try
            Dim strPrevHdnVal As String
            strPrevHdnVal = HdnPageQryStrVal.Value
            If Request.QueryString("MID") <> "" Then
                HdnPageQryStrVal.Value = Request.QueryString("MID") & "|"
            Else
                HdnPageQryStrVal.Value = FnRetPageHdnVal(strPrevHdnVal, 1) & "|"
            End If

            If Request.QueryString("SCR") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("SCR") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strPrevHdnVal, 2) & "|"
            End If

            If Request.QueryString("MPT") <> "" Then
                HdnPageQryStrVal.Value += Request.QueryString("MPT") & "|"
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strPrevHdnVal, 3) & "|"
            End If

            If Request.QueryString("ACR") <> "" Then
                ' No pipe follows ACR, so the value holds exactly four fields.
                HdnPageQryStrVal.Value += Request.QueryString("ACR")
            Else
                HdnPageQryStrVal.Value += FnRetPageHdnVal(strPrevHdnVal, 4)
            End If
            ' HdnStrTag is only overwritten by a non-empty fourth field, so an empty ACR leaves
            ' the tag it already had.
            If FnRetPageHdnVal(HdnPageQryStrVal.Value, 4) <> "" Then
                HdnStrTag.Value = FnRetPageHdnVal(HdnPageQryStrVal.Value, 4)
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Reads Checked late-bound, so any control with that property works. An object without it
    ''' fails at run time, and the error is rethrown.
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
    ''' Only the exact string "Y" checks the control; "y", "" or any other value clears it.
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
    ''' The type name is matched case-insensitively after trimming. A DBNull becomes "" for String
    ''' and 0 for the listed numeric types. Line breaks are then removed and the result trimmed, so
    ''' DBNull with "Int32" returns "0", and " a" &amp; vbCrLf &amp; "b " returns "ab".
    ''' </summary>
    Function FnChkDBNull(ByVal strValue As Object, ByVal StrType As Object)
        'To check whether the value is DBNull based on type
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) = True Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) = True Then strValue = 0
            End Select
            strValue = Replace(strValue, vbCrLf, "")
            strValue = Replace(strValue, vbCr, "")
            strValue = Replace(strValue, vbLf, "")
            Return Trim(strValue)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Without a CHILD parameter the page is not a child. "YES" and "NO" set the flag, and any
    ''' other value leaves the field as it already was before it is saved to ViewState.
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
    ''' Acts only when the session holds both the parent toolbar action and the CALLED key string
    ''' for this screen id. The operation tag is set before the key fields are restored, because
    ''' ProcRetKeyFldValFrmSes may run toolbar actions.
    ''' </summary>
    Private Function FnGetItAction()
        Try
            Dim strCurrKeyFrmID As String
            strCurrKeyFrmID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)

            If Not Session(strCurrKeyFrmID & "PrntTlBarAXN") Is Nothing Then
                If Not Session(strCurrKeyFrmID & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(strCurrKeyFrmID & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(strCurrKeyFrmID & "CALLED"))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Emits one line of client script per TBLOMTASK row that has a CTLID, with the flags
    ''' lower-cased. Example: a row with CTLID TXTPrdID and ENABLE "N", VISIBLE "Y" and the other
    ''' flags empty gives FnTaskGroupsProp('TXTPrdID','n','y','','',''). A row without a CTLID is
    ''' skipped entirely, including its focus target. When several rows name one, the last wins in
    ''' ViewState.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try

            Dim intRow As Integer
            Dim StrOMTaskGroup As String
            For intRow = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                Dim drTask As DataRow = dsFlds.Tables("TBLOMTASK").Rows(intRow)
                Dim StrFocusToCtrl As String
                Dim strCtlID As String = ""

                strCtlID = Trim(FnChkDBNull(drTask("CTLID"), "String"))
                Dim OMEnable As String
                Dim OMVisible As String
                Dim OMReadOnly As String
                Dim OMRowHide As String
                Dim OMClearCtl As String

                OMEnable = LCase(Trim(FnChkDBNull(drTask("ENABLE"), "String")))
                OMVisible = LCase(Trim(FnChkDBNull(drTask("VISIBLE"), "String")))
                OMReadOnly = LCase(Trim(FnChkDBNull(drTask("READONLY"), "String")))
                OMRowHide = LCase(Trim(FnChkDBNull(drTask("ROWHIDE"), "String")))
                OMClearCtl = LCase(Trim(FnChkDBNull(drTask("CLEARCTL"), "String")))
                StrFocusToCtrl = Trim(FnChkDBNull(drTask("FOCUSTOCTRL"), "String"))

                If strCtlID <> "" Then
                    StrOMTaskGroup += "FnTaskGroupsProp('" & strCtlID & "','" & OMEnable & "','" & OMVisible & "','" & OMReadOnly & "','" & OMRowHide & "','" & OMClearCtl & "')" & vbCrLf
                    If StrFocusToCtrl <> "" Then
                        ViewState("FocusToCtrl") = StrFocusToCtrl
                    End If
                End If
            Next

            ' When no row qualifies, the string was never assigned and is Nothing, which the
            ' caller's <> "" test treats as empty.
            Return StrOMTaskGroup
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The script is kept in ViewState in both branches. Only the flag passed to ProcRegStartOMTask
    ''' differs: it is True when an "OMTask" startup script is already registered on this page.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrOMTaskGroup As String
            StrOMTaskGroup = FnOMTaskGroupsProp(dsFlds)
            If StrOMTaskGroup <> "" Then
                If IsStartupScriptRegistered("OMTask") = False Then
                    ViewState("OMTaskGroup") = StrOMTaskGroup
                    ProcRegStartOMTask(StrOMTaskGroup, False)
                Else
                    ViewState("OMTaskGroup") = StrOMTaskGroup
                    ProcRegStartOMTask(StrOMTaskGroup, True)
                End If

                ' Focus is set only when some task script was produced, using the target saved by
                ' FnOMTaskGroupsProp.
                If ViewState("FocusToCtrl") <> Nothing Then
                    SetFocus(CStr(ViewState("FocusToCtrl")))
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Looks in the XML for the DETAIL/Table element whose PageCtlName equals StrName and
    ''' overwrites its first PageCtlCaption with ResValue. ResValue is returned only when that write
    ''' happened; otherwise strCaptn comes back unchanged. Because VB treats "" as equal to Nothing,
    ''' an empty ResValue also leaves the document untouched.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim AsgnStatus As Boolean = False
            Dim eachNode As XmlNodeList
            Dim ctrlNode As XmlNode
            Dim strNodePath As String
            If (ResValue) <> Nothing Then
                strNodePath = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                ctrlNode = xmlDoc.SelectSingleNode(strNodePath)
                If Not IsNothing(ctrlNode) Then
                    eachNode = ctrlNode.ParentNode.SelectNodes("PageCtlCaption")
                    If eachNode.Count > 0 Then
                        eachNode.Item(0).InnerText = ResValue
                        AsgnStatus = True
                    End If
                End If
            End If
            If AsgnStatus = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' evOMSessionValue holds comma-separated "key|value" pairs. For example "A|1,B|2" stores
    ''' Session("A") = "1" and Session("B") = "2". Empty pairs and empty keys are skipped.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim Ind As Integer
            If FnRtnColValue("evOMSessionValue") <> "" Then
                Dim arrGrp() As String
                Dim strSess() As String
                arrGrp = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                For Ind = 0 To arrGrp.Length - 1
                    If arrGrp(Ind) <> "" Then
                        ReDim strSess(2)
                        strSess = FnSplit(arrGrp(Ind), "|")
                        If strSess(0) <> "" Then
                            Session(strSess(0)) = strSess(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the array from Split, so an empty Value gives a one-element array containing "".
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Maps a control id to the purpose code FnFillcombo sends to the middle tier; ids not listed
    ''' do nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOCyID"
                    FnFillcombo(CBOCyID, "CY")
                Case "CBOIRType"
                    FnFillcombo(CBOIRType, "TYPE")
                Case "CBODurSlabType"
                    FnFillcombo(CBODurSlabType, "DST")
                Case "CBOAmtSlabType"
                    FnFillcombo(CBOAmtSlabType, "AST")
                Case "CBOPerSlabType"
                    FnFillcombo(CBOPerSlabType, "PST")
            End Select
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Normal call: a pending toolbar change whose first "#" field differs from the current ToolTxt
    ''' is parked in ViewState and the hidden field is cleared. With IsFrmErrMsg, a parked value
    ''' whose first field equals the current ToolTxt is put back and the ViewState copy cleared.
    ''' Example: "M#..." while ToolTxt is "V" is parked, and it is restored once ToolTxt is "M"
    ''' again.
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim arrTlBar() As String
            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    arrTlBar = Split(HdnDynTlBrChange.Value, "#")
                    If arrTlBar(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    Dim arrVSTlBar() As String
                    arrVSTlBar = Split(ViewState("DynTlBar"), "#")
                    If arrVSTlBar(0) = ToolTxt.Value Then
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
    ''' Asks objOMan for the list items of strPurpose, sending the current request XML, and rebuilds
    ''' the dropdown with a leading "&lt;Select&gt;" item whose value is "".
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try

            Dim dsFill As DataSet
            Dim lnStartRec, lnEndRec As Integer
            Dim rowcnt As Integer
            Dim dtmTemp As Date
            Dim strhid As String = "<Select>"
            Dim strhidSub As String = ""

            'To Pass Date & Time as Arguement

            dtmTemp = Now.Date
            ' evDateTime is stamped before the request XML is built, so the request carries the
            ' current date and time.
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            'Calling the Middle Tier Function 
            dsFill = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")

            ' The current selection is captured before Clear, which discards it, so it can be
            ' reselected afterwards.
            If Not IsNothing(ctrlName.SelectedItem) Then
                strhid = ctrlName.SelectedItem.Text
                strhidSub = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))

            If dsFill.Tables.Count > 0 Then

                With dsFill.Tables(0)
                    If .Rows.Count > 0 Then
                        'Adding value to the combo
                        lnStartRec = 0
                        lnEndRec = .Rows.Count - 1
                        For rowcnt = lnStartRec To lnEndRec
                            ' With two or more columns, column 0 is the text and column 1 the
                            ' value; a single-column result uses column 0 for both.
                            If .Columns.Count > 1 Then
                                ctrlName.Items.Add(New ListItem(.Rows(rowcnt)(0), .Rows(rowcnt)(1)))
                            Else
                                ctrlName.Items.Add(New ListItem(.Rows(rowcnt)(0), .Rows(rowcnt)(0)))
                            End If
                        Next
                    End If
                End With
            End If
            ' The earlier selected value is selected again when it is still in the refilled list;
            ' otherwise nothing is. On the first fill the value is "", which
            ' matches the "<Select>" item.
            Dim PrevItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(strhidSub, "String"))
            If Not IsNothing(PrevItem) Then PrevItem.Selected = True
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "PROCEDURE TO RETRIVE KEY FIELD VALUES THROUGH SESSION"
    ''' <summary>
    ''' Splits the key string with StrSeperator. Positions 3 to 6 fill the product id, currency, IR
    ''' type and effective date, but only the positions that exist, so five parts fill just the
    ''' first two. Position 2 is the action: "C" keeps "C" in ToolTxt but runs toolbar actions as
    ''' "M", empty becomes "Z", and other values pass through. With fewer than three parts, ToolTxt
    ''' becomes "Z" and no toolbar action runs.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim StrArrRetVal() As String
            Dim intCol As Integer
            Dim Ind As Integer
            Dim intColsCount As Integer

            StrArrRetVal = Split(KeyWords, StrSeperator)
            intColsCount = StrArrRetVal.Length - 1
            For intCol = 3 To intColsCount
                Select Case intCol
                    Case 3
                        TXTPrdID.Text = StrArrRetVal(3).ToString
                    Case 4
                        CBOCyID.Items.FindByValue(StrArrRetVal(4).ToString).Selected = True
                    Case 5
                        CBOIRType.Items.FindByValue(StrArrRetVal(5).ToString).Selected = True
                    Case 6
                        TTDEffDate.Text = StrArrRetVal(6).ToString
                End Select
            Next

            If StrArrRetVal.Length > 2 Then
                Select Case StrArrRetVal(2)
                    Case "C"
                        ToolTxt.Value = StrArrRetVal(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = StrArrRetVal(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "CODING FOR TOOL BAR ACTIONS"
    ''' <summary>
    ''' Passes the first letter of the operation tag to the parent page through Session, using
    ''' ViewState("OprtnTagTemp") when set and evOprtnTag otherwise. "G" is sent as "N", so "GX"
    ''' gives "N" and "M1" gives "M".
    ''' </summary>
    Public Function FnAsgnSessionVar() '-Temp

        Try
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
    ''' <summary>
    ''' Counterpart of FnAsgnSessionVar. The chosen action is written to both the toolbar text and
    ''' evOprtnTag, then copied into the dataset.
    ''' </summary>
    Public Function FnRetSessionVar() '-Temp
        Try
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
    ''' <summary>
    ''' The screen is copied into the dataset before the timestamp is set and the request is built,
    ''' so the request carries the current screen values. FnExecuteTask runs only after the reply
    ''' has been read back into the collection and dataset, so it sees the refreshed values.
    ''' </summary>
    Public Function FnSaveValues()
        ' Purpose:To pass data for Saving. It calls the Middle tier with the ref of the Middle tier class and update function of the middle tier

        Try
            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            'Calling Update Method in Middle Tier Returns Array of strings
            Dim strRet() As String
            strRet = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = strRet(0)
            ' Runs after the reply is read back into ColnEntVar and dsFlds, so it works on the
            ' refreshed values.
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Returns element 0 of the fetch reply; element 1 is read back into ColnEntVar and dsFlds
    ''' before FnExecuteTask runs.
    ''' </summary>
    Public Function FnRetValues() As String
        ' Purpose:    To populate the Grid Data when Control Returns from the Search Screen.

        Try
            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            'Calling Fetch Function in the Middle Tier  which Returns Array of Strings
            Dim strRet() As String
            strRet = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = strRet(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' The steps are identical to FnRetValues. Any difference in what is fetched comes from the
    ''' values already in ColnEntVar and dsFlds, such as evOprtnTag, when this is called.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim strRet() As String
            strRet = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = strRet(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Same fetch sequence as FnRetValues. What this call returns depends only on the values
    ''' already in ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        'To retrieve History Details

        Try
            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            'Calling Function in the Middle Tier  
            Dim strRet() As String
            strRet = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = strRet(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Same fetch sequence as FnRetValues, relying on the collection and dataset values set before
    ''' the call.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try

            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)


            Dim strRet() As String
            strRet = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = strRet(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Same sequence as FnSaveValues, but sends the request to FnDeleteFrmDB and returns element 0
    ''' of its reply.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            'Assigning Values To Dataset
            FnAssignToDataset()

            Dim dtmTemp As Date
            dtmTemp = Now.Date
            FnChangeColValues("evDateTime", Format(dtmTemp, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim strRet() As String
            strRet = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRet(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = strRet(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try

    End Function

#End Region


End Class
