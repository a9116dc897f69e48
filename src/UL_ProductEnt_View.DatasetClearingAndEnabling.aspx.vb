#Region "Imports"
Imports System.Xml.Xsl
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports TTUtils
Imports TTControls
Imports System.Web.Services
Imports TableConstants
Imports System.Web.Configuration
Imports AppConstants
Imports Reports
Imports TT.UIControls.WebCtls.ListBoxControl
Imports TT.UIControls.WebCtls.ListControl
Imports TT.UIControls.WebCtls.InputControl
Imports System.Web.HttpUtility
Imports System.Text.Encoding
#End Region

Partial Public Class UL_ProductEnt_View
    Inherits System.Web.UI.Page

#Region "Page Level Functions And Procedures"
    ''' <Description>
    ''' Assign the Page Level Array to the DataSet to Update
    ''' </Description>
    Function FnAssignToDataset()
        ' The Catch blocks in this region only rethrow with a bare Throw, which keeps the original
        ' stack trace. Every failure reaches the caller unchanged.
        Try
            '@ This Assign the Values  to the SAM_tProductMst .
            Dim NewRowSAM_tProductMst As DataRow
            ' Every table is read and written through Rows(0) only. An empty table therefore gets
            ' one blank row first, because Rows(0) throws without it. Any rows after the first are
            ' ignored.
            If dsFlds.Tables("SAM_tProductMst").Rows.Count <= 0 Then
                NewRowSAM_tProductMst = dsFlds.Tables("SAM_tProductMst").NewRow()
                dsFlds.Tables("SAM_tProductMst").Rows.Add(NewRowSAM_tProductMst)
            End If

            '@ This Assign the Values from the Respective UI Controls to the Dataset.
            With dsFlds.Tables("SAM_tProductMst").Rows(0)
                ' The key is written from NumericValue but loaded back as text in FnRetriveFromDs.
                .Item("PrdID") = TTNPrdID.NumericValue
                .Item("InterPrdId") = HDNInterPrdId.Value.ToString
                .Item("AlterId") = VLBAlterId.Text.ToString
                .Item("PrdShrtDesc") = VLBPrdShrtDesc.Text.ToString
                .Item("PrdName") = VLBPrdName.Text.ToString
                ' PrdDesc is stored encoded and decoded on load, so this Encode and the Decode in
                ' FnRetriveFromDs must stay paired. Otherwise the text would be encoded twice or
                ' shown in its encoded form.
                .Item("PrdDesc") = objEncoder.Encode(MULPrdDesc.Text.ToString)
                .Item("DPrdTopLvl") = DVLBPrdTopLvl.Text.ToString
                .Item("PrdTopLvl") = VLBPrdTopLvl.Text.ToString
                ' Each list must have a selected item when this runs. SelectedItem is Nothing
                ' otherwise, and reading Value throws.
                .Item("PrdType") = CBOPrdType.SelectedItem.Value.ToString
                .Item("PrdCatgry") = CBOPrdCatgry.SelectedItem.Value.ToString
                .Item("AcctTxnEntrySeq") = CBOAcctTxnEntrySeq.SelectedItem.Value.ToString
                .Item("BalnType") = CBOBalnType.SelectedItem.Value.ToString
                ' Checkbox values go through FnRtnBlnValue here and FnSetBlnValue on load, so the
                ' stored form is whatever those two agree on.
                .Item("IsIntDev") = FnRtnBlnValue(CHKIsIntDev)
                .Item("IsReqMinIntDue") = FnRtnBlnValue(CHKIsReqMinIntDue)
                .Item("MinIntDueDay") = VLBMinIntDueDay.Text.ToString
                .Item("IsReqMonthBaln") = FnRtnBlnValue(CHKIsReqMonthBaln)
                .Item("MonthBalnDays") = VLBMonthBalnDays.Text.ToString
            End With

            '@ This Assign the Values  to the TBLCONTROL .
            Dim NewRowTBLCONTROL As DataRow
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                NewRowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(NewRowTBLCONTROL)
            End If

            '@ This Assign the Values from the Respective UI Controls to the Dataset.
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("intparam") = HDNintparam.Value.ToString
            End With

            '@ This Assign the Values  to the SAM_tPrdParams .
            Dim NewRowSAM_tPrdParams As DataRow
            If dsFlds.Tables("SAM_tPrdParams").Rows.Count <= 0 Then
                NewRowSAM_tPrdParams = dsFlds.Tables("SAM_tPrdParams").NewRow()
                dsFlds.Tables("SAM_tPrdParams").Rows.Add(NewRowSAM_tPrdParams)
            End If

            '@ This Assign the Values from the Respective UI Controls to the Dataset.
            With dsFlds.Tables("SAM_tPrdParams").Rows(0)
                .Item("PerdAllowOverride") = FnRtnBlnValue(CHKPerdAllowOverride)
                .Item("LnPeriodYrs") = VLBLnPeriodYrs.Text.ToString
                .Item("LnPeriodMns") = VLBLnPeriodMns.Text.ToString
                .Item("LnPeriodDays") = VLBLnPeriodDays.Text.ToString
                .Item("HasRepatriate") = FnRtnBlnValue(CHKHasRepatriate)
                .Item("MinIntSpread") = VLBMinIntSpread.Text.ToString
                .Item("MaxIntSpread") = VLBMaxIntSpread.Text.ToString
                .Item("NoofWithDrwl") = VLBNoofWithDrwl.Text.ToString
                .Item("IsMinBaln") = FnRtnBlnValue(CHKIsMinBaln)
                .Item("MinBalnAmt") = VLBMinBalnAmt.Text.ToString
                .Item("IsODAllowed") = FnRtnBlnValue(CHKIsODAllowed)
                .Item("ODGracePeriod") = VLBODGracePeriod.Text.ToString
                .Item("PreClsDev") = VLBPreClsDev.Text.ToString
                .Item("ODIntAllowPerd") = VLBODIntAllowPerd.Text.ToString
                .Item("ReceiptReq") = FnRtnBlnValue(CHKReceiptReq)
            End With

            '@ This Assign the Values  to the TBLCONTROLDEF .
            Dim NewRowTBLCONTROLDEF As DataRow
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                NewRowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(NewRowTBLCONTROLDEF)
            End If

            '@  This Assign the Values from the Respective UI Controls to the Dataset.
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
            End With

            '@ This Assign the Values  to the TBLOMTASK .
            Dim NewRowOMTASK As DataRow
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                NewRowOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(NewRowOMTASK)
            End If

            ' ProcClearOMTaskDS runs after the blank row is ensured, so it always finds at least
            ' one TBLOMTASK row.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Retrives Values from the Database and  Fills the Page level Array
    ''' To Display it on the UI.
    ''' </summary>
    Function FnRetriveFromDs()
        Try
            ' Status texts come from FnRtnColValue, not from the rows below, and are set before
            ' any table is touched.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            '@This Retrives Values from the Database and  Fills the SAM_tProductMst 
            Dim NewRowSAM_tProductMst As DataRow
            If dsFlds.Tables("SAM_tProductMst").Rows.Count <= 0 Then
                NewRowSAM_tProductMst = dsFlds.Tables("SAM_tProductMst").NewRow()
                dsFlds.Tables("SAM_tProductMst").Rows.Add(NewRowSAM_tProductMst)
            End If

            '@ This Retrives the values from the Dataset to the respective UI Controls.
            With dsFlds.Tables("SAM_tProductMst").Rows(0)
                ' FnChkDBNull is asked for "Double" here, unlike the string fields below.
                TTNPrdID.Text = FnChkDBNull(.Item("PrdID"), "Double")
                HDNInterPrdId.Value = FnChkDBNull(.Item("InterPrdId"), "String")
                VLBAlterId.Text = FnChkDBNull(.Item("AlterId"), "String")
                VLBPrdShrtDesc.Text = FnChkDBNull(.Item("PrdShrtDesc"), "String")
                VLBPrdName.Text = FnChkDBNull(.Item("PrdName"), "String")
                ' This Decode mirrors the Encode in FnAssignToDataset.
                MULPrdDesc.Text = objEncoder.Decode(FnChkDBNull(.Item("PrdDesc"), "String"))
                DVLBPrdTopLvl.Text = FnChkDBNull(.Item("DPrdTopLvl"), "String")
                VLBPrdTopLvl.Text = FnChkDBNull(.Item("PrdTopLvl"), "String")
                ' ClearSelection runs first so the item found next is the only one selected. The
                ' same pair repeats for each list below.
                CBOPrdType.ClearSelection()
                ' FindByValue returns Nothing when the stored code is not among the list's items,
                ' so each stored list value must match an item, or setting Selected throws and the
                ' Catch rethrows it. The same holds for the three lists below.
                CBOPrdType.Items.FindByValue(FnChkDBNull(.Item("PrdType"), "String")).Selected = True
                CBOPrdCatgry.ClearSelection()
                CBOPrdCatgry.Items.FindByValue(FnChkDBNull(.Item("PrdCatgry"), "String")).Selected = True
                CBOAcctTxnEntrySeq.ClearSelection()
                CBOAcctTxnEntrySeq.Items.FindByValue(FnChkDBNull(.Item("AcctTxnEntrySeq"), "String")).Selected = True
                CBOBalnType.ClearSelection()
                CBOBalnType.Items.FindByValue(FnChkDBNull(.Item("BalnType"), "String")).Selected = True
                FnSetBlnValue(CHKIsIntDev, FnChkDBNull(.Item("IsIntDev"), "String"))
                FnSetBlnValue(CHKIsReqMinIntDue, FnChkDBNull(.Item("IsReqMinIntDue"), "String"))
                VLBMinIntDueDay.Text = FnChkDBNull(.Item("MinIntDueDay"), "String")
                FnSetBlnValue(CHKIsReqMonthBaln, FnChkDBNull(.Item("IsReqMonthBaln"), "String"))
                VLBMonthBalnDays.Text = FnChkDBNull(.Item("MonthBalnDays"), "String")
            End With

            '@This Retrives Values from the Database and  Fills the TBLCONTROL 
            Dim NewRowTBLCONTROL As DataRow
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                NewRowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(NewRowTBLCONTROL)
            End If

            '@ This Retrives the values from the Dataset to the respective UI Controls.
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                HDNintparam.Value = FnChkDBNull(.Item("intparam"), "String")
            End With

            '@This Retrives Values from the Database and  Fills the SAM_tPrdParams 
            Dim NewRowSAM_tPrdParams As DataRow
            If dsFlds.Tables("SAM_tPrdParams").Rows.Count <= 0 Then
                NewRowSAM_tPrdParams = dsFlds.Tables("SAM_tPrdParams").NewRow()
                dsFlds.Tables("SAM_tPrdParams").Rows.Add(NewRowSAM_tPrdParams)
            End If

            '@ This Retrives the values from the Dataset to the respective UI Controls.
            With dsFlds.Tables("SAM_tPrdParams").Rows(0)
                FnSetBlnValue(CHKPerdAllowOverride, FnChkDBNull(.Item("PerdAllowOverride"), "String"))
                VLBLnPeriodYrs.Text = FnChkDBNull(.Item("LnPeriodYrs"), "String")
                VLBLnPeriodMns.Text = FnChkDBNull(.Item("LnPeriodMns"), "String")
                VLBLnPeriodDays.Text = FnChkDBNull(.Item("LnPeriodDays"), "String")
                FnSetBlnValue(CHKHasRepatriate, FnChkDBNull(.Item("HasRepatriate"), "String"))
                VLBMinIntSpread.Text = FnChkDBNull(.Item("MinIntSpread"), "String")
                VLBMaxIntSpread.Text = FnChkDBNull(.Item("MaxIntSpread"), "String")
                VLBNoofWithDrwl.Text = FnChkDBNull(.Item("NoofWithDrwl"), "String")
                FnSetBlnValue(CHKIsMinBaln, FnChkDBNull(.Item("IsMinBaln"), "String"))
                VLBMinBalnAmt.Text = FnChkDBNull(.Item("MinBalnAmt"), "String")
                FnSetBlnValue(CHKIsODAllowed, FnChkDBNull(.Item("IsODAllowed"), "String"))
                VLBODGracePeriod.Text = FnChkDBNull(.Item("ODGracePeriod"), "String")
                VLBPreClsDev.Text = FnChkDBNull(.Item("PreClsDev"), "String")
                VLBODIntAllowPerd.Text = FnChkDBNull(.Item("ODIntAllowPerd"), "String")
                FnSetBlnValue(CHKReceiptReq, FnChkDBNull(.Item("ReceiptReq"), "String"))
            End With

            '@This Retrives Values from the Database and  Fills the TBLCONTROLDEF 
            Dim NewRowTBLCONTROLDEF As DataRow
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                NewRowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(NewRowTBLCONTROLDEF)
            End If

            '@  This Retrives the values from the Dataset to the respective UI Controls.
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
            End With

            '@This Retrives Values from the Database and  Fills the TBLOMTASK.
            Dim NewRowOMTASK As DataRow
            ' The blank task row must exist before FnGetOMTaskGroup, which has to run last.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                NewRowOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(NewRowOMTASK)
            End If
            'This should be the last call after all retrive from ds
            FnGetOMTaskGroup(dsFlds)

        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Clears All the Controls Related to the Parent frame work depending a condition
    ''' if the page is displayed in the Child Frame.
    ''' </Description>
    Function FnClearParentFrmCtls()

        Try

        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Clears All the Form Controls.
    ''' </Description>
    Function FnClearCtls()
        Try
            ' The key field TTNPrdID is not cleared here; FnClearKeyCtls does that, so clearing
            ' the form can keep the current key.
            HDNInterPrdId.Value = ""
            VLBAlterId.Text = ""
            VLBPrdShrtDesc.Text = ""
            VLBPrdName.Text = ""
            MULPrdDesc.Text = objEncoder.Decode("")
            DVLBPrdTopLvl.Text = ""
            VLBPrdTopLvl.Text = ""
            HDNintparam.Value = ""
            CBOPrdType.ClearSelection()
            CBOPrdCatgry.ClearSelection()
            CBOAcctTxnEntrySeq.ClearSelection()
            CBOBalnType.ClearSelection()
            FnSetBlnValue(CHKPerdAllowOverride, False)
            VLBLnPeriodYrs.Text = ""
            VLBLnPeriodMns.Text = ""
            VLBLnPeriodDays.Text = ""
            FnSetBlnValue(CHKHasRepatriate, False)
            FnSetBlnValue(CHKIsIntDev, False)
            VLBMinIntSpread.Text = ""
            VLBMaxIntSpread.Text = ""
            VLBNoofWithDrwl.Text = ""
            FnSetBlnValue(CHKIsMinBaln, False)
            VLBMinBalnAmt.Text = ""
            FnSetBlnValue(CHKIsReqMinIntDue, False)
            VLBMinIntDueDay.Text = ""
            FnSetBlnValue(CHKIsReqMonthBaln, False)
            VLBMonthBalnDays.Text = ""
            FnSetBlnValue(CHKIsODAllowed, False)
            VLBODGracePeriod.Text = ""
            VLBPreClsDev.Text = ""
            VLBODIntAllowPerd.Text = ""
            FnSetBlnValue(CHKReceiptReq, False)
            HDN_HDU_PK_ID.Value = ""

        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Clears All the Parent Form Key Controls.
    ''' </Description>
    Function FnClearParentFrmKeyCtls()

        Try

        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Clears All the Form Key Controls.
    ''' </Description>
    Function FnClearKeyCtls()
        Try
            TTNPrdID.Text = ""
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Set Focus to the First Control of the Page on Insert Mode.
    ''' </summary>
    Function FnFocusToFirstCtl()
        Try
            ' Both branches focus VLBAlterId only when it is enabled, so with the form disabled no
            ' field takes focus.
            If IsChildPage Then
                If VLBAlterId.Enabled Then
                    SetFocus("VLBAlterId")
                End If
            Else
                If VLBAlterId.Enabled Then
                    SetFocus("VLBAlterId")
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Enables/DisEnables All the Related Controls Depending a Condition When the Page is in the Child Frame
    ''' </Description>
    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)

        Try

        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Enables/DisEnables All the Form Controls.
    ''' </Description>
    Function FnEnableCtls(ByVal Enabled As Boolean)

        Try
            ' TTNPrdID and DVLBPrdTopLvl are not toggled here. The key field is handled by
            ' FnEnableKeyCtls.
            VLBAlterId.Enabled = Enabled
            VLBPrdShrtDesc.Enabled = Enabled
            VLBPrdName.Enabled = Enabled
            MULPrdDesc.Enabled = Enabled
            VLBPrdTopLvl.Enabled = Enabled
            CBOPrdType.Enabled = Enabled
            CBOPrdCatgry.Enabled = Enabled
            CBOAcctTxnEntrySeq.Enabled = Enabled
            CBOBalnType.Enabled = Enabled
            CHKPerdAllowOverride.Enabled = Enabled
            VLBLnPeriodYrs.Enabled = Enabled
            VLBLnPeriodMns.Enabled = Enabled
            VLBLnPeriodDays.Enabled = Enabled
            CHKHasRepatriate.Enabled = Enabled
            ' BTNIntParameters exposes Disabled rather than Enabled, so the flag is inverted.
            ' FnEnableBtnCtls sets it the same way.
            BTNIntParameters.Disabled = Not Enabled
            CHKIsIntDev.Enabled = Enabled
            VLBMinIntSpread.Enabled = Enabled
            VLBMaxIntSpread.Enabled = Enabled
            VLBNoofWithDrwl.Enabled = Enabled
            CHKIsMinBaln.Enabled = Enabled
            VLBMinBalnAmt.Enabled = Enabled
            CHKIsReqMinIntDue.Enabled = Enabled
            VLBMinIntDueDay.Enabled = Enabled
            CHKIsReqMonthBaln.Enabled = Enabled
            VLBMonthBalnDays.Enabled = Enabled
            CHKIsODAllowed.Enabled = Enabled
            VLBODGracePeriod.Enabled = Enabled
            VLBPreClsDev.Enabled = Enabled
            VLBODIntAllowPerd.Enabled = Enabled
            CHKReceiptReq.Enabled = Enabled

        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Enables/DisEnables All the Parent Page Related Form Button Controls.
    ''' </Description>
    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)

        Try

        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Enables/DisEnables All the Form Button Controls.
    ''' </Description>
    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
            BTNIntParameters.Disabled = Not (Enabled)
        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Enables/DisEnables All the Parent Page Related Form Key Controls.
    ''' </Description>
    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)

        Try

        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Enables/DisEnables All the Form Key Controls.
    ''' </Description>
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TTNPrdID.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Enables/DisEnables All the Parent Page Related Form SubKey Controls.
    ''' </Description>
    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)

        Try

        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Enables/DisEnables All the Form SubKey Controls.
    ''' </Description>
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)

        Try
            TTFTTNPrdID.Disabled = Not (Enabled)
            ' Class is removed before it is added, so exactly one class, "find" or "finddisabled",
            ' matches the Disabled state set above.
            TTFTTNPrdID.Attributes.Remove("Class")
            If Enabled Then
                TTFTTNPrdID.Attributes.Add("Class", "find")
            Else
                TTFTTNPrdID.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Enables/DisEnables All the Parent Page Related Form SubGrid Controls.
    ''' </Description>
    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)

        Try

        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Enables/DisEnables All the Form SubGrid Controls.
    ''' </Description>
    Function FnEnableSubCtls(ByVal Enabled As Boolean)

        Try

        Catch
            Throw
        End Try
    End Function

    ''' <Description>
    ''' Used for the Add Details in Grid Functinality..
    ''' </Description>
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)

        Try
            ' Only the SetXml path does anything: it copies column CtlName of the first row of
            ' TableName into Hdnxml. TableName must name a table that already has a row, since no
            ' blank row is added here. With SetXml False the call has no effect.
            If SetXml Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If

        Catch
            Throw
        End Try
    End Function


    ''' <Description>
    ''' Clears All the Dataset.
    ''' </Description>
    Function FnClearDataset()

        Try
            '@ This Assign the Values  to the SAM_tProductMst .
            Dim NewRowSAM_tProductMst As DataRow
            If dsFlds.Tables("SAM_tProductMst").Rows.Count <= 0 Then
                NewRowSAM_tProductMst = dsFlds.Tables("SAM_tProductMst").NewRow()
                dsFlds.Tables("SAM_tProductMst").Rows.Add(NewRowSAM_tProductMst)
            End If

            '@ This Clears the Values in the Dataset.
            With dsFlds.Tables("SAM_tProductMst").Rows(0)
                ' PrdID is reset to 0, while every other column, checkbox flags included, becomes
                ' an empty string.
                .Item("PrdID") = 0
                .Item("InterPrdId") = ""
                .Item("AlterId") = ""
                .Item("PrdShrtDesc") = ""
                .Item("PrdName") = ""
                .Item("PrdDesc") = ""
                .Item("DPrdTopLvl") = ""
                .Item("PrdTopLvl") = ""
                .Item("PrdType") = ""
                .Item("PrdCatgry") = ""
                .Item("AcctTxnEntrySeq") = ""
                .Item("BalnType") = ""
                .Item("IsIntDev") = ""
                .Item("IsReqMinIntDue") = ""
                .Item("MinIntDueDay") = ""
                .Item("IsReqMonthBaln") = ""
                .Item("MonthBalnDays") = ""
            End With

            '@ This Assign the Values  to the TBLCONTROL .
            Dim NewRowTBLCONTROL As DataRow
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                NewRowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(NewRowTBLCONTROL)
            End If

            '@ This Clears the Values in the Dataset.
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("intparam") = ""
                ' IntParameters is neither written nor read by FnAssignToDataset or
                ' FnRetriveFromDs; it is reset only here.
                .Item("IntParameters") = ""
            End With

            '@ This Assign the Values  to the SAM_tPrdParams .
            Dim NewRowSAM_tPrdParams As DataRow
            If dsFlds.Tables("SAM_tPrdParams").Rows.Count <= 0 Then
                NewRowSAM_tPrdParams = dsFlds.Tables("SAM_tPrdParams").NewRow()
                dsFlds.Tables("SAM_tPrdParams").Rows.Add(NewRowSAM_tPrdParams)
            End If

            '@ This Clears the Values in the Dataset.
            With dsFlds.Tables("SAM_tPrdParams").Rows(0)
                .Item("PerdAllowOverride") = ""
                .Item("LnPeriodYrs") = ""
                .Item("LnPeriodMns") = ""
                .Item("LnPeriodDays") = ""
                .Item("HasRepatriate") = ""
                .Item("MinIntSpread") = ""
                .Item("MaxIntSpread") = ""
                .Item("NoofWithDrwl") = ""
                .Item("IsMinBaln") = ""
                .Item("MinBalnAmt") = ""
                .Item("IsODAllowed") = ""
                .Item("ODGracePeriod") = ""
                .Item("PreClsDev") = ""
                .Item("ODIntAllowPerd") = ""
                .Item("ReceiptReq") = ""
            End With

            '@ This Assign the Values  to the TBLCONTROLDEF .
            Dim NewRowTBLCONTROLDEF As DataRow
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                NewRowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(NewRowTBLCONTROLDEF)
            End If

            '@ This Clears the Values in the Dataset.
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
            End With

            '@This Assign Values  to the TBLOMTASK.
            Dim NewRowOMTASK As DataRow
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                NewRowOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(NewRowOMTASK)
            End If
            ' As in FnAssignToDataset, the task table gets its row first, then ProcClearOMTaskDS
            ' runs on the whole dataset.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function
#End Region

End Class
