' Moves values between this page's controls and the shared DataSet dsFlds, and sends dsFlds as an
' XML message through objOMan to save, fetch or delete. FnInitDataset builds the five single-row
' tables, and FnAssignToDataset copies control values into row 0 of each. The save, fetch and
' delete methods then stamp evDateTime, serialise ColnEntVar and dsFlds through objXmlMsg, and
' load the reply back into dsFlds before calling FnExecuteTask(False). FnInitDataset must have run
' first, because the other methods look up its tables by name and throw if they are absent.
' FnFillcombo fills drop-downs, and the two session helpers carry the operation tag through
' Session("ParentPgAction").
Imports WELNONOFRW.FRW

Partial Public Class UL_ProdCharges_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Rebuilds a drop-down from the first table returned for strPurpose. It always starts the list
    ''' with a "&lt;Select&gt;" entry and reselects the earlier value when the new list still
    ''' contains it.
    ''' </summary>
    Private Function FnFillcombo(ByVal ctrlName As DropDownList, ByVal strPurpose As String)
        Try
            Dim Cmbds As DataSet
            Dim Cmbdt As DataTable
            Dim TmpI, TmpCnt As Integer
            Dim strText As String = "<Select>"
            Dim strValue As String = ""
            ' The timestamp is written into the request state before the XML is built, so the
            ' message carries the current time.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' The request is built from ColnEntVar and the whole of dsFlds, so whatever the page
            ' last assigned is sent along with strPurpose.
            Cmbds = objTdll.FnXMLToDS(objOMan.FnRtnListItem(strPurpose, objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), "")
            ' The current selection has to be read before Items.Clear, which discards it.
            If Not IsNothing(ctrlName.SelectedItem) Then
                strText = ctrlName.SelectedItem.Text
                strValue = ctrlName.SelectedItem.Value
            End If
            ctrlName.Items.Clear()
            ctrlName.Items.Add(New ListItem("<Select>", ""))
            ' If the reply has no tables or no rows, the list holds only the "<Select>" entry.
            If Cmbds.Tables.Count > 0 Then
                Cmbdt = Cmbds.Tables.Item(0)
                If Cmbdt.Rows.Count > 0 Then
                    TmpCnt = Cmbdt.Rows.Count - 1
                    For TmpI = 0 To TmpCnt
                        ' With two or more columns, column 0 is the text and column 1 the value.
                        ' For example, row ("Daily", "D") shows Daily and posts D. With one
                        ' column, that column is used for both.
                        If Cmbdt.Columns.Count > 1 Then
                            ctrlName.Items.Add(New ListItem(Cmbdt.Rows(TmpI).Item(0), Cmbdt.Rows(TmpI).Item(1)))
                        Else
                            ctrlName.Items.Add(New ListItem(Cmbdt.Rows(TmpI).Item(0), Cmbdt.Rows(TmpI).Item(0)))
                        End If
                    Next
                End If
                Cmbdt = Nothing
            End If
            ' If the old value is missing from the new list, no item is explicitly selected.
            Dim PrevItem As ListItem = ctrlName.Items.FindByValue(FnChkDBNull(strValue, "String"))
            If Not IsNothing(PrevItem) Then PrevItem.Selected = True

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Restores key fields from a string split on StrSeperator. For parts [a, b, "C", "P1", "X",
    ''' "K9"], TXTPrdID gets "P1", CBOCyID selects X, TXTChrgID gets "K9", and the toolbar is driven
    ''' from part 2.
    ''' </summary>
    Function ProcRetKeyFldValFrmSes(ByVal KeyWords As String)
        Try
            Dim SplitLst() As String
            SplitLst = Split(KeyWords, StrSeperator)
            Dim L, TmpCnt As Integer
            TmpCnt = SplitLst.Length - 1
            ' Starting at index 3 and stopping at the last index means shorter strings leave later
            ' fields untouched. The Select only handles 3 to 5, so any extra parts are ignored.
            For L = 3 To TmpCnt
                Select Case L
                    Case 3
                        TXTPrdID.Text = SplitLst(3)
                    Case 4
                        ' The value must already be an item of CBOCyID, because FindByValue
                        ' returns Nothing when it is not.
                        CBOCyID.Items.FindByValue(SplitLst(4)).Selected = True
                    Case 5
                        TXTChrgID.Text = SplitLst(5)
                End Select
            Next
            If SplitLst.Length > 2 Then
                ' "C" is stored as is, but the toolbar is driven with "M". An empty part becomes
                ' "Z", and any other code passes straight through. With three parts or fewer,
                ' ToolTxt becomes "Z" without any FnToolbarActions call.
                Select Case SplitLst(2)
                    Case "C"
                        ToolTxt.Value = SplitLst(2)
                        FnToolbarActions("M", True)
                    Case ""
                        ToolTxt.Value = "Z"
                        FnToolbarActions("Z", True)
                    Case Else
                        ToolTxt.Value = SplitLst(2)
                        FnToolbarActions(ToolTxt.Value, True)
                End Select
            Else : ToolTxt.Value = "Z"
            End If


        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Stores the first letter of the operation tag in Session("ParentPgAction"), preferring
    ''' ViewState("OprtnTagTemp") over the evOprtnTag column. A leading "G" is mapped to "N", so
    ''' "GEN" stores "N" and "MOD" stores "M".
    ''' </summary>
    Function FnAsgnSessionVar()
        Try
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
    ''' <summary>
    ''' Reverse of FnAsgnSessionVar. It puts the session action back into ToolTxt and evOprtnTag,
    ''' then re-copies the controls so dsFlds matches the page.
    ''' </summary>
    Function FnRetSessionVar() As Object
        Try
            ToolTxt.Value = Session("ParentPgAction")
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Order matters here. Controls are copied to dsFlds, the timestamp is set, and the XML is sent
    ''' with blnAllowOverride. Reply element 1 is then parsed back into ColnEntVar and dsFlds, and
    ''' element 0 is returned. The reply array must have at least two elements.
    ''' </summary>
    Public Function FnSaveValues() As Object
        Try
            FnAssignToDataset()
            Dim arr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arr = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' This overwrites dsFlds and StrRtnErrMsg from the reply, so FnExecuteTask, which runs
            ' next, works on the returned data rather than the sent data.
            objXmlMsg.FuncGetXMLString(arr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = arr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same sequence as FnSaveValues, but uses FnFetchFrmDB and passes no override flag. Element 0
    ''' of the reply is returned.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()
            Dim arr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) ' Pass the Screen Xml Message.
            arr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(arr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = arr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same calls and arguments as FnRetValues. Nothing in this body tells the requests apart, so
    ''' any difference comes from the state already held in ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            Dim arr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) ' Pass the Screen Xml Message.
            arr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(arr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = arr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Identical call sequence to FnRetValues. The result depends only on the state sent in
    ''' ColnEntVar and dsFlds.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            Dim arr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) ' Pass the Screen Xml Message.
            arr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(arr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = arr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Identical call sequence to FnRetValues, returning element 0 of the fetch reply.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            Dim arr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) ' Pass the Screen Xml Message.
            arr = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(arr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = arr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same sequence as the fetch methods but through FnDeleteFrmDB. The reply is still parsed back
    ''' into dsFlds before FnExecuteTask runs.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            Dim arr() As String
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) ' Pass the Screen Xml Message.
            arr = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(arr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = arr(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Replaces dsFlds with a new DataSet named DETAIL holding five tables, each with exactly one
    ''' row. Rows are added before columns. ADO.NET allows this, and the existing row gets DBNull in
    ''' each new column.
    ''' </summary>
    Function FnInitDataset()
        Try
            Dim drow As DataRow
            Dim dcols As DataColumnCollection
            Dim dcol As DataColumn
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("SAM_tPrdChrgHdr")
            drow = dsFlds.Tables("SAM_tPrdChrgHdr").NewRow
            dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Add(drow)
            dcols = dsFlds.Tables("SAM_tPrdChrgHdr").Columns
            With dcols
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

            ' The ChargeDetails columns hold the grid's XML, totals, deleted rows and record
            ' count. The count is the only Int32 column in the set.
            dsFlds.Tables.Add("TBLCONTROL")
            drow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(drow)
            dcols = dsFlds.Tables("TBLCONTROL").Columns
            With dcols
                .Add("OpbrId", Type.GetType("System.String"))
                .Add("ChrgTyp", Type.GetType("System.String"))
                .Add("PKID", Type.GetType("System.String"))
                .Add("ChargeDetails_GrdXml", Type.GetType("System.String"))
                .Add("ChargeDetails_TotXml", Type.GetType("System.String"))
                .Add("ChargeDetails_DelRows", Type.GetType("System.String"))
                .Add("ChargeDetails_GridRecCnt", Type.GetType("System.Int32"))
                .Add("DDurSlab", Type.GetType("System.String"))
                .Add("DurSlab", Type.GetType("System.String"))
                .Add("DAmtSlab", Type.GetType("System.String"))
                .Add("AmtSlab", Type.GetType("System.String"))
                .Add("DPerSlab", Type.GetType("System.String"))
                .Add("PerSlab", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("SAM_tPrdChrgDetl")
            drow = dsFlds.Tables("SAM_tPrdChrgDetl").NewRow
            dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Add(drow)
            dcols = dsFlds.Tables("SAM_tPrdChrgDetl").Columns
            With dcols
                .Add("ChrgType", Type.GetType("System.String"))
                .Add("ChrgAmt", Type.GetType("System.String"))
                .Add("DurSlabID", Type.GetType("System.String"))
                .Add("AmtSlabID", Type.GetType("System.String"))
                .Add("PercSlabID", Type.GetType("System.String"))
            End With
            ' Holds a single value, copied from HDN_HDU_PK_ID by FnAssignToDataset.
            dsFlds.Tables.Add("TBLCONTROLDEF")
            drow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drow)
            dcols = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dcols
                .Add("HDU_PK_ID", Type.GetType("System.String"))
            End With

            ' FnAssignToDataset only guarantees that this table has a row and never fills it from
            ' controls.
            dsFlds.Tables.Add("TBLOMTASK")
            drow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(drow)
            dcols = dsFlds.Tables("TBLOMTASK").Columns
            With dcols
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
    ''' Writes current control values into row 0 of each table, first adding a row to any table that
    ''' has become empty. Each drop-down read here needs at least one item, since SelectedItem is
    ''' Nothing on an empty list. FnFillcombo always adds "&lt;Select&gt;".
    ''' </summary>
    Public Function FnAssignToDataset()
        Try
            Dim drowPch, drowPcd, drowDef, drowOMT As DataRow
            If dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Count <= 0 Then
                drowPch = dsFlds.Tables("SAM_tPrdChrgHdr").NewRow
                dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Add(drowPch)
            End If
            With dsFlds.Tables("SAM_tPrdChrgHdr").Rows(0)
                .Item("DPrdID") = DTXTPrdID.Text
                .Item("PrdID") = TXTPrdID.Text
                .Item("CyID") = CBOCyID.SelectedItem.Value
                .Item("DChrgID") = DTXTChrgID.Text
                .Item("ChrgID") = TXTChrgID.Text
                .Item("DurSlabType") = CBODurSlabType.SelectedItem.Value
                .Item("AmtSlabType") = CBOAmtSlabType.SelectedItem.Value
                .Item("PercSlabType") = CBOPercSlabType.SelectedItem.Value
                .Item("PrdChrgID") = VLBPrdChrgID.Text
                ' The check box value passes through FnRtnBlnValue before being stored in a string
                ' column.
                .Item("AllowOverride") = FnRtnBlnValue(CHKAllowOverride)
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drowPcd = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drowPcd)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' The column was created as "OpbrId". DataRow lookup by name falls back to a
                ' case-insensitive match, so this writes that column.
                .Item("Opbrid") = HDNOpbrid.Value
                .Item("ChrgTyp") = HDNChrgTyp.Value
                .Item("PKID") = HDNPKID.Value
                .Item("ChargeDetails_GrdXml") = GRDChargeDetails.GetGridXml
                .Item("ChargeDetails_TotXml") = GRDChargeDetails.GetTotXml
                .Item("ChargeDetails_DelRows") = GRDChargeDetails.GetDelRows
                ' GetRecCnt's result goes into the Int32 column, so it must convert to an integer
                ' or the assignment throws.
                .Item("ChargeDetails_GridRecCnt") = GRDChargeDetails.GetRecCnt
                .Item("DDurSlab") = DVLBDurSlab.Text
                .Item("DurSlab") = VLBDurSlab.Text
                .Item("DAmtSlab") = DVLBAmtSlab.Text
                .Item("AmtSlab") = VLBAmtSlab.Text
                .Item("DPerSlab") = DVLBPerSlab.Text
                .Item("PerSlab") = VLBPerSlab.Text
            End With

            If dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Count <= 0 Then
                drowPcd = dsFlds.Tables("SAM_tPrdChrgDetl").NewRow
                dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Add(drowPcd)
            End If
            With dsFlds.Tables("SAM_tPrdChrgDetl").Rows(0)
                .Item("ChrgType") = CBOChrgType.SelectedItem.Value
                .Item("ChrgAmt") = VLBChrgAmt.Text
                .Item("DurSlabID") = HDNDurSlabID.Value
                .Item("AmtSlabID") = HDNAmtSlabID.Value
                .Item("PercSlabID") = HDNPercSlabID.Value
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drowDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drowDef)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value
            End With

            ' This table gets a row but no values from controls. ProcClearOMTaskDS then receives
            ' the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drowDef = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drowDef)
            End If
            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try
    End Function
End Class
