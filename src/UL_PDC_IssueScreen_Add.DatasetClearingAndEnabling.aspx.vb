' Moves the page's working values between the dataset dsFlds and the form controls, and clears and
' enables those controls. FnRetriveFromDs copies row 0 of each dsFlds table into controls.
' FnClearDataset writes blank values into the same rows, and the FnClear* methods blank the
' controls themselves. The FnEnable* methods set whether regular, key and sub-key controls can be
' used, and FnFocusToFirstCtl reads that state when it places focus. Each method wraps its work in
' Try/Catch and rethrows, so any exception, such as a missing table or list item, reaches the
' caller unchanged.
Imports System.Data
Imports System.Web
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic

Partial Public Class UL_PDC_IssueScreen_Add
    Inherits System.Web.UI.Page

#Region "Parent Page Methods"

#Region "FnRetriveFromDs"
    ''' <summary>
    ''' Loads the controls from dsFlds in a fixed order: the status bar first, then SAM_tPDC,
    ''' TBLCONTROL, LON_tAcctSchDetl, TBLCONTROLDEF, TBLOMTASK and SAM_tMICRTEST. Only row 0 of each
    ''' table is read. Every named table must already exist in dsFlds, because Tables(name) returns
    ''' Nothing for an unknown name and the following .Rows access then fails. The function has no
    ''' return type and no Return, so it returns Nothing.
    ''' </summary>
    Function FnRetriveFromDs()
        Try
            'Rec Status and Modified Status
            Me.sbRecStatus.InnerText = Me.FnRtnColValue("evRecStatus")
            Me.sbRecModifiedStatus.InnerText = Me.FnRtnColValue("evRecModifiedStatus")
            Me.sbModifiedBy.InnerText = Me.FnRtnColValue("evModifiedBy")
            Me.sbModifiedDate.InnerText = Me.FnRtnColValue("evModifiedDate")


            ' Rows(0) fails on an empty table, so a blank row is appended first. Its columns then
            ' hold whatever NewRow gives them, usually DBNull unless the column has a default, and
            ' each read below passes through FnChkDBNull with the expected type name.
            If dsFlds.Tables("SAM_tPDC").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("SAM_tPDC").NewRow()
                dsFlds.Tables("SAM_tPDC").Rows.Add(dr)
            End If
            Dim drSAM_tPDC As DataRow = dsFlds.Tables("SAM_tPDC").Rows(0)


            ' Each D-prefixed column (DBrID, DPrdID, DAcctID, DBankName) goes into a matching DTXT
            ' control, separately from the plain column that fills the TXT control.
            Me.DTXTBrID.Text = FnChkDBNull(drSAM_tPDC("DBrID"), "String")
            Me.TXTBrID.Text = FnChkDBNull(drSAM_tPDC("BrID"), "String")
            Me.DTXTPrdID.Text = FnChkDBNull(drSAM_tPDC("DPrdID"), "String")
            Me.TXTPrdID.Text = FnChkDBNull(drSAM_tPDC("PrdID"), "String")
            Me.DTXTAcctID.Text = FnChkDBNull(drSAM_tPDC("DAcctID"), "String")
            Me.TXTAcctID.Text = FnChkDBNull(drSAM_tPDC("AcctID"), "String")
            Me.TTDPDCReceiptDt.Text = FnChkDBNull(drSAM_tPDC("PDCReceiptDt"), "String")
            Me.TXTPDCReceiptRefNo.Text = FnChkDBNull(drSAM_tPDC("PDCReceiptRefNo"), "String")
            Me.HDNPDC_DraweeBranch.Value = FnChkDBNull(drSAM_tPDC("PDC_DraweeBranch"), "String")
            Me.DTXTBankName.Text = FnChkDBNull(drSAM_tPDC("DBankName"), "String")
            Me.TXTBankName.Text = FnChkDBNull(drSAM_tPDC("BankName"), "String")
            Me.TXTDraweeBranch.Text = FnChkDBNull(drSAM_tPDC("DraweeBranch"), "String")

            ' The old selection is cleared first so that it does not stay selected next to the
            ' item chosen from the stored value.
            Me.CBOChequeType.ClearSelection()
            ' The stored ChequeType must match the value of an item in CBOChequeType. FindByValue
            ' returns Nothing otherwise, and setting Selected on it raises an exception that the
            ' Catch passes on.
            Me.CBOChequeType.Items.FindByValue(FnChkDBNull(drSAM_tPDC("ChequeType"), "String")).Selected = True

            ' Amount is read with the "Double" type name, unlike the string columns around it;
            ' FnClearDataset resets this column to 0, not to an empty string.
            Me.TTNAmount.Text = FnChkDBNull(drSAM_tPDC("Amount"), "Double")

            Me.CBOChequeStatus.ClearSelection()
            Me.CBOChequeStatus.Items.FindByValue(FnChkDBNull(drSAM_tPDC("ChequeStatus"), "String")).Selected = True

            Me.TTDChequeDt.Text = FnChkDBNull(drSAM_tPDC("ChequeDt"), "String")
            Me.TTDToChequeDt.Text = FnChkDBNull(drSAM_tPDC("ChequeToDt"), "String")

            ' The PDC_ columns are kept in hidden fields and not in visible controls, so their
            ' values travel with the page across postbacks.
            Me.HDNPDC_BnkName.Value = FnChkDBNull(drSAM_tPDC("PDC_BnkName"), "String")
            Me.HDNPDC_Amount.Value = FnChkDBNull(drSAM_tPDC("PDC_Amount"), "String")
            Me.HDNPDC_Chequeno.Value = FnChkDBNull(drSAM_tPDC("PDC_Chequeno"), "String")
            Me.HDNPDC_ChqDt.Value = FnChkDBNull(drSAM_tPDC("PDC_ChqDt"), "String")
            Me.HDNChequeNo.Value = FnChkDBNull(drSAM_tPDC("ChequeNo"), "String")
            Me.HDNPDC_ChequeStatus.Value = FnChkDBNull(drSAM_tPDC("PDC_ChequeStatus"), "String")
            Me.HDNPDC_ChequeType.Value = FnChkDBNull(drSAM_tPDC("PDC_ChequeType"), "String")
            ' Setting the local variable to Nothing drops only this reference; the row itself
            ' stays in the table.
            drSAM_tPDC = Nothing


            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            End If
            Dim drTBLCONTROL As DataRow = dsFlds.Tables("TBLCONTROL").Rows(0)


            Me.TXTMemLName.Text = FnChkDBNull(drTBLCONTROL("MemLName"), "String")
            Me.HDNOprBrId.Value = FnChkDBNull(drTBLCONTROL("OprBrId"), "String")
            Me.TTNTotalPDCChequeAmount.Text = FnChkDBNull(drTBLCONTROL("TotalPDCChequeAmount"), "Double")
            ' Multi_Bank is stored as text and applied to the checkbox through FnSetBlnValue.
            ' FnClearKeyCtls calls the same helper with False.
            Me.FnSetBlnValue(Me.CHKMulti_Bank, FnChkDBNull(drTBLCONTROL("Multi_Bank"), "String"))
            Me.TXTNo_Bank.Text = FnChkDBNull(drTBLCONTROL("No_Bank"), "String")
            ' Each grid restores its state from four TBLCONTROL columns: grid XML, totals XML,
            ' deleted rows and record count. The record count is read as "Int32", and
            ' FnClearDataset resets the four columns to "", "", "" and 0.
            Me.GRDBankDetails.GetGridXml = FnChkDBNull(drTBLCONTROL("BankDetails_GrdXml"), "String")
            Me.GRDBankDetails.GetTotXml = FnChkDBNull(drTBLCONTROL("BankDetails_TotXml"), "String")
            Me.GRDBankDetails.GetDelRows = FnChkDBNull(drTBLCONTROL("BankDetails_DelRows"), "String")
            Me.GRDBankDetails.GetRecCnt = FnChkDBNull(drTBLCONTROL("BankDetails_GridRecCnt"), "Int32")
            ' Cheque numbers are read as "Double" here, whereas SAM_tMICRTEST keeps its own
            ' FromChequeNo and ToChequeNo columns, which FnClearDataset blanks to "".
            Me.TTNFromChequeNo.Text = FnChkDBNull(drTBLCONTROL("FromChequeNo"), "Double")
            Me.TTNToChequeNo.Text = FnChkDBNull(drTBLCONTROL("ToChequeNo"), "Double")
            Me.TTNTotalChequeAmount.Text = FnChkDBNull(drTBLCONTROL("TotalChequeAmount"), "Double")
            Me.GRDDetails.GetGridXml = FnChkDBNull(drTBLCONTROL("Details_GrdXml"), "String")
            Me.GRDDetails.GetTotXml = FnChkDBNull(drTBLCONTROL("Details_TotXml"), "String")
            Me.GRDDetails.GetDelRows = FnChkDBNull(drTBLCONTROL("Details_DelRows"), "String")
            Me.GRDDetails.GetRecCnt = FnChkDBNull(drTBLCONTROL("Details_GridRecCnt"), "Int32")
            Me.HDNCheque.Value = FnChkDBNull(drTBLCONTROL("Cheque"), "String")
            drTBLCONTROL = Nothing


            If dsFlds.Tables("LON_tAcctSchDetl").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("LON_tAcctSchDetl").NewRow()
                dsFlds.Tables("LON_tAcctSchDetl").Rows.Add(dr)
            End If
            Dim drLON_tAcctSchDetl As DataRow = dsFlds.Tables("LON_tAcctSchDetl").Rows(0)

            Me.TTNEMIAmt.Text = FnChkDBNull(drLON_tAcctSchDetl("EMIAmt"), "Double")
            drLON_tAcctSchDetl = Nothing


            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            End If
            Dim drTBLCONTROLDEF As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)

            ' The TBLCONTROLDEF values go only into hidden fields; FnClearCtls blanks these same
            ' four fields.
            Me.HDN_HDU_PK_ID.Value = FnChkDBNull(drTBLCONTROLDEF("HDU_PK_ID"), "String")
            Me.HDN_URL.Value = FnChkDBNull(drTBLCONTROLDEF("URL"), "String")
            Me.HDNDynTlBrChange.Value = FnChkDBNull(drTBLCONTROLDEF("DynTlBrChange"), "String")
            Me.HDNDisableAll.Value = FnChkDBNull(drTBLCONTROLDEF("DisableAll"), "String")
            drTBLCONTROLDEF = Nothing

            ' TBLOMTASK gets the same empty-row guard but is not read here. The whole dataset is
            ' passed to FnGetOMTaskGroup once the table is known to have a row.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            End If
            Call Me.FnGetOMTaskGroup(dsFlds)

            If dsFlds.Tables("SAM_tMICRTEST").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("SAM_tMICRTEST").NewRow()
                dsFlds.Tables("SAM_tMICRTEST").Rows.Add(dr)
            End If
            Dim drSAM_tMICRTEST As DataRow = dsFlds.Tables("SAM_tMICRTEST").Rows(0)
            Me.CBOMICRTYPE.ClearSelection()
            ' As with the cheque lists, the stored MICR_TYPE must be a value present in
            ' CBOMICRTYPE, or the Selected assignment fails and the error is rethrown.
            Me.CBOMICRTYPE.Items.FindByValue(FnChkDBNull(drSAM_tMICRTEST("MICR_TYPE"), "String")).Selected = True
            Me.TXTMICRNO.Text = FnChkDBNull(drSAM_tMICRTEST("MICRNO"), "String")
            Me.TXTBRSPrdId.Text = FnChkDBNull(drSAM_tMICRTEST("ProductId"), "String")
            Me.TXTBRSAcctId.Text = FnChkDBNull(drSAM_tMICRTEST("AcctId"), "String")
            ' ECSAccountType fills TXTECSAccttype, while FnClearKeyCtls blanks TXTECSAcctID and
            ' DTXTECSAccttype; the names are used here as they stand.
            Me.TXTECSAccttype.Text = FnChkDBNull(drSAM_tMICRTEST("ECSAccountType"), "String")
            drSAM_tMICRTEST = Nothing

        Catch
            Throw
        End Try
    End Function
#End Region


#Region "FnClearParentFrmCtls"

    ''' <summary>
    ''' Has only a comment inside its Try block, so a call leaves every control unchanged and
    ''' returns Nothing.
    ''' </summary>
    Function FnClearParentFrmCtls()
        Try
            'Clear controls of Parent page here. Call this inside ClearAllFields

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnClearCtls"

    ''' <summary>
    ''' Blanks the hidden fields that FnRetriveFromDs fills from SAM_tPDC, TBLCONTROL and
    ''' TBLCONTROLDEF, and empties the details grid. The visible key fields are cleared separately
    ''' by FnClearKeyCtls.
    ''' </summary>
    Function FnClearCtls()
        Try
            Me.HDNOprBrId.Value = ""
            Me.HDNPDC_DraweeBranch.Value = ""
            ' GRDDetails is cleared here, while GRDBankDetails is cleared in FnClearKeyCtls, so
            ' resetting both grids needs both methods.
            Me.GRDDetails.ClearGrid()
            Me.HDNPDC_BnkName.Value = ""
            Me.HDNPDC_Amount.Value = ""
            Me.HDNPDC_Chequeno.Value = ""
            Me.HDNPDC_ChqDt.Value = ""
            Me.HDNChequeNo.Value = ""
            Me.HDNCheque.Value = ""
            Me.HDNPDC_ChequeStatus.Value = ""
            Me.HDNPDC_ChequeType.Value = ""


            Me.HDN_HDU_PK_ID.Value = ""
            Me.HDN_URL.Value = ""
            Me.HDNDynTlBrChange.Value = ""
            Me.HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnClearParentFrmKeyCtls"

    Function FnClearParentFrmKeyCtls()
        Try
            'Clear Key controls of Parent page here. Call this inside ClearKeyFields

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnClearKeyCtls"

    ''' <summary>
    ''' Blanks the visible key and entry controls, clears the bank-details grid and drop-down
    ''' selections, and unchecks Multi_Bank. It writes to the controls only; dsFlds is reset
    ''' separately by FnClearDataset.
    ''' </summary>
    Function FnClearKeyCtls()
        Try
            'Clear Key controls here.

            Me.TXTAcctID.Text = ""
            Me.TXTMemLName.Text = ""
            Me.TTNEMIAmt.Text = ""

            Me.TXTPDCReceiptRefNo.Text = ""
            Me.DTXTPrdID.Text = ""
            Me.TXTPrdID.Text = ""
            Me.DTXTAcctID.Text = ""
            Me.TXTAcctID.Text = ""
            ' Some fields, such as TXTAcctID and TXTMemLName, are blanked twice in this method;
            ' the second assignment leaves the same empty value.
            Me.TXTMemLName.Text = ""
            Me.TTNEMIAmt.Text = ""
            Me.TTNTotalPDCChequeAmount.Text = ""
            Me.TXTPDCReceiptRefNo.Text = ""
            Me.FnSetBlnValue(Me.CHKMulti_Bank, False)
            Me.TXTNo_Bank.Text = ""
            Me.GRDBankDetails.ClearGrid()
            Me.DTXTBankName.Text = ""
            Me.TXTBankName.Text = ""
            Me.TXTDraweeBranch.Text = ""
            ' ClearSelection leaves no chosen item in the list. A later FnRetriveFromDs picks an
            ' item again by value.
            Me.CBOChequeType.ClearSelection()

            Me.TTNFromChequeNo.Text = ""
            Me.TTNToChequeNo.Text = ""
            Me.TTNAmount.Text = ""
            Me.TTNTotalChequeAmount.Text = ""
            Me.CBOChequeStatus.ClearSelection()
            Me.TTDChequeDt.Text = ""
            Me.TTDToChequeDt.Text = ""

            Me.CBOMICRTYPE.ClearSelection()
            Me.TXTMICRNO.Text = ""
            Me.TXTBRSPrdId.Text = ""
            Me.TXTBRSAcctId.Text = ""
            Me.TXTECSAcctID.Text = ""
            ' TXTAcctHLDName and the DTXTBRS controls are cleared here although FnRetriveFromDs
            ' does not fill them.
            Me.TXTAcctHLDName.Text = ""

            Me.DTXTBRSPrdId.Text = ""
            Me.DTXTBRSAcctId.Text = ""
            Me.DTXTECSAccttype.Text = ""

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnFocusTofirstCtl"

    ''' <summary>
    ''' In both child-page and standalone mode, focus goes to the client element
    ''' TTDPDCReceiptDt_TEXT, and only while the receipt date control is enabled. That enabled state
    ''' is set by FnEnableCtls, so calling FnEnableCtls(False) first means no focus is set.
    ''' </summary>
    Function FnFocusToFirstCtl()
        Try
            If Me.IsChildPage = True Then
                'Set focus to first control on the page here.
                If Me.TTDPDCReceiptDt.Enabled = True Then Me.SetFocus("TTDPDCReceiptDt_TEXT")
            Else
                'Set focus to first control on the page when page is called standalone
                'from the menu.
                If Me.TTDPDCReceiptDt.Enabled = True Then Me.SetFocus("TTDPDCReceiptDt_TEXT")
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnEnableParentFrmCtls"

    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
            'Disable/Enable controls of Parent page here. 

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnEnableCtls"

    ''' <summary>
    ''' Switches the regular entry controls: the receipt date and the details grid with its add
    ''' button.
    ''' </summary>
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            'Disable/Enable controls here.
            Me.TTDPDCReceiptDt.Enabled = Enabled

            Me.GRDDetails.Enabled = Enabled
            ' btnAddToGRDDetails exposes Disabled instead of Enabled, so the flag is inverted:
            ' Enabled True gives Disabled False.
            Me.btnAddToGRDDetails.Disabled = Not Enabled
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnEnableParentFrmBtnCtls"

    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
            'Disable/Enable Button controls of Parent page here. 
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnEnableBtnCtls"

    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
            'Disable/Enable Button controls here.

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnEnableParentFrmKeyCtls"

    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
            'Disable/Enable Key controls of Parent page here. 

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnEnableKeyCtls"

    ''' <summary>
    ''' Switches the key fields, including the bank-details grid and its add button, as one group.
    ''' The display-only DTXT fields are not touched.
    ''' </summary>
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            'Disable/Enable Key controls here.

            Me.TXTBrID.Enabled = Enabled
            Me.TXTPrdID.Enabled = Enabled
            Me.TXTAcctID.Enabled = Enabled
            Me.TXTMemLName.Enabled = Enabled
            Me.TTNEMIAmt.Enabled = Enabled

            Me.TTNTotalPDCChequeAmount.Enabled = Enabled
            Me.TXTPDCReceiptRefNo.Enabled = Enabled
            Me.CHKMulti_Bank.Enabled = Enabled
            Me.TXTNo_Bank.Enabled = Enabled
            Me.GRDBankDetails.Enabled = Enabled
            ' The bank-details add button uses the same inverted Disabled flag as the details add
            ' button.
            Me.btnAddToGRDBankDetails.Disabled = Not Enabled
            Me.TXTBankName.Enabled = Enabled
            Me.TXTDraweeBranch.Enabled = Enabled
            Me.CBOChequeType.Enabled = Enabled
            Me.TTNFromChequeNo.Enabled = Enabled
            Me.TTNToChequeNo.Enabled = Enabled
            Me.TTNAmount.Enabled = Enabled
            Me.TTNTotalChequeAmount.Enabled = Enabled
            Me.CBOChequeStatus.Enabled = Enabled
            Me.TTDChequeDt.Enabled = Enabled
            Me.TTDToChequeDt.Enabled = Enabled

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnEnableParentFrmSubKeyCtls"

    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
            'Disable/Enable Sub Key controls of Parent page here.

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnEnableSubKeyCtls"

    ''' <summary>
    ''' Switches the lookup links next to the branch, product, account, bank name and receipt
    ''' reference fields. Each link's Disabled flag is set, and its CSS class is set to match.
    ''' </summary>
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            'Disable/Enable SubKey controls here.

            'add your hyperlinks here
            Me.TTFTXTBrID.Disabled = Not Enabled
            Me.TTFTXTPrdID.Disabled = Not Enabled
            Me.TTFTXTAcctID.Disabled = Not Enabled
            Me.TTFTXTBankName.Disabled = Not Enabled
            Me.TTFTXTPDCReceiptRefNo.Disabled = Not Enabled

            ' The existing Class attribute is removed before a new one is added, so each link ends
            ' with exactly one class: "find" when enabled and "finddisabled" when disabled.
            Me.TTFTXTBrID.Attributes.Remove("Class")
            Me.TTFTXTPrdID.Attributes.Remove("Class")
            Me.TTFTXTAcctID.Attributes.Remove("Class")
            Me.TTFTXTBankName.Attributes.Remove("Class")
            Me.TTFTXTPDCReceiptRefNo.Attributes.Remove("Class")

            ' For example, FnEnableSubKeyCtls(False) sets Disabled True on all five links and
            ' gives each one the class "finddisabled".
            If Enabled = True Then
                Me.TTFTXTBrID.Attributes.Add("Class", "find")
                Me.TTFTXTPrdID.Attributes.Add("Class", "find")
                Me.TTFTXTAcctID.Attributes.Add("Class", "find")
                Me.TTFTXTBankName.Attributes.Add("Class", "find")
                Me.TTFTXTPDCReceiptRefNo.Attributes.Add("Class", "find")
            Else
                Me.TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                Me.TTFTXTPrdID.Attributes.Add("Class", "finddisabled")
                Me.TTFTXTAcctID.Attributes.Add("Class", "finddisabled")
                Me.TTFTXTBankName.Attributes.Add("Class", "finddisabled")
                Me.TTFTXTPDCReceiptRefNo.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnEnableParentFrmSubCtls"

    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
            'Disable/Enable Sub controls of Parent page here.
        Catch
            Throw
        End Try
    End Function
