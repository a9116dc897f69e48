' These members move a deposit-entry form's state between its web controls, the session and a
' ten-table DataSet held in dsFlds, then exchange that DataSet with a back end. FnInitDataset must
' run first because it builds every table that FnAssignToDataset later looks up by name. Each
' table gets a single row, and FnAssignToDataset copies the current control values into row 0 of
' each. The save, fetch and delete functions all follow one path: refresh the DataSet, stamp
' evDateTime, serialize ColnEntVar and dsFlds through objXmlMsg, send the result to objOMan, parse
' the reply back into the same objects, return the reply's first element, then call FnExecuteTask.
' FnAsgnSessionVar, FnRetSessionVar and ProcAsgnKeyFldValToSes pass the branch, product, account
' and toolbar action through Session when control leaves this page and when it comes back.
Imports OBRAVIA.StrBldMsg
Imports System.Resources
Imports OBRAVIA.BS


Partial Public Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page

#Region "User Defined Methods"

#Region "Page Specific Methods"

    ''' <summary>
    ''' Publishes the account key fields and the parent toolbar action to Session for another page
    ''' to read. The action is the first character of the operation tag, except that a leading "G"
    ''' is stored as "N". For example, a tag starting "G" gives "N" and a tag starting "M" gives
    ''' "M". CBOAccType must have a selected item, because SelectedItem.Value is read directly.
    ''' </summary>
    Function FnAsgnSessionVar()
        Try
            Session("BrID") = TXTBrID.Text.ToString

            Session("PrdID") = LBLPrdID.Text.ToString

            Session("AcctID") = TXTAcctID.Text.ToString

            Session("AccType") = CBOAccType.SelectedItem.Value.ToString

            ' A tag saved in ViewState under OprtnTagTemp takes priority over the evOprtnTag
            ' column, so a temporarily held operation decides the action passed on.
            If Not ViewState("OprtnTagTemp") = Nothing Then
                If Left(ViewState("OprtnTagTemp"), 1) = "G" Then
                    Session("ParentPgAction") = "N"
                Else
                    Session("ParentPgAction") = Left(ViewState("OprtnTagTemp"), 1)
                End If
            Else
                ' With no ViewState tag, the action comes from the evOprtnTag value that
                ' FnRtnColValue returns. The same "G" to "N" mapping is applied, so both branches
                ' give callers the same set of action codes.
                If Left(FnRtnColValue("evOprtnTag"), 1) = "G" Then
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
    ''' Restores the toolbar action after returning from another page and writes it back into
    ''' evOprtnTag. It reads the ParentPgAction value that FnAsgnSessionVar stores, so that call
    ''' must come first on the outbound trip.
    ''' </summary>
    Function FnRetSessionVar()
        Try
            ' In view mode ("V") the stored session action is ignored, which keeps the screen
            ' read-only whatever action the other page left behind.
            If StrScrType = "V" Then
                ToolTxt.Value = "V"
            Else
                ToolTxt.Value = Session("ParentPgAction")
            End If

            FnChangeColValues("evOprtnTag", ToolTxt.Value, False)
            ' Re-syncs the DataSet from the controls after the tag change so the next
            ' serialization sees current values.
            FnAssignToDataset()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sends the form to the back end through objOMan.FnSetToDB and returns the first element of
    ''' the reply array. The declaration has no As clause, so the result is typed Object, unlike the
    ''' String-typed fetch functions below.
    ''' </summary>
    Function FnSaveValues()
        Try
            ' Control values must be in dsFlds before serialization. Without this step,
            ' FuncSetXMLString would send whatever the DataSet held from an earlier call.
            FnAssignToDataset()
            ' The timestamp is the date formatted with Global_asax.DateFormat, two spaces, then
            ' TimeSpan.ToString of the time of day. For example, 2:05:09.1234567 pm gives the
            ' formatted date followed by "  14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrdata As String()
            ' The reply must hold at least two elements. Element 0 is the value this function
            ' returns and element 1 is the XML parsed back into the page state; a shorter array
            ' throws IndexOutOfRangeException.
            arrdata = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Parsing the reply overwrites ColnEntVar and dsFlds with the back end's values and
            ' collects error text in StrRtnErrMsg, so anything read after this line reflects the
            ' server response.
            objXmlMsg.FuncGetXMLString(arrdata(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnSaveValues = arrdata(0)
            ' FnExecuteTask runs only after the reply is loaded, so it acts on the returned state
            ' rather than the submitted one.
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Fetches a record through objOMan.FnFetchFrmDB using the same refresh, stamp, send, parse and
    ''' execute sequence as FnSaveValues, and returns element 0 of the reply as a String.
    ''' </summary>
    Function FnRetValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrdata As String()
            arrdata = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrdata(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnRetValues = arrdata(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The body is identical to FnRetValues. What gets fetched therefore depends only on the state
    ''' already held in ColnEntVar and dsFlds when this is called.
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
    ''' The body is identical to FnRetValues. It also goes through FnFetchFrmDB, and the request
    ''' depends only on the current ColnEntVar and dsFlds contents.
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
    ''' The body is identical to FnRetValues. The request sent to FnFetchFrmDB is shaped entirely by
    ''' the entity and DataSet state prepared beforehand.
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
    ''' Same sequence as FnSaveValues, but the serialized form goes to objOMan.FnDeleteFrmDB, and
    ''' the reply's element 0 is returned as a String.
    ''' </summary>
    Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) + "  " + Now.TimeOfDay.ToString, False)
            Dim arrdata As String()
            arrdata = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrdata(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = arrdata(0)
            FnExecuteTask(False)
        Catch
            Throw
        End Try
    End Function

 
    ''' <summary>
    ''' Builds one separator-joined value under the key StrScrId + "CALLED" with six parts in a fixed
    ''' order: StrScrId, "E", the parent toolbar action, branch, product and account. There is no
    ''' trailing separator after the account, so with a separator S the value reads StrScrId S E S
    ''' action S branch S product S account. Reordering or adding parts changes what every later
    ''' position holds.
    ''' </summary>
    Function ProcAsgnKeyFldValToSes()
        Try
            Dim StrScrId As String
            ' The screen id is pulled from the hidden query-string value and becomes the prefix of
            ' both session keys used here.
            StrScrId = FnRetPageHdnVal(HdnPageQryStrVal.Value, EnumHdnVal.SCRID)
            ' Plain assignment rather than += restarts the value on every call, so repeated calls
            ' never stack earlier key strings onto each other.
            Session(StrScrId + "CALLED") = StrScrId + StrSeperator

            Session(StrScrId + "CALLED") += "E" + StrSeperator

            ' The parent toolbar action comes from another session entry under the same screen-id
            ' prefix. It must be set before this runs for the third position to carry a value.
            Session(StrScrId + "CALLED") += Session(StrScrId + "PrntTlBarAXN") + StrSeperator
            Session(StrScrId + "CALLED") += TXTBrID.Text.ToString + StrSeperator

            Session(StrScrId + "CALLED") += LBLPrdID.Text.ToString + StrSeperator

            ' The account is appended without a separator, so the string ends on the account value
            ' itself.
            Session(StrScrId + "CALLED") += TXTAcctID.Text.ToString


        Catch
            Throw
        End Try
    End Function
