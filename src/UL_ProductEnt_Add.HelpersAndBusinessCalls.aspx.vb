' Code-behind helpers for a product entry page that move data between page controls, view state,
' session and a business object. Screen values are gathered into the dsFlds dataset and
' ColnEntVar, serialized to XML, and passed to objOMan for save, fetch or delete; the reply's
' second element is parsed back into the same state, and its first element is returned. Rows in a
' TBLOMTASK table become client script lines that set control properties. Session and view state
' carry toolbar actions and key values between parent and child pages, so the assign and restore
' helpers must be called as pairs.
Imports TTClientScript.ClientScriptFunction
Imports TTClientScript.ClientScriptProc
Imports TTClientScript.ToolTipProcedures
Imports TTClientScript.ToolBarMode

Imports TTClientScript.BaseToolBar
Imports System.Data
Imports System.Math
Imports System.DBNull
Imports OM_DEPOSITS.DEPOSITS_OM
Imports System
Imports System.Web
Imports System.Web.UI.Page
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports WELNONOFRW.FRW
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports System.Data.SqlClient
Partial Public Class UL_ProductEnt_Add
    Inherits System.Web.UI.Page

#Region "Page Specific Variables "

#End Region

    'Toolbar Hidden Control

    Private Function FnSetBlnValue(ByRef Ctrl As Object, ByVal CtrlValue As String)
        Try
            Select Case CtrlValue
                Case "Y"
                    Ctrl.Checked = True
                Case Else
                    Ctrl.Checked = False
            End Select
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A null becomes "" for "String" and 0 for the listed numeric types (the type name is trimmed
    ''' and matched ignoring case), then all CR and LF characters are removed and the result is
    ''' trimmed, so " AB" &amp; vbCrLf &amp; "C " gives "ABC" and a null Int32 gives "0".
    ''' </summary>
    Function FnChkDBNull(ByVal strValue, ByVal StrType) '///Checking for Empty 
        Try
            Select Case UCase(Trim(StrType))
                Case UCase("String")
                    If IsDBNull(strValue) Then strValue = ""
                Case UCase("Int16"), UCase("Int32"), UCase("Int64"), UCase("Double")
                    If IsDBNull(strValue) Then strValue = 0
            End Select
            strValue = Replace(strValue, Chr(13) & Chr(10), "")
            strValue = Replace(strValue, Chr(13), "")
            strValue = Replace(strValue, Chr(10), "")
            Return Trim(strValue)
        Catch
            Throw

        End Try


    End Function

    Private Function FnVerifyChildPage()
        Try
            ' A missing CHILD key means not a child page; a value other than "YES" or "NO" leaves
            ' IsChildPage as it was. The result is kept in view state so later postbacks can read
            ' it.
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

    Private Function FnGetItAction()
        Try


            Dim StrSessPageCalled As String
            ' The session key prefix comes from the hidden query-string field, so every page
            ' instance reads its own PrntTlBarAXN and CALLED entries.
            StrSessPageCalled = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)


            ' Both entries must be present: the parent's toolbar action becomes the operation tag,
            ' then the CALLED key string restores the product ID and the toolbar mode.
            If Not Session(StrSessPageCalled & "PrntTlBarAXN") Is Nothing Then
                If Not Session(StrSessPageCalled & "CALLED") Is Nothing Then
                    FnChangeColValues("evOprtnTag", Session(StrSessPageCalled & "PrntTlBarAXN"), False)
                    ProcRetKeyFldValFrmSes(Session(StrSessPageCalled & "CALLED"))
                End If
            End If

        Catch

            Throw
        End Try

    End Function

    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try

            Dim strOMTskGrpTxt As String

            Dim i As Integer
            ' Each TBLOMTASK row becomes one script call; the flag columns are lowercased, but the
            ' control ID and focus target keep their case.
            For i = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                With dsFlds.Tables("TBLOMTASK").Rows(i)
                    Dim Ctlid As String = ""
                    Ctlid = Trim(FnChkDBNull(.Item("CTLID"), "String"))
                    Dim Enable As String
                    Dim Visible As String
                    Dim ReadOnly1 As String
                    Dim Hide As String
                    Dim ClearCtl As String
                    Dim SetFocusToCtrl As String
                    Enable = LCase(Trim(FnChkDBNull(.Item("ENABLE"), "String")))
                    Visible = LCase(Trim(FnChkDBNull(.Item("VISIBLE"), "String")))
                    ReadOnly1 = LCase(Trim(FnChkDBNull(.Item("READONLY"), "String")))
                    Hide = LCase(Trim(FnChkDBNull(.Item("ROWHIDE"), "String")))
                    ClearCtl = LCase(Trim(FnChkDBNull(.Item("CLEARCTL"), "String")))
                    SetFocusToCtrl = Trim(FnChkDBNull(.Item("FOCUSTOCTRL"), "String"))
                    ' Rows with an empty CTLID add no script, and their focus column is ignored.
                    ' When several rows name a focus control, SetFocus runs for each and view
                    ' state keeps the last.
                    If Ctlid <> "" Then
                        strOMTskGrpTxt = strOMTskGrpTxt & "FnTaskGroupsProp('" & Ctlid & "','" & Enable & "','" & Visible & "','" & ReadOnly1 & "','" & Hide & "','" & ClearCtl & "')" & vbCrLf
                        If SetFocusToCtrl <> "" Then
                            ViewState("FocusToCtrl") = SetFocusToCtrl
                            SetFocus(SetFocusToCtrl)
                        End If
                    End If
                End With
            Next
            ' With no usable rows this is still Nothing, which the caller's comparison with ""
            ' treats as empty.
            Return strOMTskGrpTxt
        Catch
            Throw
        End Try
    End Function

    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim strOMTskGrpTxt As String
            strOMTskGrpTxt = FnOMTaskGroupsProp(dsFlds)
            ' The script is saved to view state in both branches. ProcRegStartOMTask is told
            ' whether the "OMTask" startup key is already registered.
            If Not strOMTskGrpTxt = "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = strOMTskGrpTxt
                    ProcRegStartOMTask(strOMTskGrpTxt, False)
                Else
                    ViewState("OMTaskGroup") = strOMTskGrpTxt
                    ProcRegStartOMTask(strOMTskGrpTxt, True)
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim IsStrNameFound As Boolean = False
            ' In VB, comparing a string with Nothing treats Nothing as "", so an empty ResValue
            ' also leaves the XML unchanged and returns strCaptn.
            If Not ResValue = Nothing Then
                ' Finds the DETAIL/Table element whose PageCtlName equals StrName. Only its first
                ' PageCtlCaption child is overwritten, and xmlDoc is changed in place.
                Dim nodepath As String = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                Dim TargetNode As XmlNode = xmlDoc.SelectSingleNode(nodepath)
                If Not IsNothing(TargetNode) Then
                    Dim CaptionNodeList As XmlNodeList = TargetNode.ParentNode.SelectNodes("PageCtlCaption")
                    If CaptionNodeList.Count > 0 Then
                        CaptionNodeList.Item(0).InnerText = ResValue
                        IsStrNameFound = True
                    End If
                End If
            End If
            If IsStrNameFound = True Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    Private Function FnAssgnSessValFrmOM()
        Try
            ' evOMSessionValue holds comma-separated "name|value" pairs. For example, "A|1,B|2"
            ' sets Session("A") to "1" and Session("B") to "2". Empty entries, such as one after a
            ' trailing comma, are skipped.
            If Not FnRtnColValue("evOMSessionValue") = "" Then
                Dim StrSessionValue() As String
                StrSessionValue = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                Dim i As Integer
                Dim StrSessArr() As String
                For i = 0 To StrSessionValue.Length - 1
                    If Not StrSessionValue(i) = "" Then
                        ' The ReDim array is replaced at once by the split result, so its size
                        ' comes from the pair text, not from this bound.
                        ReDim StrSessArr(2)
                        StrSessArr = FnSplit(StrSessionValue(i), "|")
                        If Not StrSessArr(0) = "" Then
                            Session(StrSessArr(0)) = StrSessArr(1)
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
            ' Uses the VB Split function, which returns a one-element array holding "" when Value
            ' is empty.
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function

    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            ' Each combo ID maps to the list code passed to FnFillcombo. An ID not listed here
            ' does nothing.
            Select Case CtlID
                '<CODE>
                Case "CBOPrdType"
                    Call FnFillcombo(CBOPrdType, "PTYP")
                Case "CBOPrdCatgry"
                    Call FnFillcombo(CBOPrdCatgry, "PCAT")
                Case "CBOAcctTxnEntrySeq"
                    Call FnFillcombo(CBOAcctTxnEntrySeq, "txnEnt")
                Case "CBOBalnType"
                    Call FnFillcombo(CBOBalnType, "CD")
                    '</CODE>
            End Select

        Catch
            Throw
        End Try
    End Function

    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            ' HdnDynTlBrChange holds text whose part before the first "#" is a toolbar action. On
            ' a normal pass, a change for a different action than ToolTxt is moved into view state
            ' and the field is cleared.
            If IsFrmErrMsg = False Then                   'along with tool bar
                If Not HdnDynTlBrChange.Value = "" Then
                    Dim arrStr() As String
                    arrStr = Split(HdnDynTlBrChange.Value, "#")
                    If Not arrStr(0) = ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else                            'when error messages come 
                ' On the error path, the stored change is put back only when its action matches
                ' the current ToolTxt. For example, "M#..." stored while ToolTxt was "N" is
                ' restored once ToolTxt is "M", and the view state copy is then emptied.
                If ViewState("DynTlBar") <> "" Then
                    Dim XarrStr() As String
                    XarrStr = Split(ViewState("DynTlBar"), "#")
                    If XarrStr(0) = ToolTxt.Value Then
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
            Dim dsInnertemp As DataSet
            Dim intA As Integer
            Dim temprowcount As Integer
            Dim temptext As String = "<Select>"
            Dim tempval As String = ""
            Dim dtTemp As DataTable

            ' The time stamp is set before the dataset is serialized, so the list request carries
            ' the current date and time.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            dsInnertemp = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            ' The current selection is read before Items.Clear so it can be selected again once
            ' the list is rebuilt.
            If Not IsNothing(ctrlName.SelectedItem) Then
                temptext = ctrlName.SelectedItem.Text
                tempval = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ' An empty-valued placeholder always comes first. If the old value is missing from the
            ' new list, nothing is selected again and the list shows this first item.
            ctrlName.Items.Add(New ListItem("<Select>", ""))

            If dsInnertemp.Tables.Count > 0 Then
                dtTemp = dsInnertemp.Tables(0)
                If dtTemp.Rows.Count > 0 Then
                    temprowcount = dtTemp.Rows.Count - 1
                    For intA = 0 To temprowcount
                        ' With two or more columns, column 0 is the text and column 1 the value; a
                        ' single column supplies both.
                        If dtTemp.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(dtTemp.Rows(intA).Item(0), dtTemp.Rows(intA).Item(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(dtTemp.Rows(intA).Item(0), dtTemp.Rows(intA).Item(0)))
                        End If

                    Next
                End If
                dtTemp = Nothing
            End If
            Dim itmSelected As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(tempval, "String"))
            If Not itmSelected Is Nothing Then itmSelected.Selected = True

        Catch
            Throw
        End Try
    End Function

    Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String
        Try
            If Not Trim(HdnCtlName) = "" Then
                Dim dsTempHidden As New DataSet                  'Dataset for getting set value from textbox control
                Dim dcTempHidden As DataColumn

                ' The hidden field's XML is loaded into a dataset, and every column of its first
                ' table is set to element mapping, so values read as attributes are written back
                ' as child elements.
                dsTempHidden = objTdll.FnXMLToDS(HdnCtlName, "") ' for all other ctl

                For Each dcTempHidden In dsTempHidden.Tables(0).Columns
                    dcTempHidden.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = dsTempHidden.Tables(0).DataSet.GetXml()
            Else
                ' A blank or whitespace-only input returns "" without parsing.
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function

#Region " Standard Procedures"


    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim strWords() As String
            Dim i As Integer
            ' Fields are split on StrSeperator. Index 2 is the page action and index 3 the product
            ' ID. For example, fields (x, y, "V", "P01") set TTNPrdID to "P01", ToolTxt to "V",
            ' and run the "V" toolbar action.
            strWords = Split(KeyWords, StrSeperator)
            For i = 3 To strWords.Length - 1
                Select Case i
                    Case 3

                        TTNPrdID.Text = strWords(3).ToString
                End Select
            Next
            If strWords.Length > 2 Then
                Dim strTemp As String
                strTemp = strWords(2)
                Select Case strTemp  'Checking which action is been passed
                    ' "C" is stored in ToolTxt as it is, but the toolbar is driven in "M" mode.
                    Case "C"
                        ToolTxt.Value = strWords(2) 'Set the Action
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = strWords(2) 'Set the Action
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else                                            'One word is passed ie., PgAction 
                ' With fewer than three fields, ToolTxt becomes "Z" and FnToolbarActions is not
                ' called.
                ToolTxt.Value = "Z"                         'Set the Action
            End If


        Catch

            Throw
        End Try
    End Function

    Public Function FnAsgnSessionVar()
        Try
            ' The temporary operation tag in view state takes priority over evOprtnTag. Only the
            ' first character is stored, and "G" is saved as "N".
            If Me.ViewState("OprtnTagTemp") <> Nothing Then
                If Left(Me.ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(Me.ViewState("OprtnTagTemp"), 1)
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

    Public Function FnRetSessionVar()
        Try
            ' Reads back the action saved by FnAsgnSessionVar, so that method must have run
            ' earlier in the session. The action is pushed into the operation tag, and the
            ' controls are copied into the dataset.
            ToolTxt.Value = Session("ParentPgAction")
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch

            Throw
        End Try
    End Function

    Public Function FnSaveValues()
        Try
            ' Control values are copied into dsFlds before serialization. Otherwise the business
            ' call would get stale data.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strTemp() As String
            ' The reply array's element 1 is XML parsed back into ColnEntVar and dsFlds, and
            ' element 0 is returned. blnAllowOverride is passed through to the save.
            strTemp = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = strTemp(0)
            ' Task processing runs only after the reply has refreshed the dataset.
            FnExecuteTask(False)
        Catch

            Throw
        End Try
    End Function

    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strTemp() As String
            ' This fetch has the same body as the unauthorised, history and draft fetches. Which
            ' records come back depends only on what is already in dsFlds and ColnEntVar, such as
            ' the operation tag.
            strTemp = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(strTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = strTemp(0)
            FnExecuteTask(False)
        Catch

            Throw
        End Try
    End Function

    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strTemp() As String
            ' Same fetch call as FnRetValues; only the operation state set up before the call
            ' changes the result.
            strTemp = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(strTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = strTemp(0)
            FnExecuteTask(False)
        Catch

            Throw
        End Try

    End Function

    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strTemp() As String
            ' Same fetch call as FnRetValues; only the operation state set up before the call
            ' changes the result.
            strTemp = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(strTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = strTemp(0)
            FnExecuteTask(False)
        Catch

            Throw
        End Try
    End Function

    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strTemp() As String
            ' Same fetch call as FnRetValues; only the operation state set up before the call
            ' changes the result.
            strTemp = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(strTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = strTemp(0)
            FnExecuteTask(False)
        Catch

            Throw
        End Try
    End Function

    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strTemp() As String
            ' Uses the delete call, but the reply is handled as in the fetch methods: element 1
            ' refreshes the dataset and element 0 is returned.
            strTemp = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(strTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = strTemp(0)
            FnExecuteTask(False)
        Catch

            Throw
        End Try
    End Function

#End Region

End Class
