Imports System
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.SessionState
Imports System.Data.SqlClient
Imports OM_DEPOSITS.DEPOSITS_OM
Imports WELNONOFRW.FRW.TTException
Imports WELNONOFRW.FRW.TTXMLMessage
Partial Public Class UL_SBInstCreation_View
    Inherits System.Web.UI.Page

#Region "Page Specific Methods"

    ''' <summary>
    ''' Copies the key fields, the account type and the charges into the session, with the parent
    ''' page action: the first letter of the tag kept in ViewState, else of evOprtnTag; "G" is kept as "N".
    ''' </summary>
    Function FnAsgnSessionVar()
        ' FnRetSessionVar later reads ParentPgAction back, so this must run first within the same
        ' session. The other four keys are plain copies of what the controls show at call time,
        ' and nothing here checks them for content.
        Try
            ' Text is already a String, so ToString changes nothing. The value is stored exactly
            ' as shown, including any surrounding spaces.
            Session("BrID") = TXTBrID.Text.ToString
            ' CBOAccType needs a selected item. With none, SelectedItem is Nothing, reading Value
            ' throws, and the session keys after this line are left unset for this call.
            Session("AccType") = CBOAccType.SelectedItem.Value.ToString
            Session("PrdID") = LBLPrdID.Text.ToString
            Session("AcctID") = TXTAcctID.Text.ToString
            ' The charges are stored as the single value FnGetFromChkLst returns for CKLChargeID.
            ' FnAssignToDataset uses the same helper for Dep_tAcctCharges, so the session and the
            ' dataset carry the charges in the same form.
            Session("ChargeID") = FnGetFromChkLst(CKLChargeID)
            ' Comparing with = Nothing also treats an empty string as Nothing, so a blank tag kept
            ' in ViewState falls through to evOprtnTag just as a missing one does.
            If Not ViewState("OprtnTagTemp") = Nothing Then
                ' Left with a length of 1 takes the first character. A tag such as "GX" makes the
                ' parent action "N", while "EX" makes it "E".
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                ' evOprtnTag is read twice, once for the test and once for the value. Nothing
                ' changes the dataset between the two reads, so both see the same tag. An empty
                ' tag gives an empty action, because Left of an empty string is empty.
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If
        Catch
            ' Catch with a bare Throw adds no handling. Every method in this file uses this
            ' pattern, so any failure inside reaches its caller as if there were no Try at all.
            Throw
        End Try
    End Function

    ''' <summary>A view screen (StrScrType "V") takes the tag "V", any other the parent page's action.</summary>
    Function FnRetSessionVar()
        Try
            ' The view check uses the field StrScrType and not the session, so a view screen
            ' ignores any parent action stored earlier.
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ' This reads back the single letter FnAsgnSessionVar stored, so the two must be
                ' called in that order within the session.
                ToolTxt.Value = Session("ParentPgAction")
            End If
            ' The chosen tag goes into evOprtnTag before FnAssignToDataset copies the controls.
            ' The next business call therefore carries both the restored tag and the current
            ' entries.
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sends the page to objOMan.FnSetToDB and applies the reply. The steps run in the same order
    ''' FnExecuteValues documents: controls into dsFlds, stamp, request, read-back of element 1,
    ''' then tasks. The result is element 0 of the reply.
    ''' </summary>
    Function FnSaveValues()
        Try
            FnAssignToDataset()
            ' The stamp is written after the controls are copied and just before the request is
            ' serialised, so the time sent is when this request was built.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrdata As String()
            ' The reply array is read only at indices 0 and 1, so it must have at least two
            ' elements. With fewer, the read-back on the next line throws before any result is
            ' set.
            arrdata = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrdata(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ' Assigning to the function name sets the result without leaving the function.
            ' FnExecuteTask still runs, and the message is returned after it.
            FnSaveValues = arrdata(0)
            ' False makes FnExecuteTask register its script under the "ExecuteTask" key.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps as FnSaveValues, but the request goes to FnFetchFrmDB. After the
    ''' read-back, dsFlds holds what the fetch returned and not the entries that were sent. This
    ''' method writes nothing back to the controls.
    ''' </summary>
    Function FnRetValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrdata As String()
            ' Only the objOMan method differs from FnSaveValues. The request XML and the read-back
            ' are built the same way, from ColnEntVar and dsFlds.
            arrdata = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrdata(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = arrdata(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Issues exactly the same FnFetchFrmDB request as FnRetValues. The call takes only the
    ''' serialised dataset and blnAllowOverride, so any difference in what comes back must come from
    ''' values already in dsFlds or ColnEntVar, such as evOprtnTag.
    ''' </summary>
    Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrdata As String()
            arrdata = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrdata(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = arrdata(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Another FnFetchFrmDB request, identical in steps to FnRetValues and FnGetUnauthorised. Which
    ''' records come back depends on what dsFlds and ColnEntVar carry at call time.
    ''' </summary>
    Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrdata As String()
            arrdata = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrdata(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = arrdata(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same as FnGetHistoryValues in every step. The return value is element 0 of the reply, and
    ''' afterwards dsFlds holds element 1.
    ''' </summary>
    Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrdata As String()
            arrdata = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrdata(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = arrdata(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Deletes through objOMan.FnDeleteFrmDB, then reads element 1 of the reply back into dsFlds
    ''' like the other calls. After a delete, the dataset holds what the business layer returned
    ''' rather than the entries that were sent.
    ''' </summary>
    Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrdata As String()
            ' The request carries the key values FnAssignToDataset has just copied from TXTBrID,
            ' LBLPrdID and TXTAcctID, as they stand at call time.
            arrdata = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrdata(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = arrdata(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Session(SCR + "CALLED") = SCR ~ E ~ parent toolbar action ~ branch ~ product ~ account
    ''' (~ the GetIt separator, six parts, none after the account).
    ''' </summary>
    Function ProcAsgnKeyFldValToSes()
        ' Nothing is returned. The only result is the session entry, keyed by the screen ID with
        ' "CALLED" appended.
        Try
            Dim StrScrId As String
            ' The screen ID is what FnRetPageHdnVal returns for position 2 of HdnPageQryStrVal. It
            ' names both the entry written here and the PrntTlBarAXN entry read below.
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' Take screen ID "S1", action "M", branch "01", product "SB", account "123" and a
            ' separator of "~". These give "S1~E~M~01~SB~123". The first assignment replaces any
            ' earlier value, and the following ones append.
            Session(StrScrId + "CALLED") = StrScrId + StrSeperator
            Session(StrScrId + "CALLED") += "E" + StrSeperator
            ' If the session has no PrntTlBarAXN entry for this screen, Nothing joins as an empty
            ' string, so the parts keep their positions: "S1~E~~01~SB~123".
            Session(StrScrId + "CALLED") += Session(StrScrId + "PrntTlBarAXN") + StrSeperator
            Session(StrScrId + "CALLED") += TXTBrID.Text.ToString + StrSeperator
            Session(StrScrId + "CALLED") += LBLPrdID.Text.ToString + StrSeperator
            Session(StrScrId + "CALLED") += TXTAcctID.Text.ToString
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A fresh dataset "DETAIL" of one-row tables with the columns FnRetriveFromDs reads and
    ''' FnClearDataset clears. All String but the grid's record count, as FnClearDataset writes "".
    ''' </summary>
    Function FnInitDataset()
        Try
            ' A new DataSet replaces dsFlds outright, so whatever an earlier reply read into it is
            ' dropped. The name "DETAIL" matches the root element FnXMLforCaption also uses.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            ' Each row pairs a table name with its comma-separated columns. These names must match
            ' the ones FnAssignToDataset, FnClearDataset and FnGetOrSetAddDet index, or those
            ' lookups throw at run time.
            Dim tables As String(,) = {
                {"DEP_tDepAcctMst", "DBrID,BrID,PrdID,DAcctID,AcctID,AltID,AccType,DAcctBrID,AcctBrID,CusID,ApplntLName,AcctLvlAddr,SplAcctType,NoofAllowPersn,Remarks,DepDt,DAcctCyID,AcctCyID,SettlemntPur,AcctStatmnt,DeliveryMode,DDCNo,AreaCd,MinBalnWaiver,PrdSplRateID,IntDev,IntDevPerc"},
                {"CUS_tCusMst", "DOB_CUS_tCusMst,PanNo,MemLName"},
                {"TBLCONTROL", "ApplnAddr,HdnDate,param,ROI,HDNAddr,HdnNom,OprtnBranch,NominDtls_GrdXml,NominDtls_TotXml,NominDtls_DelRows,NominDtls_GridRecCnt,IfExists,NomAddrs,intparam,RateofInt"},
                {"DEP_tAcctGuardLnk", "DGuardBrID,GuardBrID,GuardID_DEP_tAcctGuardLnk,GuardnReln"},
                {"DEP_tApplntNomneeDetl", "Nomin_BrID,NominID,Title_DEP_tApplntNomneeDetl,Initial_DEP_tApplntNomneeDetl,ApplnLName,IsMinor,DOB_DEP_tApplntNomneeDetl"},
                {"DEP_tAcctNominLnk", "NominReln"},
                {"DEP_tNominGuardnLnk", "DGuardBr_ID,GuardBr_ID,GuardID_DEP_tNominGuardnLnk,RelnID"},
                {"Dep_tAcctCharges", "ChargeID"},
                {"TBLCONTROLDEF", "HDU_PK_ID,URL,DynTlBrChange,DisableAll"},
                {"TBLOMTASK", "CTLID,ENABLE,VISIBLE,READONLY,ROWHIDE,CLEARCTL,FOCUSTOCTRL"}}
            ' GetLength(0) counts the rows of the two-column array. There are ten here, so the
            ' loop adds ten tables.
            For i As Integer = 0 To tables.GetLength(0) - 1
                ' Tables.Add with a name creates the table inside dsFlds and returns it, so dt is
                ' the table just added.
                Dim dt As DataTable = dsFlds.Tables.Add(tables(i, 0))
                ' The row is added before any column. Columns added afterwards still appear in
                ' that row, holding DBNull until a value is written.
                dt.Rows.Add(dt.NewRow())
                ' Split keeps every character between commas, so a space after a comma would
                ' become part of the column name.
                For Each col As String In tables(i, 1).Split(","c)
                    dt.Columns.Add(col, If(col = "NominDtls_GridRecCnt", GetType(System.Int32), GetType(System.String)))
                Next
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>Row 0 of each table from the controls: the inverse of FnRetriveFromDs.</summary>
    Function FnAssignToDataset()
        Try
            ' Any table with no rows gets one blank row, so every Rows(0) below exists. Tables
            ' that already have rows keep them, and only row 0 is written.
            For Each dt As DataTable In dsFlds.Tables
                If dt.Rows.Count <= 0 Then dt.Rows.Add(dt.NewRow())
            Next
            ' Each block copies controls into row 0 of one table. A table name missing from dsFlds
            ' makes Tables return Nothing and the With block throw, so dsFlds must already hold
            ' the tables FnInitDataset builds.
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                ' Each D-prefixed column is filled from the control with the same D-prefixed name,
                ' next to the column without the prefix.
                .Item("DBrID") = DTXTBrID.Text.ToString
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("PrdID") = LBLPrdID.Text.ToString
                .Item("DAcctID") = DTXTAcctID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("AltID") = VLBAltID.Text.ToString
                ' Each CBO list must have a selected item. With none, SelectedItem is Nothing,
                ' Value throws, and the columns after it are not written.
                .Item("AccType") = CBOAccType.SelectedItem.Value.ToString
                .Item("DAcctBrID") = DVLBAcctBrID.Text.ToString
                .Item("AcctBrID") = VLBAcctBrID.Text.ToString
                .Item("CusID") = VLBCusID.Text.ToString
                .Item("ApplntLName") = VLBApplntLName.Text.ToString
                ' Check boxes go through FnRtnBlnValue, and whatever it returns lands in a String
                ' column. FnClearDataset resets these columns to an empty string.
                .Item("AcctLvlAddr") = FnRtnBlnValue(CHKAcctLvlAddr)
                .Item("SplAcctType") = CBOSplAcctType.SelectedItem.Value.ToString
                .Item("NoofAllowPersn") = VLBNoofAllowPersn.Text.ToString
                ' Remarks is the only value passed through objEncoder.Encode, so the dataset holds
                ' the encoded text and not exactly what the user typed.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString)
                .Item("DepDt") = VLBDepDt.Text.ToString
                .Item("DAcctCyID") = DVLBAcctCyID.Text.ToString
                .Item("AcctCyID") = VLBAcctCyID.Text.ToString
                .Item("SettlemntPur") = CBOSettlemntPur.SelectedItem.Value.ToString
                .Item("AcctStatmnt") = CBOAcctStatmnt.SelectedItem.Value.ToString
                .Item("DeliveryMode") = CBODeliveryMode.SelectedItem.Value.ToString
                .Item("DDCNo") = VLBDDCNo.Text.ToString
                .Item("AreaCd") = VLBAreaCd.Text.ToString
                .Item("MinBalnWaiver") = FnRtnBlnValue(CHKMinBalnWaiver)
                .Item("PrdSplRateID") = CBOPrdSplRateID.SelectedItem.Value.ToString
                .Item("IntDev") = CBOIntDev.SelectedItem.Value.ToString
                .Item("IntDevPerc") = VLBIntDevPerc.Text.ToString
            End With
            With dsFlds.Tables("CUS_tCusMst").Rows(0)
                .Item("DOB_CUS_tCusMst") = VLBDOB_CUS_tCusMst.Text.ToString
                .Item("PanNo") = VLBPanNo.Text.ToString
                .Item("MemLName") = VLBMemLName.Text.ToString
            End With
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                ' TBLCONTROL takes the hidden fields. The control names do not always match the
                ' columns: HDNApplicantAdd feeds ApplnAddr, and HDNNomAddr feeds NomAddrs.
                .Item("ApplnAddr") = HDNApplicantAdd.Value.ToString
                .Item("HdnDate") = HDNHdnDate.Value.ToString
                .Item("param") = HDNparam.Value.ToString
                .Item("ROI") = HDNROI.Value.ToString
                .Item("HDNAddr") = HDNHDNAddr.Value.ToString
                .Item("HdnNom") = HDNHdnNom.Value.ToString
                .Item("OprtnBranch") = HDNOprtnBranch.Value.ToString
                ' The nominee grid supplies four values. GetRecCnt goes into the only Int32
                ' column, so its result must convert to an integer or the assignment throws.
                .Item("NominDtls_GrdXml") = GRDNominDtls.GetGridXml
                .Item("NominDtls_TotXml") = GRDNominDtls.GetTotXml
                .Item("NominDtls_DelRows") = GRDNominDtls.GetDelRows
                .Item("NominDtls_GridRecCnt") = GRDNominDtls.GetRecCnt
                .Item("IfExists") = HDNIfExists.Value.ToString
                .Item("NomAddrs") = HDNNomAddr.Value.ToString
            End With
            ' There are two guardian tables: DEP_tAcctGuardLnk here and DEP_tNominGuardnLnk below.
            ' Their column names differ by an underscore (GuardBrID against GuardBr_ID), so the
            ' two must not be swapped.
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                .Item("DGuardBrID") = DVLBGuardBrID.Text.ToString
                .Item("GuardBrID") = VLBGuardBrID.Text.ToString
                .Item("GuardID_DEP_tAcctGuardLnk") = VLBGuardID_DEP_tAcctGuardLnk.Text.ToString
                .Item("GuardnReln") = VLBGuardnReln.Text.ToString
            End With
            With dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)
                .Item("Nomin_BrID") = VLBNomin_BrID.Text.ToString
                .Item("NominID") = VLBNominID.Text.ToString
                .Item("Title_DEP_tApplntNomneeDetl") = VLBTitle_DEP_tApplntNomneeDetl.Text.ToString
                .Item("Initial_DEP_tApplntNomneeDetl") = VLBInitial_DEP_tApplntNomneeDetl.Text.ToString
                .Item("ApplnLName") = VLBApplnLName.Text.ToString
                .Item("IsMinor") = FnRtnBlnValue(CHKIsMinor)
                .Item("DOB_DEP_tApplntNomneeDetl") = VLBDOB_DEP_tApplntNomneeDetl.Text.ToString
            End With
            dsFlds.Tables("DEP_tAcctNominLnk").Rows(0).Item("NominReln") = VLBNominReln.Text.ToString
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                .Item("DGuardBr_ID") = DVLBGuardBr_ID.Text.ToString
                .Item("GuardBr_ID") = VLBGuardBr_ID.Text.ToString
                .Item("GuardID_DEP_tNominGuardnLnk") = VLBGuardID_DEP_tNominGuardnLnk.Text.ToString
                .Item("RelnID") = VLBRelnID.Text.ToString
            End With
            ' This is the same helper FnAsgnSessionVar uses, so the charge value in the dataset
            ' and in the session have the same form.
            dsFlds.Tables("Dep_tAcctCharges").Rows(0).Item("ChargeID") = FnGetFromChkLst(CKLChargeID)
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With
            ' ProcClearOMTaskDS runs last here too, as in FnClearDataset, after every control
            ' value is in place.
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' FnShowNonKeyFlds calls this with the same flag it gives FnEnableCtls.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            ' Throw with no operand rethrows the same exception with its original stack trace.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies one dataset cell into Hdnxml. TableName picks the table in dsFlds and CtlName the
    ''' column of row 0, so both must exist.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml Then
                ' Only the set direction does anything. With SetXml False, the call changes
                ' nothing. Row 0 must exist, or the index fails.
                Me.Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Blanks row 0 of each table FnInitDataset builds, keeping the tables and their columns, so
    ''' the same dataset can take a new entry. The table and column names here must match
    ''' FnInitDataset exactly.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            Dim DR, DR1, DR2, DR3, DR4, DR5, DR6, DR7, DR8, DR9, DR10, DR11, DR12, DR13, DR14, DR15, DR16, DR17, DR18 As DataRow
            ' A row is added only when the table is empty, so afterwards every table touched here
            ' has at least one row. Only row 0 is reset, and any further rows are kept.
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                ' The row is created and added only when the table is empty. The With block after
                ' it works through Rows(0), so a row added here is the one that gets blanked.
                DR = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(DR)
            End If
            ' The table must exist in dsFlds. Looking up a missing name gives Nothing, and the
            ' With block then fails.
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                .Item("DBrID") = "" 'Deposit Branch ID
                .Item("BrID") = "" 'Branch ID
                .Item("PrdID") = "" 'Product ID
                .Item("DAcctID") = "" 'Deposit Account ID
                .Item("AcctID") = "" 'Account ID
                .Item("AltID") = "" 'Alternate ID
                .Item("AccType") = "" 'Mode of operation
                .Item("DAcctBrID") = "" 'Deposit Account Branch ID
                .Item("AcctBrID") = "" 'Account Branch ID
                .Item("CusID") = "" 'Customer ID
                .Item("ApplntLName") = "" 'Applicant Last Name
                .Item("AcctLvlAddr") = "" 'Account level address
                .Item("SplAcctType") = "" 'Special account type
                .Item("NoofAllowPersn") = "" 'No. of allowable persons
                .Item("Remarks") = "" 'Remarks
                .Item("DepDt") = "" 'Deposit Date
                .Item("DAcctCyID") = "" 'Deposit Account Currency ID
                .Item("AcctCyID") = "" 'Account Currency ID
                .Item("SettlemntPur") = "" 'Settlement Purpose
                .Item("AcctStatmnt") = "" 'Account Statement
                .Item("DeliveryMode") = "" 'Delivery Mode
                .Item("DDCNo") = "" 'DDCNo
                .Item("AreaCd") = "" 'AreaCd
                .Item("MinBalnWaiver") = "" 'Minimum Balance Waiver
                .Item("PrdSplRateID") = "" 'Product Special Rate ID
                .Item("IntDev") = "" 'Interest Deviation
                .Item("IntDevPerc") = "" 'Interest Deviation Percentage
            End With
            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                DR1 = dsFlds.Tables("CUS_tCusMst").NewRow()
                dsFlds.Tables("CUS_tCusMst").Rows.Add(DR1)
            End If
            With dsFlds.Tables("CUS_tCusMst").Rows(0)
                .Item("DOB_CUS_tCusMst") = "" 'DOB/Company Incorporation Date
                .Item("PanNo") = "" 'PAN No.
                .Item("MemLName") = "" 'Member Last Name
            End With
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                DR2 = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(DR2)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("ApplnAddr") = ""
                .Item("HdnDate") = ""
                .Item("param") = ""
                .Item("ROI") = ""
                .Item("HDNAddr") = ""
                .Item("HdnNom") = ""
                .Item("OprtnBranch") = ""
                .Item("NominDtls_GrdXml") = "" 'Grid Xml
                .Item("NominDtls_TotXml") = "" 'Complete Xml
                .Item("NominDtls_DelRows") = "" 'Deleted Rows are maintained here
                ' This is a record count, so it is reset to 0 and not to an empty string like the
                ' other fields.
                .Item("NominDtls_GridRecCnt") = 0 'Keeps count of records in Grid
                .Item("IfExists") = ""
                .Item("NomAddrs") = ""
                ' FnAssignToDataset does not write intparam or RateofInt, so in this file these
                ' two are set only here and by the read-back of a reply.
                .Item("intparam") = ""
                .Item("RateofInt") = ""
            End With
            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                DR3 = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow()
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(DR3)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                .Item("DGuardBrID") = "" 'Deposit Account Guardian Branch ID
                .Item("GuardBrID") = "" 'Guardian Branch ID
                .Item("GuardID_DEP_tAcctGuardLnk") = "" 'Guardian ID
                .Item("GuardnReln") = "" 'Guardian Relationship
            End With
            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                DR4 = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow()
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(DR4)
            End If
            With dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)
                .Item("Nomin_BrID") = "" 'Nominee Branch ID
                .Item("NominID") = "" 'Nominee ID
                .Item("Title_DEP_tApplntNomneeDetl") = "" 'Title
                .Item("Initial_DEP_tApplntNomneeDetl") = "" 'Initial
                .Item("ApplnLName") = "" 'Last Name
                .Item("IsMinor") = "" 'Is Minor
                .Item("DOB_DEP_tApplntNomneeDetl") = "" 'Date of Birth
            End With
            If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
                DR5 = dsFlds.Tables("DEP_tAcctNominLnk").NewRow()
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(DR5)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
                .Item("NominReln") = "" 'Nominee Relationship
            End With
            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                DR6 = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow()
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(DR6)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                .Item("DGuardBr_ID") = "" 'Deposit Guardian Branch ID
                .Item("GuardBr_ID") = "" 'Guardian Branch ID
                .Item("GuardID_DEP_tNominGuardnLnk") = "" 'Guardian ID
                .Item("RelnID") = "" 'Relationship ID
            End With
            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                DR7 = dsFlds.Tables("Dep_tAcctCharges").NewRow()
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(DR7)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)
                .Item("ChargeID") = "" 'ChargeID
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                DR8 = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(DR8)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            ' TBLOMTASK only gets its row here. Its fields are reset by ProcClearOMTaskDS.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                DR9 = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(DR9)
            End If
            ' By this point every table has at least one row, so TBLOMTASK row 0 exists when
            ' ProcClearOMTaskDS runs.
            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The result is never assigned, so the call returns Nothing. Callers use it only for its
    ''' effect on the control groups and on focus. With IsSetFocus False, focus stays where it is.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True) As Object
        Try
            ' On a child page, every parent-form control is disabled whatever ShwNonKeyflds says.
            ' Otherwise parent and page follow the same rule.
            If IsChildPage = True Then
                Call FnEnableParentFrmCtls(False)
                Call FnEnableParentFrmSubCtls(False)
                Call FnEnableParentFrmKeyCtls(False)
                Call FnEnableParentFrmSubKeyCtls(False)
            Else
                Call FnEnableParentFrmCtls(ShwNonKeyflds)
                Call FnEnableParentFrmSubCtls(ShwNonKeyflds)
                Call FnEnableParentFrmKeyCtls(Not (ShwNonKeyflds))
                Call FnEnableParentFrmSubKeyCtls(Not (ShwNonKeyflds))
            End If
            ' Key and non-key controls always get opposite states, so only one group is editable
            ' at a time.
            Call FnEnableCtls(ShwNonKeyflds)
            Call FnEnableSubCtls(ShwNonKeyflds)
            Call FnEnableKeyCtls(Not (ShwNonKeyflds))
            Call FnEnableSubKeyCtls(Not (ShwNonKeyflds))
            ' Focus goes to the first control of whichever group was just enabled.
            If IsSetFocus = True Then
                If ShwNonKeyflds = True Then
                    Call FnFocusToFirstCtl()
                Else
                    Call FnFocusToFirstKCtl()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Child and standalone pages get the same focus rule here. FnShowNonKeyFlds calls this when
    ''' the key fields are the group just enabled.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage = True Then
                ' Focus is set only when TXTBrID is enabled, so a disabled key field never takes
                ' focus.
                If TXTBrID.Enabled = True Then SetFocus("TXTBrID")
            Else
                If TXTBrID.Enabled = True Then SetFocus("TXTBrID")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnExecuteValues()
        Try
            Dim arrMessages() As String
            ' Page entries are copied into dsFlds first, because FuncSetXMLString serialises the
            ' dataset and not the controls.
            FnAssignToDataset()
            ' The stamp is the date in Global_asax.DateFormat, two spaces, then the time of day.
            ' For example, a time of 14:05:09.1234567 adds "14:05:09.1234567".
            Call Me.FnChangeColValues("evDateTime", Format(System.DateTime.Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            ' blnAllowOverride goes to FnSetToDB as a Boolean. FnCallFrmUIEvent and FnInitPage get
            ' it as the string "True" or "False".
            arrMessages = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' The reply's element 1 is read back into dsFlds, replacing the page entries with what
            ' the business layer returned. Element 0 is the message passed back to the caller.
            objXmlMsg.FuncGetXMLString(arrMessages(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = arrMessages(0)
            ' This must follow the read-back because FnExecuteTask reads evTaskName from the
            ' refreshed dataset. Run earlier, it would act on the previous round's tasks.
            Call FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function FnPrintValues()
        Dim arrMessages() As String
        Try
            ' This follows the same steps as FnExecuteValues. The order matters for the same
            ' reasons.
            FnAssignToDataset()
            Call Me.FnChangeColValues("evDateTime", Format(System.DateTime.Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            arrMessages = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrMessages(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            ' A print goes through FnSetToDB exactly like a save. Anything specific to printing
            ' must come from what dsFlds and ColnEntVar carry, such as the operation tag.
            FnPrintValues = arrMessages(0)
            Call FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reports one UI event to the business layer with the current page entries. It then applies
    ''' the reply and its tasks as a save does and returns element 0 of the reply.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Dim arrMessages() As String
        Try
            FnAssignToDataset()
            Call Me.FnChangeColValues("evDateTime", Format(System.DateTime.Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            ' The control name and event name let the business layer tell which UI event raised
            ' the call.
            arrMessages = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, CStr(blnAllowOverride))
            ' Element 1 replaces dsFlds here too, so values the business layer returns for the
            ' event reach the dataset before FnExecuteTask reads evTaskName.
            objXmlMsg.FuncGetXMLString(arrMessages(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = arrMessages(0)
            Call FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sends dsFlds to objOMan.FnInitPage, reads the reply back and runs its tasks. The result is
    ''' element 0 of the reply.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Call Me.FnChangeColValues("evDateTime", Format(System.DateTime.Now.Date, Global_asax.DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            ' Unlike the other calls, this one does not copy the page entries into the dataset
            ' first, so the request carries dsFlds as it stands.
            Dim arrMessages() As String = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CStr(blnAllowOverride))
            ' The reply still replaces dsFlds and its tasks run, just as for the other business
            ' calls.
            objXmlMsg.FuncGetXMLString(arrMessages(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = arrMessages(0)
            Call FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' With a non-empty FnName, it builds client script text. With an empty one, it runs each part
    ''' on the server instead. A single call never does both.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim i As Integer
            Dim strTaskName As String
            Dim ArrTasks() As String = Split(Value, "|")
            ' Ubnd is the last index. Split always returns at least one part, so the loop body
            ' runs at least once.
            Dim Ubnd As Integer = ArrTasks.Length - 1
            For i = 0 To Ubnd
                If FnName <> "" Then
                    ' strTaskName starts as Nothing, and + with a String treats it as empty. For
                    ' example, "A|B" with FnName "FnExecuteTasks" gives
                    ' "FnExecuteTasks('A');FnExecuteTasks('B');".
                    strTaskName = strTaskName + FnName + "('" + ArrTasks(i) + "');"
                Else
                    ' With an empty FnName, every part is handed to the server task handler, and
                    ' the return value is Nothing.
                    Call FnExeCuteServerTasks(ArrTasks(i))
                End If
            Next
            Return strTaskName
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads the task list the last reply put in evTaskName. It queues a client script calling
    ''' FnExecuteTasks for each task, runs the same tasks on the server, then calls
    ''' AsgnEntColintoStorage. The return value is never assigned.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Dim strScript As String
        Try
            ' Keeping the list in ViewState lets it travel with the page to the next postback. It
            ' is overwritten on every call, even with an empty list.
            Me.ViewState.Item("ScrTaskName") = FnRtnColValue("evTaskName")
            ' Nothing is registered or run when evTaskName is empty. This also keeps
            ' FnSplitTaskGrp from getting an empty string, which Split would turn into one empty
            ' task.
            If Me.ViewState.Item("ScrTaskName") <> "" Then
                ' For "Hide Grid|Show Grid" the script is <SCRIPT
                ' language='javascript'>FnExecuteTasks('Hide Grid');FnExecuteTasks('Show
                ' Grid');</SCRIPT>.
                strScript = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(Me.ViewState.Item("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' Every call in this file passes False, so these calls register under the
                ' "ExecuteTask" key.
                If IsFromPB <> True Then
                    ' Two keys are used so that a task script from the page build and one from an
                    ' event can both be registered on the same response. Registering again under a
                    ' key that is already used adds nothing.
                    RegisterStartupScript("ExecuteTask", strScript)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScript)
                End If
                ' The same names are then run on the server, one per "|"-separated part, after the
                ' client script is queued.
                Call FnSplitTaskGrp(Me.ViewState.Item("ScrTaskName"), "")
                ' AsgnEntColintoStorage runs only when at least one task name came back, after
                ' both the client script and the server tasks are handled.
                Call AsgnEntColintoStorage()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds the caption list as one XML string. Each Table element pairs a PageCtlName with its
    ''' caption. The names match the column names that FnClearDataset resets, plus section and
    ''' hidden controls, so renaming a column means renaming its entry here too.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        ' Captions are used exactly as written, including the trailing and doubled spaces in
        ' "Remarks " and "Nominee  Branch". Some entries, such as PGCaption and DepositDetails,
        ' name no dataset column. The string is built from literals only, so every call returns
        ' the same text.
        Try
            Return "<DETAIL>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AcctBrID</PageCtlName>" & _
                         "    <PageCtlCaption>Customer Branch ID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AcctCyID</PageCtlName>" & _
                         "    <PageCtlCaption>Account Currency</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AcctID</PageCtlName>" & _
                         "    <PageCtlCaption>Account ID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AcctLvlAddr</PageCtlName>" & _
                         "    <PageCtlCaption>Account Level Addr.</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AcctStatmnt</PageCtlName>" & _
                         "    <PageCtlCaption>Account Statement</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AccType</PageCtlName>" & _
                         "    <PageCtlCaption>Mode of operation</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AltID</PageCtlName>" & _
                         "    <PageCtlCaption>Alternate ID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>ApplicantAdd</PageCtlName>" & _
                         "    <PageCtlCaption>ApplicantAdd</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>ApplnAddr</PageCtlName>" & _
                         "    <PageCtlCaption>Address</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>ApplnLName</PageCtlName>" & _
                         "    <PageCtlCaption>Nominee Name</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>ApplntLName</PageCtlName>" & _
                         "    <PageCtlCaption>Name</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AppSign</PageCtlName>" & _
                         "    <PageCtlCaption>Signature</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AreaCd</PageCtlName>" & _
                         "    <PageCtlCaption>AreaCd</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>BrID</PageCtlName>" & _
                         "    <PageCtlCaption>Branch ID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>ChargeID</PageCtlName>" & _
                         "    <PageCtlCaption>Charges</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>CusID</PageCtlName>" & _
                         "    <PageCtlCaption>Customer/Folio NO</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>DDCNo</PageCtlName>" & _
                         "    <PageCtlCaption>DDC No</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>DeliveryMode</PageCtlName>" & _
                         "    <PageCtlCaption>Delivery Mode</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>DepDt</PageCtlName>" & _
                         "    <PageCtlCaption>Account Opening on</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>DepositDetails</PageCtlName>" & _
                         "    <PageCtlCaption>DepositDetails</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>DOB_CUS_tCusMst</PageCtlName>" & _
                         "    <PageCtlCaption>DOB/Company Incorporation Date</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>DOB_DEP_tApplntNomneeDetl</PageCtlName>" & _
                         "    <PageCtlCaption>Nominee DOB</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>GuardBr_ID</PageCtlName>" & _
                         "    <PageCtlCaption>Nominee Guardian Branch</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>GuardBrID</PageCtlName>" & _
                         "    <PageCtlCaption>Guardian Branch</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>GuardID_DEP_tAcctGuardLnk</PageCtlName>" & _
                         "    <PageCtlCaption>Guardian Cust. ID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>GuardID_DEP_tNominGuardnLnk</PageCtlName>" & _
                         "    <PageCtlCaption>Nominee Guardian ID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>GuardnReln</PageCtlName>" & _
                         "    <PageCtlCaption>Relationship with Minor</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>HDNAddr</PageCtlName>" & _
                         "    <PageCtlCaption>HDNAddr</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>HdnCharge</PageCtlName>" & _
                         "    <PageCtlCaption>HdnCharges</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>HdnDate</PageCtlName>" & _
                         "    <PageCtlCaption>Hdndate</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>HdnNom</PageCtlName>" & _
                         "    <PageCtlCaption>HdnNom</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>IfExists</PageCtlName>" & _
                         "    <PageCtlCaption>To select existing Nominee </PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>Initial_DEP_tApplntNomneeDetl</PageCtlName>" & _
                         "    <PageCtlCaption>Initial</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>IntDev</PageCtlName>" & _
                         "    <PageCtlCaption>Interest Deviation</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>IntDevPerc</PageCtlName>" & _
                         "    <PageCtlCaption>Interest Deviation%</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>InterestrateDetails</PageCtlName>" & _
                         "    <PageCtlCaption>InterestrateDetails</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>intparam</PageCtlName>" & _
                         "    <PageCtlCaption>interest parameters</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>IsMinor</PageCtlName>" & _
                         "    <PageCtlCaption>Is Nominee Minor</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>MemLName</PageCtlName>" & _
                         "    <PageCtlCaption>Guardian Name</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>MinBalnWaiver</PageCtlName>" & _
                         "    <PageCtlCaption>Minimum Balance Waiver</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>MinorApplicantDetails</PageCtlName>" & _
                         "    <PageCtlCaption>MinorApplicantDetails</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>NomAddr</PageCtlName>" & _
                         "    <PageCtlCaption>NomAddr</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>NomAddrs</PageCtlName>" & _
                         "    <PageCtlCaption>Nominee Address</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>Nomin_BrID</PageCtlName>" & _
                         "    <PageCtlCaption>Nominee  Branch</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>NominDtls</PageCtlName>" & _
                         "    <PageCtlCaption>NominDtls</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>NomineeDetails</PageCtlName>" & _
                         "    <PageCtlCaption>NomineeDetails</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>NomineeGuardianDetails</PageCtlName>" & _
                         "    <PageCtlCaption>NomineeGuardianDetails</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>NominID</PageCtlName>" & _
                         "    <PageCtlCaption>Nominee ID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>NominReln</PageCtlName>" & _
                         "    <PageCtlCaption>Relationship</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>NoofAllowPersn</PageCtlName>" & _
                         "    <PageCtlCaption>No. of P.A Holders</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>OprtnBranch</PageCtlName>" & _
                         "    <PageCtlCaption>OprtnBranch</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>PanNo</PageCtlName>" & _
                         "    <PageCtlCaption>PAN No.</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>param</PageCtlName>" & _
                         "    <PageCtlCaption>param</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>PGCaption</PageCtlName>" & _
                         "    <PageCtlCaption>Savings bank</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>PrdID</PageCtlName>" & _
                         "    <PageCtlCaption>Product ID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>PrdSplRateID</PageCtlName>" & _
                         "    <PageCtlCaption>Special Rates</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>RateofInt</PageCtlName>" & _
                         "    <PageCtlCaption>Rate of Interest</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>RelnID</PageCtlName>" & _
                         "    <PageCtlCaption>Relationship with Nominee</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>Remarks</PageCtlName>" & _
                         "    <PageCtlCaption>Remarks </PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>ROI</PageCtlName>" & _
                         "    <PageCtlCaption>RateOI</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>SettlemntPur</PageCtlName>" & _
                         "    <PageCtlCaption>Settlement Purpose</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>SpecialRateInstructions</PageCtlName>" & _
                         "    <PageCtlCaption>SpecialRateInstructions</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>SplAcctType</PageCtlName>" & _
                         "    <PageCtlCaption>Spl.Account Type</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>Title_DEP_tApplntNomneeDetl</PageCtlName>" & _
                         "    <PageCtlCaption>Title</PageCtlCaption>" & _
                         "  </Table>" & _
                         "</DETAIL>"
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This is called once for each "|"-separated task name coming back in evTaskName.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        ' The task name arrives from FnSplitTaskGrp untrimmed, so it must match a Case label
        ' character for character. A name that matches no label passes through without error.
        Try
            'PLEASE LEAVE create user task groups intact..
            Select Case TaskName
                ' These three labels are the task names this method recognises, for example the
                ' "Hide Grid" part of a reply of "Hide Grid|Show Grid".
                Case "Hide Grid"
                Case "Minor Account"
                Case "Show Grid"
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
