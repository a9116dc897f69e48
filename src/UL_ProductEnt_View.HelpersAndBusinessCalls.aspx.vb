' Helpers for a product entry page: they build client script from task-group rows, refill
' dropdowns from server lists, carry values between session, view state and hidden fields, and
' make the save, fetch and delete calls. The shared state is dsFlds, which FnInitDataset builds
' with one row per table. Each business call follows the same order. It calls FnAssignToDataset
' and stamps evDateTime. It then serializes ColnEntVar and dsFlds through objXmlMsg and sends that
' to an objOMan method. Element 1 of the reply goes to FuncGetXMLString with the same ColnEntVar
' and dsFlds, element 0 is returned, and FnExecuteTask(False) runs last.
Imports System.Data
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports OM_DEPOSITS.DEPOSITS_OM
Imports System.Web
Imports System.Xml

Partial Public Class [UL_ProductEnt_View] : Inherits System.Web.UI.Page

#Region "GlobalDeclarations"
#End Region

#Region "OM Properties"

    ''' <summary>
    ''' Walks every TBLOMTASK row and emits one FnTaskGroupsProp(...) script call for each row with
    ''' a non-blank CTLID. CTLID is trimmed, and the five flag columns are trimmed and lowercased.
    ''' For example, a row with CTLID "TxtA", ENABLE "Y" and VISIBLE "N" gives
    ''' FnTaskGroupsProp('TxtA','y','n','','','') plus a line break. If no row qualifies, strScript
    ''' is never assigned, so the result compares equal to "" in the caller.
    ''' </summary>
    Private Function FnOMTaskGroupsProp(ByVal dsFlds As DataSet) As String
        Try
            Dim strCtlName, strFTCtl As String
            Dim strScript As String
            Dim Enable, Visible, [Readonly], Clrctls, RowHide As String
            Dim iCtlCount As Integer

            Dim drow As DataRow

            For iCtlCount = 0 To dsFlds.Tables("TBLOMTASK").Rows.Count - 1
                drow = dsFlds.Tables("TBLOMTASK").Rows(iCtlCount)
                strCtlName = ""
                strCtlName = Trim(CType(FnChkDBNull(drow("CTLID"), "String"), String))
                Enable = LCase(Trim(CType(FnChkDBNull(drow("ENABLE"), "String"), String)))
                Visible = LCase(Trim(CType(FnChkDBNull(drow("VISIBLE"), "String"), String)))
                [Readonly] = LCase(Trim(CType(FnChkDBNull(drow("READONLY"), "String"), String)))
                RowHide = LCase(Trim(CType(FnChkDBNull(drow("ROWHIDE"), "String"), String)))
                Clrctls = LCase(Trim(CType(FnChkDBNull(drow("CLEARCTL"), "String"), String)))
                strFTCtl = Trim(CType(FnChkDBNull(drow("FOCUSTOCTRL"), "String"), String))

                If strCtlName <> "" Then
                    ' Values are concatenated without escaping, and vbCrLf keeps each call on its
                    ' own script line.
                    strScript = strScript & "FnTaskGroupsProp('" & strCtlName & "','" & Enable & "','" & Visible & "','" & [Readonly] & "','" & RowHide & "','" & Clrctls & "')" & vbCrLf
                    ' A row may also name a focus target; because each such row overwrites
                    ' ViewState("FocusToCtrl"), the last one in table order is kept.
                    If strFTCtl <> "" Then
                        ViewState("FocusToCtrl") = strFTCtl
                        SetFocus(strFTCtl)
                    End If
                End If
                drow = Nothing
            Next
            Return strScript
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds the task-group script and, if it is not empty, keeps it in ViewState("OMTaskGroup")
    ''' and registers it. The only difference between the branches is the flag passed to
    ''' ProcRegStartOMTask: True when a startup script keyed "OMTask" is already registered.
    ''' </summary>
    Private Function FnGetOMTaskGroup(ByVal dsFlds As DataSet)
        Try
            Dim StrTask As String

            StrTask = FnOMTaskGroupsProp(dsFlds)

            If StrTask <> "" Then
                If Not IsStartupScriptRegistered("OMTask") Then
                    ViewState("OMTaskGroup") = StrTask
                    ProcRegStartOMTask(StrTask, False)
                Else
                    ViewState("OMTaskGroup") = StrTask
                    ProcRegStartOMTask(StrTask, True)
                End If
            End If
        Catch
            Throw
        End Try
    End Function

#End Region


