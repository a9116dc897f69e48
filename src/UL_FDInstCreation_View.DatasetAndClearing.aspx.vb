' Code-behind for a deposit account page that moves data between the dsFlds dataset and the form's
' controls, and clears, enables or focuses those controls. FnRetriveFromDs reads the first row of
' each named table in dsFlds into labels, text boxes, lists, hidden fields and the nominee grid.
' If a table is empty it first adds a blank row, and that row stays in the dataset. FnClearCtls
' and FnClearKeyCtls empty the form in two groups: the non-key fields and the account-id key
' fields. FnEnableCtls and FnEnableBtnCtls both set the same five HTML buttons, so when both are
' called, the later call decides those buttons' state.
Imports System.Web
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports TTInstanceManagerWeb
Imports System.Web.HttpContext
Imports System.Web.HttpServerUtility
Imports System.Web.HttpApplicationState
Imports TTInstanceManager
Imports TTControlsWeb2
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System
Partial Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Fills the form from dsFlds. The status labels come from FnRtnColValue, and each table block
    ''' reads only row 0 of its table. Every block runs even when its table was empty on entry,
    ''' because a blank row is added first. The controls then get whatever FnChkDBNull returns for
    ''' DBNull columns, not values left over from an earlier load. The function has no As clause, so
    ''' it returns Object, which stays Nothing.
    ''' </summary>
    Function FnRetriveFromDs()
        Try
            ' These four labels are filled through FnRtnColValue rather than from a dsFlds row, so
            ' they do not depend on the blank-row handling below.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")
            'Mapping values to the controls from dataset


            'VALDATION ADDED
            '********************************************************************************************************************************************************
            Dim drDEP_tDepAcctMst As DataRow
            ' If the table is missing, Tables returns Nothing and this line throws. An empty table
            ' gets a new row added so that Rows(0) on the next line always exists. The added row
            ' stays in dsFlds, so any later code that reads or saves the dataset sees one row in
            ' this table.
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                drDEP_tDepAcctMst = dsFlds.Tables("DEP_tDepAcctMst").NewRow
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(drDEP_tDepAcctMst)
            End If
            ' Only row 0 is read. Any further account rows in the table do not reach the form.
            drDEP_tDepAcctMst = dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
            ' Each field comes in pairs: the D-prefixed control gets the D-prefixed column and the
            ' plain control gets the plain column, for example DBrID into DTXTBrID and BrID into
            ' TXTBrID. The DataRow indexer throws if a named column is not in the table, and the
            ' Catch then rethrows.
            DTXTBrID.Text = FnChkDBNull(drDEP_tDepAcctMst("DBrID"), "String")
            TXTBrID.Text = FnChkDBNull(drDEP_tDepAcctMst("BrID"), "String")
            DLBLPrdID.Text = FnChkDBNull(drDEP_tDepAcctMst("DPrdID"), "String")
            LBLPrdID.Text = FnChkDBNull(drDEP_tDepAcctMst("PrdID"), "String")
            DTXTAcctID.Text = FnChkDBNull(drDEP_tDepAcctMst("DAcctID"), "String")
            TXTAcctID.Text = FnChkDBNull(drDEP_tDepAcctMst("AcctID"), "String")
            VLBAltID.Text = FnChkDBNull(drDEP_tDepAcctMst("AltID"), "String")
            ' ClearSelection has to run before an item is marked Selected. A DropDownList that
            ' ends up with two selected items fails when it renders, and without this call the
            ' previously selected item would stay selected.
            CBOAccType.ClearSelection()
            ' FindByValue returns Nothing when no list item matches the stored value, and then
            ' nothing is selected.
            Dim itmAccType As ListItem = CBOAccType.Items.FindByValue(FnChkDBNull(drDEP_tDepAcctMst("AccType"), "String"))
            If itmAccType IsNot Nothing Then itmAccType.Selected = True
            DVLBAcctBrID.Text = FnChkDBNull(drDEP_tDepAcctMst("DAcctBrID"), "String")
            VLBAcctBrID.Text = FnChkDBNull(drDEP_tDepAcctMst("AcctBrID"), "String")
            DVLBCusID.Text = FnChkDBNull(drDEP_tDepAcctMst("DCusID"), "String")
            VLBCusID.Text = FnChkDBNull(drDEP_tDepAcctMst("CusID"), "String")
            VLBApplntLName.Text = FnChkDBNull(drDEP_tDepAcctMst("ApplntLName"), "String")
            ' The check box is set from the column converted to a String. FnSetBlnValue receives
            ' that string; FnClearCtls passes it the Boolean False instead.
            FnSetBlnValue(CHKAcctLvlAddr, FnChkDBNull(drDEP_tDepAcctMst("AcctLvlAddr"), "String"))
            CBOSplAcctType.ClearSelection()
            ' Here the stored SplAcctType value must match an item value in CBOSplAcctType. If
            ' FindByValue finds no match it returns Nothing, setting Selected then throws, and the
            ' Catch block rethrows. The same holds for CBOonMaturity, CBOPayModeID,
            ' CBOPrdSplRateID and CBOIntDev below.
            CBOSplAcctType.Items.FindByValue(FnChkDBNull(drDEP_tDepAcctMst("SplAcctType"), "String")).Selected = True
            VLBNoofAllowPersn.Text = FnChkDBNull(drDEP_tDepAcctMst("NoofAllowPersn"), "String")
            ' Remarks is passed through objEncoder.Decode before it is shown, so the column holds
            ' the encoded form and the text box shows the decoded one.
            MULRemarks.Text = objEncoder.Decode(FnChkDBNull(drDEP_tDepAcctMst("Remarks"), "String"))
            VLBDepDt.Text = FnChkDBNull(drDEP_tDepAcctMst("DepDt"), "String")
            VLBDepEffDt.Text = FnChkDBNull(drDEP_tDepAcctMst("DepEffDt"), "String")
            DVLBAcctCyID.Text = FnChkDBNull(drDEP_tDepAcctMst("DAcctCyID"), "String")
            VLBAcctCyID.Text = FnChkDBNull(drDEP_tDepAcctMst("AcctCyID"), "String")
            VLBDepAmt.Text = FnChkDBNull(drDEP_tDepAcctMst("DepAmt"), "String")
            VLBPerdMnth.Text = FnChkDBNull(drDEP_tDepAcctMst("PerdMnth"), "String")
            VLBPerdDays.Text = FnChkDBNull(drDEP_tDepAcctMst("PerdDays"), "String")
            FnSetBlnValue(CHKAutoRenwl, FnChkDBNull(drDEP_tDepAcctMst("AutoRenwl"), "String"))
            CBOonMaturity.ClearSelection()
            CBOonMaturity.Items.FindByValue(FnChkDBNull(drDEP_tDepAcctMst("onMaturity"), "String")).Selected = True
            CBOPayModeID.ClearSelection()
            CBOPayModeID.Items.FindByValue(FnChkDBNull(drDEP_tDepAcctMst("PayModeID"), "String")).Selected = True
            CBOPrdSplRateID.ClearSelection()
            CBOPrdSplRateID.Items.FindByValue(FnChkDBNull(drDEP_tDepAcctMst("PrdSplRateID"), "String")).Selected = True
            CBOIntDev.ClearSelection()
            CBOIntDev.Items.FindByValue(FnChkDBNull(drDEP_tDepAcctMst("IntDev"), "String")).Selected = True
            VLBIntDevPerc.Text = FnChkDBNull(drDEP_tDepAcctMst("IntDevPerc"), "String")
            VLBMatDt.Text = FnChkDBNull(drDEP_tDepAcctMst("MatDt"), "String")
            VLBMatAmt.Text = FnChkDBNull(drDEP_tDepAcctMst("MatAmt"), "String")
            '********************************************************************************************************************************************************
            'VALDATION ADDED

            'VALDATION ADDED
            '********************************************************************************************************************************************************
            Dim drCUS_tCusMst As DataRow
            ' The customer table follows the same pattern. If it has no row, a blank one is added
            ' and kept, and these three fields show the values derived from DBNull.
            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                drCUS_tCusMst = dsFlds.Tables("CUS_tCusMst").NewRow
                dsFlds.Tables("CUS_tCusMst").Rows.Add(drCUS_tCusMst)
            End If
            drCUS_tCusMst = dsFlds.Tables("CUS_tCusMst").Rows(0)
            VLBDOB_CUS_tCusMst.Text = FnChkDBNull(drCUS_tCusMst("DOB_CUS_tCusMst"), "String")
            VLBPanNo.Text = FnChkDBNull(drCUS_tCusMst("PanNo"), "String")
            VLBMemLName.Text = FnChkDBNull(drCUS_tCusMst("MemLName"), "String")
            '********************************************************************************************************************************************************
            'VALDATION ADDED

            'VALDATION ADDED
            '********************************************************************************************************************************************************
            Dim drTBLCONTROL As DataRow
            ' TBLCONTROL carries page state, not account columns. Most of it goes into hidden
            ' fields, which keeps values such as the address, nominee, parameter, rate and
            ' maturity strings on the client between requests.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCONTROL)
            End If
            drTBLCONTROL = dsFlds.Tables("TBLCONTROL").Rows(0)
            HDNApplicantAdd.Value = FnChkDBNull(drTBLCONTROL("ApplnAddr"), "String")
            HDNparam.Value = FnChkDBNull(drTBLCONTROL("param"), "String")
            HDNROI.Value = FnChkDBNull(drTBLCONTROL("ROI"), "String")
            HDNHDNAddr.Value = FnChkDBNull(drTBLCONTROL("HDNAddr"), "String")
            HDNHdnNom.Value = FnChkDBNull(drTBLCONTROL("HdnNom"), "String")
            HDNMnuID.Value = FnChkDBNull(drTBLCONTROL("MnuID"), "String")
            HDNScrMVal.Value = FnChkDBNull(drTBLCONTROL("ScrMVal"), "String")
            HDNOprtnBranch.Value = FnChkDBNull(drTBLCONTROL("OprtnBranch"), "String")
            ' The nominee grid is loaded from three XML or string columns plus a record count.
            ' Grid data, totals and deleted rows are stored as serialized text in TBLCONTROL, not
            ' as rows of their own table.
            GRDNominDtls.GetGridXml = FnChkDBNull(drTBLCONTROL("NominDtls_GrdXml"), "String")
            GRDNominDtls.GetTotXml = FnChkDBNull(drTBLCONTROL("NominDtls_TotXml"), "String")
            GRDNominDtls.GetDelRows = FnChkDBNull(drTBLCONTROL("NominDtls_DelRows"), "String")
            ' The record count is the only value in this method converted with the "Int32" type
            ' name. Every other column uses "String".
            GRDNominDtls.GetRecCnt = FnChkDBNull(drTBLCONTROL("NominDtls_GridRecCnt"), "Int32")
            HDNIfExists.Value = FnChkDBNull(drTBLCONTROL("IfExists"), "String")
            HDNNomAddr.Value = FnChkDBNull(drTBLCONTROL("NomAddrs"), "String")
            HDNMaturityAmt.Value = FnChkDBNull(drTBLCONTROL("MaturityAmt"), "String")
            '********************************************************************************************************************************************************
            'VALDATION ADDED

            'VALDATION ADDED
            '********************************************************************************************************************************************************
            Dim drDEP_tAcctGuardLnk As DataRow
            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                drDEP_tAcctGuardLnk = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(drDEP_tAcctGuardLnk)
            End If
            drDEP_tAcctGuardLnk = dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
            DVLBGuardBrID.Text = FnChkDBNull(drDEP_tAcctGuardLnk("DGuardBrID"), "String")
            VLBGuardBrID.Text = FnChkDBNull(drDEP_tAcctGuardLnk("GuardBrID"), "String")
            VLBGuardID_DEP_tAcctGuardLnk.Text = FnChkDBNull(drDEP_tAcctGuardLnk("GuardID_DEP_tAcctGuardLnk"), "String")
            VLBGuardnReln.Text = FnChkDBNull(drDEP_tAcctGuardLnk("GuardnReln"), "String")
            '********************************************************************************************************************************************************
            'VALDATION ADDED

            'VALDATION ADDED
            '********************************************************************************************************************************************************
            Dim drDEP_tApplntNomneeDetl As DataRow
            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                drDEP_tApplntNomneeDetl = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(drDEP_tApplntNomneeDetl)
            End If
            drDEP_tApplntNomneeDetl = dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)
            ' The nominee detail and link tables are also read from row 0 only. Only the first
            ' nominee's fields reach these controls, while the full nominee list travels through
            ' the grid XML above.
            DVLBNomin_BrID.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("DNomin_BrID"), "String")
            VLBNomin_BrID.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("Nomin_BrID"), "String")
            VLBNominID.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("NominID"), "String")
            VLBTitle_DEP_tApplntNomneeDetl.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("Title_DEP_tApplntNomneeDetl"), "String")
            VLBInitial_DEP_tApplntNomneeDetl.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("Initial_DEP_tApplntNomneeDetl"), "String")
            VLBApplnLName.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("ApplnLName"), "String")
            FnSetBlnValue(CHKIsMinor, FnChkDBNull(drDEP_tApplntNomneeDetl("IsMinor"), "String"))
            VLBDOB_DEP_tApplntNomneeDetl.Text = FnChkDBNull(drDEP_tApplntNomneeDetl("DOB_DEP_tApplntNomneeDetl"), "String")
            '********************************************************************************************************************************************************
            'VALDATION ADDED

            'VALDATION ADDED
            '********************************************************************************************************************************************************
            Dim drDEP_tAcctNominLnk As DataRow
            If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
                drDEP_tAcctNominLnk = dsFlds.Tables("DEP_tAcctNominLnk").NewRow
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(drDEP_tAcctNominLnk)
            End If
            drDEP_tAcctNominLnk = dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
            VLBNominReln.Text = FnChkDBNull(drDEP_tAcctNominLnk("NominReln"), "String")
            '********************************************************************************************************************************************************
            'VALDATION ADDED

            'VALDATION ADDED
            '********************************************************************************************************************************************************
            Dim drDEP_tNominGuardnLnk As DataRow
            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                drDEP_tNominGuardnLnk = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(drDEP_tNominGuardnLnk)
            End If
            drDEP_tNominGuardnLnk = dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
            DVLBGuardBr_ID.Text = FnChkDBNull(drDEP_tNominGuardnLnk("DGuardBr_ID"), "String")
            VLBGuardBr_ID.Text = FnChkDBNull(drDEP_tNominGuardnLnk("GuardBr_ID"), "String")
            VLBGuardID_DEP_tNominGuardnLnk.Text = FnChkDBNull(drDEP_tNominGuardnLnk("GuardID_DEP_tNominGuardnLnk"), "String")
            VLBRelnID.Text = FnChkDBNull(drDEP_tNominGuardnLnk("RelnID"), "String")
            '********************************************************************************************************************************************************
            'VALDATION ADDED

            'VALDATION ADDED
            '********************************************************************************************************************************************************
            Dim drDep_tAcctCharges As DataRow
            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                drDep_tAcctCharges = dsFlds.Tables("Dep_tAcctCharges").NewRow
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(drDep_tAcctCharges)
            End If
            drDep_tAcctCharges = dsFlds.Tables("Dep_tAcctCharges").Rows(0)
            ' ChargeID from the first charges row is applied to the CKLChargeID check box list by
            ' FnSetToChkLst, which is also given the HDNCharge hidden field. FnClearCtls clears
            ' both the list selection and HDNCharge.
            FnSetToChkLst(CKLChargeID, FnChkDBNull(drDep_tAcctCharges("ChargeID"), "String"), HDNCharge)
            '********************************************************************************************************************************************************
            'VALDATION ADDED

            'VALDATION ADDED
            '********************************************************************************************************************************************************
            Dim drTBLCONTROLDEF As DataRow
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONTROLDEF)
            End If
            drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            ' TBLCONTROLDEF supplies page-level values such as the key id, URL, toolbar-change
            ' flag and disable-all flag. They are stored in hidden fields and reset to "" by
            ' FnClearCtls.
            HDN_HDU_PK_ID.Value = FnChkDBNull(drTBLCONTROLDEF("HDU_PK_ID"), "String")
            HDN_URL.Value = FnChkDBNull(drTBLCONTROLDEF("URL"), "String")
            HdnDynTlBrChange.Value = FnChkDBNull(drTBLCONTROLDEF("DynTlBrChange"), "String")
            HDNDisableAll.Value = FnChkDBNull(drTBLCONTROLDEF("DisableAll"), "String")
            '********************************************************************************************************************************************************
            'VALDATION ADDED

            'VALDATION ADDED
            '********************************************************************************************************************************************************
            Dim drTBLOMTASK As DataRow
            ' TBLOMTASK gets the same blank-row step but no field mapping. Instead the whole
            ' dataset is handed to FnGetOMTaskGroup, and that call runs only after every table
            ' above has been given at least one row.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drTBLOMTASK)
            End If
            FnGetOMTaskGroup(dsFlds)
            '********************************************************************************************************************************************************
            'VALDATION ADDED

        Catch ex As Exception
            ' Throw with no argument rethrows the same exception with its original stack trace, so
            ' callers see the failure from FnChkDBNull, FindByValue or the DataRow indexer
            ' unchanged.
            Throw
        End Try
    End Function
    Function FnClearParentFrmCtls() As Object
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Resets the non-key fields to empty text, False, no selection or an empty grid. It leaves
    ''' alone the account key fields, which FnClearKeyCtls handles, and also the branch and product
    ''' fields DTXTBrID, TXTBrID, DLBLPrdID and LBLPrdID and the four status labels. It also clears
    ''' HDNIntroducerAdd and HDNCharge, which FnRetriveFromDs does not write directly.
    ''' </summary>
    Function FnClearCtls()
        'This function should clear all fields on the form
        Try

            VLBAltID.Text = ""
            CBOAccType.ClearSelection()
            DVLBCusID.Text = ""
            VLBCusID.Text = ""
            VLBApplntLName.Text = ""
            VLBDOB_CUS_tCusMst.Text = ""
            ' Check boxes are cleared through FnSetBlnValue with the Boolean False, not through
            ' their Checked property directly.
            FnSetBlnValue(CHKAcctLvlAddr, False)
            VLBPanNo.Text = ""
            CBOSplAcctType.ClearSelection()
            VLBNoofAllowPersn.Text = ""
            ' Remarks is cleared by passing an empty input through objEncoder.Decode instead of
            ' assigning the text directly.
            MULRemarks.Text = objEncoder.Decode("")
            HDNApplicantAdd.Value = ""
            HDNIntroducerAdd.Value = ""
            HDNNomAddr.Value = ""
            HDNCharge.Value = ""
            HDNparam.Value = ""
            HDNROI.Value = ""
            HDNHDNAddr.Value = ""
            HDNHdnNom.Value = ""
            HDNMnuID.Value = ""
            HDNScrMVal.Value = ""
            HDNOprtnBranch.Value = ""
            VLBGuardID_DEP_tAcctGuardLnk.Text = ""
            VLBMemLName.Text = ""
            VLBGuardnReln.Text = ""
            ' The nominee grid is emptied through its own ClearGrid call rather than by writing
            ' empty strings to its XML properties.
            GRDNominDtls.ClearGrid()
            HDNIfExists.Value = ""
            VLBNominID.Text = ""
            VLBTitle_DEP_tApplntNomneeDetl.Text = ""
            VLBInitial_DEP_tApplntNomneeDetl.Text = ""
            VLBApplnLName.Text = ""
            VLBNominReln.Text = ""
            FnSetBlnValue(CHKIsMinor, False)
            VLBDOB_DEP_tApplntNomneeDetl.Text = ""
            DVLBGuardBr_ID.Text = ""
            VLBGuardBr_ID.Text = ""
            VLBGuardID_DEP_tNominGuardnLnk.Text = ""
            VLBRelnID.Text = ""
            DVLBAcctCyID.Text = ""
            VLBAcctCyID.Text = ""
            VLBDepDt.Text = ""
            VLBDepEffDt.Text = ""
            VLBDepAmt.Text = ""
            DVLBAcctBrID.Text = ""
            VLBAcctBrID.Text = ""
            DVLBGuardBrID.Text = ""
            VLBGuardBrID.Text = ""
            DVLBNomin_BrID.Text = ""
            VLBNomin_BrID.Text = ""
            VLBPerdMnth.Text = ""
            VLBPerdDays.Text = ""
            FnSetBlnValue(CHKAutoRenwl, False)
            CBOonMaturity.ClearSelection()
            CBOPayModeID.ClearSelection()
            CBOPrdSplRateID.ClearSelection()
            ' ClearSelection on the check box list unticks every charge. HDNCharge, cleared above,
            ' holds the matching hidden value.
            CKLChargeID.ClearSelection()
            CBOIntDev.ClearSelection()
            VLBIntDevPerc.Text = ""
            VLBMatDt.Text = ""
            HDNMaturityAmt.Value = ""
            VLBMatAmt.Text = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch Ex As Exception
            Throw
        End Try

    End Function

    Function FnClearParentFrmKeyCtls() As Object
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Clears only the two account-id fields, the display one and the key one. Calling it together
    ''' with FnClearCtls empties both groups, but the branch and product fields still keep their
    ''' values.
    ''' </summary>
    Function FnClearKeyCtls()
        'This function should clear all key fields on the form
        Try
            DTXTAcctID.Text = ""
            TXTAcctID.Text = ""
        Catch Ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Both branches run the same test, so focus goes to VLBAltID whenever that box is enabled,
    ''' whatever IsChildPage is. When VLBAltID is disabled, no focus is set at all.
    ''' </summary>
    Function FnFocusToFirstCtl()
        Try
            ' SetFocus is given the control ID as a string, so VLBAltID must keep that ID for
            ' focus to land on it.
            If IsChildPage = True Then
                If VLBAltID.Enabled = True Then
                    SetFocus("VLBAltID")
                End If
            Else
                If VLBAltID.Enabled = True Then
                    SetFocus("VLBAltID")
                End If
            End If
        Catch Ex As Exception
            Throw
        End Try
    End Function

    Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try

        Catch Ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Enabled = True makes the editable fields usable and False locks them. The key fields, the
    ''' D-prefixed display fields and the hidden fields are never switched here. The ADD, IMG and
    ''' BTN controls use the Disabled property, so they are given Not Enabled to end up in the same
    ''' state as the server controls.
    ''' </summary>
    Function FnEnableCtls(ByVal Enabled As Boolean)
        'This function should enable/disable the form fields on the form depending on the page mode
        Try
            VLBAltID.Enabled = Enabled
            CBOAccType.Enabled = Enabled
            VLBAcctBrID.Enabled = Enabled
            VLBCusID.Enabled = Enabled
            VLBApplntLName.Enabled = Enabled
            VLBDOB_CUS_tCusMst.Enabled = Enabled
            CHKAcctLvlAddr.Enabled = Enabled
            ' For these controls True means blocked, so passing Enabled = False gives Disabled =
            ' True, which matches the text boxes being locked.
            ADDApplnAddr.Disabled = Not Enabled
            IMGAppSign.Disabled = Not Enabled
            VLBPanNo.Enabled = Enabled
            CBOSplAcctType.Enabled = Enabled
            VLBNoofAllowPersn.Enabled = Enabled
            MULRemarks.Enabled = Enabled
            VLBGuardBrID.Enabled = Enabled
            VLBGuardID_DEP_tAcctGuardLnk.Enabled = Enabled
            VLBMemLName.Enabled = Enabled
            VLBGuardnReln.Enabled = Enabled
            ' The nominee grid and its add button are switched together, so rows cannot be added
            ' while the grid itself is locked.
            GRDNominDtls.Enabled = Enabled
            btnAddToGRDNominDtls.Disabled = Not Enabled
            VLBNomin_BrID.Enabled = Enabled
            VLBNominID.Enabled = Enabled
            VLBTitle_DEP_tApplntNomneeDetl.Enabled = Enabled
            VLBInitial_DEP_tApplntNomneeDetl.Enabled = Enabled
            VLBApplnLName.Enabled = Enabled
            VLBNominReln.Enabled = Enabled
            ADDNomAddrs.Disabled = Not Enabled
            CHKIsMinor.Enabled = Enabled
            VLBDOB_DEP_tApplntNomneeDetl.Enabled = Enabled
            VLBGuardBr_ID.Enabled = Enabled
            VLBGuardID_DEP_tNominGuardnLnk.Enabled = Enabled
            VLBRelnID.Enabled = Enabled
            VLBDepDt.Enabled = Enabled
            VLBDepEffDt.Enabled = Enabled
            VLBAcctCyID.Enabled = Enabled
            VLBDepAmt.Enabled = Enabled
            VLBPerdMnth.Enabled = Enabled
            VLBPerdDays.Enabled = Enabled
            CHKAutoRenwl.Enabled = Enabled
            CBOonMaturity.Enabled = Enabled
            CBOPayModeID.Enabled = Enabled
            CBOPrdSplRateID.Enabled = Enabled
            ' The charge check box list is switched as a whole, so every charge item follows the
            ' page mode at once.
            CKLChargeID.Enabled = Enabled
            BTNintparam.Disabled = Not Enabled
            CBOIntDev.Enabled = Enabled
            VLBIntDevPerc.Enabled = Enabled
            BTNRateofInt.Disabled = Not Enabled
            VLBMatDt.Enabled = Enabled
            VLBMatAmt.Enabled = Enabled
        Catch Ex As Exception
            Throw
        End Try

    End Function
    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch Ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sets the same five HTML buttons that FnEnableCtls also sets. Whichever call runs last wins:
    ''' FnEnableCtls(True) followed by FnEnableBtnCtls(False) leaves all five disabled while the
    ''' text fields stay editable.
    ''' </summary>
    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        'This function should enable/disable the buttons/images on the form depending on the page mode
        Try
            ' Disabled is the inverse of the Enabled argument. For example, passing True sets
            ' Disabled to False on each of the five buttons.
            ADDApplnAddr.Disabled = Not Enabled
            IMGAppSign.Disabled = Not Enabled
            ADDNomAddrs.Disabled = Not Enabled
            BTNintparam.Disabled = Not Enabled
            BTNRateofInt.Disabled = Not Enabled

        Catch Ex As Exception
            Throw
        End Try

    End Function
End Class
