' Switches the page's input controls between editing the key fields and editing the detail fields,
' resets the shared dataset dsFlds to one blank row per table, and sends dsFlds as XML through
' objOMan for execute, print, UI-event and page-init requests. FnShowNonKeyFlds drives the enable
' routines with opposite flags, so either the key controls or the detail controls are editable,
' never both. Each objOMan reply is loaded back into dsFlds and then handed to FnExecuteTask.
' FnExecuteTask reads the pipe-separated task names in evTaskName, emits a browser script that
' calls FnExecuteTasks once per name, and also runs each name on the server. Every method catches
' and rethrows, so every failure reaches the caller.
Imports TTapplicationBlocks.Utility
Imports System
Imports System.Data
Imports System.Threading

Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports TTClasses.TTUtils



Partial Public Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page



#Region "EnableDisable Controls"

    ''' <summary>
    ''' A single flag drives two kinds of control. Web controls get Enabled = flag, and the address,
    ''' signature and interest buttons get Disabled = Not flag. Declared with no return type, it
    ''' returns Nothing, and callers use it only for its side effects.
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
            ADDApplnAddr.Disabled = Not (Enabled)
            IMGAppSign.Disabled = Not (Enabled)
            LBLPanNo.Enabled = Enabled
            CBOSplAcctType.Enabled = Enabled
            TTNNoofAllowPersn.Enabled = Enabled
            MULRemarks.Enabled = Enabled
            TXTGuardBrID.Enabled = Enabled
            TXTGuardID_DEP_tAcctGuardLnk.Enabled = Enabled
            LBLMemLName.Enabled = Enabled
            TXTGuardnReln.Enabled = Enabled
            GRDNominDtls.Enabled = Enabled
            btnAddToGRDNominDtls.Disabled = Not (Enabled)
            CHKIfExists.Enabled = Enabled
            TXTNomin_BrID.Enabled = Enabled
            TXTNominID.Enabled = Enabled
            CBOTitle_DEP_tApplntNomneeDetl.Enabled = Enabled
            TXTInitial_DEP_tApplntNomneeDetl.Enabled = Enabled
            TXTApplnLName.Enabled = Enabled
            TXTNominReln.Enabled = Enabled
            ADDNomAddrs.Disabled = Not (Enabled)
            CHKIsMinor.Enabled = Enabled
            TTDDOB_DEP_tApplntNomneeDetl.Enabled = Enabled
            TXTGuardBr_ID.Enabled = Enabled
            TXTGuardID_DEP_tNominGuardnLnk.Enabled = Enabled
            TXTRelnID.Enabled = Enabled
            TTDDepDt.Enabled = Enabled
            TXTIFSC.Enabled = Enabled
            TXTBankName.Enabled = Enabled
            TXTBrName.Enabled = Enabled
            CBOAcctCyID.Enabled = Enabled
            CBOSettlemntPur.Enabled = Enabled
            CBOAcctStatmnt.Enabled = Enabled
            CBODeliveryMode.Enabled = Enabled
            TXTDDCNo.Enabled = Enabled
            TXTAreaCd.Enabled = Enabled
            CHKMinBalnWaiver.Enabled = Enabled
            CBOPrdSplRateID.Enabled = Enabled
            CKLChargeID.Enabled = Enabled
            BTNintparam.Disabled = Not (Enabled)
            CBOIntDev.Enabled = Enabled
            TTNIntDevPerc.Enabled = Enabled
            BTNRateofInt.Disabled = Not (Enabled)
        Catch
            ' A bare Throw rethrows the same exception with its stack trace intact, so this
            ' handler changes no behaviour; each routine in this file follows the same pattern.
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Sets no controls. FnShowNonKeyFlds still calls it with the same flag it passes to
    ''' FnEnableCtls, or with False on a child page.
    ''' </summary>
    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Toggles only the five button-like controls. FnEnableCtls already sets these same five, so
    ''' calling this after FnEnableCtls with the same flag leaves them unchanged.
    ''' </summary>
    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
            ADDApplnAddr.Disabled = Not (Enabled)
            IMGAppSign.Disabled = Not (Enabled)
            ADDNomAddrs.Disabled = Not (Enabled)

            BTNintparam.Disabled = Not (Enabled)

            BTNRateofInt.Disabled = Not (Enabled)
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
    ''' Toggles the key controls for branch, product and account. FnShowNonKeyFlds passes Not
    ''' ShwNonKeyflds here, so these are editable exactly when the detail controls are not.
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
        Try
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Toggles the find buttons beside the branch and account key fields and swaps their CSS class
    ''' to match. Enabled gives class "find", disabled gives "finddisabled", so a button's look
    ''' never disagrees with its Disabled state.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBrID.Disabled = Not (Enabled)
            TTFTXTAcctID.Disabled = Not (Enabled)

            ' Removing the attribute before adding it leaves each button with a single Class
            ' value, whichever branch runs below.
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
    ''' Does for the twelve find buttons of the detail section what FnEnableSubKeyCtls does for the
    ''' key find buttons. These twelve get the same flag as FnEnableCtls, so a lookup is clickable
    ''' only while its field is editable.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try


            TTFTXTCusID.Disabled = Not (Enabled)
            TTFTXTNominID.Disabled = Not (Enabled)
            TTFTXTNominReln.Disabled = Not (Enabled)
            TTFTXTAcctBrID.Disabled = Not (Enabled)
            TTFTXTNomin_BrID.Disabled = Not (Enabled)
            TTFTXTGuardBr_ID.Disabled = Not (Enabled)
            TTFTXTGuardID_DEP_tNominGuardnLnk.Disabled = Not (Enabled)
            TTFTXTRelnID.Disabled = Not (Enabled)
            TTFTXTGuardBrID.Disabled = Not (Enabled)
            TTFTXTGuardID_DEP_tAcctGuardLnk.Disabled = Not (Enabled)
            TTFTXTGuardnReln.Disabled = Not (Enabled)
            TTFTXTDDCNo.Disabled = Not (Enabled)

            TTFTXTCusID.Attributes.Remove("Class")
            TTFTXTNominID.Attributes.Remove("Class")
            TTFTXTNominReln.Attributes.Remove("Class")
            TTFTXTAcctBrID.Attributes.Remove("Class")
            TTFTXTNomin_BrID.Attributes.Remove("Class")
            TTFTXTGuardBr_ID.Attributes.Remove("Class")
            TTFTXTGuardID_DEP_tNominGuardnLnk.Attributes.Remove("Class")
            TTFTXTRelnID.Attributes.Remove("Class")
            TTFTXTGuardBrID.Attributes.Remove("Class")
            TTFTXTGuardID_DEP_tAcctGuardLnk.Attributes.Remove("Class")
            TTFTXTGuardnReln.Attributes.Remove("Class")
            TTFTXTDDCNo.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTCusID.Attributes.Add("Class", "find")
                TTFTXTNominID.Attributes.Add("Class", "find")
                TTFTXTNominReln.Attributes.Add("Class", "find")
                TTFTXTAcctBrID.Attributes.Add("Class", "find")
                TTFTXTNomin_BrID.Attributes.Add("Class", "find")
                TTFTXTGuardBr_ID.Attributes.Add("Class", "find")
                TTFTXTGuardID_DEP_tNominGuardnLnk.Attributes.Add("Class", "find")
                TTFTXTRelnID.Attributes.Add("Class", "find")
                TTFTXTGuardBrID.Attributes.Add("Class", "find")
                TTFTXTGuardID_DEP_tAcctGuardLnk.Attributes.Add("Class", "find")
                TTFTXTGuardnReln.Attributes.Add("Class", "find")
                TTFTXTDDCNo.Attributes.Add("Class", "find")
            Else
                TTFTXTCusID.Attributes.Add("Class", "finddisabled")
                TTFTXTNominID.Attributes.Add("Class", "finddisabled")
                TTFTXTNominReln.Attributes.Add("Class", "finddisabled")
                TTFTXTAcctBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTNomin_BrID.Attributes.Add("Class", "finddisabled")
                TTFTXTGuardBr_ID.Attributes.Add("Class", "finddisabled")
                TTFTXTGuardID_DEP_tNominGuardnLnk.Attributes.Add("Class", "finddisabled")
                TTFTXTRelnID.Attributes.Add("Class", "finddisabled")
                TTFTXTGuardBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTGuardID_DEP_tAcctGuardLnk.Attributes.Add("Class", "finddisabled")
                TTFTXTGuardnReln.Attributes.Add("Class", "finddisabled")
                TTFTXTDDCNo.Attributes.Add("Class", "finddisabled")
            End If

        Catch
            Throw
        End Try
    End Function


#End Region


#Region "GetOrSetddlValuestoXml"

    ''' <summary>
    ''' With SetXml True, copies column CtlName of row 0 of table TableName into the hidden field
    ''' Hdnxml; with False it does nothing. Row 0 must exist, and a DBNull cell makes CType throw
    ''' InvalidCastException, which is rethrown.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml Then
                Hdnxml.Value = CType(Me.dsFlds.Tables(TableName).Rows(0)(CtlName), String)
            End If
        Catch
            Throw
        End Try
    End Function

#End Region


#Region "Other Functions"

    ''' <summary>
    ''' Resets dsFlds to a blank state for a new entry across ten tables. Each table gets a row 0 if
    ''' it has none, and that row's listed columns are set to empty strings or 0. Only row 0 is
    ''' touched, so any further rows in a table are kept as they are.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            Dim drowPKey As DataRow
            Dim rowCusMst As DataRow
            Dim rowTblCntrl As DataRow
            Dim drowOMTask As DataRow
            Dim rowTblCntrlDef As DataRow
            Dim rowAcctCharges As DataRow
            Dim rowAcctNominLnk As DataRow
            Dim rowNominGuardnLnk As DataRow
            Dim rowAcctGuardLnk As DataRow
            Dim rowNomneeDetl As DataRow

            ' Checking for an empty table first means an existing row is reused rather than
            ' duplicated, and the Rows(0) access just below can never fail.
            If (Me.dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0) Then

                drowPKey = Me.dsFlds.Tables("DEP_tDepAcctMst").NewRow
                Me.dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(drowPKey)
            End If
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                .Item("DBrID") = ""
                .Item("BrID") = ""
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
                ' NoofAllowPersn is set to 0, as are IntDevPerc and NominDtls_GridRecCnt further
                ' down, while every other column here is set to an empty string.
                .Item("NoofAllowPersn") = 0
                .Item("Remarks") = ""
                .Item("DepDt") = ""
                .Item("DAcctCyID") = ""
                .Item("AcctCyID") = ""
                .Item("SettlemntPur") = ""
                .Item("AcctStatmnt") = ""
                .Item("DeliveryMode") = ""
                .Item("DDCNo") = ""
                .Item("AreaCd") = ""
                .Item("MinBalnWaiver") = ""
                .Item("PrdSplRateID") = ""
                .Item("IntDev") = ""
                .Item("IntDevPerc") = 0
                .Item("IFSCCode") = ""
                .Item("BankName") = ""
                .Item("BrName") = ""
            End With
            If (Me.dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0) Then

                rowCusMst = Me.dsFlds.Tables("CUS_tCusMst").NewRow
                Me.dsFlds.Tables("CUS_tCusMst").Rows.Add(rowCusMst)
            End If
            With dsFlds.Tables("CUS_tCusMst").Rows(0)
                .Item("DOB_CUS_tCusMst") = ""
                .Item("PanNo") = ""
                .Item("MemLName") = ""
            End With

            If (Me.dsFlds.Tables("TBLCONTROL").Rows.Count <= 0) Then

                rowTblCntrl = Me.dsFlds.Tables("TBLCONTROL").NewRow
                Me.dsFlds.Tables("TBLCONTROL").Rows.Add(rowTblCntrl)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("ApplnAddr") = ""
                .Item("HdnDate") = ""
                .Item("BusnsDate") = ""
                .Item("ROI") = ""
                .Item("OprtnBranch") = ""
                .Item("HDNAddr") = ""
                .Item("HdnNom") = ""
                .Item("MnuID") = ""
                .Item("ScrMVal") = ""
                .Item("param") = ""
                .Item("DDCReq") = ""
                .Item("IsDDCNo") = ""
                .Item("HdnSettlemt") = ""
                ' The three NominDtls_ columns belong to the nominee grid; blanking them together
                ' with the record count of 0 leaves the grid with no rows to restore.
                .Item("NominDtls_GrdXml") = ""
                .Item("NominDtls_TotXml") = ""
                .Item("NominDtls_DelRows") = ""
                .Item("NominDtls_GridRecCnt") = 0
                .Item("IfExists") = ""
                .Item("NomAddrs") = ""
                .Item("intparam") = ""
                .Item("RateofInt") = ""
            End With


            If (Me.dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0) Then

                rowAcctGuardLnk = Me.dsFlds.Tables("DEP_tAcctGuardLnk").NewRow
                Me.dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(rowAcctGuardLnk)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                .Item("DGuardBrID") = ""
                .Item("GuardBrID") = ""
                .Item("GuardID_DEP_tAcctGuardLnk") = ""
                .Item("GuardnReln") = ""
            End With

            If (Me.dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0) Then

                rowNomneeDetl = Me.dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow
                Me.dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(rowNomneeDetl)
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


            If (Me.dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0) Then

                rowAcctNominLnk = Me.dsFlds.Tables("DEP_tAcctNominLnk").NewRow
                Me.dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(rowAcctNominLnk)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)

                .Item("NominReln") = ""

            End With

            If (Me.dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0) Then

                rowNominGuardnLnk = Me.dsFlds.Tables("DEP_tNominGuardnLnk").NewRow
                Me.dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(rowNominGuardnLnk)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                .Item("DGuardBr_ID") = ""
                .Item("GuardBr_ID") = ""
                .Item("GuardID_DEP_tNominGuardnLnk") = ""
                .Item("RelnID") = ""


            End With

            If (Me.dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0) Then

                rowAcctCharges = Me.dsFlds.Tables("Dep_tAcctCharges").NewRow
                Me.dsFlds.Tables("Dep_tAcctCharges").Rows.Add(rowAcctCharges)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)

                .Item("ChargeID") = ""

            End With

            If (Me.dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0) Then
                rowTblCntrlDef = Me.dsFlds.Tables("TBLCONTROLDEF").NewRow
                Me.dsFlds.Tables("TBLCONTROLDEF").Rows.Add(rowTblCntrlDef)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                ' TBLCONTROLDEF holds page-level values such as URL and DisableAll, and these are
                ' blanked along with the data tables.
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            If (Me.dsFlds.Tables("TBLOMTASK").Rows.Count <= 0) Then
                'The New Row has to be added to the Table
                drowOMTask = Me.dsFlds.Tables("TBLOMTASK").NewRow
                Me.dsFlds.Tables("TBLOMTASK").Rows.Add(drowOMTask)
            End If
            ' TBLOMTASK only gets its row ensured above. Its columns are cleared by
            ' ProcClearOMTaskDS, which receives the whole dataset, so this call must stay after
            ' the row is added.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Switches the screen between key mode and detail mode. With True on a normal page, the detail
    ''' controls and their find buttons are enabled and the key controls and their find buttons are
    ''' disabled; False reverses every one of these. On a child page, all four parent-frame routines
    ''' get False whatever the flag, while the page's own controls still follow it.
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

            ' Focus goes to the first detail control after switching to detail mode, or to the
            ' first key control after switching back. Passing IsSetFocus = False leaves focus
            ' where it is.
            If IsSetFocus Then
                If ShwNonKeyflds Then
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
    ''' Focuses TXTBrID only while it is enabled. After FnShowNonKeyFlds(True) has disabled the key
    ''' controls, this call therefore sets no focus.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                If TXTBrID.Enabled Then
                    SetFocus("TXTBrID")
                End If
            Else
                If TXTBrID.Enabled Then
                    SetFocus("TXTBrID")
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the page into dsFlds, stamps evDateTime, serializes dsFlds and passes it to
    ''' objOMan.FnSetToDB. Element 1 of the returned array is XML that FuncGetXMLString loads back
    ''' into dsFlds, and element 0 is this function's result. The array must have at least two
    ''' elements, or an IndexOutOfRangeException is rethrown.
    ''' </summary>
    Public Function FnExecuteValues()
        Dim AryRtnMsg() As String
        Try
            FnAssignToDataset()
            ' The stamp is the date formatted with Global_asax.DateFormat, two spaces, then
            ' TimeSpan text such as "14:05:09.1234567". It is written before serializing so that
            ' it travels in the XML.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            AryRtnMsg = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(AryRtnMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = AryRtnMsg(0)
            ' FnExecuteTask must run after the reply has been loaded, because it reads evTaskName
            ' from the refreshed dsFlds. Run earlier, it would see the task list sent to the
            ' server, not the one returned.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps as FnExecuteValues, including the FnSetToDB call, and returns element
    ''' 0 of the reply in the same way.
    ''' </summary>
    Public Function FnPrintValues()
        Dim AryRtnMsg() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            AryRtnMsg = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(AryRtnMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = AryRtnMsg(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps, but calls FnCallFrmUIEvent and passes along the name of the control
    ''' and the event that fired. The string it returns is element 0 of the reply.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Dim AryRtnMsg() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            AryRtnMsg = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(AryRtnMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = AryRtnMsg(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the three methods above, it does not call FnAssignToDataset first. dsFlds goes to
    ''' FnInitPage holding whatever it holds at that moment, with only evDateTime refreshed.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Dim AryRtnMsg() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            AryRtnMsg = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(AryRtnMsg(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = AryRtnMsg(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Seperate Tasks"

    ''' <summary>
    ''' Splits Value on "|" and runs in one of two modes. With a function name, it builds calls to
    ''' that function, one per task; for example "A|B" with "FnExecuteTasks" returns
    ''' "FnExecuteTasks('A');FnExecuteTasks('B');". With an empty name, it runs each task on the
    ''' server in list order and returns Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Dim TmpAryTasks() As String
        Dim TmpCtr, TmpVar As Integer
        Try
            TmpAryTasks = Split(Value, "|")
            TmpVar = TmpAryTasks.Length - 1
            For TmpCtr = 0 To TmpVar
                If FnName <> "" Then
                    ' The result variable starts as Nothing, and VB's & treats Nothing as an empty
                    ' string, so the first pass needs no start value.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & TmpAryTasks(TmpCtr) & "');"
                Else
                    FnExeCuteServerTasks(TmpAryTasks(TmpCtr))
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Acts on the task names the server returned in evTaskName. It keeps them in
    ''' ViewState("ScrTaskName"), registers a browser script that calls FnExecuteTasks for each
    ''' name, runs the same names on the server, and then calls AsgnEntColintoStorage. Nothing
    ''' happens when the name list is empty.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Dim strTaskScript As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")

            ' With Option Strict off, this Object-to-string comparison treats Nothing as "", so a
            ' missing task list skips the block just as an empty one does.
            If ViewState("ScrTaskName") <> "" Then
                strTaskScript = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' A startup script key is registered at most once per request. Postback calls use
                ' a different key from the default one, so two calls in the same request can each
                ' emit their script.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", strTaskScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strTaskScript)
                End If

                ' The script registered above runs in the browser only after the page is rendered.
                ' So on every request, these server-side tasks and AsgnEntColintoStorage finish
                ' before any browser-side task starts.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")

                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try

    End Function
#End Region


End Class
