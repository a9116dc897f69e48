' Switches the page's controls between a key-entry state and a detail-entry state, blanks the
' shared dataset dsFlds, and sends dsFlds as XML through objOMan for save, print, UI events and
' page start-up. FnShowNonKeyFlds treats two groups as opposites: branch, product and account
' fields with their lookups, and every other input with its lookups, so one group is usable while
' the other is not. The four server calls follow one order: copy controls into dsFlds, stamp
' evDateTime, serialize, send, pass the reply back with dsFlds, then run FnExecuteTask.
' FnExecuteTask reads evTaskName as a pipe-separated list and acts on each entry twice, once as a
' client script call and once on the server.
Imports System.Web.UI.WebControls
Imports System.Data
Imports Microsoft.VisualBasic
Imports OM_DEPOSITS.Deposits
Imports DAL_DEPOSITS.Deposits

Partial Public Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' One flag drives both kinds of control: server web controls take Enabled directly, while HTML
    ''' controls such as ADDApplnAddr expose Disabled, so they receive Not Enabled. Passing True
    ''' therefore makes every listed field, grid, address picker and button usable together. The
    ''' function declares no return type, so callers get Nothing back.
    ''' </summary>
    Function FnEnableCtls(ByVal Enabled As Boolean)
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
            ' The nominee grid and its add button are toggled by the same flag, so rows cannot be
            ' added while the grid is disabled.
            GRDNominDtls.Enabled = Enabled
            btnAddToGRDNominDtls.Disabled = Not Enabled
            CHKIfExists.Enabled = Enabled
            TXTNomin_BrID.Enabled = Enabled
            TXTNominID.Enabled = Enabled
            CBOTitle_DEP_tApplntNomneeDetl.Enabled = Enabled
            TXTInitial_DEP_tApplntNomneeDetl.Enabled = Enabled
            TXTApplnLName.Enabled = Enabled
            ADDNomAddrs.Disabled = Not Enabled
            TXTNominReln.Enabled = Enabled
            CHKIsMinor.Enabled = Enabled
            TTDDOB_DEP_tApplntNomneeDetl.Enabled = Enabled
            TXTGuardBr_ID.Enabled = Enabled
            TXTGuardID_DEP_tNominGuardnLnk.Enabled = Enabled
            TXTRelnID.Enabled = Enabled
            TTDDepDt.Enabled = Enabled
            TTDDepEffDt.Enabled = Enabled
            CBOAcctCyID.Enabled = Enabled
            TTNInstallAmt.Enabled = Enabled
            TTNPerdMnth.Enabled = Enabled
            LBLDepAmt.Enabled = Enabled
            TXTDDCNo.Enabled = Enabled
            TXTAreaCd.Enabled = Enabled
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
        Catch
            ' The handler only rethrows, so any exception, such as a missing control, reaches the
            ' caller unchanged. The other functions here follow the same pattern.
            Throw
        Finally
        End Try
    End Function
    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Touches only the six HTML buttons and pickers that FnEnableCtls also sets, with the same Not
    ''' Enabled inversion. Calling both with the same flag leaves these buttons in the same state.
    ''' </summary>
    Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
            ADDApplnAddr.Disabled = Not Enabled
            IMGAppSign.Disabled = Not Enabled
            ADDNomAddrs.Disabled = Not Enabled
            BTNintparam.Disabled = Not Enabled
            BTNRateofInt.Disabled = Not Enabled
            BTNMaturityAmt.Disabled = Not Enabled
        Catch
            Throw
        Finally
        End Try
    End Function
    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Holds the branch, product and account key fields. FnShowNonKeyFlds passes the negation of
    ''' its flag here, so these are enabled exactly when the detail fields are disabled.
    ''' </summary>
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTBrID.Enabled = Enabled
            LBLPrdID.Enabled = Enabled
            TXTAcctID.Enabled = Enabled
        Catch
            Throw
        Finally
        End Try
    End Function

    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Lookup triggers for the two key fields. Each trigger gets both a Disabled state and a
    ''' matching CSS class. For example, Enabled=False gives Disabled=True and class "finddisabled",
    ''' while True gives Disabled=False and class "find".
    ''' </summary>
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTAcctID.Disabled = Not Enabled
            ' The Class attribute is removed before it is added, so the final class depends only
            ' on Enabled and not on what an earlier call left there.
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
        Finally
        End Try
    End Function
    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Applies the same Disabled-plus-class pattern to the thirteen lookup triggers that belong to
    ''' the detail fields. This keeps each lookup in step with the field it fills, because
    ''' FnShowNonKeyFlds passes this function the same flag it passes FnEnableCtls.
    ''' </summary>
    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTCusID.Disabled = Not Enabled
            TTFTXTNominID.Disabled = Not Enabled
            TTFTXTNominReln.Disabled = Not Enabled
            TTFTXTAltID.Disabled = Not Enabled
            TTFTXTAcctBrID.Disabled = Not Enabled
            TTFTXTGuardBrID.Disabled = Not Enabled
            TTFTXTGuardnReln.Disabled = Not Enabled
            TTFTXTGuardBr_ID.Disabled = Not Enabled
            TTFTXTGuardID_DEP_tNominGuardnLnk.Disabled = Not Enabled
            TTFTXTRelnID.Disabled = Not Enabled
            TTFTXTGuardID_DEP_tAcctGuardLnk.Disabled = Not Enabled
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
            TTFTXTGuardID_DEP_tNominGuardnLnk.Attributes.Remove("Class")
            TTFTXTRelnID.Attributes.Remove("Class")
            TTFTXTGuardID_DEP_tAcctGuardLnk.Attributes.Remove("Class")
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
                TTFTXTGuardID_DEP_tNominGuardnLnk.Attributes.Add("Class", "find")
                TTFTXTRelnID.Attributes.Add("Class", "find")
                TTFTXTGuardID_DEP_tAcctGuardLnk.Attributes.Add("Class", "find")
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
                TTFTXTGuardID_DEP_tNominGuardnLnk.Attributes.Add("Class", "finddisabled")
                TTFTXTRelnID.Attributes.Add("Class", "finddisabled")
                TTFTXTGuardID_DEP_tAcctGuardLnk.Attributes.Add("Class", "finddisabled")
                TTFTXTNomin_BrID.Attributes.Add("Class", "finddisabled")
                TTFTXTDDCNo.Attributes.Add("Class", "finddisabled")
            End If
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Only the set path exists. When SetXml is True, row 0 of the named table supplies column
    ''' CtlName, which is copied into the hidden field Hdnxml; when it is False, nothing happens.
    ''' The table must exist with at least one row. A DBNull cell makes CStr throw
    ''' InvalidCastException, which is rethrown.
    ''' </summary>
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml = True Then
                Hdnxml.Value = CStr(dsFlds.Tables(TableName).Rows(0)(CtlName))
            End If
        Catch
            Throw
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Resets each table of dsFlds to a single blank row 0. Other code reads fixed Rows(0)
    ''' positions, so each table first gets a row if it is empty and then has its known columns
    ''' overwritten. A table name or column name absent from the dataset throws, and the exception
    ''' is rethrown to the caller.
    ''' </summary>
    Function FnClearDataset()
        Try
            ' The <= 0 check reuses an existing row rather than replacing it. Only row 0 is
            ' cleared, and any further rows stay as they were.
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                Dim drNew As DataRow = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(drNew)
            End If
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("DPrdID") = ""
                .Item("PrdID") = ""
                .Item("DAcctID") = ""
                .Item("AcctID") = ""
                .Item("AltID") = ""
                .Item("AccType") = ""
                .Item("DAcctBrID") = ""
                .Item("AcctBrID") = ""
                .Item("CusID") = ""
                .Item("ApplntLName") = ""
                .Item("AcctLvlAddr") = ""
                .Item("SplAcctType") = ""
                ' Counts and amounts such as NoofAllowPersn, InstallAmt, PerdMnth and IntDevPerc
                ' are set to 0 rather than an empty string. They therefore hold a number after
                ' clearing, while text fields, including DepAmt and MatAmt, become "".
                .Item("NoofAllowPersn") = 0
                .Item("Remarks") = ""
                .Item("DepDt") = ""
                .Item("DepEffDt") = ""
                .Item("AcctCyID") = ""
                .Item("InstallAmt") = 0
                .Item("PerdMnth") = 0
                .Item("DepAmt") = ""
                .Item("DDCNo") = ""
                .Item("AreaCd") = ""
                .Item("PrdSplRateID") = ""
                .Item("IntDev") = ""
                .Item("IntDevPerc") = 0
                .Item("MatDt") = ""
                .Item("MatAmt") = ""
                .Item("IFSCCode") = ""
                .Item("BankName") = ""
                .Item("BrName") = ""
            End With
            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                Dim drNew As DataRow = dsFlds.Tables("CUS_tCusMst").NewRow()
                dsFlds.Tables("CUS_tCusMst").Rows.Add(drNew)
            End If
            With dsFlds.Tables("CUS_tCusMst").Rows(0)
                .Item("DOB_CUS_tCusMst") = ""
                .Item("PanNo") = ""
                .Item("MemLName") = ""
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim drNew As DataRow = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("ApplnAddr") = ""
                .Item("param") = ""
                .Item("BusnsDate") = ""
                .Item("ROI") = ""
                .Item("Screenmain") = ""
                .Item("ScreenMenuID") = ""
                .Item("OprtnBranch") = ""
                .Item("HDNAddr") = ""
                .Item("HdnNom") = ""
                .Item("MnuID") = ""
                .Item("ScrMVal") = ""
                .Item("MatReq") = ""
                .Item("IsDDCNo") = ""
                ' Clears the nominee grid's state stored in the control table: its XML, its total
                ' XML and its deleted-row list. The record count is reset to 0, so the grid
                ' restarts empty.
                .Item("NominDtls_GrdXml") = ""
                .Item("NominDtls_TotXml") = ""
                .Item("NominDtls_DelRows") = ""
                .Item("NominDtls_GridRecCnt") = 0
                .Item("IfExists") = ""
                .Item("NomAddrs") = ""
                .Item("intparam") = ""
                .Item("RateofInt") = ""
            End With
            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                Dim drNew As DataRow = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow()
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(drNew)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                .Item("DGuardBrID") = ""
                .Item("GuardBrID") = ""
                .Item("GuardID_DEP_tAcctGuardLnk") = ""
                .Item("GuardnReln") = ""
            End With
            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                Dim drNew As DataRow = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow()
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(drNew)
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
                Dim drNew As DataRow = dsFlds.Tables("DEP_tAcctNominLnk").NewRow()
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(drNew)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
                .Item("NominReln") = ""
            End With
            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                Dim drNew As DataRow = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow()
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(drNew)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                .Item("DGuardBr_ID") = ""
                .Item("GuardBr_ID") = ""
                .Item("GuardID_DEP_tNominGuardnLnk") = ""
                .Item("RelnID") = ""
            End With
            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                Dim drNew As DataRow = dsFlds.Tables("Dep_tAcctCharges").NewRow()
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(drNew)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)
                .Item("ChargeID") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim drNew As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNew)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            ' TBLOMTASK only gets a row here; no columns are set. Clearing its fields is left to
            ' ProcClearOMTaskDS, which receives the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim drNew As DataRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drNew)
            End If

            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Switches the page between the two states. With ShwNonKeyflds=True, detail fields and their
    ''' thirteen lookups are enabled. In that state the branch, product and account fields and their
    ''' two lookups are disabled with class "finddisabled", and focus goes to FnFocusToFirstCtl.
    ''' False reverses both groups and focuses the key field. On a child page, the parent-frame
    ''' hooks always receive False, whatever the flag.
    ''' </summary>
    Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            If IsChildPage = True Then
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
            ' The enabling calls run before focusing because FnFocusToFirstKCtl checks
            ' TXTBrID.Enabled. If focus were set first, it would see the old state.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            ' Setting IsSetFocus to False changes only which controls are enabled and leaves focus
            ' where it is.
            If IsSetFocus = True Then
                If ShwNonKeyflds = True Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch
            Throw
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Whether or not the page is a child page, focus goes to TXTBrID only when that field is
    ''' enabled. Otherwise no focus is set.
    ''' </summary>
    Function FnFocusToFirstKCtl()
        Try
            If IsChildPage = True Then
                If TXTBrID.Enabled = True Then
                    SetFocus("TXTBrID")
                End If
            Else
                If TXTBrID.Enabled = True Then
                    SetFocus("TXTBrID")
                End If
            End If
        Catch
            Throw
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Saves the form. Control values go into dsFlds, which is serialized and sent through
    ''' FnSetToDB. The returned array supplies two things: element 0 is the result handed back to
    ''' the caller, and element 1 is passed back through objXmlMsg with dsFlds. FnExecuteTask then
    ''' runs any tasks named in the dataset.
    ''' </summary>
    Function FnExecuteValues() As Object
        Try
            FnAssignToDataset()
            ' The timestamp is the date formatted with Global_asax.DateFormat, two spaces, then
            ' TimeSpan text. At 14:05:09.5, for example, the time part reads "14:05:09.5000000",
            ' since TimeSpan prints seven fraction digits when the fraction is non-zero.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strXmlReq As String
            strXmlReq = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)
            ' The two-element array declared here is replaced by whatever array FnSetToDB returns.
            ' The code afterwards uses indexes 0 and 1, so the reply must have at least two
            ' elements.
            Dim objResultString(1) As String
            objResultString = objOMan.FnSetToDB(strXmlReq, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(objResultString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = objResultString(0)
            ' FnExecuteTask runs after the reply has been passed back into dsFlds, so the
            ' evTaskName it reads comes after this call rather than before it.
            FnExecuteTask(False)
            Exit Function
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Follows the same sequence as FnExecuteValues, including the same FnSetToDB call and flag.
    ''' Only the function name and the value it returns differ.
    ''' </summary>
    Function FnPrintValues() As Object
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim strXmlReq As String
            strXmlReq = objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)
            Dim objResultString(1) As String
            objResultString = objOMan.FnSetToDB(strXmlReq, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(objResultString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = objResultString(0)
            FnExecuteTask(False)
            Exit Function
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Sends the serialized dataset with the control name and event name to FnCallFrmUIEvent. The
    ''' serialization happens inline as the first argument, after FnAssignToDataset and the
    ''' timestamp have updated dsFlds.
    ''' </summary>
    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim objResultString(1) As String
            objResultString = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(objResultString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = objResultString(0)
            FnExecuteTask(False)
            Exit Function
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other three calls, this one skips FnAssignToDataset. The request therefore
    ''' carries dsFlds as it already stands, for example after FnClearDataset, rather than values
    ''' read from the controls.
    ''' </summary>
    Function FnPageInitFuncs() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim objResultString(1) As String
            objResultString = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(objResultString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = objResultString(0)
            FnExecuteTask(False)
            Exit Function
        Catch
            Throw
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Splits Value on "|" and handles each entry in one of two modes. With a function name, it
    ''' builds one script call per entry: "A|B" with "FnExecuteTasks" yields
    ''' "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty name, it runs each entry through
    ''' FnExeCuteServerTasks and returns Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim arrLine() As String = Split(Value, "|")
            Dim intCount As Integer = arrLine.Length - 1
            ' Empty pieces are not skipped. "A|" produces a second call with '' as its argument,
            ' and that call is also made on the server side.
            For i As Integer = 0 To intCount
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & arrLine(i) & "');"
                Else
                    FnExeCuteServerTasks(arrLine(i))
                End If
            Next
            Exit Function
        Catch
            Throw
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Copies evTaskName into ViewState("ScrTaskName"), so the task list survives to the next
    ''' postback. An empty or unset name skips both script output and server tasks. IsFromPB only
    ''' chooses the script key. RegisterStartupScript ignores a second registration under the same
    ''' key in one request, so only the first non-page-build call in a request emits its script.
    ''' </summary>
    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            Dim strScriptBlock As String
            If ViewState("ScrTaskName") <> "" Then
                ' The task list is wrapped in a script block that the browser runs on load,
                ' calling FnExecuteTasks once per entry in list order.
                strScriptBlock = "<SCRIPT language='javascript'>" _
                & FnSplitTaskGrp(CStr(ViewState("ScrTaskName")), "FnExecuteTasks") _
                        & "</SCRIPT>"
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", strScriptBlock)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScriptBlock)
                End If

                ' The same list is then run on the server with an empty function name, and the
                ' returned string is discarded. AsgnEntColintoStorage is called only after those
                ' server tasks have finished.
                FnSplitTaskGrp(CStr(ViewState("ScrTaskName")), "")
                AsgnEntColintoStorage()
            End If
            Exit Function
        Catch
            Throw
        Finally
        End Try
    End Function

End Class