#End Region

#Region "Supporting Procedures"

    Function FnInitDataset()
        'Purpose: To fill the dataset with table structure
        'Function would be called as a part of Page load, if dataset is empty and 
        'would be called by every function wherein dataset is used

        Try
            ' A new DataSet replaces any existing one, so all earlier field values are discarded
            ' and every table starts with a single empty row.
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"

            ' Each table gets its row before its columns are added. ADO.NET gives the existing row
            ' DBNull for every column added afterwards, so each field stays DBNull until
            ' FnAssignToDataset fills it.
            dsFlds.Tables.Add("DEP_tDepAcctMst")
            Dim dr0 As DataRow
            dr0 = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
            dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(dr0)
            ' Column names here must match the names FnAssignToDataset writes by Item(name). A
            ' name present there but missing here throws ArgumentException on assignment.
            With dsFlds.Tables("DEP_tDepAcctMst").Columns

                .Add("DBrID", GetType(System.String))
                .Add("BrID", GetType(System.String))
                .Add("DPrdID", GetType(System.String))
                .Add("PrdID", GetType(System.String))
                .Add("DAcctID", GetType(System.String))
                .Add("AcctID", GetType(System.String))
                .Add("AltID", GetType(System.String))
                .Add("AccType", GetType(System.String))
                .Add("DAcctBrID", GetType(System.String))
                .Add("AcctBrID", GetType(System.String))
                .Add("DCusID", GetType(System.String))
                .Add("CusID", GetType(System.String))
                .Add("ApplntLName", GetType(System.String))
                .Add("AcctLvlAddr", GetType(System.String))
                .Add("SplAcctType", GetType(System.String))
                .Add("NoofAllowPersn", GetType(System.String))
                .Add("Remarks", GetType(System.String))
                .Add("DepDt", GetType(System.String))
                .Add("DepEffDt", GetType(System.String))
                .Add("DAcctCyID", GetType(System.String))
                .Add("AcctCyID", GetType(System.String))
                .Add("DepAmt", GetType(System.String))
                .Add("PerdMnth", GetType(System.String))
                .Add("PerdDays", GetType(System.String))
                .Add("AutoRenwl", GetType(System.String))
                .Add("onMaturity", GetType(System.String))
                .Add("PayModeID", GetType(System.String))
                .Add("PrdSplRateID", GetType(System.String))
                .Add("IntDev", GetType(System.String))
                .Add("IntDevPerc", GetType(System.String))
                .Add("MatDt", GetType(System.String))
                .Add("MatAmt", GetType(System.String))
            End With


            dsFlds.Tables.Add("CUS_tCusMst")
            Dim dr1 As DataRow
            dr1 = dsFlds.Tables("CUS_tCusMst").NewRow()
            dsFlds.Tables("CUS_tCusMst").Rows.Add(dr1)
            With dsFlds.Tables("CUS_tCusMst").Columns

                .Add("DOB_CUS_tCusMst", GetType(System.String))
                .Add("PanNo", GetType(System.String))
                .Add("MemLName", GetType(System.String))
            End With


            dsFlds.Tables.Add("TBLCONTROL")
            Dim dr2 As DataRow
            dr2 = dsFlds.Tables("TBLCONTROL").NewRow()
            dsFlds.Tables("TBLCONTROL").Rows.Add(dr2)
            With dsFlds.Tables("TBLCONTROL").Columns

                .Add("ApplnAddr", GetType(System.String))
                .Add("param", GetType(System.String))
                .Add("ROI", GetType(System.String))
                .Add("HDNAddr", GetType(System.String))
                .Add("HdnNom", GetType(System.String))
                .Add("MnuID", GetType(System.String))
                .Add("ScrMVal", GetType(System.String))
                .Add("OprtnBranch", GetType(System.String))
                .Add("NominDtls_GrdXml", GetType(System.String))
                .Add("NominDtls_TotXml", GetType(System.String))
                .Add("NominDtls_DelRows", GetType(System.String))
                ' This is the only non-string column. FnAssignToDataset stores the grid's record
                ' count here, so that value must convert to Int32 or the assignment throws.
                .Add("NominDtls_GridRecCnt", GetType(System.Int32))
                .Add("IfExists", GetType(System.String))
                .Add("NomAddrs", GetType(System.String))
                .Add("intparam", GetType(System.String))
                .Add("RateofInt", GetType(System.String))
                .Add("MaturityAmt", GetType(System.String))
            End With


            dsFlds.Tables.Add("DEP_tAcctGuardLnk")
            Dim dr3 As DataRow
            dr3 = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow()
            dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(dr3)
            With dsFlds.Tables("DEP_tAcctGuardLnk").Columns

                .Add("DGuardBrID", GetType(System.String))
                .Add("GuardBrID", GetType(System.String))
                .Add("GuardID_DEP_tAcctGuardLnk", GetType(System.String))
                .Add("GuardnReln", GetType(System.String))
            End With


            dsFlds.Tables.Add("DEP_tApplntNomneeDetl")
            Dim dr4 As DataRow
            dr4 = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow()
            dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(dr4)
            With dsFlds.Tables("DEP_tApplntNomneeDetl").Columns

                .Add("DNomin_BrID", GetType(System.String))
                .Add("Nomin_BrID", GetType(System.String))
                .Add("NominID", GetType(System.String))
                .Add("Title_DEP_tApplntNomneeDetl", GetType(System.String))
                .Add("Initial_DEP_tApplntNomneeDetl", GetType(System.String))
                .Add("ApplnLName", GetType(System.String))
                .Add("IsMinor", GetType(System.String))
                .Add("DOB_DEP_tApplntNomneeDetl", GetType(System.String))
            End With


            dsFlds.Tables.Add("DEP_tAcctNominLnk")
            Dim dr5 As DataRow
            dr5 = dsFlds.Tables("DEP_tAcctNominLnk").NewRow()
            dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(dr5)
            With dsFlds.Tables("DEP_tAcctNominLnk").Columns

                .Add("NominReln", GetType(System.String))
            End With


            dsFlds.Tables.Add("DEP_tNominGuardnLnk")
            Dim dr6 As DataRow
            dr6 = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow()
            dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(dr6)
            With dsFlds.Tables("DEP_tNominGuardnLnk").Columns

                .Add("DGuardBr_ID", GetType(System.String))
                .Add("GuardBr_ID", GetType(System.String))
                .Add("GuardID_DEP_tNominGuardnLnk", GetType(System.String))
                .Add("RelnID", GetType(System.String))
            End With


            dsFlds.Tables.Add("Dep_tAcctCharges")
            Dim dr7 As DataRow
            dr7 = dsFlds.Tables("Dep_tAcctCharges").NewRow()
            dsFlds.Tables("Dep_tAcctCharges").Rows.Add(dr7)
            With dsFlds.Tables("Dep_tAcctCharges").Columns

                .Add("ChargeID", GetType(System.String))
            End With


            dsFlds.Tables.Add("TBLCONTROLDEF")
            Dim dr8 As DataRow
            dr8 = dsFlds.Tables("TBLCONTROLDEF").NewRow()
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr8)
            With dsFlds.Tables("TBLCONTROLDEF").Columns

                .Add("HDU_PK_ID", GetType(System.String))
                .Add("URL", GetType(System.String))
                .Add("DynTlBrChange", GetType(System.String))
                .Add("DisableAll", GetType(System.String))
            End With


            ' The columns of this table are not written by FnAssignToDataset. Its row is only
            ' guaranteed to exist there and then passed to ProcClearOMTaskDS.
            dsFlds.Tables.Add("TBLOMTASK")
            Dim dr9 As DataRow
            dr9 = dsFlds.Tables("TBLOMTASK").NewRow()
            dsFlds.Tables("TBLOMTASK").Rows.Add(dr9)
            With dsFlds.Tables("TBLOMTASK").Columns

                .Add("CTLID", GetType(System.String))
                .Add("ENABLE", GetType(System.String))
                .Add("VISIBLE", GetType(System.String))
                .Add("READONLY", GetType(System.String))
                .Add("ROWHIDE", GetType(System.String))
                .Add("CLEARCTL", GetType(System.String))
                .Add("FOCUSTOCTRL", GetType(System.String))
            End With

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Copies every bound control into row 0 of its matching table, recreating that row when a
    ''' table has been emptied. dsFlds must already hold all ten tables from FnInitDataset. A
    ''' missing table name makes Tables(name) return Nothing, and the Rows access then throws
    ''' NullReferenceException.
    ''' </summary>
    Function FnAssignToDataset()
        Try
            'Define and instantiate the datarow object

            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                Dim dr0 As DataRow
                dr0 = dsFlds.Tables("DEP_tDepAcctMst").NewRow
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(dr0)
            End If
            ' Only row 0 is written, so any additional rows in the table are left as they are.
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                .Item("DBrID") = DTXTBrID.Text.ToString
                .Item("BrID") = TXTBrID.Text.ToString
                .Item("DPrdID") = DLBLPrdID.Text.ToString
                .Item("PrdID") = LBLPrdID.Text.ToString
                .Item("DAcctID") = DTXTAcctID.Text.ToString
                .Item("AcctID") = TXTAcctID.Text.ToString
                .Item("AltID") = VLBAltID.Text.ToString
                ' A combo with no selected item would throw here, so every CBO control read below
                ' needs a selection before this method runs.
                .Item("AccType") = CBOAccType.SelectedItem.Value.ToString
                .Item("DAcctBrID") = DVLBAcctBrID.Text.ToString
                .Item("AcctBrID") = VLBAcctBrID.Text.ToString
                .Item("DCusID") = DVLBCusID.Text.ToString
                .Item("CusID") = VLBCusID.Text.ToString
                .Item("ApplntLName") = VLBApplntLName.Text.ToString
                ' FnRtnBlnValue turns the checkbox into the stored flag value. AutoRenwl and
                ' IsMinor are converted the same way below.
                .Item("AcctLvlAddr") = FnRtnBlnValue(CHKAcctLvlAddr)
                .Item("SplAcctType") = CBOSplAcctType.SelectedItem.Value.ToString
                .Item("NoofAllowPersn") = VLBNoofAllowPersn.Text.ToString
                ' Remarks is the only field passed through objEncoder before storage, so the
                ' stored value is the encoded form of the free text rather than the raw text.
                .Item("Remarks") = objEncoder.Encode(MULRemarks.Text.ToString)
                .Item("DepDt") = VLBDepDt.Text.ToString
                .Item("DepEffDt") = VLBDepEffDt.Text.ToString
                .Item("DAcctCyID") = DVLBAcctCyID.Text.ToString
                .Item("AcctCyID") = VLBAcctCyID.Text.ToString
                .Item("DepAmt") = VLBDepAmt.Text.ToString
                .Item("PerdMnth") = VLBPerdMnth.Text.ToString
                .Item("PerdDays") = VLBPerdDays.Text.ToString
                .Item("AutoRenwl") = FnRtnBlnValue(CHKAutoRenwl)
                .Item("onMaturity") = CBOonMaturity.SelectedItem.Value.ToString
                .Item("PayModeID") = CBOPayModeID.SelectedItem.Value.ToString
                .Item("PrdSplRateID") = CBOPrdSplRateID.SelectedItem.Value.ToString
                .Item("IntDev") = CBOIntDev.SelectedItem.Value.ToString
                .Item("IntDevPerc") = VLBIntDevPerc.Text.ToString
                .Item("MatDt") = VLBMatDt.Text.ToString
                .Item("MatAmt") = VLBMatAmt.Text.ToString
            End With

            'Define and instantiate the datarow object

            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                Dim dr1 As DataRow
                dr1 = dsFlds.Tables("CUS_tCusMst").NewRow
                dsFlds.Tables("CUS_tCusMst").Rows.Add(dr1)
            End If
            With dsFlds.Tables("CUS_tCusMst").Rows(0)
                .Item("DOB_CUS_tCusMst") = VLBDOB_CUS_tCusMst.Text.ToString
                .Item("PanNo") = VLBPanNo.Text.ToString
                .Item("MemLName") = VLBMemLName.Text.ToString
            End With

            'Define and instantiate the datarow object

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim dr2 As DataRow
                dr2 = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dr2)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("ApplnAddr") = HDNApplicantAdd.Value.ToString
                .Item("param") = HDNparam.Value.ToString
                .Item("ROI") = HDNROI.Value.ToString
                .Item("HDNAddr") = HDNHDNAddr.Value.ToString
                .Item("HdnNom") = HDNHdnNom.Value.ToString
                .Item("MnuID") = HDNMnuID.Value.ToString
                .Item("ScrMVal") = HDNScrMVal.Value.ToString
                .Item("OprtnBranch") = HDNOprtnBranch.Value.ToString
                ' The nominee grid is flattened into four control-table fields: its grid XML,
                ' total XML, deleted-row list and record count. This lets the grid's rows travel
                ' inside the single-row DataSet.
                .Item("NominDtls_GrdXml") = GRDNominDtls.GetGridXml
                .Item("NominDtls_TotXml") = GRDNominDtls.GetTotXml
                .Item("NominDtls_DelRows") = GRDNominDtls.GetDelRows
                .Item("NominDtls_GridRecCnt") = GRDNominDtls.GetRecCnt
                .Item("IfExists") = HDNIfExists.Value.ToString
                .Item("NomAddrs") = HDNNomAddr.Value.ToString
                .Item("MaturityAmt") = HDNMaturityAmt.Value.ToString
            End With


            'Define and instantiate the datarow object

            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                Dim dr3 As DataRow
                dr3 = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(dr3)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)
                .Item("DGuardBrID") = DVLBGuardBrID.Text.ToString
                .Item("GuardBrID") = VLBGuardBrID.Text.ToString
                .Item("GuardID_DEP_tAcctGuardLnk") = VLBGuardID_DEP_tAcctGuardLnk.Text.ToString
                .Item("GuardnReln") = VLBGuardnReln.Text.ToString
            End With


            'Define and instantiate the datarow object

            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                Dim dr4 As DataRow
                dr4 = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow
                dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Add(dr4)
            End If
            With dsFlds.Tables("DEP_tApplntNomneeDetl").Rows(0)
                .Item("DNomin_BrID") = DVLBNomin_BrID.Text.ToString
                .Item("Nomin_BrID") = VLBNomin_BrID.Text.ToString
                .Item("NominID") = VLBNominID.Text.ToString
                .Item("Title_DEP_tApplntNomneeDetl") = VLBTitle_DEP_tApplntNomneeDetl.Text.ToString
                .Item("Initial_DEP_tApplntNomneeDetl") = VLBInitial_DEP_tApplntNomneeDetl.Text.ToString
                .Item("ApplnLName") = VLBApplnLName.Text.ToString
                .Item("IsMinor") = FnRtnBlnValue(CHKIsMinor)
                .Item("DOB_DEP_tApplntNomneeDetl") = VLBDOB_DEP_tApplntNomneeDetl.Text.ToString
            End With

            'Define and instantiate the datarow object

            If dsFlds.Tables("DEP_tAcctNominLnk").Rows.Count <= 0 Then
                Dim dr5 As DataRow
                dr5 = dsFlds.Tables("DEP_tAcctNominLnk").NewRow
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(dr5)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)
                .Item("NominReln") = VLBNominReln.Text.ToString
            End With

            'Define and instantiate the datarow object

            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                Dim dr6 As DataRow
                dr6 = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(dr6)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)
                .Item("DGuardBr_ID") = DVLBGuardBr_ID.Text.ToString
                .Item("GuardBr_ID") = VLBGuardBr_ID.Text.ToString
                .Item("GuardID_DEP_tNominGuardnLnk") = VLBGuardID_DEP_tNominGuardnLnk.Text.ToString
                .Item("RelnID") = VLBRelnID.Text.ToString
            End With

            'Define and instantiate the datarow object

            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                Dim dr7 As DataRow
                dr7 = dsFlds.Tables("Dep_tAcctCharges").NewRow
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(dr7)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)
                ' FnGetFromChkLst reduces the whole checklist to one value, because this table
                ' keeps a single row.
                .Item("ChargeID") = FnGetFromChkLst(CKLChargeID)
            End With

            'Define and instantiate the datarow object

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim dr8 As DataRow
                dr8 = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dr8)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With


            ' The task table only gets its row ensured here. No control values are copied into it
            ' before it is handed to ProcClearOMTaskDS.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim dr9 As DataRow
                dr9 = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dr9)
            End If

            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try

    End Function
#End Region

#End Region
End Class