#Region "PrivateMethods"

    ''' <summary>
    ''' Finds the DETAIL/Table entry whose PageCtlName equals StrName, overwrites the text of its
    ''' first PageCtlCaption with ResValue and returns ResValue. xmlDoc is changed in place. If
    ''' ResValue is empty, the name is not found, or there is no caption node, strCaptn is returned
    ''' and the document is untouched.
    ''' </summary>
    Private Function FnAsgnCaptn(ByRef xmlDoc As XmlDocument, ByVal strCaptn As String, ByVal StrName As String, ByVal ResValue As String) As String
        Try
            Dim blnSet As Boolean = False
            ' In VB a string compares equal to Nothing when it is empty, so an empty ResValue also
            ' skips the update.
            If ResValue <> Nothing Then
                Dim strPath As String = "DETAIL/Table[PageCtlName='" & StrName & "']/PageCtlName"
                Dim xmlNde As XmlNode = xmlDoc.SelectSingleNode(strPath)
                If Not IsNothing(xmlNde) Then
                    Dim xmlNdeList As XmlNodeList = xmlNde.ParentNode.SelectNodes("PageCtlCaption")
                    If xmlNdeList.Count > 0 Then
                        xmlNdeList.Item(0).InnerText = ResValue
                        blnSet = True
                    End If
                End If
            End If
            If blnSet Then
                Return ResValue
            Else
                Return strCaptn
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies pairs from evOMSessionValue into Session, with entries separated by commas and key
    ''' and value by a pipe. For example, "A|1,B|2" sets Session("A")="1" and Session("B")="2".
    ''' Empty entries, such as those from ",,", are skipped. Only the first two pipe parts are used.
    ''' An entry with no pipe has no element 1, and the resulting error is rethrown.
    ''' </summary>
    Private Function FnAssgnSessValFrmOM()
        Try
            Dim iCnt1, iCount As Integer
            Dim StrArray(), StrArr1() As String
            If FnRtnColValue("evOMSessionValue") <> "" Then
                StrArray = FnSplit(FnRtnColValue("evOMSessionValue"), ",")
                iCount = StrArray.Length - 1
                For iCnt1 = 0 To iCount
                    If StrArray(iCnt1) <> "" Then
                        ReDim StrArr1(2)
                        StrArr1 = FnSplit(StrArray(iCnt1), "|")
                        If StrArr1(0) <> "" Then
                            Session(StrArr1(0)) = StrArr1(1)
                        End If
                    End If
                Next
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "PublicMethods"

    ''' <summary>
    ''' Thin wrapper over the VB Split function; an empty Value gives a one-element array holding
    ''' "".
    ''' </summary>
    Private Function FnSplit(ByVal Value As String, ByVal Splitter As String) As String()
        Try
            Return Split(Value, Splitter)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Maps a dropdown's ID to the list purpose code used to refill it; any other ID does nothing.
    ''' </summary>
    Private Function FnCtlSpecTasks(ByVal CtlID As String)
        Try
            Select Case CtlID
                Case "CBOPrdType"
                    FnFillcombo(CBOPrdType, "PTYP")
                Case "CBOPrdCatgry"
                    FnFillcombo(CBOPrdCatgry, "PCAT")
                Case "CBOAcctTxnEntrySeq"
                    FnFillcombo(CBOAcctTxnEntrySeq, "TXNENT")
                Case "CBOBalnType"
                    FnFillcombo(CBOBalnType, "CD")
            End Select
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Moves a pending toolbar change of the form "action#..." between the hidden field and
    ''' ViewState("DynTlBar"). On a normal pass, a change whose action differs from ToolTxt.Value is
    ''' parked in view state and the field is cleared. On the error-message pass, it is put back
    ''' only if its action now equals ToolTxt.Value. For example, "M#x" is parked while ToolTxt is
    ''' "Z" and restored once ToolTxt is "M".
    ''' </summary>
    Private Function FnRecModifyStatus(Optional ByVal IsFrmErrMsg As Boolean = False)
        Try
            Dim strArr1() As String
            If IsFrmErrMsg = False Then
                If HdnDynTlBrChange.Value <> "" Then
                    strArr1 = Split(HdnDynTlBrChange.Value, "#")
                    If strArr1(0) <> ToolTxt.Value Then
                        ViewState("DynTlBar") = HdnDynTlBrChange.Value
                        HdnDynTlBrChange.Value = ""
                    End If
                End If
            Else
                If ViewState("DynTlBar") <> "" Then
                    Dim strArr() As String
                    strArr = Split(ViewState("DynTlBar"), "#")
                    If strArr(0) = ToolTxt.Value Then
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
    ''' Refills a dropdown with the list objOMan returns for strPurpose while keeping the user's
    ''' choice. The current selection is read after the fetch but before Items.Clear, then looked up
    ''' again by value. Because the "&lt;Select&gt;" entry has value "", an empty previous selection
    ''' reselects it.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim strSelText, strSelValue As String
            Dim dsDataSet As DataSet
            Dim iCount As Integer
            strSelText = "<Select>"
            strSelValue = ""
            ' The date-time field is stamped before serializing, so the list request carries the
            ' current time.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            dsDataSet = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")

            If Not IsNothing(ctrlName.SelectedItem) Then
                strSelText = ctrlName.SelectedItem.Text
                strSelValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ' add a default entry of <select>
            ctrlName.Items.Add(New System.Web.UI.WebControls.ListItem("<Select>", ""))
            If dsDataSet.Tables.Count > 0 Then
                With dsDataSet.Tables(0)
                    If .Rows.Count > 0 Then
                        For iCount = 0 To .Rows.Count - 1
                            ' With two or more columns, column 0 is the text and column 1 the
                            ' value; with a single column, column 0 serves as both.
                            If .Columns.Count > 1 Then
                                ctrlName.Items.Add(New ListItem(.Rows(iCount).Item(0), .Rows(iCount).Item(1)))
                            Else
                                ctrlName.Items.Add(New ListItem(.Rows(iCount).Item(0), .Rows(iCount).Item(0)))
                            End If
                        Next
                    End If
                End With
            End If
            Dim liPrev As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(strSelValue, "String"))
            If Not IsNothing(liPrev) Then
                liPrev.Selected = True
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Despite the parameter name, takes an XML string, loads it into a DataSet and sets every
    ''' column of the first table to element mapping. Attribute-mapped columns are therefore written
    ''' as child elements by GetXml. Blank or whitespace input returns "", and input that yields no
    ''' table fails at Tables(0).
    ''' </summary>
    Private Function FnChangeAttribute(ByVal HdnCtlName As String) As String
        Try
            Dim ds As DataSet
            Dim dc As DataColumn
            If Trim(HdnCtlName) <> "" Then
                ds = New DataSet
                ds = objTdll.FnXMLToDS(HdnCtlName, "")
                For Each dc In ds.Tables(0).Columns
                    dc.ColumnMapping = MappingType.Element
                Next
                HdnCtlName = ds.Tables(0).DataSet.GetXml()
            Else
                HdnCtlName = ""
            End If
            Return HdnCtlName
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits KeyWords by StrSeperator, where part 3 is the product ID and part 2 the toolbar
    ''' action. For example, parts ["x","y","V","15"] set TTNPrdID to "15", ToolTxt to "V" and call
    ''' FnToolbarActions("V", True). Fewer than three parts set ToolTxt to "Z" without any toolbar
    ''' call.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim iCount As Integer
            Dim strArr As String()
            strArr = Split(KeyWords, StrSeperator)
            Dim iCnt As Integer
            Dim strAction As String
            iCount = strArr.Length - 1
            ' Only index 3 is handled; extra parts beyond it are read by the loop but ignored.
            For iCnt = 3 To iCount
                Select Case iCnt
                    Case 3
                        TTNPrdID.Text = strArr(3).ToString
                End Select
            Next
            If strArr.Length > 2 Then
                strAction = strArr(2)
                Select Case strAction
                    ' Action "C" keeps "C" in ToolTxt but drives the toolbar as "M".
                    Case "C"
                        ToolTxt.Value = strArr(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = strArr(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ToolTxt.Value = "Z"
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Saves the product ID and the first letter of the operation tag for another page;
    ''' FnRetSessionVar reads the letter back. ViewState("OprtnTagTemp") takes priority over
    ''' evOprtnTag. A leading "G" is stored as "N", so "GX" becomes "N" and "M1" stays "M".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            Session("PrdID") = TTNPrdID.NumericValue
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
    ''' Restores the action saved by FnAsgnSessionVar; ToolTxt and evOprtnTag are set before
    ''' FnAssignToDataset runs.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try
            ToolTxt.Value = Session("ParentPgAction")
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Save round trip using FnSetToDB, which also receives blnAllowOverride; returns element 0 of
    ''' the reply.
    ''' </summary>
    Public Function FnSaveValues()
        Try

            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrArr() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Element 1 of the reply goes back through FuncGetXMLString before FnExecuteTask runs,
            ' so that call follows the reply.
            objXmlMsg.FuncGetXMLString(StrArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = StrArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fetch round trip through FnFetchFrmDB; returns element 0 of the reply.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrArr() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(StrArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = StrArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Same body as FnRetValues, so this request can differ only by what ColnEntVar and dsFlds hold
    ''' at the time of the call.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrArr() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(StrArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = StrArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same body as FnRetValues; any difference in the request comes from ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrArr() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(StrArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = StrArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same body as FnRetValues; any difference in the request comes from ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrArr() As String = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(StrArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = StrArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Delete round trip through FnDeleteFrmDB; the reply is handled like the other calls and
    ''' element 0 is returned.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrArr() As String = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(StrArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = StrArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Replaces dsFlds with a new DataSet named DETAIL holding five tables: product master,
    ''' control, product parameters, control definition and OM tasks. Each table gets exactly one
    ''' row, added before its columns. PrdID is Double and every other column is String.
    ''' </summary>
    Public Function FnInitDataset()
        Try
            dsFlds = New DataSet
            Dim dtrows As DataRow
            Dim dtcols As DataColumnCollection
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("SAM_tProductMst")
            dtrows = dsFlds.Tables("SAM_tProductMst").NewRow()
            dsFlds.Tables("SAM_tProductMst").Rows.Add(dtrows)
            dtcols = dsFlds.Tables("SAM_tProductMst").Columns
            With dtcols
                .Add("PrdID", Type.GetType("System.Double"))
                .Add("InterPrdId", Type.GetType("System.String"))
                .Add("AlterId", Type.GetType("System.String"))
                .Add("PrdShrtDesc", Type.GetType("System.String"))
                .Add("PrdName", Type.GetType("System.String"))
                .Add("PrdDesc", Type.GetType("System.String"))
                .Add("DPrdTopLvl", Type.GetType("System.String"))
                .Add("PrdTopLvl", Type.GetType("System.String"))
                .Add("PrdType", Type.GetType("System.String"))
                .Add("PrdCatgry", Type.GetType("System.String"))
                .Add("AcctTxnEntrySeq", Type.GetType("System.String"))
                .Add("BalnType", Type.GetType("System.String"))
                .Add("IsIntDev", Type.GetType("System.String"))
                .Add("IsReqMinIntDue", Type.GetType("System.String"))
                .Add("MinIntDueDay", Type.GetType("System.String"))
                .Add("IsReqMonthBaln", Type.GetType("System.String"))
                .Add("MonthBalnDays", Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLCONTROL")
            dtrows = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(dtrows)
            dtcols = dsFlds.Tables("TBLCONTROL").Columns
            With dtcols
                .Add("intparam", Type.GetType("System.String"))
                .Add("IntParameters", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("SAM_tPrdParams")
            dtrows = dsFlds.Tables("SAM_tPrdParams").NewRow()
            dsFlds.Tables("SAM_tPrdParams").Rows.Add(dtrows)
            dtcols = dsFlds.Tables("SAM_tPrdParams").Columns
            With dtcols
                .Add("PerdAllowOverride", Type.GetType("System.String"))
                .Add("LnPeriodYrs", Type.GetType("System.String"))
                .Add("LnPeriodMns", Type.GetType("System.String"))
                .Add("LnPeriodDays", Type.GetType("System.String"))
                .Add("HasRepatriate", Type.GetType("System.String"))
                .Add("MinIntSpread", Type.GetType("System.String"))
                .Add("MaxIntSpread", Type.GetType("System.String"))
                .Add("NoofWithDrwl", Type.GetType("System.String"))
                .Add("IsMinBaln", Type.GetType("System.String"))
                .Add("MinBalnAmt", Type.GetType("System.String"))
                .Add("IsODAllowed", Type.GetType("System.String"))
                .Add("ODGracePeriod", Type.GetType("System.String"))
                .Add("PreClsDev", Type.GetType("System.String"))
                .Add("ODIntAllowPerd", Type.GetType("System.String"))
                .Add("ReceiptReq", Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLCONTROLDEF")
            dtrows = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrows)
            dtcols = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dtcols
                .Add("HDU_PK_ID", Type.GetType("System.String"))
            End With


            ' These column names are the ones FnOMTaskGroupsProp reads, so renaming them here
            ' breaks that loop.
            dsFlds.Tables.Add("TBLOMTASK")
            dtrows = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(dtrows)
            dtcols = dsFlds.Tables("TBLOMTASK").Columns
            With dtcols
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))

            End With

        Catch
            Throw
        End Try
    End Function

#End Region

End Class
