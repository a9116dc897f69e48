' Collects the screen's key fields into Session, builds the single-row DataSet that carries every
' screen value, and sends that DataSet to the server for save, fetch and delete. FnInitDataset
' must build dsFlds before any save, fetch or delete call, because each of those serializes
' dsFlds. Each call follows the same path: FnAssignToDataset copies control values into dsFlds,
' evDateTime is stamped, objXmlMsg turns ColnEntVar and dsFlds into XML, and objOMan runs the
' request. The reply's second element is parsed back into the same dsFlds, and its first element
' is returned. Session, ViewState, dsFlds and ColnEntVar are the state the methods share.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Web.UI
Imports DAL_DEPOSITS
Imports OM_DEPOSITS
Imports OM_DEPOSITS.DEPOSITS_OM
Imports WELNONOFRW.FRW
Imports DAL_DEPOSITS.DEPOSITS_DB


Partial Public Class UL_RDInstCreation_Add
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Stores branch, product, account and account type in Session, plus the first letter of the
    ''' operation tag as ParentPgAction. A leading "G" is mapped to "N"; for example, a tag starting
    ''' with "E" stores "E" and a tag starting with "G" stores "N".
    ''' </summary>
    Public Function FnAsgnSessionVar()
        Try
            Session("BrID") = TXTBrID.Text
            Session("PrdID") = LBLPrdID.Text
            Session("AcctID") = TXTAcctID.Text
            ' Needs an item selected in CBOAccType; with none, SelectedItem is Nothing, this line
            ' throws, and the Catch rethrows it.
            Session("AccType") = CBOAccType.SelectedItem.Value

            ' With Option Strict Off this is a late-bound comparison in which an empty string
            ' equals Nothing, so an empty temporary tag also falls back to the evOprtnTag column
            ' in the dataset.
            If ViewState("OprtnTagTemp") <> Nothing Then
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
            ' A bare Throw rethrows the original exception with its stack trace unchanged; each
            ' method here uses the same pattern and does no handling of its own.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Restores the operation tag. View mode (StrScrType "V") forces "V"; otherwise it uses the
    ''' ParentPgAction left in Session, normally by FnAsgnSessionVar. The tag is written into
    ''' evOprtnTag before FnAssignToDataset runs.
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
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Saves through FnSetToDB. FnAssignToDataset runs first so the latest control values are in
    ''' dsFlds before it is serialized. The method returns element 0 of the reply, and dsFlds is
    ''' reloaded from element 1.
    ''' </summary>
    Public Function FnSaveValues()
        Try
            FnAssignToDataset()
            ' Builds the stamp as the date in Global_asax.DateFormat, two spaces, then the
            ' TimeSpan text of the time of day, such as "14:05:09.5000000".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ' The bound of 1 gives two slots, but the next assignment replaces the array with
            ' whatever FnSetToDB returns. The code relies on that reply having at least two
            ' elements.
            Dim StrRtnVal(1) As String
            ' blnAllowOverride is passed through unchanged. StrErrMsg is handed to the XML builder
            ' alongside ColnEntVar and dsFlds.
            StrRtnVal = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Parses the returned XML back into ColnEntVar and dsFlds using StrDetXmlSchema, so
            ' after this call the dataset holds the values the server sent back.
            objXmlMsg.FuncGetXMLString(StrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)


            Return StrRtnVal(0)
        Catch
            Throw
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Fetches through FnFetchFrmDB on the same path as FnSaveValues: assign, stamp, serialize,
    ''' call, then reload dsFlds from element 1 and return element 0.
    ''' </summary>
    Public Function FnRetValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrRtnVal(1) As String
            StrRtnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)


            Return StrRtnVal(0)
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Apart from its name, this body matches FnRetValues line for line. Whatever selects the
    ''' records returned must come from the contents of dsFlds and ColnEntVar when the call is made.
    ''' </summary>
    Public Function FnGetUnauthorised() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrRtnVal(1) As String
            StrRtnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)


            Return StrRtnVal(0)
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Also identical to FnRetValues; nothing in the method itself sets which rows FnFetchFrmDB
    ''' returns.
    ''' </summary>
    Public Function FnGetHistoryValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrRtnVal(1) As String
            StrRtnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)


            Return StrRtnVal(0)
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Also identical to FnRetValues; the fetch is shaped only by what is already in dsFlds and
    ''' ColnEntVar.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrRtnVal(1) As String
            StrRtnVal = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)


            Return StrRtnVal(0)
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Same path as the others, but the request goes to FnDeleteFrmDB; dsFlds is still reloaded
    ''' from the reply's second element.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            Dim StrRtnVal(1) As String
            StrRtnVal = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)


            Return StrRtnVal(0)
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Writes one delimited string under Session key "&lt;page key&gt;CALLED": page key, "E",
    ''' parent toolbar action, branch, product and account, joined by StrSeperator with no trailing
    ''' separator. For example, with separator "|", key "P1", action "N", branch "001", product "RD"
    ''' and account "123", it gives "P1|E|N|001|RD|123".
    ''' </summary>
    Public Function ProcAsgnKeyFldValToSes()
        Try
            Dim StrPgUnqKey As String

            ' The page key is read from the hidden query-string value by FnRetPageHdnVal, passing
            ' 2 as its second argument.
            StrPgUnqKey = FnRetPageHdnVal(HdnPageQryStrVal.Value, 2)
            Session(StrPgUnqKey & "CALLED") = StrPgUnqKey & StrSeperator
            Session(StrPgUnqKey & "CALLED") += "E" & StrSeperator
            ' Late-bound + treats a missing PrntTlBarAXN entry (Nothing) as an empty string, which
            ' leaves two adjacent separators rather than throwing.
            Session(StrPgUnqKey & "CALLED") += Session(StrPgUnqKey & "PrntTlBarAXN") + StrSeperator
            Session(StrPgUnqKey & "CALLED") += TXTBrID.Text & StrSeperator
            Session(StrPgUnqKey & "CALLED") += LBLPrdID.Text & StrSeperator
            Session(StrPgUnqKey & "CALLED") += TXTAcctID.Text
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Replaces dsFlds with a new DataSet named "DETAIL" holding ten tables, each with exactly one
    ''' empty row. Any earlier values are discarded, so this must run before dsFlds is filled or
    ''' serialized.
    ''' </summary>
    Public Function FnInitDataset()
        Try
            Dim TblNewRow As DataRow
            Dim TblColln As DataColumnCollection
            dsFlds = New DataSet()
            dsFlds.DataSetName = "DETAIL"

            dsFlds.Tables.Add("DEP_tDepAcctMst")
            ' The row is added before the columns exist; DataTable allows this, and every column
            ' added afterwards starts as DBNull in that row until it is assigned.
            TblNewRow = dsFlds.Tables("DEP_tDepAcctMst").NewRow
            dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(TblNewRow)
            TblColln = dsFlds.Tables("DEP_tDepAcctMst").Columns
            With TblColln
                .Add("DBrID", System.Type.GetType("System.String"))
                .Add("BrID", System.Type.GetType("System.String"))
                .Add("DPrdID", System.Type.GetType("System.String"))
                .Add("PrdID", System.Type.GetType("System.String"))
                .Add("DAcctID", System.Type.GetType("System.String"))
                .Add("AcctID", System.Type.GetType("System.String"))
                .Add("AltID", System.Type.GetType("System.String"))
                .Add("AccType", System.Type.GetType("System.String"))
                .Add("DAcctBrID", System.Type.GetType("System.String"))
                .Add("AcctBrID", System.Type.GetType("System.String"))
                .Add("CusID", System.Type.GetType("System.String"))
                .Add("ApplntLName", System.Type.GetType("System.String"))
                .Add("AcctLvlAddr", System.Type.GetType("System.String"))
                .Add("SplAcctType", System.Type.GetType("System.String"))
                ' NoofAllowPersn, InstallAmt, PerdMnth and IntDevPerc are Double, while DepAmt and
                ' MatAmt are strings. Text that cannot convert to a number makes an assignment to
                ' a Double column throw.
                .Add("NoofAllowPersn", System.Type.GetType("System.Double"))
                .Add("Remarks", System.Type.GetType("System.String"))
                .Add("DepDt", System.Type.GetType("System.String"))
                .Add("DepEffDt", System.Type.GetType("System.String"))
                .Add("AcctCyID", System.Type.GetType("System.String"))
                .Add("InstallAmt", System.Type.GetType("System.Double"))
                .Add("PerdMnth", System.Type.GetType("System.Double"))
                .Add("DepAmt", System.Type.GetType("System.String"))
                .Add("DDCNo", System.Type.GetType("System.String"))
                .Add("AreaCd", System.Type.GetType("System.String"))
                .Add("PrdSplRateID", System.Type.GetType("System.String"))
                .Add("IntDev", System.Type.GetType("System.String"))
                .Add("IntDevPerc", System.Type.GetType("System.Double"))
                .Add("MatDt", System.Type.GetType("System.String"))
                .Add("MatAmt", System.Type.GetType("System.String"))

                .Add("IFSCCode", System.Type.GetType("System.String"))
                .Add("BankName", System.Type.GetType("System.String"))
                .Add("BrName", System.Type.GetType("System.String"))
            End With


            dsFlds.Tables.Add("CUS_tCusMst")
            TblNewRow = dsFlds.Tables("CUS_tCusMst").NewRow
            dsFlds.Tables("CUS_tCusMst").Rows.Add(TblNewRow)
            TblColln = dsFlds.Tables("CUS_tCusMst").Columns
            With TblColln
                ' Where the same field appears in two tables it carries a table-name suffix, for
                ' example DOB_CUS_tCusMst and DOB_DEP_tApplntNomneeDetl, which keeps every column
                ' name distinct across the whole dataset.
                .Add("DOB_CUS_tCusMst", System.Type.GetType("System.String"))
                .Add("PanNo", System.Type.GetType("System.String"))
                .Add("MemLName", System.Type.GetType("System.String"))
            End With

            ' TBLCONTROL holds screen state rather than account data, including the nominee grid
            ' as XML text, its deleted rows and its record count.
            dsFlds.Tables.Add("TBLCONTROL")
            TblNewRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(TblNewRow)
            TblColln = dsFlds.Tables("TBLCONTROL").Columns
            With TblColln
                .Add("ApplnAddr", System.Type.GetType("System.String"))
                .Add("param", System.Type.GetType("System.String"))
                .Add("BusnsDate", System.Type.GetType("System.String"))
                .Add("ROI", System.Type.GetType("System.String"))
                .Add("Screenmain", System.Type.GetType("System.String"))
                .Add("ScreenMenuID", System.Type.GetType("System.String"))
                .Add("OprtnBranch", System.Type.GetType("System.String"))
                .Add("HDNAddr", System.Type.GetType("System.String"))
                .Add("HdnNom", System.Type.GetType("System.String"))
                .Add("MnuID", System.Type.GetType("System.String"))
                .Add("ScrMVal", System.Type.GetType("System.String"))
                .Add("MatReq", System.Type.GetType("System.String"))
                .Add("IsDDCNo", System.Type.GetType("System.String"))
                .Add("NominDtls_GrdXml", System.Type.GetType("System.String"))
                .Add("NominDtls_TotXml", System.Type.GetType("System.String"))
                .Add("NominDtls_DelRows", System.Type.GetType("System.String"))
                ' The grid record count is the only Int32 column, so it takes whole numbers only.
                .Add("NominDtls_GridRecCnt", System.Type.GetType("System.Int32"))
                .Add("IfExists", System.Type.GetType("System.String"))
                .Add("NomAddrs", System.Type.GetType("System.String"))
                .Add("intparam", System.Type.GetType("System.String"))
                .Add("RateofInt", System.Type.GetType("System.String"))
            End With


            dsFlds.Tables.Add("DEP_tAcctGuardLnk")
            TblNewRow = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow
            dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(TblNewRow)
            TblColln = dsFlds.Tables("DEP_tAcctGuardLnk").Columns
            With TblColln
                .Add("DGuardBrID", System.Type.GetType("System.String"))
                .Add("GuardBrID", System.Type.GetType("System.String"))
                .Add("GuardID_DEP_tAcctGuardLnk", System.Type.GetType("System.String"))
                .Add("GuardnReln", System.Type.GetType("System.String"))
            End With


            dsFlds.Tables.Add("DEP_tApplntNomneeDetl")
            TblNewRow = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow
            dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(TblNewRow)
            TblColln = dsFlds.Tables("DEP_tApplntNomneeDetl").Columns
            With TblColln
                .Add("DNomin_BrID", System.Type.GetType("System.String"))
                .Add("Nomin_BrID", System.Type.GetType("System.String"))
                .Add("NominID", System.Type.GetType("System.String"))
                .Add("Title_DEP_tApplntNomneeDetl", System.Type.GetType("System.String"))
                .Add("Initial_DEP_tApplntNomneeDetl", System.Type.GetType("System.String"))
                .Add("ApplnLName", System.Type.GetType("System.String"))
                .Add("IsMinor", System.Type.GetType("System.String"))
                .Add("DOB_DEP_tApplntNomneeDetl", System.Type.GetType("System.String"))
            End With


            dsFlds.Tables.Add("DEP_tAcctNominLnk")
            TblNewRow = dsFlds.Tables("DEP_tAcctNominLnk").NewRow
            dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(TblNewRow)
            TblColln = dsFlds.Tables("DEP_tAcctNominLnk").Columns
            With TblColln
                .Add("NominReln", System.Type.GetType("System.String"))

            End With

            dsFlds.Tables.Add("DEP_tNominGuardnLnk")
            TblNewRow = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow
            dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(TblNewRow)
            TblColln = dsFlds.Tables("DEP_tNominGuardnLnk").Columns
            With TblColln
                .Add("DGuardBr_ID", System.Type.GetType("System.String"))
                .Add("GuardBr_ID", System.Type.GetType("System.String"))
                .Add("GuardID_DEP_tNominGuardnLnk", System.Type.GetType("System.String"))
                .Add("RelnID", System.Type.GetType("System.String"))

            End With

            dsFlds.Tables.Add("Dep_tAcctCharges")
            TblNewRow = dsFlds.Tables("Dep_tAcctCharges").NewRow
            dsFlds.Tables("Dep_tAcctCharges").Rows.Add(TblNewRow)
            TblColln = dsFlds.Tables("Dep_tAcctCharges").Columns
            With TblColln
                .Add("ChargeID", System.Type.GetType("System.String"))

            End With

            ' TBLCONTROLDEF carries page-level settings such as URL and the DisableAll flag, all
            ' stored as strings.
            dsFlds.Tables.Add("TBLCONTROLDEF")
            TblNewRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(TblNewRow)
            TblColln = dsFlds.Tables("TBLCONTROLDEF").Columns
            With TblColln
                .Add("HDU_PK_ID", System.Type.GetType("System.String"))
                .Add("URL", System.Type.GetType("System.String"))
                .Add("DynTlBrChange", System.Type.GetType("System.String"))
                .Add("DisableAll", System.Type.GetType("System.String"))
            End With


            ' TBLOMTASK has one row of per-control flags (enable, visible, read-only, row hide,
            ' clear, focus), all keyed by the single CTLID column.
            dsFlds.Tables.Add("TBLOMTASK")
            TblNewRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(TblNewRow)
            TblColln = dsFlds.Tables("TBLOMTASK").Columns
            With TblColln
                .Add("CTLID", System.Type.GetType("System.String"))
                .Add("ENABLE", System.Type.GetType("System.String"))
                .Add("VISIBLE", System.Type.GetType("System.String"))
                .Add("READONLY", System.Type.GetType("System.String"))
                .Add("ROWHIDE", System.Type.GetType("System.String"))
                .Add("CLEARCTL", System.Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", System.Type.GetType("System.String"))
            End With


        Catch
            ' Failures while building the schema, such as a duplicate table or column name, reach
            ' the caller unchanged.
            Throw
        End Try
    End Function

End Class
