' Moves the deposit-account screen's data between its web controls, the session and a DataSet, and
' exchanges that DataSet as XML with objOMan to save, fetch and delete. FnInitDataset builds
' dsFlds as a set of named tables with one row each, and the other methods fill, serialize and
' pass that same dsFlds. Each database call runs the same steps in order: FnAssignToDataset, a
' fresh evDateTime stamp, FuncSetXMLString over ColnEntVar and dsFlds, the objOMan call with
' blnAllowOverride, FuncGetXMLString on the reply, then FnExecuteTask(False). FnAsgnSessionVar and
' ProcAsgnKeyFldValToSes write key fields to the session, and FnRetSessionVar reads the stored
' toolbar action back into ToolTxt and the evOprtnTag column.
#Region " Imports "
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Security.Cryptography
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTException
Imports OM_DEPOSITS.DEPOSITS_OM
Imports DAL_DEPOSITS
Imports System.Drawing.Color
Imports TTDataAccess.TTDataAccess
Imports TTDataAccess
#End Region

Partial Public Class UL_SBInstCreation_Add
    Inherits System.Web.UI.Page
    'INIT OM Related

    Public Function FnAsgnSessionVar()
        ' Key field values go into fixed session entries, and ParentPgAction gets the first
        ' character of the operation tag. The tag kept in ViewState is preferred, and the
        ' evOprtnTag column of the dataset is used only when ViewState has none. A leading "G" is
        ' stored as "N" and any other first letter is stored as it is, so a tag "M1" stores "M".
        ' FnRetSessionVar later reads ParentPgAction back.
        Try
            Session("BrID") = TXTBrID.Text
            Session("AccType") = CBOAccType.SelectedItem.Value

            Session("PrdID") = LBLPrdID.Text
            Session("AcctID") = TXTAcctID.Text
            Session("ChargeID") = FnGetFromChkLst(CKLChargeID)
            ' Under late binding an empty string compares equal to Nothing, so an empty ViewState
            ' tag also takes the dataset branch.
            If Me.ViewState("OprtnTagTemp") <> Nothing Then
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(FnRtnColValue("evOprtnTag"), 1)
                End If
            End If
        Catch
            ' The bare Throw rethrows the original exception with its stack trace intact. Every
            ' method here uses the same pattern and adds no handling of its own.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' In view mode (StrScrType "V") the action is forced to "V" whatever the session holds.
    ''' Otherwise it is the ParentPgAction written by FnAsgnSessionVar. ToolTxt is set first because
    ''' its value is what gets copied into evOprtnTag, and FnAssignToDataset is called only after
    ''' that.
    ''' </summary>
    Public Function FnRetSessionVar()
        Try
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If
            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The two-slot array is replaced by the array FnSetToDB returns. Element 0 is handed back to
    ''' the caller, and element 1 goes to FuncGetXMLString together with ColnEntVar, dsFlds and the
    ''' return error and schema fields.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            Dim arr_string(1) As String
            FnAssignToDataset()
            ' The stamp is the date in Global_asax.DateFormat, then two spaces, then
            ' TimeSpan.ToString of the time of day. At exactly 09:05:03 the time part is
            ' "09:05:03", and any fraction of a second adds seven digits, such as
            ' "09:05:03.5000000". The stamp is rebuilt on each call, so every request carries the
            ' moment it was sent.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            arr_string = objOMan.FnSetToDB((objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arr_string(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = arr_string(0)
            ' FnExecuteTask(False) runs only after the reply has gone through FuncGetXMLString. An
            ' exception from any earlier step skips it.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Uses the same steps as FnSaveValues but sends the XML through FnFetchFrmDB, and returns
    ''' element 0 of the reply.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            Dim arr_string(1) As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            arr_string = objOMan.FnFetchFrmDB((objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arr_string(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = arr_string(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The body is identical to FnRetValues, FnFetchFrmDB call included. The result can differ only
    ''' by what the page state and dsFlds hold at call time.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            Dim arr_string(1) As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            arr_string = objOMan.FnFetchFrmDB((objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arr_string(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetUnauthorised = arr_string(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Also identical to FnRetValues. Nothing in the method itself selects history records, so that
    ''' choice rests on the values already in dsFlds and the page state.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            Dim arr_string(1) As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            arr_string = objOMan.FnFetchFrmDB((objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arr_string(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetHistoryValues = arr_string(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The same fetch steps again. A draft fetch is told apart only through the state sent in
    ''' dsFlds.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            Dim arr_string(1) As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            arr_string = objOMan.FnFetchFrmDB((objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arr_string(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnGetDraftValues = arr_string(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Uses the same steps through FnDeleteFrmDB. Element 0 of the reply is returned, and the reply
    ''' XML goes through FuncGetXMLString before FnExecuteTask runs.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            Dim arr_string(1) As String
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString(), False)
            arr_string = objOMan.FnDeleteFrmDB((objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg)), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arr_string(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = arr_string(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds the key string that tells the called page where it came from. It is stored under
    ''' the screen id plus "CALLED".
    ''' </summary>
    Public Function ProcAsgnKeyFldValToSes()
        Try
            ' The screen id is what FnRetPageHdnVal gives for HdnPageQryStrVal with argument 2. It
            ' prefixes both the PrntTlBarAXN entry read below and the CALLED entry written here.
            Dim StrScrId As String = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            ' The parts, in order, are: screen id, "E", parent toolbar action, branch,
            ' product and account, each followed by StrSeperator except the last. For example,
            ' with "~" as the separator and screen id "X", the result is "X~E~N~001~SB~123".
            Session(StrScrId & "CALLED") = StrScrId & StrSeperator 'save the calling code
            ' The plain assignment just above replaces any earlier CALLED value, so a second call
            ' starts a fresh string rather than appending to the old one. Each following line
            ' concatenates onto the Object held in the session.
            Session(StrScrId & "CALLED") += "E" & StrSeperator 'save the type of call ie whether called from event or value initialization
            ' The parent toolbar action is read from the session entry keyed by the screen id plus
            ' "PrntTlBarAXN". That entry must be set before this method runs for this part of the
            ' string to carry a value.
            Session(StrScrId & "CALLED") += Session(StrScrId & "PrntTlBarAXN") + StrSeperator
            Session(StrScrId & "CALLED") += TXTBrID.Text & StrSeperator
            Session(StrScrId & "CALLED") += LBLPrdID.Text & StrSeperator
            ' The account id closes the string with no trailing separator.
            Session(StrScrId & "CALLED") += TXTAcctID.Text
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Replaces dsFlds with a new DataSet named "DETAIL", discarding every value it held before,
    ''' and gives each table exactly one row. Rows are added before columns, and a column added to a
    ''' table that already has rows gives each existing row DBNull for that column. The single row
    ''' in each table therefore starts with every field empty.
    ''' </summary>
    Public Function FnInitDataset()
        Try
            dsFlds = New DataSet
            Dim dtrow As DataRow
            Dim dtColumns As DataColumnCollection
            dsFlds.DataSetName = "DETAIL"

            '***********************Account Details*************************
            dsFlds.Tables.Add("DEP_tDepAcctMst")
            dtrow = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
            dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(dtrow)
            dtColumns = dsFlds.Tables("DEP_tDepAcctMst").Columns
            With dtColumns
                ' Most fields are typed as strings, dates included. Only NoofAllowPersn and
                ' IntDevPerc are Double here, and NominDtls_GridRecCnt further down is Int32.
                .Add("DBrID", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                .Add("PrdID", Type.GetType("System.String"))
                .Add("DAcctID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("AltID", Type.GetType("System.String"))
                .Add("AccType", Type.GetType("System.String"))
                .Add("DAcctBrID", Type.GetType("System.String"))
                .Add("AcctBrID", Type.GetType("System.String"))
                .Add("CusID", Type.GetType("System.String"))
                .Add("ApplntLName", Type.GetType("System.String"))
                .Add("AcctLvlAddr", Type.GetType("System.String"))
                .Add("SplAcctType", Type.GetType("System.String"))
                .Add("NoofAllowPersn", Type.GetType("System.Double"))
                .Add("Remarks", Type.GetType("System.String"))
                .Add("DepDt", Type.GetType("System.String"))
                .Add("DAcctCyID", Type.GetType("System.String"))
                .Add("AcctCyID", Type.GetType("System.String"))
                .Add("SettlemntPur", Type.GetType("System.String"))
                .Add("AcctStatmnt", Type.GetType("System.String"))
                .Add("DeliveryMode", Type.GetType("System.String"))
                .Add("DDCNo", Type.GetType("System.String"))
                .Add("AreaCd", Type.GetType("System.String"))
                .Add("MinBalnWaiver", Type.GetType("System.String"))
                .Add("PrdSplRateID", Type.GetType("System.String"))
                .Add("IntDev", Type.GetType("System.String"))
                .Add("IntDevPerc", Type.GetType("System.Double"))
                .Add("IFSCCode", Type.GetType("System.String"))
                .Add("BankName", Type.GetType("System.String"))
                .Add("BrName", Type.GetType("System.String"))
            End With
            'To Link Customer Master Table
            dsFlds.Tables.Add("CUS_tCusMst")
            dtrow = dsFlds.Tables("CUS_tCusMst").NewRow()
            dsFlds.Tables("CUS_tCusMst").Rows.Add(dtrow)
            dtColumns = dsFlds.Tables("CUS_tCusMst").Columns
            With dtColumns
                ' The DOB and GuardID fields carry a table-name suffix, which keeps them distinct
                ' from the same-named fields in the nominee and guardian tables.
                .Add("DOB_CUS_tCusMst", Type.GetType("System.String"))
                .Add("PanNo", Type.GetType("System.String"))
                .Add("MemLName", Type.GetType("System.String"))
            End With

            '****************************** TBL Control Table *******************************************
            dsFlds.Tables.Add("TBLCONTROL")
            dtrow = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(dtrow)
            dtColumns = dsFlds.Tables("TBLCONTROL").Columns
            With dtColumns
                .Add("ApplnAddr", Type.GetType("System.String"))
                .Add("HdnDate", Type.GetType("System.String"))
                .Add("BusnsDate", Type.GetType("System.String"))
                .Add("ROI", Type.GetType("System.String"))
                .Add("OprtnBranch", Type.GetType("System.String"))
                .Add("HDNAddr", Type.GetType("System.String"))
                .Add("HdnNom", Type.GetType("System.String"))
                .Add("MnuID", Type.GetType("System.String"))
                .Add("ScrMVal", Type.GetType("System.String"))
                .Add("param", Type.GetType("System.String"))
                .Add("DDCReq", Type.GetType("System.String"))
                .Add("IsDDCNo", Type.GetType("System.String"))
                .Add("HdnSettlemt", Type.GetType("System.String"))
                ' Nominee grid data sits in string columns of this single row.
                ' NominDtls_GridRecCnt is the one Int32 column in the table.
                .Add("NominDtls_GrdXml", Type.GetType("System.String"))
                .Add("NominDtls_TotXml", Type.GetType("System.String"))
                .Add("NominDtls_DelRows", Type.GetType("System.String"))
                .Add("NominDtls_GridRecCnt", Type.GetType("System.Int32"))
                .Add("IfExists", Type.GetType("System.String"))
                .Add("NomAddrs", Type.GetType("System.String"))
                .Add("intparam", Type.GetType("System.String"))
                .Add("RateofInt", Type.GetType("System.String"))
            End With

            '******************************************Guardian Account Mapping***************************
            dsFlds.Tables.Add("DEP_tAcctGuardLnk")
            dtrow = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow()
            dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(dtrow)
            dtColumns = dsFlds.Tables("DEP_tAcctGuardLnk").Columns
            With dtColumns
                .Add("DGuardBrID", Type.GetType("System.String"))
                .Add("GuardBrID", Type.GetType("System.String"))
                .Add("GuardID_DEP_tAcctGuardLnk", Type.GetType("System.String"))
                .Add("GuardnReln", Type.GetType("System.String"))
            End With

            '**************************************** Nominee Details *************************************
            dsFlds.Tables.Add("DEP_tApplntNomneeDetl")
            dtrow = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow()
            dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(dtrow)
            dtColumns = dsFlds.Tables("DEP_tApplntNomneeDetl").Columns
            With dtColumns
                .Add("DNomin_BrID", Type.GetType("System.String"))
                .Add("Nomin_BrID", Type.GetType("System.String"))
                .Add("NominID", Type.GetType("System.String"))
                .Add("Title_DEP_tApplntNomneeDetl", Type.GetType("System.String"))
                .Add("Initial_DEP_tApplntNomneeDetl", Type.GetType("System.String"))
                .Add("ApplnLName", Type.GetType("System.String"))
                .Add("IsMinor", Type.GetType("System.String"))
                .Add("DOB_DEP_tApplntNomneeDetl", Type.GetType("System.String"))
            End With
            '********************************************* Account NomineeLink***********************
            dsFlds.Tables.Add("DEP_tAcctNominLnk")
            dtrow = dsFlds.Tables("DEP_tAcctNominLnk").NewRow()
            dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(dtrow)
            dtColumns = dsFlds.Tables("DEP_tAcctNominLnk").Columns
            With dtColumns
                .Add("NominReln", Type.GetType("System.String"))
            End With
            '******************************** Nominee Guardian Details **********************************
            dsFlds.Tables.Add("DEP_tNominGuardnLnk")
            dtrow = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow()
            dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(dtrow)
            dtColumns = dsFlds.Tables("DEP_tNominGuardnLnk").Columns
            With dtColumns
                ' DGuardBr_ID and GuardBr_ID differ from the guardian link table's DGuardBrID and
                ' GuardBrID only by the underscore, so each column name stays unique across
                ' tables.
                .Add("DGuardBr_ID", Type.GetType("System.String"))
                .Add("GuardBr_ID", Type.GetType("System.String"))
                .Add("GuardID_DEP_tNominGuardnLnk", Type.GetType("System.String"))
                .Add("RelnID", Type.GetType("System.String"))

            End With
            '********************************************Charges******************************************
            dsFlds.Tables.Add("Dep_tAcctCharges")
            dtrow = dsFlds.Tables("Dep_tAcctCharges").NewRow()
            dsFlds.Tables("Dep_tAcctCharges").Rows.Add(dtrow)
            dtColumns = dsFlds.Tables("Dep_tAcctCharges").Columns
            With dtColumns
                .Add("ChargeID", Type.GetType("System.String"))
            End With

            '****************************** TBL ControlDef Table *******************************************
            dsFlds.Tables.Add("TBLCONTROLDEF")
            dtrow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrow)
            dtColumns = dsFlds.Tables("TBLCONTROLDEF").Columns
            With dtColumns
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With
            '****************************** TBLOMTASK Table *******************************************
            dsFlds.Tables.Add("TBLOMTASK")
            ' TBLOMTASK gets the same one-row layout as the other tables, and all seven of its
            ' columns are strings.
            dtrow = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(dtrow)
            dtColumns = dsFlds.Tables("TBLOMTASK").Columns
            With dtColumns
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch
            ' A failure here is rethrown after dsFlds has already been replaced, because the new
            ' DataSet is assigned before any table is added. dsFlds is then left holding whatever
            ' tables were built so far.
            Throw
        End Try
    End Function


End Class
