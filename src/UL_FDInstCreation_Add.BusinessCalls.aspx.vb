' Moves the account-opening screen's data between page controls, session state and the shared data
' set dsFlds, and sends that data set to the back-end object objOMan to save, fetch or delete.
' FnInitDataset builds dsFlds as a set of tables with one empty row each, and the other methods
' read and write that data set. Each of the six data methods runs the same pipeline:
' FnAssignToDataset, stamping evDateTime, serialising ColnEntVar and dsFlds to XML through
' objXmlMsg, calling objOMan, loading the reply XML back into the same objects, then
' FnExecuteTask. The session methods carry branch, product, account and action across pages:
' FnAsgnSessionVar stores them, and FnRetSessionVar writes the action back into evOprtnTag.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpServerUtility
Imports System.Web.Security.FormsAuthentication
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Partial Public Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Copies the key controls into fixed session keys and derives a one-letter ParentPgAction.
    ''' These keys are shared by every page that reads them, so a second page writing them
    ''' overwrites these values.
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            Session("BrID") = TXTBrID.Text.ToString
            Session("PrdID") = LBLPrdID.Text.ToString
            Session("AcctID") = TXTAcctID.Text.ToString
            Session("AccType") = CBOAccType.SelectedItem.Value.ToString
            ' The operation tag kept in ViewState takes priority, and the evOprtnTag column is
            ' read only when ViewState holds nothing. In both branches only the first character is
            ' kept and "G" is replaced by "N": a tag starting "G" stores "N", and one starting "A"
            ' stores "A".
            If Me.ViewState("OprtnTagTemp") <> Nothing Then
                If Microsoft.VisualBasic.Left(CStr(Me.ViewState("OprtnTagTemp")), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(Me.ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Microsoft.VisualBasic.Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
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
    ''' Restores the action letter into the data set. A screen type of "V" forces "V"; otherwise the
    ''' letter saved by FnAsgnSessionVar is used.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            ' The tag is set in the evOprtnTag column before FnAssignToDataset runs, so the next
            ' data call sends the restored action with the rest of the fields.
            Call FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            Call FnAssignToDataset()

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Saves the screen through objOMan.FnSetToDB. No return type is declared, so the result string
    ''' comes back as Object.
    ''' </summary>
    Public Function FnSaveValues()
        Try

            Call FnAssignToDataset()
            ' The timestamp is the date formatted with Global_asax.DateFormat, two spaces, then
            ' the TimeSpan text, for example the date followed by "  14:05:09.1234567". Every data
            ' call restamps evDateTime just before the XML is built.
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' The two-element array declared here is replaced by the array objOMan returns.
            ' Element 0 is this method's result and element 1 is the reply XML.
            Dim StrTemp(1) As String
            StrTemp = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' The reply is parsed back into the same ColnEntVar and dsFlds with StrDetXmlSchema,
            ' so saved values returned by the back end overwrite the current ones. Errors go to
            ' StrRtnErrMsg, not to StrErrMsg.
            objXmlMsg.FuncGetXMLString(StrTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = StrTemp(0)
            ' Runs after the reply has been loaded, so the task step sees the values that came
            ' back and not the ones that were sent.
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same pipeline as FnSaveValues, but it calls FnFetchFrmDB and returns element 0 as a typed
    ''' String.
    ''' </summary>
    Public Function FnRetValues() As String
        Try

            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrTemp(1) As String
            StrTemp = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = StrTemp(0)

            Call FnExecuteTask(False)


        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The body matches FnRetValues line for line. Any difference in what is fetched must therefore
    ''' come from values already in ColnEntVar and dsFlds, such as evOprtnTag, before the call.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try

            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrTemp(1) As String
            StrTemp = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = StrTemp(0)

            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Also identical to FnRetValues, so the history request is distinguished only by the state set
    ''' before the call.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrTemp(1) As String
            StrTemp = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = StrTemp(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Also identical to FnRetValues, so the draft request is distinguished only by the state set
    ''' before the call.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrTemp(1) As String
            StrTemp = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = StrTemp(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Calls FnDeleteFrmDB with the same XML request. The reply is still loaded back into the data
    ''' set, and FnExecuteTask still runs afterwards.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrTemp(1) As String
            StrTemp = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrTemp(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = StrTemp(0)
            Call FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds a delimited record of the current keys under the page-specific session key ending in
    ''' "CALLED". If "|" stands for StrSeperator, the page id P, toolbar action X, branch B, product
    ''' D and account A give "P|E|X|B|D|A". The fixed second field is "E", and nothing follows the
    ''' account.
    ''' </summary>
    Public Function ProcAsgnKeyFldValToSes()
        Try
            Dim StrPgSessnID As String
            ' The page session id is the value FnRetPageHdnVal returns for position 2 of the
            ' hidden query-string field, so it is specific to this page instance.
            StrPgSessnID = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' A plain assignment starts the string and discards any earlier record. The following
            ' lines only append to it.
            Session(StrPgSessnID & "CALLED") = StrPgSessnID & StrSeperator
            Session(StrPgSessnID & "CALLED") += "E" & StrSeperator
            ' Uses the parent toolbar action stored in session under the same page id.
            Session(StrPgSessnID & "CALLED") += Session(StrPgSessnID & "PrntTlBarAXN") + StrSeperator
            Session(StrPgSessnID & "CALLED") += TXTBrID.Text.ToString + StrSeperator
            Session(StrPgSessnID & "CALLED") += LBLPrdID.Text.ToString + StrSeperator
            Session(StrPgSessnID & "CALLED") += TXTAcctID.Text.ToString

        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Creates a new dsFlds named DETAIL, replacing any earlier one. Every table gets exactly one
    ''' row, so the field helpers can work on row 0 of each table.
    ''' </summary>
    Public Function FnInitDataset()
        Try
            dsFlds = New Data.DataSet
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("DEP_tDepAcctMst")
            Dim rowNew As Data.DataRow
            ' The row is added before the columns exist. Columns added later give this row DBNull
            ' until a value is assigned.
            rowNew = dsFlds.Tables("DEP_tDepAcctMst").NewRow
            dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(rowNew)
            Dim dccDepMst As Data.DataColumnCollection
            dccDepMst = dsFlds.Tables("DEP_tDepAcctMst").Columns
            With dccDepMst
                .Add("DBrID", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                .Add("DPrdID", Type.GetType("System.String"))
                .Add("PrdID", Type.GetType("System.String"))
                .Add("CBOINTTYPE", Type.GetType("System.String"))
                .Add("CBOACTION", Type.GetType("System.String"))
                .Add("DAcctID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("AgentID", Type.GetType("System.String"))
                .Add("AltID", Type.GetType("System.String"))
                .Add("AccType", Type.GetType("System.String"))
                .Add("DAcctBrID", Type.GetType("System.String"))
                .Add("AcctBrID", Type.GetType("System.String"))
                .Add("DCusID", Type.GetType("System.String"))
                .Add("CusID", Type.GetType("System.String"))
                .Add("ApplntLName", Type.GetType("System.String"))
                .Add("AcctLvlAddr", Type.GetType("System.String"))
                .Add("SplAcctType", Type.GetType("System.String"))
                ' Among these columns only NoofAllowPersn, DepAmt, PerdMnth, PerdDays and
                ' IntDevPerc are typed Double. The date fields and MatAmt stay String, so any
                ' formatting on them is left to the caller.
                .Add("NoofAllowPersn", Type.GetType("System.Double"))
                .Add("Remarks", Type.GetType("System.String"))
                .Add("MULRejRemarks", Type.GetType("System.String"))
                .Add("DepDt", Type.GetType("System.String"))
                .Add("DepEffDt", Type.GetType("System.String"))
                .Add("DAcctCyID", Type.GetType("System.String"))
                .Add("AcctCyID", Type.GetType("System.String"))
                .Add("DepAmt", Type.GetType("System.Double"))
                .Add("PerdMnth", Type.GetType("System.Double"))
                .Add("PerdDays", Type.GetType("System.Double"))
                .Add("AutoRenwl", Type.GetType("System.String"))
                .Add("onMaturity", Type.GetType("System.String"))
                .Add("PayModeID", Type.GetType("System.String"))
                .Add("DDCNo", Type.GetType("System.String"))
                .Add("PrdSplRateID", Type.GetType("System.String"))
                .Add("IntDev", Type.GetType("System.String"))
                .Add("IntDevPerc", Type.GetType("System.Double"))
                .Add("MatDt", Type.GetType("System.String"))
                .Add("MatAmt", Type.GetType("System.String"))
                .Add("IFSCCode", Type.GetType("System.String"))
                .Add("BankName", Type.GetType("System.String"))
                .Add("BrName", Type.GetType("System.String"))
                .Add("IFSCAcctID", Type.GetType("System.String"))
                .Add("TXTMICR", Type.GetType("System.String"))
                .Add("TXTREF_NO", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("CUS_tCusMst")
            rowNew = dsFlds.Tables("CUS_tCusMst").NewRow
            dsFlds.Tables("CUS_tCusMst").Rows.Add(rowNew)
            Dim dccCusMst As Data.DataColumnCollection
            dccCusMst = dsFlds.Tables("CUS_tCusMst").Columns
            With dccCusMst
                ' Column names shared by more than one table carry the table name as a suffix, as
                ' DOB and GuardID do here. This keeps every column name unique across the whole
                ' data set.
                .Add("DOB_CUS_tCusMst", Type.GetType("System.String"))
                .Add("PanNo", Type.GetType("System.String"))
                .Add("MemLName", Type.GetType("System.String"))
            End With
            ' TBLCONTROL holds page-level values rather than one record's fields, for example the
            ' nominee grid XML, its deleted rows, and the grid record count.
            dsFlds.Tables.Add("TBLCONTROL")
            rowNew = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(rowNew)
            Dim dccTblCntrl As Data.DataColumnCollection
            dccTblCntrl = dsFlds.Tables("TBLCONTROL").Columns
            With dccTblCntrl
                .Add("ApplnAddr", Type.GetType("System.String"))
                .Add("param", Type.GetType("System.String"))
                .Add("BusnsDate", Type.GetType("System.String"))
                .Add("ROI", Type.GetType("System.String"))
                .Add("Screenmain", Type.GetType("System.String"))
                .Add("ScreenMenuID", Type.GetType("System.String"))
                .Add("HDNAddr", Type.GetType("System.String"))
                .Add("HdnNom", Type.GetType("System.String"))
                .Add("MnuID", Type.GetType("System.String"))
                .Add("ScrMVal", Type.GetType("System.String"))
                .Add("OprtnBranch", Type.GetType("System.String"))
                .Add("IsDDCNo", Type.GetType("System.String"))
                .Add("Decimalreq", Type.GetType("System.String"))
                .Add("NominDtls_GrdXml", Type.GetType("System.String"))
                .Add("NominDtls_TotXml", Type.GetType("System.String"))
                .Add("NominDtls_DelRows", Type.GetType("System.String"))
                ' NominDtls_GridRecCnt is the only Int32 column in the data set.
                .Add("NominDtls_GridRecCnt", Type.GetType("System.Int32"))
                .Add("IfExists", Type.GetType("System.String"))
                .Add("NomAddrs", Type.GetType("System.String"))
                .Add("intparam", Type.GetType("System.String"))
                .Add("RateofInt", Type.GetType("System.String"))
                .Add("MaturityAmt", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("DEP_tAcctGuardLnk")
            rowNew = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow
            dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(rowNew)
            Dim dccAcctGuardLnk As Data.DataColumnCollection
            dccAcctGuardLnk = dsFlds.Tables("DEP_tAcctGuardLnk").Columns
            With dccAcctGuardLnk
                .Add("DGuardBrID", Type.GetType("System.String"))
                .Add("GuardBrID", Type.GetType("System.String"))
                .Add("GuardID_DEP_tAcctGuardLnk", Type.GetType("System.String"))
                .Add("GuardnReln", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("DEP_tApplntNomneeDetl")
            rowNew = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow
            dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(rowNew)
            Dim dccApplntNomneeDetl As Data.DataColumnCollection
            dccApplntNomneeDetl = dsFlds.Tables("DEP_tApplntNomneeDetl").Columns
            With dccApplntNomneeDetl
                .Add("DNomin_BrID", Type.GetType("System.String"))
                .Add("Nomin_BrID", Type.GetType("System.String"))
                .Add("NominID", Type.GetType("System.String"))
                .Add("Title_DEP_tApplntNomneeDetl", Type.GetType("System.String"))
                .Add("Initial_DEP_tApplntNomneeDetl", Type.GetType("System.String"))
                .Add("ApplnLName", Type.GetType("System.String"))
                .Add("IsMinor", Type.GetType("System.String"))
                .Add("DOB_DEP_tApplntNomneeDetl", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("DEP_tAcctNominLnk")
            rowNew = dsFlds.Tables("DEP_tAcctNominLnk").NewRow
            dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(rowNew)
            Dim dccDepAcctNominLnk As Data.DataColumnCollection
            dccDepAcctNominLnk = dsFlds.Tables("DEP_tAcctNominLnk").Columns
            With dccDepAcctNominLnk
                .Add("NominReln", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("DEP_tNominGuardnLnk")
            rowNew = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow
            dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(rowNew)
            Dim dccNominGuardnLnk As Data.DataColumnCollection
            dccNominGuardnLnk = dsFlds.Tables("DEP_tNominGuardnLnk").Columns
            With dccNominGuardnLnk
                .Add("DGuardBr_ID", Type.GetType("System.String"))
                .Add("GuardBr_ID", Type.GetType("System.String"))
                .Add("GuardID_DEP_tNominGuardnLnk", Type.GetType("System.String"))
                .Add("RelnID", Type.GetType("System.String"))
            End With
            dsFlds.Tables.Add("Dep_tAcctCharges")
            rowNew = dsFlds.Tables("Dep_tAcctCharges").NewRow
            dsFlds.Tables("Dep_tAcctCharges").Rows.Add(rowNew)
            Dim dccDepositsCharges As Data.DataColumnCollection
            dccDepositsCharges = dsFlds.Tables("Dep_tAcctCharges").Columns
            With dccDepositsCharges
                .Add("ChargeID", Type.GetType("System.String"))
            End With
            ''''For Table Defination'''''''
            dsFlds.Tables.Add("TBLCONTROLDEF")
            rowNew = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(rowNew)
            Dim dccTBLCNTRLDEF As Data.DataColumnCollection
            dccTBLCNTRLDEF = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dccTBLCNTRLDEF
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With
            ' TBLOMTASK holds one row with a control id column and string flag columns for enable,
            ' visible, read-only, row hide, clear and focus.
            dsFlds.Tables.Add("TBLOMTASK")
            rowNew = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(rowNew)
            Dim dccTBLOMTASK As Data.DataColumnCollection
            dccTBLOMTASK = dsFlds.Tables("TBLOMTASK").Columns
            With dccTBLOMTASK
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch
            ' A bare Throw rethrows the original exception with its stack trace. As in every
            ' method here, the Try block passes errors to the caller unchanged.
            Throw
        End Try
    End Function
End Class