#End Region


#Region "FnEnableSubCtls"

    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            'Disable/Enable Sub controls here.

        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnGetOrSetAddDet"

    ''' <summary>
    ''' When SetXml is True, copies the value of column CtlName from row 0 of table TableName into
    ''' the hidden Hdnxml field. With SetXml False it does nothing. There is no empty-row guard
    ''' here, so the table must already have a row. For example, FnGetOrSetAddDet("Details_GrdXml",
    ''' "TBLCONTROL", True) puts the stored details grid XML into Hdnxml.
    ''' </summary>
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            'Set dataset value into additional detail control.
            If SetXml = True Then
                Me.Hdnxml.Value = Me.dsFlds.Tables(TableName).Rows(0)(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function
#End Region

#Region "FnClearDataSet"
    ''' <summary>
    ''' Resets row 0 of each table that FnRetriveFromDs reads, using the same guard that adds a row
    ''' to an empty table. A FnRetriveFromDs call after this shows blank controls and not stale
    ''' data. Columns read there as "Double" or "Int32" are set to 0, and the others to an empty
    ''' string.
    ''' </summary>
    Function FnClearDataset()
        Try
            'Clear dataset here
            'Clear All  Table Fields
            If dsFlds.Tables("SAM_tPDC").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("SAM_tPDC").NewRow()
                dsFlds.Tables("SAM_tPDC").Rows.Add(dr)
            End If
            Dim drSAM_tPDC As DataRow = dsFlds.Tables("SAM_tPDC").Rows(0)
            drSAM_tPDC("DBrID") = ""
            drSAM_tPDC("BrID") = ""
            drSAM_tPDC("DPrdID") = ""
            drSAM_tPDC("PrdID") = ""
            drSAM_tPDC("DAcctID") = ""
            drSAM_tPDC("AcctID") = ""
            drSAM_tPDC("PDCReceiptDt") = ""
            drSAM_tPDC("PDCReceiptRefNo") = ""
            drSAM_tPDC("PDC_DraweeBranch") = ""
            drSAM_tPDC("DBankName") = ""
            drSAM_tPDC("BankName") = ""
            drSAM_tPDC("DraweeBranch") = ""
            drSAM_tPDC("ChequeType") = ""
            ' Amount gets 0 because FnRetriveFromDs reads it as a Double, whereas PDC_Amount, read
            ' as a string into a hidden field, gets "".
            drSAM_tPDC("Amount") = 0
            drSAM_tPDC("ChequeStatus") = ""
            drSAM_tPDC("ChequeDt") = ""
            drSAM_tPDC("ChequeToDt") = ""
            drSAM_tPDC("PDC_BnkName") = ""
            drSAM_tPDC("PDC_Amount") = ""
            drSAM_tPDC("PDC_Chequeno") = ""
            drSAM_tPDC("PDC_ChqDt") = ""
            drSAM_tPDC("ChequeNo") = ""
            drSAM_tPDC("PDC_ChequeStatus") = ""
            drSAM_tPDC("PDC_ChequeType") = ""
            drSAM_tPDC = Nothing

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr)
            End If
            Dim drTBLCONTROL As DataRow = dsFlds.Tables("TBLCONTROL").Rows(0)
            drTBLCONTROL("MemLName") = ""
            drTBLCONTROL("OprBrId") = ""
            drTBLCONTROL("TotalPDCChequeAmount") = 0
            drTBLCONTROL("Multi_Bank") = ""
            drTBLCONTROL("No_Bank") = ""
            drTBLCONTROL("BankDetails_GrdXml") = ""
            drTBLCONTROL("BankDetails_TotXml") = ""
            drTBLCONTROL("BankDetails_DelRows") = ""
            ' The record counts go back to 0 together with their grid XML columns, so a reload
            ' sees both grids as empty.
            drTBLCONTROL("BankDetails_GridRecCnt") = 0
            drTBLCONTROL("FromChequeNo") = 0
            drTBLCONTROL("ToChequeNo") = 0
            drTBLCONTROL("TotalChequeAmount") = 0
            drTBLCONTROL("Details_GrdXml") = ""
            drTBLCONTROL("Details_TotXml") = ""
            drTBLCONTROL("Details_DelRows") = ""
            drTBLCONTROL("Details_GridRecCnt") = 0
            drTBLCONTROL("Cheque") = ""
            drTBLCONTROL = Nothing

            If dsFlds.Tables("LON_tAcctSchDetl").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("LON_tAcctSchDetl").NewRow()
                dsFlds.Tables("LON_tAcctSchDetl").Rows.Add(dr)
            End If
            Dim drLON_tAcctSchDetl As DataRow = dsFlds.Tables("LON_tAcctSchDetl").Rows(0)
            drLON_tAcctSchDetl("EMIAmt") = 0
            drLON_tAcctSchDetl = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr)
            End If
            Dim drTBLCONTROLDEF As DataRow = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            drTBLCONTROLDEF("HDU_PK_ID") = ""
            drTBLCONTROLDEF("URL") = ""
            drTBLCONTROLDEF("DynTlBrChange") = ""
            drTBLCONTROLDEF("DisableAll") = ""
            drTBLCONTROLDEF = Nothing


            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr)
            End If
            ' Call Clr Om data
            Call ProcClearOMTaskDS(dsFlds)


            If dsFlds.Tables("SAM_tMICRTEST").Rows.Count <= 0 Then
                Dim dr As DataRow = dsFlds.Tables("SAM_tMICRTEST").NewRow()
                dsFlds.Tables("SAM_tMICRTEST").Rows.Add(dr)
            End If
            Dim drSAM_tMICRTEST As DataRow = dsFlds.Tables("SAM_tMICRTEST").Rows(0)
            ' SAM_tMICRTEST has more columns reset here than FnRetriveFromDs reads, including
            ' PK_ID, which is set to 0, and the cheque and date columns, which are set to "".
            drSAM_tMICRTEST("PK_ID") = 0
            drSAM_tMICRTEST("MICR_TYPE") = ""
            drSAM_tMICRTEST("MICRNO") = ""
            drSAM_tMICRTEST("ProductId") = ""
            drSAM_tMICRTEST("AcctId") = ""
            drSAM_tMICRTEST("DraweeBankName") = ""
            drSAM_tMICRTEST("BranchName") = ""
            drSAM_tMICRTEST("ChequeType") = ""
            drSAM_tMICRTEST("FromChequeNo") = ""
            drSAM_tMICRTEST("ToChequeNo") = ""
            ' IndChequeAmt and TotalChequeAmt are the only amount columns in this table and are
            ' set to 0; FromChequeNo and ToChequeNo in this table get "", unlike their TBLCONTROL
            ' counterparts.
            drSAM_tMICRTEST("IndChequeAmt") = 0
            drSAM_tMICRTEST("TotalChequeAmt") = 0
            drSAM_tMICRTEST("ChequeStatus") = ""
            drSAM_tMICRTEST("ChequeDate") = ""
            drSAM_tMICRTEST("PDCReceiptDate") = ""
            drSAM_tMICRTEST = Nothing

        Catch
            Throw
        End Try
    End Function

#End Region

#End Region

End Class
