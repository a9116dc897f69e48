' Moves a product-charge record between the web form and a back-end object as XML. FnInitDataset
' builds dsFlds with five one-row tables, and FnAssignToDataset copies the form controls into row
' 0 of each. The save, fetch and delete methods then stamp evDateTime, serialize ColnEntVar and
' dsFlds, send them through objOMan, and parse the returned XML back into the same two structures
' before calling FnExecuteTask(False). FnInitDataset has to run before any method that calls
' FnAssignToDataset, because that method looks tables up by name. Session("ParentPgAction")
' carries a one-letter action code across requests, and every method rethrows any exception
' unchanged.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Web

Partial Class UL_ProdCharges_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Refills a drop-down from the list lookup named by strPurpose, then re-selects the previous
    ''' value if it is still in the list. With no declared return type it returns Object, which is
    ''' always Nothing here.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim ds As DataSet
            Dim TotalRows As Integer
            Dim RowCount As Integer
            Dim dt As DataTable
            ' Defaults for when the list has no selected item; only lSelectedVal is read later.
            Dim lSelectedText As String = "<Select>"
            Dim lSelectedVal As String = ""

            ' Stamped before serializing so the lookup request carries the current time: the date
            ' in Global_asax.DateFormat, two spaces, then TimeOfDay, for example "...
            ' 14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            ' The request is built from ColnEntVar and dsFlds, so the lookup sees the page's
            ' current field values; the reply XML becomes a DataSet through FnXMLToDS.
            ds = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            ' Captured before Items.Clear, which discards the current selection.
            If Not IsNothing(ctrlName.SelectedItem) Then
                lSelectedText = ctrlName.SelectedItem.Text
                lSelectedVal = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ' The placeholder with an empty value always comes first, so the list still has one
            ' item when the reply has no table or no rows.
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            If ds.Tables.Count > 0 Then
                dt = ds.Tables(0)
                If dt.Rows.Count > 0 Then
                    TotalRows = dt.Rows.Count - 1
                    For RowCount = 0 To TotalRows

                        ' With two or more columns, column 0 is the shown text and column 1 the
                        ' value; with one column the same field serves as both. A row ("INR", "1")
                        ' gives text INR and value 1.
                        If dt.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(dt.Rows(RowCount)(0), dt.Rows(RowCount)(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(dt.Rows(RowCount)(0), dt.Rows(RowCount)(0)))
                        End If
                    Next
                End If
                dt = Nothing
            End If
            ' When the previous value is absent from the refilled list, FindByValue returns
            ' Nothing and no item is marked. An empty previous value matches the "<Select>" entry
            ' added below.
            Dim lPrevItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(lSelectedVal, "String"))
            If Not IsNothing(lPrevItem) Then lPrevItem.Selected = True

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits a key string on StrSeperator. Element 2 is the toolbar mode, 3 goes to TXTPrdID, 4
    ''' selects a CBOCyID value and 5 goes to TXTChrgID; elements 0 and 1 are not read. If
    ''' StrSeperator were "|", then "a|b|M|P1|2|C9" fills P1, selects value 2, fills C9 and runs
    ''' mode M.
    ''' </summary>
    Public Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)

        Try
            Dim KeyWordArr() As String = Split(KeyWords, StrSeperator)
            Dim KeyArrCnt As Integer
            KeyArrCnt = KeyWordArr.Length - 1
            ' The loop starts at 3 and stops at the last element, so a short string fills only the
            ' fields it holds; elements past 5 match no Case.
            For count As Integer = 3 To KeyArrCnt
                Select Case count
                    Case 3
                        TXTPrdID.Text = KeyWordArr(3)
                    Case 4
                        ' Cleared first because a DropDownList throws at render when more than one
                        ' item is marked selected. An unknown value leaves nothing marked.
                        CBOCyID.ClearSelection()
                        Dim lCyItem As ListItem = CBOCyID.Items.FindByValue(KeyWordArr(4))
                        If Not IsNothing(lCyItem) Then lCyItem.Selected = True
                    Case 5
                        TXTChrgID.Text = KeyWordArr(5)
                End Select
            Next

            If KeyWordArr.Length > 2 Then
                Select Case KeyWordArr(2)
                    ' Mode "C" is kept as "C" in ToolTxt, but the toolbar is driven with "M".
                    Case "C"
                        ToolTxt.Value = KeyWordArr(2)
                        FnToolbarActions("M", True)
                    ' An empty mode field becomes "Z" in both ToolTxt and the toolbar call.
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = KeyWordArr(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else
                ' With fewer than two separators in the string, the mode falls back to "Z" without
                ' a toolbar call.
                ToolTxt.Value = "Z"
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Stores the first letter of the operation tag in Session("ParentPgAction"), mapping "G" to
    ''' "N". For example, "GET" stores "N" and "A1" stores "A".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            ' The ViewState tag wins when set. VB's late-bound compare treats an empty string as
            ' equal to Nothing, so an empty ViewState value also falls through to evOprtnTag.
            If ViewState("OprtnTagTemp") <> Nothing Then
                If Left(CStr(ViewState("OprtnTagTemp")), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(CStr(ViewState("OprtnTagTemp")), 1)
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
    ''' Restores the stored letter into ToolTxt and the evOprtnTag column, then refreshes dsFlds
    ''' from the controls so the next request carries both.
    ''' </summary>
    Public Function FnRetSessionVar()

        Try
            ToolTxt.Value = CStr(Session("ParentPgAction"))
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)

            FnAssignToDataset()

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the controls into dsFlds, stamps the time, and sends the XML to FnSetToDB with
    ''' blnAllowOverride as "True" or "False". Element 1 of the reply is parsed back into ColnEntVar
    ''' and dsFlds, and element 0 is returned.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            Dim lResArr() As String
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            ' The reply must have at least two elements; a shorter array raises
            ' IndexOutOfRangeException, which the Catch rethrows.
            lResArr = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CStr(blnAllowOverride))
            objXmlMsg.FuncGetXMLString(lResArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = lResArr(0)
            ' Runs after the reply is parsed, so the task step sees the values the back end
            ' returned.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same sequence as FnSaveValues but through FnFetchFrmDB, with no override flag; element 0 of
    ''' the reply is the return value.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            Dim lResArr() As String
            lResArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(lResArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = lResArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Its body matches FnRetValues line for line, so nothing in the method itself picks a
    ''' different record set; what comes back depends on what ColnEntVar and dsFlds hold when it is
    ''' called.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            Dim lResArr() As String
            lResArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(lResArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = lResArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Its body matches FnRetValues line for line; the result depends only on the state of
    ''' ColnEntVar and dsFlds at the call.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            Dim lResArr() As String
            lResArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(lResArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = lResArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Its body matches FnRetValues line for line; the result depends only on the state of
    ''' ColnEntVar and dsFlds at the call.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            Dim lResArr() As String
            lResArr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(lResArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = lResArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The controls are still copied in first, so the keys sent to FnDeleteFrmDB match what the
    ''' form shows; the reply is parsed back in the same way as a fetch.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)

            Dim lResArr() As String
            lResArr = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(lResArr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = lResArr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces dsFlds with a new DataSet of five tables, each holding one row. Each row is added
    ''' before its columns; adding a column later extends that row with DBNull, so the row ends up
    ''' with every column.
    ''' </summary>
    Public Function FnInitDataset()
        Try


            Dim lRow As DataRow
            Dim lCol As DataColumnCollection

            dsFlds = New DataSet
            ' DataSetName is the root element name if the DataSet is written as XML.
            dsFlds.DataSetName = "DETAIL"

            dsFlds.Tables.Add("SAM_tPrdChrgHdr")
            lRow = dsFlds.Tables("SAM_tPrdChrgHdr").NewRow()
            dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Add(lRow)
            lCol = dsFlds.Tables("SAM_tPrdChrgHdr").Columns
            With lCol
                .Add("DPrdID", Type.GetType("System.String"))
                .Add("PrdID", Type.GetType("System.String"))
                .Add("CyID", Type.GetType("System.String"))
                .Add("DChrgID", Type.GetType("System.String"))
                .Add("ChrgID", Type.GetType("System.String"))
                .Add("DurSlabType", Type.GetType("System.String"))
                .Add("AmtSlabType", Type.GetType("System.String"))
                .Add("PercSlabType", Type.GetType("System.String"))
                .Add("PrdChrgID", Type.GetType("System.String"))
                .Add("AllowOverride", Type.GetType("System.String"))
            End With


            dsFlds.Tables.Add("TBLCONTROL")
            lRow = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(lRow)
            lCol = dsFlds.Tables("TBLCONTROL").Columns
            With lCol
                .Add("OpbrId", Type.GetType("System.String"))
                .Add("ChrgTyp", Type.GetType("System.String"))
                .Add("PKID", Type.GetType("System.String"))
                .Add("ChargeDetails_GrdXml", Type.GetType("System.String"))
                .Add("ChargeDetails_TotXml", Type.GetType("System.String"))
                .Add("ChargeDetails_DelRows", Type.GetType("System.String"))
                ' The count comes from GRDChargeDetails.GetRecCnt.
                .Add("ChargeDetails_GridRecCnt", Type.GetType("System.Int32"))
                .Add("DDurSlab", Type.GetType("System.String"))
                .Add("DurSlab", Type.GetType("System.String"))
                .Add("DAmtSlab", Type.GetType("System.String"))
                .Add("AmtSlab", Type.GetType("System.String"))
                .Add("DPerSlab", Type.GetType("System.String"))
                .Add("PerSlab", Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("SAM_tPrdChrgDetl")
            lRow = dsFlds.Tables("SAM_tPrdChrgDetl").NewRow()
            dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Add(lRow)
            lCol = dsFlds.Tables("SAM_tPrdChrgDetl").Columns
            With lCol
                .Add("ChrgType", Type.GetType("System.String"))
                ' ChargeDetails_GridRecCnt is Int32. Every other field is a string, ChrgAmt too, as
                ' the View page that shares this dataset writes it as text.
                .Add("ChrgAmt", Type.GetType("System.String"))
                .Add("DurSlabID", Type.GetType("System.String"))
                .Add("AmtSlabID", Type.GetType("System.String"))
                .Add("PercSlabID", Type.GetType("System.String"))
            End With

            ' One column for the hidden HDU_PK_ID value.
            dsFlds.Tables.Add("TBLCONTROLDEF")
            lRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(lRow)
            lCol = dsFlds.Tables("TBLCONTROLDEF").Columns
            With lCol
                .Add("HDU_PK_ID", Type.GetType("System.String"))
            End With

            ' Holds per-control settings; FnAssignToDataset only makes sure a row exists and then
            ' passes the set to ProcClearOMTaskDS.
            dsFlds.Tables.Add("TBLOMTASK")
            lRow = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(lRow)
            lCol = dsFlds.Tables("TBLOMTASK").Columns
            With lCol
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

    ''' <summary>
    ''' Copies every input control into row 0 of each table in dsFlds and re-creates a row in any
    ''' table that has none. It needs dsFlds and all five tables: Tables(name) returns Nothing for a
    ''' missing table, and the next line would then throw.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try
            Dim lRowHdr As DataRow
            Dim lRowTxt As DataRow
            Dim lRowDtl As DataRow
            Dim lRowDef As DataRow

            Dim lRHdr As DataRow
            Dim lRTxt As DataRow
            Dim lRDtl As DataRow
            Dim lRDef As DataRow
            Dim lRowOMTask As DataRow

            If dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Count <= 0 Then
                lRowHdr = dsFlds.Tables("SAM_tPrdChrgHdr").NewRow()
                dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Add(lRowHdr)
            End If

            lRHdr = dsFlds.Tables("SAM_tPrdChrgHdr").Rows(0)
            lRHdr.Item("DPrdID") = DTXTPrdID.Text
            lRHdr.Item("PrdID") = TXTPrdID.Text
            ' For a DropDownList, SelectedItem is the first item when none is marked, and Nothing
            ' only when the list is empty, which would throw here; FnFillcombo always adds
            ' "<Select>".
            lRHdr.Item("CyID") = CBOCyID.SelectedItem.Value
            lRHdr.Item("DChrgID") = DTXTChrgID.Text
            lRHdr.Item("ChrgID") = TXTChrgID.Text
            lRHdr.Item("DurSlabType") = CBODurSlabType.SelectedItem.Value
            lRHdr.Item("AmtSlabType") = CBOAmtSlabType.SelectedItem.Value
            lRHdr.Item("PercSlabType") = CBOPercSlabType.SelectedItem.Value
            lRHdr.Item("PrdChrgID") = LBLPrdChrgID.Text
            lRHdr.Item("AllowOverride") = FnRtnBlnValue(CHKAllowOverride)
            lRHdr = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                lRowTxt = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(lRowTxt)
            End If

            lRTxt = dsFlds.Tables("TBLCONTROL").Rows(0)

            lRTxt.Item("OpbrId") = HDNOpbrId.Value
            lRTxt.Item("ChrgTyp") = HDNChrgTyp.Value
            lRTxt.Item("PKID") = HDNPKID.Value
            ' Grid contents travel as XML strings, together with the totals, the deleted rows and
            ' the record count.
            lRTxt.Item("ChargeDetails_GrdXml") = GRDChargeDetails.GetGridXml
            lRTxt.Item("ChargeDetails_TotXml") = GRDChargeDetails.GetTotXml
            lRTxt.Item("ChargeDetails_DelRows") = GRDChargeDetails.GetDelRows
            lRTxt.Item("ChargeDetails_GridRecCnt") = GRDChargeDetails.GetRecCnt
            lRTxt.Item("DDurSlab") = DTXTDurSlab.Text
            lRTxt.Item("DurSlab") = TXTDurSlab.Text
            lRTxt.Item("DAmtSlab") = DTXTAmtSlab.Text
            lRTxt.Item("AmtSlab") = TXTAmtSlab.Text
            lRTxt.Item("DPerSlab") = DTXTPerSlab.Text
            lRTxt.Item("PerSlab") = TXTPerSlab.Text
            lRTxt = Nothing

            If dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Count <= 0 Then
                lRowDtl = dsFlds.Tables("SAM_tPrdChrgDetl").NewRow()
                dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Add(lRowDtl)
            End If

            lRDtl = dsFlds.Tables("SAM_tPrdChrgDetl").Rows(0)
            lRDtl.Item("ChrgType") = CBOChrgType.SelectedItem.Value
            lRDtl.Item("ChrgAmt") = TTNChrgAmt.NumericValue
            lRDtl.Item("DurSlabID") = HDNDurSlabID.Value
            lRDtl.Item("AmtSlabID") = HDNAmtSlabID.Value
            lRDtl.Item("PercSlabID") = HDNPercSlabID.Value
            lRDtl = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                lRowDef = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(lRowDef)
            End If
            lRDef = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            lRDef.Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value
            lRDef = Nothing

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                lRowOMTask = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(lRowOMTask)
            End If

            ' Runs after the row check, so ProcClearOMTaskDS always gets a TBLOMTASK table with at
            ' least one row.
            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try
    End Function

End Class
