' Clears, enables and disables the controls of this entry page, resets the in-memory dataset
' dsFlds, and submits that dataset to the server-side object objOMan. FnShowNonKeyFlds switches
' between two modes. In key mode only the branch, account and key combo controls and their lookups
' can be used. In entry mode the key controls are locked and every other field is open. It calls
' the Enable, SubEnable, key and sub-key methods with opposite flags, then moves focus.
' FnClearCtls and FnClearKeyCtls blank the visible controls, while FnClearDataset blanks row 0 of
' each dataset table. Within FnExecuteValues, dsFlds is filled, stamped, sent as XML, and then
' overwritten with the reply before the task step runs.
Imports System.Data
Imports System.Web.UI
Imports TTClientUtils
Imports TTDateWeb
Imports TTWebServerMsg
Imports TTXmlToClass
Imports OMDEPOSITS
Imports VB = Microsoft.VisualBasic
Imports DEP_UL
Imports ClsCustomerTemp
Imports ClsCommon
Imports System.Web.UI.WebControls
Imports BaseClsChargesApply
Imports DAL_DEPOSITS
Imports System.Web
Imports System.Web.Services
Imports BaseCls_InsertCustSign

Imports BaseUL_FDInstCreation_Add
Partial Public Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Blanks the non-key entry controls, hidden fields and the nominee grid. The account ID boxes
    ''' are left alone; FnClearKeyCtls clears those. The two key combos CBOINTTYPE and CBOACTION are
    ''' cleared here even though FnEnableKeyCtls treats them as key controls. Like the other methods
    ''' here, it has no return type, so it returns Nothing, and the Catch/Throw simply rethrows.
    ''' </summary>
    Public Function FnClearCtls()
        Try
            TXTAltID.Text = ""
            CBOAccType.ClearSelection()
            CBOINTTYPE.ClearSelection()
            CBOACTION.ClearSelection()
            DTXTCusID.Text = ""
            TXTCusID.Text = ""
            LBLApplntLName.Text = ""
            LBLDOB_CUS_tCusMst.Text = ""
            FnSetBlnValue(CHKAcctLvlAddr, False)
            LBLPanNo.Text = ""
            CBOSplAcctType.ClearSelection()
            TTNNoofAllowPersn.Text = ""
            MULRemarks.Text = objEncoder.Decode("")
            MULRejRemarks.Text = objEncoder.Decode("")
            HDNApplicantAdd.Value = ""
            HDNNomAddr.Value = ""
            HDNCharge.Value = ""
            HDNparam.Value = ""
            HDNROI.Value = ""
            HDNScreenmain.Value = ""
            HDNScreenMenuID.Value = ""
            HDNHdnNom.Value = ""
            HDNMnuID.Value = ""
            HDNScrMVal.Value = ""
            HDNIsDDCNo.Value = ""
            TXTGuardID_DEP_tAcctGuardLnk.Text = ""
            LBLMemLName.Text = ""
            TXTGuardnReln.Text = ""
            GRDNominDtls.ClearGrid()
            FnSetBlnValue(CHKIfExists, False)
            TXTNominID.Text = ""
            CBOTitle_DEP_tApplntNomneeDetl.ClearSelection()
            TXTInitial_DEP_tApplntNomneeDetl.Text = ""
            TXTApplnLName.Text = ""
            TXTNominReln.Text = ""
            FnSetBlnValue(CHKIsMinor, False)
            TTDDOB_DEP_tApplntNomneeDetl.Text = ""
            TXTGuardID_DEP_tNominGuardnLnk.Text = ""
            TXTRelnID.Text = ""
            TXTIFSC.Text = ""
            TXTBankName.Text = ""
            TXTBrName.Text = ""
            TXTREF_NO.Text = ""
            TXTMICR.Text = ""
            TXTIFSCAcctID.Text = ""
            TXTDSAgentID.Text = ""
            TTNDepAmt.Text = ""
            TTNPerdMnth.Text = ""
            TTNPerdDays.Text = ""
            FnSetBlnValue(CHKAutoRenwl, False)
            CBOonMaturity.ClearSelection()
            CBOPayModeID.ClearSelection()
            TXTDDCNo.Text = ""
            CBOPrdSplRateID.ClearSelection()
            CKLChargeID.ClearSelection()
            CBOIntDev.ClearSelection()
            TTNIntDevPerc.Text = ""
            LBLMatDt.Text = ""
            LBLMatAmt.Text = ""
            ' These four hidden fields match by name the TBLCONTROLDEF columns HDU_PK_ID, URL,
            ' DynTlBrChange and DisableAll that FnClearDataset blanks. A full reset needs both
            ' methods to run.
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The Try block is empty, so calling this parent-frame hook has no effect. The same holds for
    ''' every FnEnableParentFrm* method below, which FnShowNonKeyFlds still calls in both of its
    ''' branches.
    ''' </summary>
    Public Function FnClearParentFrmKeyCtls()
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Clears only the two account ID text boxes. The branch box and the key combos keep their
    ''' values.
    ''' </summary>
    Public Function FnClearKeyCtls()
        Try
            DTXTAcctID.Text = ""
            TXTAcctID.Text = ""
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Both branches do the same thing, so IsChildPage does not change the result. Focus moves to
    ''' TXTAltID only while it is enabled, so run FnEnableCtls(True) first or no focus is set.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If TXTAltID.Enabled Then SetFocus("TXTAltID")
            Else
                If TXTAltID.Enabled Then SetFocus("TXTAltID")
            End If
        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Turns every non-key control on or off in one pass; the key controls are in FnEnableKeyCtls
    ''' so FnShowNonKeyFlds can set the two groups oppositely. Server controls take Enabled, while
    ''' the ADD*, IMG* and BTN* HTML controls take Disabled, which is why those lines negate the
    ''' flag. The IFSC and bank boxes appear twice with the same value, so the second write changes
    ''' nothing.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            TXTAltID.Enabled = Enabled
            CBOAccType.Enabled = Enabled
            TXTAcctBrID.Enabled = Enabled
            TXTCusID.Enabled = Enabled
            LBLApplntLName.Enabled = Enabled
            LBLDOB_CUS_tCusMst.Enabled = Enabled
            CHKAcctLvlAddr.Enabled = Enabled
            ADDApplnAddr.Disabled = Not Enabled
            IMGAppSign.Disabled = Not Enabled
            LBLPanNo.Enabled = Enabled
            CBOSplAcctType.Enabled = Enabled
            TTNNoofAllowPersn.Enabled = Enabled
            MULRemarks.Enabled = Enabled
            TXTGuardBrID.Enabled = Enabled
            TXTGuardID_DEP_tAcctGuardLnk.Enabled = Enabled
            LBLMemLName.Enabled = Enabled
            TXTGuardnReln.Enabled = Enabled
            GRDNominDtls.Enabled = Enabled
            btnAddToGRDNominDtls.Disabled = Not Enabled
            CHKIfExists.Enabled = Enabled
            TXTNomin_BrID.Enabled = Enabled
            TXTNominID.Enabled = Enabled
            CBOTitle_DEP_tApplntNomneeDetl.Enabled = Enabled
            TXTInitial_DEP_tApplntNomneeDetl.Enabled = Enabled
            TXTApplnLName.Enabled = Enabled
            TXTNominReln.Enabled = Enabled
            ADDNomAddrs.Disabled = Not Enabled
            CHKIsMinor.Enabled = Enabled
            TTDDOB_DEP_tApplntNomneeDetl.Enabled = Enabled
            TXTGuardBr_ID.Enabled = Enabled
            TXTGuardID_DEP_tNominGuardnLnk.Enabled = Enabled
            TXTRelnID.Enabled = Enabled
            TXTIFSC.Enabled = Enabled
            TXTBankName.Enabled = Enabled
            TXTBrName.Enabled = Enabled
            TXTIFSCAcctID.Enabled = Enabled
            TXTDSAgentID.Enabled = Enabled
            TTDDepDt.Enabled = Enabled
            TTDDepEffDt.Enabled = Enabled
            CBOAcctCyID.Enabled = Enabled
            TTNDepAmt.Enabled = Enabled
            TTNPerdMnth.Enabled = Enabled
            TTNPerdDays.Enabled = Enabled
            CHKAutoRenwl.Enabled = Enabled
            CBOonMaturity.Enabled = Enabled
            CBOPayModeID.Enabled = Enabled
            TXTDDCNo.Enabled = Enabled
            CBOPrdSplRateID.Enabled = Enabled
            CKLChargeID.Enabled = Enabled
            BTNintparam.Disabled = Not Enabled
            CBOIntDev.Enabled = Enabled
            TTNIntDevPerc.Enabled = Enabled
            BTNRateofInt.Disabled = Not Enabled
            LBLMatDt.Enabled = Enabled
            BTNMaturityAmt.Disabled = Not Enabled
            LBLMatAmt.Enabled = Enabled
            TXTIFSC.Enabled = Enabled
            TXTBankName.Enabled = Enabled
            TXTBrName.Enabled = Enabled
            TXTIFSCAcctID.Enabled = Enabled
            TXTMICR.Enabled = Enabled
            TXTREF_NO.Enabled = Enabled
            '''''''''''''''' Enable / Disable InterestPayment
         If Enabled Then
            Dim script = "<script type=""text/javascript"">FnInterestPaymentEn();</script>"
            RegisterStartupScript("investmentPay12", script)

        Else
            Dim script = "<script type=""text/javascript"">FnInterestPaymentDi();</script>"
            RegisterStartupScript("investmentPay123", script)

        End If
        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Toggles only the six HTML buttons and the interest-payment script, a subset of what
    ''' FnEnableCtls does. Text boxes and combos keep their current state.
    ''' </summary>
    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
            ADDApplnAddr.Disabled = Not Enabled
            IMGAppSign.Disabled = Not Enabled
            ADDNomAddrs.Disabled = Not Enabled
            BTNintparam.Disabled = Not Enabled
            BTNRateofInt.Disabled = Not Enabled
            BTNMaturityAmt.Disabled = Not Enabled

            If Enabled Then
                Dim script = "<script type=""text/javascript"">FnInterestPaymentEn();</script>"
                RegisterStartupScript("investmentPaym", script)

            Else
                Dim script = "<script type=""text/javascript"">FnInterestPaymentDi();</script>"
                RegisterStartupScript("investmentPaymu", script)

            End If
        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The key group: branch, product label, account ID and the two key combos. FnShowNonKeyFlds
    ''' always passes the opposite of the flag it gives FnEnableCtls, so at most one group is
    ''' editable at a time.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTBrID.Enabled = Enabled
            LBLPrdID.Enabled = Enabled
            TXTAcctID.Enabled = Enabled
            CBOINTTYPE.Enabled = Enabled
            CBOACTION.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The branch and account lookup controls are disabled and restyled together. The class
    ''' attribute is removed and added back so each call leaves exactly one value, "find" or
    ''' "finddisabled", whatever the previous state was. Any other CSS class set on these controls
    ''' is lost.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTAcctID.Disabled = Not Enabled
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTAcctID.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTAcctID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTAcctID.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Applies the same Disabled flag and find/finddisabled class swap to the 13 lookups beside the
    ''' non-key fields, such as customer, nominee, guardian and relation.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTCusID.Disabled = Not Enabled
            TTFTXTNominID.Disabled = Not Enabled
            TTFTXTNominReln.Disabled = Not Enabled
            TTFTXTAltID.Disabled = Not Enabled
            TTFTXTAcctBrID.Disabled = Not Enabled
            TTFTXTGuardBrID.Disabled = Not Enabled
            TTFTXTGuardnReln.Disabled = Not Enabled
            TTFTXTGuardBr_ID.Disabled = Not Enabled
            TTFTXTRelnID.Disabled = Not Enabled
            TTFTXTGuardID_DEP_tAcctGuardLnk.Disabled = Not Enabled
            TTFTXTGuardID_DEP_tNominGuardnLnk.Disabled = Not Enabled
            TTFTXTNomin_BrID.Disabled = Not Enabled
            TTFTXTDDCNo.Disabled = Not Enabled
            TTFTXTCusID.Attributes.Remove("Class")
            TTFTXTNominID.Attributes.Remove("Class")
            TTFTXTNominReln.Attributes.Remove("Class")
            TTFTXTAltID.Attributes.Remove("Class")
            TTFTXTAcctBrID.Attributes.Remove("Class")
            TTFTXTGuardBrID.Attributes.Remove("Class")
            TTFTXTGuardnReln.Attributes.Remove("Class")
            TTFTXTGuardBr_ID.Attributes.Remove("Class")
            TTFTXTRelnID.Attributes.Remove("Class")
            TTFTXTGuardID_DEP_tAcctGuardLnk.Attributes.Remove("Class")
            TTFTXTGuardID_DEP_tNominGuardnLnk.Attributes.Remove("Class")
            TTFTXTNomin_BrID.Attributes.Remove("Class")
            TTFTXTDDCNo.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTCusID.Attributes.Add("Class", "find")
                TTFTXTNominID.Attributes.Add("Class", "find")
                TTFTXTNominReln.Attributes.Add("Class", "find")
                TTFTXTAltID.Attributes.Add("Class", "find")
                TTFTXTAcctBrID.Attributes.Add("Class", "find")
                TTFTXTGuardBrID.Attributes.Add("Class", "find")
                TTFTXTGuardnReln.Attributes.Add("Class", "find")
                TTFTXTGuardBr_ID.Attributes.Add("Class", "find")
                TTFTXTRelnID.Attributes.Add("Class", "find")
                TTFTXTGuardID_DEP_tAcctGuardLnk.Attributes.Add("Class", "find")
                TTFTXTGuardID_DEP_tNominGuardnLnk.Attributes.Add("Class", "find")
                TTFTXTNomin_BrID.Attributes.Add("Class", "find")
                TTFTXTDDCNo.Attributes.Add("Class", "find")
            Else
                TTFTXTCusID.Attributes.Add("Class", "finddisabled")
                TTFTXTNominID.Attributes.Add("Class", "finddisabled")
                TTFTXTNominReln.Attributes.Add("Class", "finddisabled")
                TTFTXTAltID.Attributes.Add("Class", "finddisabled")
                TTFTXTAcctBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTGuardBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTGuardnReln.Attributes.Add("Class", "finddisabled")
                TTFTXTGuardBr_ID.Attributes.Add("Class", "finddisabled")
                TTFTXTRelnID.Attributes.Add("Class", "finddisabled")
                TTFTXTGuardID_DEP_tAcctGuardLnk.Attributes.Add("Class", "finddisabled")
                TTFTXTGuardID_DEP_tNominGuardnLnk.Attributes.Add("Class", "finddisabled")
                TTFTXTNomin_BrID.Attributes.Add("Class", "finddisabled")
                TTFTXTDDCNo.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies one value from row 0 of the named table into the hidden field Hdnxml. The copy
    ''' happens only when SetXml is True; with False the call does nothing. If the table is missing,
    ''' DataTableCollection returns Nothing, and an empty table fails on Rows(0); either error is
    ''' rethrown.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml = True Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Resets dsFlds table by table. Each table first gets a new row if it has none, so that
    ''' Rows(0) exists, and then only row 0 is blanked. For example, an empty DEP_tDepAcctMst gains
    ''' one blank row, while one with 3 rows keeps rows 1 and 2 unchanged. Every named table must
    ''' already exist in dsFlds, or the Tables lookup returns Nothing and a NullReferenceException
    ''' is rethrown.
    ''' </summary>
    Public Function FnClearDataset()
        Try

            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                Dim row As DataRow
                row = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(row)
            End If
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("DPrdID") = ""
                .Item("PrdID") = ""
                .Item("CBOINTTYPE") = ""
                .Item("CBOACTION") = ""
                .Item("DAcctID") = ""
                .Item("AcctID") = ""
                .Item("AgentID") = ""
                .Item("AltID") = ""
                .Item("AccType") = ""
                .Item("DAcctBrID") = ""
                .Item("AcctBrID") = ""
                .Item("DCusID") = ""
                .Item("CusID") = ""
                .Item("ApplntLName") = ""
                .Item("AcctLvlAddr") = ""
                .Item("SplAcctType") = ""
                ' Numeric columns are set to 0 instead of "". These are NoofAllowPersn here, and
                ' DepAmt, PerdMnth, PerdDays, IntDevPerc and NominDtls_GridRecCnt below.
                .Item("NoofAllowPersn") = 0
                .Item("Remarks") = ""
                .Item("MULRejRemarks") = ""
                .Item("DepDt") = ""
                .Item("DepEffDt") = ""
                .Item("DAcctCyID") = ""
                .Item("AcctCyID") = ""
                .Item("DepAmt") = 0
                .Item("PerdMnth") = 0
                .Item("PerdDays") = 0
                .Item("AutoRenwl") = ""
                .Item("onMaturity") = ""
                .Item("PayModeID") = ""
                .Item("DDCNo") = ""
                .Item("PrdSplRateID") = ""
                .Item("IntDev") = ""
                .Item("IntDevPerc") = 0
                .Item("MatDt") = ""
                .Item("MatAmt") = ""
                .Item("IFSCCode") = ""
                .Item("BankName") = ""
                .Item("BrName") = ""
                .Item("IFSCAcctID") = ""
                .Item("TXTMICR") = ""
                .Item("TXTREF_NO") = ""
            End With

            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                Dim rowCUS_tCusMst As DataRow
                rowCUS_tCusMst = dsFlds.Tables("CUS_tCusMst").NewRow()
                dsFlds.Tables("CUS_tCusMst").Rows.Add(rowCUS_tCusMst)
            End If
            With dsFlds.Tables("CUS_tCusMst").Rows(0)
                .Item("DOB_CUS_tCusMst") = ""
                .Item("PanNo") = ""
                .Item("MemLName") = ""
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim rowTBLCONTROL As DataRow
                rowTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(rowTBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("ApplnAddr") = ""
                .Item("param") = ""
                .Item("BusnsDate") = ""
                .Item("ROI") = ""
                .Item("Screenmain") = ""
                .Item("ScreenMenuID") = ""
                .Item("HDNAddr") = ""
                .Item("HdnNom") = ""
                .Item("MnuID") = ""
                .Item("ScrMVal") = ""
                .Item("OprtnBranch") = ""
                .Item("IsDDCNo") = ""
                .Item("Decimalreq") = ""
                ' The nominee grid's XML, deleted-row list and record count are reset together,
                ' which matches GRDNominDtls.ClearGrid in FnClearCtls.
                .Item("NominDtls_GrdXml") = ""
                .Item("NominDtls_TotXml") = ""
                .Item("NominDtls_DelRows") = ""
                .Item("NominDtls_GridRecCnt") = 0
                .Item("IfExists") = ""
                .Item("NomAddrs") = ""
                .Item("intparam") = ""
                .Item("RateofInt") = ""
                .Item("MaturityAmt") = ""
            End With

            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                Dim rowDEP_tAcctGuardLnk As DataRow
                rowDEP_tAcctGuardLnk = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow()
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(rowDEP_tAcctGuardLnk)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                .Item("DGuardBrID") = ""
                .Item("GuardBrID") = ""
                .Item("GuardID_DEP_tAcctGuardLnk") = ""
                .Item("GuardnReln") = ""
            End With

            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                Dim rowDEP_tApplntNomneeDetl As DataRow
                rowDEP_tApplntNomneeDetl = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow()
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(rowDEP_tApplntNomneeDetl)
            End If
            With dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)
                .Item("DNomin_BrID") = ""
                .Item("Nomin_BrID") = ""
                .Item("NominID") = ""
                .Item("Title_DEP_tApplntNomneeDetl") = ""
                .Item("Initial_DEP_tApplntNomneeDetl") = ""
                .Item("ApplnLName") = ""
                .Item("IsMinor") = ""
                .Item("DOB_DEP_tApplntNomneeDetl") = ""
            End With

            If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
                Dim rowDEP_tAcctNominLnk As DataRow
                rowDEP_tAcctNominLnk = dsFlds.Tables("DEP_tAcctNominLnk").NewRow()
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(rowDEP_tAcctNominLnk)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
                .Item("NominReln") = ""
            End With

            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                Dim rowDEP_tNominGuardnLnk As DataRow
                rowDEP_tNominGuardnLnk = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow()
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(rowDEP_tNominGuardnLnk)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                .Item("DGuardBr_ID") = ""
                .Item("GuardBr_ID") = ""
                .Item("GuardID_DEP_tNominGuardnLnk") = ""
                .Item("RelnID") = ""
            End With

            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                Dim rowDep_tAcctCharges As DataRow
                rowDep_tAcctCharges = dsFlds.Tables("Dep_tAcctCharges").NewRow()
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(rowDep_tAcctCharges)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)
                .Item("ChargeID") = ""

            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim rowTBLCONTROLDEF As DataRow
                rowTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(rowTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            ' TBLOMTASK only has its row created here. ProcClearOMTaskDS receives the whole
            ' dataset and handles that table's values, so the row must exist before the call.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim rowTBLOMTASK As DataRow
                rowTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(rowTBLOMTASK)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Central mode switch. True opens the non-key fields and locks the key fields; False does the
    ''' reverse. On a child page the parent-frame hooks always get False, whatever the flag. For
    ''' example, FnShowNonKeyFlds(False) runs FnEnableCtls(False), FnEnableSubCtls(False),
    ''' FnEnableKeyCtls(True), FnEnableSubKeyCtls(True), and then focuses TXTBrID.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            If IsChildPage Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
                FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
            End If
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            ' Focus comes last because both focus methods check Enabled on their target. Passing
            ' IsSetFocus False leaves focus where it is.
            If IsSetFocus Then
                If ShwNonKeyflds = True Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Both branches are identical. TXTBrID gets focus only while enabled, which
    ''' FnEnableKeyCtls(True) ensures in key mode.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                If TXTBrID.Enabled Then SetFocus("TXTBrID")
            Else
                If TXTBrID.Enabled Then SetFocus("TXTBrID")
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The order of steps matters. Page values go into dsFlds first, then the timestamp is added,
    ''' so the outgoing XML holds both.
    ''' </summary>
    Public Function FnExecuteValues()
        Dim StrRtnXml() As String
        Try
            FnAssignToDataset()
            ' evDateTime is the date formatted with Global_asax.DateFormat, then two spaces, then
            ' TimeSpan's default text, such as "14:05:09.1234567". The final False argument is
            ' passed to FnChangeColValues as given.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' dsFlds and ColnEntVar are turned into XML, with StrErrMsg passed along, and sent
            ' with blnAllowOverride. The reply array must have at least two elements, or the
            ' indexing below throws IndexOutOfRangeException, which is rethrown.
            StrRtnXml = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Element 1 of the reply is parsed back into dsFlds, with StrRtnErrMsg and
            ' StrDetXmlSchema passed along. FnExecuteTask below therefore sees the server's
            ' version of the dataset.
            objXmlMsg.FuncGetXMLString(StrRtnXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ' Element 0 of the reply becomes the return value. FnExecuteTask still runs after this
            ' assignment and before the method returns.
            FnExecuteValues = StrRtnXml(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

End Class
