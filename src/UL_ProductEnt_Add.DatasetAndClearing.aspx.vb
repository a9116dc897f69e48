' Copies a product-entry form's values between its controls and an in-memory DataSet, and resets
' those controls. FnInitDataset builds dsFlds as five tables with one row each. FnAssignToDataset
' writes control values into row 0 of each table, and FnRetriveFromDs reads the same row 0 values
' back into the controls. Both mapping methods assume the five tables already exist, so
' FnInitDataset, or some other assignment of dsFlds, must run first. The description passes
' through objEncoder.Encode when stored and objEncoder.Decode when read, and the flags pass
' through FnRtnBlnValue and FnSetBlnValue, so each pair must stay matched in both directions.
#Region "Imports"
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTUtils
Imports CurrFuncs
Imports System.Web
Imports System

Imports BusinessEntity
Imports BusinessLogic
#End Region

Partial Public Class UL_ProductEnt_Add
    Inherits System.Web.UI.Page

#Region "Dataset Related"
    ''' <summary>
    ''' Builds a new DataSet named DETAIL containing five tables. Each table gets one blank row
    ''' before its columns are added.
    ''' </summary>
    Function FnInitDataset()
        Try
            ' Replaces any earlier dsFlds, so values held in the previous dataset are lost once
            ' this runs.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            Dim dt As DataTable
            Dim dr As DataRow
            Dim dc As DataColumnCollection
            dsFlds.Tables.Add("SAM_tProductMst")
            ' The row is added while the table has no columns. Columns added afterwards give
            ' existing rows DBNull, so every field starts as DBNull, and FnRetriveFromDs handles
            ' that through FnChkDBNull.
            dr = dsFlds.Tables("SAM_tProductMst").NewRow()
            dsFlds.Tables("SAM_tProductMst").Rows.Add(dr)
            dt = dsFlds.Tables("SAM_tProductMst")
            dc = dt.Columns
            With dc
                ' Numeric fields use Double columns and take NumericValue from the TTN boxes. Flag
                ' and combo fields use String columns.
                .Add("PrdID", Type.GetType("System.Double"))
                .Add("AlterId", Type.GetType("System.String"))
                .Add("InterPrdId", Type.GetType("System.String"))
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
                .Add("MinIntDueDay", Type.GetType("System.Double"))
                .Add("IsReqMonthBaln", Type.GetType("System.String"))
                .Add("MonthBalnDays", Type.GetType("System.Double"))
            End With
            ' TBLCONTROL carries the hidden-field page state. IntParameters is declared here, but
            ' neither mapping method below reads or writes it.
            dsFlds.Tables.Add("TBLCONTROL")
            dr = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            dt = dsFlds.Tables("TBLCONTROL")
            dc = dt.Columns
            With dc
                .Add("intparam", Type.GetType("System.String"))
                .Add("Mainval", Type.GetType("System.String"))
                .Add("ScreenMenuID", Type.GetType("System.String"))
                .Add("OprnBranch", Type.GetType("System.String"))
                .Add("IntParameters", Type.GetType("System.String"))
            End With
            ' SAM_tPrdParams holds the period, interest spread, withdrawal, minimum balance,
            ' overdraft and receipt settings, still in a single row.
            dsFlds.Tables.Add("SAM_tPrdParams")
            dr = dsFlds.Tables("SAM_tPrdParams").NewRow()
            dsFlds.Tables("SAM_tPrdParams").Rows.Add(dr)
            dt = dsFlds.Tables("SAM_tPrdParams")
            dc = dt.Columns
            With dc
                .Add("PerdAllowOverride", Type.GetType("System.String"))
                .Add("LnPeriodYrs", Type.GetType("System.Double"))
                .Add("LnPeriodMns", Type.GetType("System.Double"))
                .Add("LnPeriodDays", Type.GetType("System.Double"))
                .Add("HasRepatriate", Type.GetType("System.String"))
                .Add("MinIntSpread", Type.GetType("System.Double"))
                .Add("MaxIntSpread", Type.GetType("System.Double"))
                .Add("NoofWithDrwl", Type.GetType("System.Double"))
                .Add("IsMinBaln", Type.GetType("System.String"))
                .Add("MinBalnAmt", Type.GetType("System.Double"))
                .Add("IsODAllowed", Type.GetType("System.String"))
                .Add("ODGracePeriod", Type.GetType("System.Double"))
                .Add("PreClsDev", Type.GetType("System.Double"))
                .Add("ODIntAllowPerd", Type.GetType("System.Double"))
                .Add("ReceiptReq", Type.GetType("System.String"))
            End With
            ' TBLCONTROLDEF holds only the HDU_PK_ID hidden value.
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dr = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            dt = dsFlds.Tables("TBLCONTROLDEF")
            dc = dt.Columns
            With dc
                .Add("HDU_PK_ID", Type.GetType("System.String"))
            End With
            ' TBLOMTASK gets its columns and one blank row here. It is filled and read only
            ' through ProcClearOMTaskDS and FnGetOMTaskGroup.
            dsFlds.Tables.Add("TBLOMTASK")
            dr = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            dt = dsFlds.Tables("TBLOMTASK")
            dc = dt.Columns
            With dc
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch Ex As Exception
            ' A bare Throw rethrows with the original stack trace. The caller sees the same
            ' failure, and the dataset may be only partly built.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Writes every editable control into row 0 of its table, overwriting earlier values. Each
    ''' table is looked up by name, so a missing table fails with a null reference rather than being
    ''' created.
    ''' </summary>
    Function FnAssignToDataset()
        Try
            Dim dr As DataRow

            ' If a table has been emptied since FnInitDataset, a new blank row is added so that
            ' Rows(0) below cannot go out of range.
            If dsFlds.Tables("SAM_tProductMst").Rows.Count <= 0 Then
                dr = dsFlds.Tables("SAM_tProductMst").NewRow()
                dsFlds.Tables("SAM_tProductMst").Rows.Add(dr)
            End If
            dr = dsFlds.Tables("SAM_tProductMst").Rows(0)
            dr("PrdID") = TTNPrdID.NumericValue()
            dr("AlterId") = TXTAlterId.Text.ToString()
            dr("InterPrdId") = HDNInterPrdId.Value.ToString()
            dr("PrdShrtDesc") = TXTPrdShrtDesc.Text.ToString()
            dr("PrdName") = TXTPrdName.Text.ToString()
            ' The description is stored encoded. FnRetriveFromDs decodes it, so changing one side
            ' without the other corrupts the text on the round trip.
            dr("PrdDesc") = objEncoder.Encode(MULPrdDesc.Text.ToString())
            dr("DPrdTopLvl") = DTXTPrdTopLvl.Text.ToString()
            dr("PrdTopLvl") = TXTPrdTopLvl.Text.ToString()
            ' The combos are read through SelectedItem.Value, so each one must have a selected
            ' item when this runs.
            dr("PrdType") = CBOPrdType.SelectedItem.Value.ToString()
            dr("PrdCatgry") = CBOPrdCatgry.SelectedItem.Value.ToString()
            dr("AcctTxnEntrySeq") = CBOAcctTxnEntrySeq.SelectedItem.Value.ToString()
            dr("BalnType") = CBOBalnType.SelectedItem.Value.ToString()
            ' Check boxes are turned into the string form FnRtnBlnValue returns. FnSetBlnValue
            ' reverses this when loading.
            dr("IsIntDev") = FnRtnBlnValue(CHKIsIntDev)
            dr("IsReqMinIntDue") = FnRtnBlnValue(CHKIsReqMinIntDue)
            dr("MinIntDueDay") = TTNMinIntDueDay.NumericValue()
            dr("IsReqMonthBaln") = FnRtnBlnValue(CHKIsReqMonthBaln)
            dr("MonthBalnDays") = TTNMonthBalnDays.NumericValue()
            ' Only four of TBLCONTROL's five columns are written here. IntParameters keeps
            ' whatever value it already had.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dr = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            End If
            dr = dsFlds.Tables("TBLCONTROL").Rows(0)
            dr("intparam") = HDNintparam.Value.ToString()
            dr("Mainval") = HDNMainval.Value.ToString()
            dr("ScreenMenuID") = HDNScreenMenuID.Value.ToString()
            dr("OprnBranch") = HDNOprnBranch.Value.ToString()
            If dsFlds.Tables("SAM_tPrdParams").Rows.Count <= 0 Then
                dr = dsFlds.Tables("SAM_tPrdParams").NewRow()
                dsFlds.Tables("SAM_tPrdParams").Rows.Add(dr)
            End If
            dr = dsFlds.Tables("SAM_tPrdParams").Rows(0)
            dr("PerdAllowOverride") = FnRtnBlnValue(CHKPerdAllowOverride)
            dr("LnPeriodYrs") = TTNLnPeriodYrs.NumericValue()
            dr("LnPeriodMns") = TTNLnPeriodMns.NumericValue()
            dr("LnPeriodDays") = TTNLnPeriodDays.NumericValue()
            dr("HasRepatriate") = FnRtnBlnValue(CHKHasRepatriate)
            dr("MinIntSpread") = TTNMinIntSpread.NumericValue()
            dr("MaxIntSpread") = TTNMaxIntSpread.NumericValue()
            dr("NoofWithDrwl") = TTNNoofWithDrwl.NumericValue()
            dr("IsMinBaln") = FnRtnBlnValue(CHKIsMinBaln)
            dr("MinBalnAmt") = TTNMinBalnAmt.NumericValue()
            dr("IsODAllowed") = FnRtnBlnValue(CHKIsODAllowed)
            dr("ODGracePeriod") = TTNODGracePeriod.NumericValue()
            dr("PreClsDev") = TTNPreClsDev.NumericValue()
            dr("ODIntAllowPerd") = TTNODIntAllowPerd.NumericValue()
            dr("ReceiptReq") = FnRtnBlnValue(CHKReceiptReq)
            ' HDU_PK_ID is copied from its hidden field so that it survives the round trip
            ' alongside the visible fields.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dr = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            End If
            dr = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            dr("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString()
            ' TBLOMTASK only has a row guaranteed here. Its columns are left for
            ' ProcClearOMTaskDS, which receives the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dr = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Mirror of FnAssignToDataset. It sets the status labels, then copies row 0 of each table into
    ''' the controls, converting DBNull through FnChkDBNull with the column's type name.
    ''' </summary>
    Function FnRetriveFromDs()
        Try
            ' The status, modified-by and modified-date labels come from FnRtnColValue, not from
            ' dsFlds.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            Dim dr As DataRow
            ' An empty table gets a blank all-DBNull row. The controls then receive whatever
            ' FnChkDBNull returns for DBNull rather than failing on Rows(0).
            If dsFlds.Tables("SAM_tProductMst").Rows.Count <= 0 Then
                dr = dsFlds.Tables("SAM_tProductMst").NewRow()
                dsFlds.Tables("SAM_tProductMst").Rows.Add(dr)
            End If
            dr = dsFlds.Tables("SAM_tProductMst").Rows(0)

            TTNPrdID.Text = FnChkDBNull(dr("PrdID"), "Double")
            TXTAlterId.Text = FnChkDBNull(dr("AlterId"), "String")
            HDNInterPrdId.Value = FnChkDBNull(dr("InterPrdId"), "String")
            TXTPrdShrtDesc.Text = FnChkDBNull(dr("PrdShrtDesc"), "String")
            TXTPrdName.Text = FnChkDBNull(dr("PrdName"), "String")
            ' Decodes the value stored by objEncoder.Encode in FnAssignToDataset.
            MULPrdDesc.Text = objEncoder.Decode(FnChkDBNull(dr("PrdDesc"), "String"))
            DTXTPrdTopLvl.Text = FnChkDBNull(dr("DPrdTopLvl"), "String")
            TXTPrdTopLvl.Text = FnChkDBNull(dr("PrdTopLvl"), "String")
            ' The old selection is cleared first so that only one item ends up selected once the
            ' stored value is matched.
            CBOPrdType.ClearSelection()

            ' FindByValue returns Nothing when the stored value is not in the list. Setting
            ' Selected then throws, and the Catch rethrows it, so each stored combo value must
            ' exist among the items.
            CBOPrdType.Items.FindByValue(FnChkDBNull(dr("PrdType"), "String")).Selected = True

            CBOPrdCatgry.ClearSelection()

            CBOPrdCatgry.Items.FindByValue(FnChkDBNull(dr("PrdCatgry"), "String")).Selected = True
            CBOAcctTxnEntrySeq.ClearSelection()

            CBOAcctTxnEntrySeq.Items.FindByValue(FnChkDBNull(dr("AcctTxnEntrySeq"), "String")).Selected = True
            CBOBalnType.ClearSelection()

            CBOBalnType.Items.FindByValue(FnChkDBNull(dr("BalnType"), "String")).Selected = True
            ' Stored flag strings are handed to FnSetBlnValue, which sets the check box from them.
            FnSetBlnValue(CHKIsIntDev, FnChkDBNull(dr("IsIntDev"), "String"))
            FnSetBlnValue(CHKIsReqMinIntDue, FnChkDBNull(dr("IsReqMinIntDue"), "String"))
            TTNMinIntDueDay.Text = FnChkDBNull(dr("MinIntDueDay"), "Double")
            FnSetBlnValue(CHKIsReqMonthBaln, FnChkDBNull(dr("IsReqMonthBaln"), "String"))
            TTNMonthBalnDays.Text = FnChkDBNull(dr("MonthBalnDays"), "Double")
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dr = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            End If
            dr = dsFlds.Tables("TBLCONTROL").Rows(0)

            ' Restores the hidden fields so that a later FnAssignToDataset writes the same values
            ' back. IntParameters is not read.
            HDNintparam.Value = FnChkDBNull(dr("intparam"), "String")
            HDNMainval.Value = FnChkDBNull(dr("Mainval"), "String")
            HDNScreenMenuID.Value = FnChkDBNull(dr("ScreenMenuID"), "String")
            HDNOprnBranch.Value = FnChkDBNull(dr("OprnBranch"), "String")
            If dsFlds.Tables("SAM_tPrdParams").Rows.Count <= 0 Then
                dr = dsFlds.Tables("SAM_tPrdParams").NewRow()
                dsFlds.Tables("SAM_tPrdParams").Rows.Add(dr)
            End If
            dr = dsFlds.Tables("SAM_tPrdParams").Rows(0)

            FnSetBlnValue(CHKPerdAllowOverride, FnChkDBNull(dr("PerdAllowOverride"), "String"))
            TTNLnPeriodYrs.Text = FnChkDBNull(dr("LnPeriodYrs"), "Double")
            TTNLnPeriodMns.Text = FnChkDBNull(dr("LnPeriodMns"), "Double")
            TTNLnPeriodDays.Text = FnChkDBNull(dr("LnPeriodDays"), "Double")
            FnSetBlnValue(CHKHasRepatriate, FnChkDBNull(dr("HasRepatriate"), "String"))
            TTNMinIntSpread.Text = FnChkDBNull(dr("MinIntSpread"), "Double")
            TTNMaxIntSpread.Text = FnChkDBNull(dr("MaxIntSpread"), "Double")
            TTNNoofWithDrwl.Text = FnChkDBNull(dr("NoofWithDrwl"), "Double")
            FnSetBlnValue(CHKIsMinBaln, FnChkDBNull(dr("IsMinBaln"), "String"))
            TTNMinBalnAmt.Text = FnChkDBNull(dr("MinBalnAmt"), "Double")
            FnSetBlnValue(CHKIsODAllowed, FnChkDBNull(dr("IsODAllowed"), "String"))
            TTNODGracePeriod.Text = FnChkDBNull(dr("ODGracePeriod"), "Double")
            TTNPreClsDev.Text = FnChkDBNull(dr("PreClsDev"), "Double")
            TTNODIntAllowPerd.Text = FnChkDBNull(dr("ODIntAllowPerd"), "Double")
            FnSetBlnValue(CHKReceiptReq, FnChkDBNull(dr("ReceiptReq"), "String"))
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dr = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            End If
            dr = dsFlds.Tables("TBLCONTROLDEF").Rows(0)

            ' Restores the key held in the hidden field so it is present again on the next save.
            HDN_HDU_PK_ID.Value = FnChkDBNull(dr("HDU_PK_ID"), "String")
            ' A TBLOMTASK row is ensured before FnGetOMTaskGroup, which takes the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dr = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            End If
            FnGetOMTaskGroup(dsFlds)
        Catch Ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "Clear Controls"
    Function FnClearParentFrmCtls()

        Try

        Catch Ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Resets every non-key control. The product ID is left to FnClearKeyCtls so the two can be
    ''' cleared separately. HDNOprnBranch is not reset here.
    ''' </summary>
    Function FnClearCtls()
        Try
            TXTAlterId.Text = ""
            HDNInterPrdId.Value = ""
            TXTPrdShrtDesc.Text = ""
            TXTPrdName.Text = ""
            MULPrdDesc.Text = objEncoder.Decode("")
            DTXTPrdTopLvl.Text = ""
            TXTPrdTopLvl.Text = ""
            HDNintparam.Value = ""
            HDNMainval.Value = ""
            HDNScreenMenuID.Value = ""
            ' ClearSelection removes any selected item. A drop-down list with nothing selected
            ' then shows its first item.
            CBOPrdType.ClearSelection()
            CBOPrdCatgry.ClearSelection()
            CBOAcctTxnEntrySeq.ClearSelection()
            CBOBalnType.ClearSelection()
            ' Check boxes are unticked through FnSetBlnValue with False, the same helper the load
            ' path uses.
            FnSetBlnValue(CHKPerdAllowOverride, False)
            TTNLnPeriodYrs.Text = ""
            TTNLnPeriodMns.Text = ""
            TTNLnPeriodDays.Text = ""
            FnSetBlnValue(CHKHasRepatriate, False)
            FnSetBlnValue(CHKIsIntDev, False)
            TTNMinIntSpread.Text = ""
            TTNMaxIntSpread.Text = ""
            TTNNoofWithDrwl.Text = ""
            FnSetBlnValue(CHKIsMinBaln, False)
            TTNMinBalnAmt.Text = ""
            FnSetBlnValue(CHKIsReqMinIntDue, False)
            TTNMinIntDueDay.Text = ""
            FnSetBlnValue(CHKIsReqMonthBaln, False)
            TTNMonthBalnDays.Text = ""
            FnSetBlnValue(CHKIsODAllowed, False)
            TTNODGracePeriod.Text = ""
            TTNPreClsDev.Text = ""
            TTNODIntAllowPerd.Text = ""
            FnSetBlnValue(CHKReceiptReq, False)
            HDN_HDU_PK_ID.Value = ""
        Catch Ex As Exception
            Throw
        End Try

    End Function

    Function FnClearParentFrmKeyCtls()

        Try

        Catch Ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Clears only the product ID box, the single key control, while FnClearCtls handles the rest
    ''' of the form.
    ''' </summary>
    Function FnClearKeyCtls()
        Try
            TTNPrdID.Text = ""
        Catch Ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Sends focus to TXTAlterId only when that box is enabled. If it is disabled, this method sets
    ''' no focus in either the child-page or the normal case.
    ''' </summary>
    Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If TXTAlterId.Enabled Then
                    SetFocus("TXTAlterId")
                End If
            Else
                If TXTAlterId.Enabled Then
                    SetFocus("TXTAlterId")
                End If
            End If
        Catch Ex As Exception
            Throw
        End Try

    End Function

#End Region

    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try


        Catch Ex As Exception
            Throw
        End Try

    End Function

End Class
