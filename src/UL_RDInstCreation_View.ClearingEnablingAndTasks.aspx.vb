' Clears, enables and disables the screen's controls and resets the single working row of each
' table in dsFlds, and sends dsFlds to objOMan and acts on the reply. FnShowNonKeyFlds switches
' the page between key mode (TXTBrID, LBLPrdID, TXTAcctID and their finder icons editable) and
' non-key mode (the detail controls editable), calling the enable routines with opposite flags.
' FnExecuteValues, FnUIEventRtnFuncs and FnPageInitFuncs each stamp evDateTime, serialize dsFlds
' through objXmlMsg, pass the XML to objOMan and parse element 1 of the reply back into dsFlds.
' Each then calls FnExecuteTask, which reads evTaskName from the refreshed dataset and runs the
' named tasks as client script and on the server.
Imports WELNONOFRW.FRW.TTXMLMessage
Imports OM_DEPOSITS.DEPOSITS_OM
Imports WELNONOFRW.FRW.TTDeveloper

Partial Public Class UL_RDInstCreation_View
    Inherits System.Web.UI.Page
#Region "feilds"

#End Region

    ''' <summary>
    ''' Blanks every non-key text box and hidden field, clears list selections and the nominee grid,
    ''' and unchecks the two check boxes through FnSetBlnValue. The key controls are left alone;
    ''' they are cleared by FnClearKeyCtls. Declared without a return type, so like the other
    ''' routines here it returns Nothing.
    ''' </summary>
    Public Function FnClearCtls() 'Method to clear the form fields
        Try
            VLBAltID.Text = ""
            CBOAccType.ClearSelection()
            DVLBAcctBrID.Text = ""
            VLBAcctBrID.Text = ""
            VLBCusID.Text = ""
            VLBApplntLName.Text = ""
            VLBDOB_CUS_tCusMst.Text = ""
            FnSetBlnValue(CHKAcctLvlAddr, False)
            VLBPanNo.Text = ""
            VLBSplAcctType.Text = ""
            MULRemarks.Text = objEncoder.Decode("")
            HDNApplicantAdd.Value = ""
            HDNIntroducerAdd.Value = ""
            HDNNomAddr.Value = ""
            HDNHDNCharge.Value = ""
            HDNparam.Value = ""
            VLBNoofAllowPersn.Text = ""
            HDNROI.Value = ""
            HDNOprtnBranch.Value = ""
            HDNHDNAddr.Value = ""
            HDNHdnNom.Value = ""
            HDNMnuID.Value = ""
            HDNScrMVal.Value = ""
            VLBGuardID_DEP_tAcctGuardLnk.Text = ""
            VLBMemLName.Text = ""
            VLBGuardnReln.Text = ""
            GRDNominDtls.ClearGrid()
            HDNIfExists.Value = ""
            VLBNominID.Text = ""
            VLBTitle_DEP_tApplntNomneeDetl.Text = ""
            VLBInitial_DEP_tApplntNomneeDetl.Text = ""
            VLBApplnLName.Text = ""
            VLBNominReln.Text = ""
            FnSetBlnValue(CHKIsMinor, False)
            VLBDOB_DEP_tApplntNomneeDetl.Text = ""
            VLBGuardID_DEP_tNominGuardnLnk.Text = ""
            VLBRelnID.Text = ""
            VLBAcctCyID.Text = ""
            VLBDepDt.Text = ""
            VLBDepEffDt.Text = ""
            DVLBGuardBrID.Text = ""
            VLBGuardBrID.Text = ""
            DVLBGuardBr_ID.Text = ""
            VLBGuardBr_ID.Text = ""
            DVLBNomin_BrID.Text = ""
            VLBNomin_BrID.Text = ""
            VLBInstallAmt.Text = ""
            VLBPerdMnth.Text = ""
            VLBDepAmt.Text = ""
            VLBDDCNo.Text = ""
            VLBAreaCd.Text = ""
            CBOPrdSplRateID.ClearSelection()
            CKLChargeID.ClearSelection()
            CBOIntDev.ClearSelection()
            VLBIntDevPerc.Text = ""
            VLBMatDt.Text = ""
            HDNMaturityAmt.Value = ""
            VLBMatAmt.Text = ""
            HDN_HDU_PK_ID.Value = ""
        Catch
            ' Throw with no argument rethrows the caught exception with its original stack trace,
            ' so each Try block in this class leaves errors to the caller unchanged.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The body is empty, so the parent-form calls made from FnShowNonKeyFlds have no effect on
    ''' this page.
    ''' </summary>
    Public Function FnClearParentFrmKeyCtls() 'Method that clears the key variables
        Try

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Only TXTAcctID is blanked; TXTBrID and LBLPrdID keep their values.
    ''' </summary>
    Public Function FnClearKeyCtls() 'Method that clears the key variables
        Try
            TXTAcctID.Text = ""
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Both IsChildPage branches do the same thing: focus moves to VLBAltID only when it is
    ''' enabled, so a call in key mode leaves focus where it was.
    ''' </summary>
    Public Function FnFocusToFirstCtl()
        Try
            If IsChildPage Then
                If VLBAltID.Enabled Then SetFocus("VLBAltID")
            Else
                If VLBAltID.Enabled Then SetFocus("VLBAltID")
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
    ''' Applies one flag to every non-key control; FnShowNonKeyFlds passes the opposite flag to
    ''' FnEnableKeyCtls, so the two groups are never editable together after that call.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            VLBAltID.Enabled = Enabled
            CBOAccType.Enabled = Enabled
            VLBAcctBrID.Enabled = Enabled
            VLBCusID.Enabled = Enabled
            VLBApplntLName.Enabled = Enabled
            VLBDOB_CUS_tCusMst.Enabled = Enabled
            CHKAcctLvlAddr.Enabled = Enabled
            ' HTML controls expose Disabled instead of Enabled, so the flag is inverted for
            ' ADD..., IMG... and BTN... controls here and in FnEnableBtnCtls.
            ADDApplnAddr.Disabled = Not Enabled
            IMGAppSign.Disabled = Not Enabled
            VLBPanNo.Enabled = Enabled
            VLBSplAcctType.Enabled = Enabled
            MULRemarks.Enabled = Enabled
            VLBNoofAllowPersn.Enabled = Enabled
            VLBGuardBrID.Enabled = Enabled
            VLBGuardID_DEP_tAcctGuardLnk.Enabled = Enabled
            VLBMemLName.Enabled = Enabled
            VLBGuardnReln.Enabled = Enabled
            GRDNominDtls.Enabled = Enabled
            VLBNomin_BrID.Enabled = Enabled
            VLBNominID.Enabled = Enabled
            VLBTitle_DEP_tApplntNomneeDetl.Enabled = Enabled
            VLBInitial_DEP_tApplntNomneeDetl.Enabled = Enabled
            VLBApplnLName.Enabled = Enabled
            ADDNomAddrs.Disabled = Not Enabled
            VLBNominReln.Enabled = Enabled
            CHKIsMinor.Enabled = Enabled
            VLBDOB_DEP_tApplntNomneeDetl.Enabled = Enabled
            VLBGuardBr_ID.Enabled = Enabled
            VLBGuardID_DEP_tNominGuardnLnk.Enabled = Enabled
            VLBRelnID.Enabled = Enabled
            VLBDepDt.Enabled = Enabled
            VLBDepEffDt.Enabled = Enabled
            VLBAcctCyID.Enabled = Enabled
            VLBInstallAmt.Enabled = Enabled
            VLBPerdMnth.Enabled = Enabled
            VLBDepAmt.Enabled = Enabled
            VLBDDCNo.Enabled = Enabled
            VLBAreaCd.Enabled = Enabled
            CBOPrdSplRateID.Enabled = Enabled
            CKLChargeID.Enabled = Enabled
            BTNintparam.Disabled = Not Enabled
            CBOIntDev.Enabled = Enabled
            VLBIntDevPerc.Enabled = Enabled
            BTNRateofInt.Disabled = Not Enabled
            VLBMatDt.Enabled = Enabled
            VLBMatAmt.Enabled = Enabled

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
    ''' Touches only the five HTML buttons, the same ones FnEnableCtls already sets, so it can
    ''' toggle them without changing the server controls.
    ''' </summary>
    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
            ADDApplnAddr.Disabled = Not Enabled
            IMGAppSign.Disabled = Not Enabled
            ADDNomAddrs.Disabled = Not Enabled
            BTNintparam.Disabled = Not Enabled
            BTNRateofInt.Disabled = Not Enabled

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
    ''' Key controls that identify the record; FnShowNonKeyFlds enables them only when the non-key
    ''' controls are disabled.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TXTBrID.Enabled = Enabled
            LBLPrdID.Enabled = Enabled
            TXTAcctID.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function
    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
    'To Disable SubvalidatebleFields in Parentform
        Try

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Toggles the two finder icons beside the key fields together with their CSS class.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
    'To Disable SubvalidatebleFields
        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTAcctID.Disabled = Not Enabled
            ' Removing Class first leaves exactly one class value on each icon, "find" when
            ' enabled or "finddisabled" when disabled, whatever state it was in before.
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
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Only the SetXml = True path does anything: the value in column CtlName of row 0 of TableName
    ''' is copied into Hdnxml. CStr throws when that value is DBNull, and Rows(0) throws when the
    ''' table is empty; both errors go to the caller.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        'To Dump the value of Address into Controls and Datasets
        Try
            If SetXml Then
                Hdnxml.Value = CStr(dsFlds.Tables(TableName).Rows(0).Item(CtlName))
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' For each table the screen uses, makes sure row 0 exists and resets its columns, since the
    ''' screen keeps one working record per table in row 0. Each table must already be in dsFlds;
    ''' otherwise Tables(name) yields Nothing and the row access fails.
    ''' </summary>
    Public Function FnClearDataset() 'To empty the dataset
        Try
            ' A new row is added only when the table is empty, so a table that already has rows
            ' keeps them and only row 0 is blanked.
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                Dim drDEP_tDepAcctMst As DataRow
                drDEP_tDepAcctMst = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(drDEP_tDepAcctMst)
            End If
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("DPrdID") = ""
                .Item("PrdID") = ""
                .Item("AcctID") = ""
                .Item("AltID") = ""
                .Item("AccType") = ""
                .Item("DAcctBrID") = ""
                .Item("AcctBrID") = ""
                .Item("CusID") = ""
                .Item("ApplntLName") = ""
                .Item("AcctLvlAddr") = ""
                .Item("SplAcctType") = ""
                .Item("Remarks") = ""
                .Item("NoofAllowPersn") = ""
                .Item("DepDt") = ""
                .Item("DepEffDt") = ""
                .Item("AcctCyID") = ""
                .Item("InstallAmt") = ""
                .Item("PerdMnth") = ""
                .Item("DepAmt") = ""
                .Item("DDCNo") = ""
                .Item("AreaCd") = ""
                .Item("PrdSplRateID") = ""
                .Item("IntDev") = ""
                .Item("IntDevPerc") = ""
                .Item("MatDt") = ""
                .Item("MatAmt") = ""
            End With
            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                Dim drCUS_tCusMst As DataRow
                drCUS_tCusMst = dsFlds.Tables("CUS_tCusMst").NewRow()
                dsFlds.Tables("CUS_tCusMst").Rows.Add(drCUS_tCusMst)
            End If
            With dsFlds.Tables("CUS_tCusMst").Rows(0)
                .Item("DOB_CUS_tCusMst") = ""
                .Item("PanNo") = ""
                .Item("MemLName") = ""
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim drTBLCONTROL As DataRow
                drTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("ApplnAddr") = ""
                .Item("param") = ""
                .Item("ROI") = ""
                .Item("OprtnBranch") = ""
                .Item("HDNAddr") = ""
                .Item("HdnNom") = ""
                .Item("MnuID") = ""
                .Item("ScrMVal") = ""
                .Item("NominDtls_GrdXml") = ""
                .Item("NominDtls_TotXml") = ""
                .Item("NominDtls_DelRows") = ""
                ' The grid record count gets 0 rather than an empty string, the only column in
                ' this method reset to a number.
                .Item("NominDtls_GridRecCnt") = 0
                .Item("IfExists") = ""
                .Item("NomAddrs") = ""
                .Item("intparam") = ""
                .Item("RateofInt") = ""
            End With
            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                Dim drDEP_tAcctGuardLnk As DataRow
                drDEP_tAcctGuardLnk = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow()
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(drDEP_tAcctGuardLnk)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                .Item("DGuardBrID") = ""
                .Item("GuardBrID") = ""
                .Item("GuardID_DEP_tAcctGuardLnk") = ""
                .Item("GuardnReln") = ""
            End With
            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                Dim drDEP_tApplntNomneeDetl As DataRow
                drDEP_tApplntNomneeDetl = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow()
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(drDEP_tApplntNomneeDetl)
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
                Dim drDEP_tAcctNominLnk As DataRow
                drDEP_tAcctNominLnk = dsFlds.Tables("DEP_tAcctNominLnk").NewRow()
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(drDEP_tAcctNominLnk)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
                .Item("NominReln") = ""
            End With
            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                Dim drDEP_tNominGuardnLnk As DataRow
                drDEP_tNominGuardnLnk = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow()
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(drDEP_tNominGuardnLnk)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                .Item("DGuardBr_ID") = ""
                .Item("GuardBr_ID") = ""
                .Item("GuardID_DEP_tNominGuardnLnk") = ""
                .Item("RelnID") = ""
            End With
            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                Dim drDep_tAcctCharges As DataRow
                drDep_tAcctCharges = dsFlds.Tables("Dep_tAcctCharges").NewRow()
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(drDep_tAcctCharges)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)
                .Item("ChargeID") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim drTBLCONTROLDEF As DataRow
                drTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
            End With
            ' TBLOMTASK only gets its row ensured here; ProcClearOMTaskDS then receives the whole
            ' dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim drTBLOMTASK As DataRow
                drTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drTBLOMTASK)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' True makes the detail controls editable and locks the key controls; False does the reverse.
    ''' On a child page all parent-form controls are disabled whatever the flag. Example:
    ''' ShwNonKeyflds = True on a normal page enables parent and own detail controls, disables
    ''' TXTBrID, LBLPrdID, TXTAcctID and the finder icons, then focuses VLBAltID.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True) ' S for non-key fields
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
            ' The page's own controls follow the flag on child and normal pages alike; only the
            ' parent-form calls above depend on IsChildPage.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            If IsSetFocus = True Then
                ' Focus goes to the first control of whichever group was just enabled, and each
                ' focus routine skips a disabled control.
                If ShwNonKeyflds Then FnFocusToFirstCtl() Else FnFocusToFirstKCtl()
            End If
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Both branches are the same: focus moves to TXTBrID only when it is enabled.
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
    ''' FnAssignToDataset runs before serialization so that whatever it writes into dsFlds is part
    ''' of the message sent to FnSetToDB. The reply is an array: element 0 is this function's return
    ''' value and element 1 is XML loaded back into dsFlds, which FnExecuteTask then reads.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            FnAssignToDataset()
            ' The stamp is the date in Global_asax.DateFormat, two spaces, then the TimeSpan text
            ' of the time of day, e.g. 14:05:09.5 becomes "14:05:09.5000000" after the date.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) 'Set the envent datetime

            ' blnAllowOverride travels with the request; a reply with fewer than two elements
            ' makes the next line throw IndexOutOfRangeException.
            Dim objRetStr() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(objRetStr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = objRetStr(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same sequence as FnExecuteValues, but objOMan.FnCallFrmUIEvent also receives the control and
    ''' event names and the string "false" instead of blnAllowOverride.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) 'Set the envent datetime
            Dim objRetStr() As String = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, "false")
            objXmlMsg.FuncGetXMLString(objRetStr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = objRetStr(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other two round trips it does not call FnAssignToDataset, so dsFlds is sent as it
    ''' stands, with only evDateTime refreshed.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False) 'Set the envent datetime
            Dim objRetStr() As String = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), "false")
            objXmlMsg.FuncGetXMLString(objRetStr(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = objRetStr(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Splits a "|"-separated task list and either builds script calls or runs each task on the
    ''' server. Example: Value "A|B" with FnName "FnExecuteTasks" returns
    ''' "FnExecuteTasks('A');FnExecuteTasks('B');".
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim strScript As String
            Dim arrTask() As String = Split(Value, "|")
            ' Split always returns at least one element, so an empty Value still gives one pass
            ' with an empty task name.
            Dim Len As Integer = arrTask.Length - 1
            For i As Integer = 0 To Len
                ' With a non-empty FnName nothing runs here and only the script text is returned.
                ' With an empty FnName strScript is never set, so the return is Nothing.
                If FnName <> "" Then strScript = strScript & FnName & "('" & arrTask(i) & "');" Else FnExeCuteServerTasks(arrTask(i))
            Next
            Return strScript
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Does nothing unless the reply left a task name in evTaskName. The name is kept in ViewState,
    ''' sent to the browser as a startup script of FnExecuteTasks calls, run on the server task by
    ''' task, and then AsgnEntColintoStorage is called. The declared String result is never
    ''' assigned, so it returns Nothing.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' ViewState returns Object and the comparison is late-bound, so a missing entry
            ' (Nothing) compares equal to "" and is skipped like an empty name.
            If ViewState("ScrTaskName") <> "" Then
                Dim strScr As String = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(CStr(ViewState("ScrTaskName")), "FnExecuteTasks") & "</SCRIPT>"
                ' Page.RegisterStartupScript keeps only the first script for a given key in a
                ' request, so the separate "DefaultExecuteTask" key keeps a task script registered
                ' with IsFromPB = True from being dropped by an earlier "ExecuteTask" script in
                ' the same request, or the reverse.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", strScr)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScr)
                End If
                ' The server-side run happens now, during this request, while the registered
                ' script runs only in the browser once the response is rendered, so server tasks
                ' always finish before the client ones start.
                FnSplitTaskGrp(CStr(ViewState("ScrTaskName")), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

End Class
