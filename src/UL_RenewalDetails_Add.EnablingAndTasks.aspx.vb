' Supports a deposit renewal entry page by switching it between key-entry mode and detail mode,
' resetting its field dataset and exchanging that dataset with objOMan. The four server calls
' follow the same order: copy controls into dsFlds (skipped at page init), stamp evDateTime,
' serialise dsFlds to XML, call objOMan, load the returned XML back into dsFlds, then run tasks.
' FnExecuteTask reads the task list from the refreshed evTaskName column and sends it two ways. As
' a client script through FnSplitTaskGrp, and back through FnSplitTaskGrp to server-side task
' handlers. dsFlds is the state shared by every method here.
Imports OM_DEPOSITS
Imports System.Data
Imports WELNONOFRW
Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRW.TTXMLMessage


Partial Public Class UL_RenewalDetails_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Puts the cursor in the renewal effective-date box, addressed on the client as
    ''' TTDDepEffDt_TEXT, and only when that control is enabled, so focus never lands on a locked
    ''' field.
    ''' </summary>
    Function FnFocusToFirstCtl()
        Try
            If IsChildPage = True Then
                If TTDDepEffDt.Enabled = True Then SetFocus("TTDDepEffDt_TEXT")
            Else
                If TTDDepEffDt.Enabled = True Then SetFocus("TTDDepEffDt_TEXT")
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
    ''' Turns all detail-mode inputs on or off together. Server controls use Enabled, while
    ''' BTNintparam, BTNROint and BTNMaturityAmt take the inverse through Disabled, so one flag
    ''' drives both kinds.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            LBLAcctID.Enabled = Enabled
            CHKIsODReq.Enabled = Enabled
            LBLAccType.Enabled = Enabled
            LBLApplntLName.Enabled = Enabled
            LBLDepDt.Enabled = Enabled
            TTDDepEffDt.Enabled = Enabled
            LBLAcctCyID.Enabled = Enabled
            TTNPerdMnth.Enabled = Enabled
            TTNPerdDays.Enabled = Enabled
            TTNaddDepAmt.Enabled = Enabled
            CBOonMaturity.Enabled = Enabled
            TXTIFSC.Enabled = Enabled
            TXTIFSCAcctID.Enabled = Enabled
            TXTBankName.Enabled = Enabled
            TXTBrName.Enabled = Enabled
            TXTURNNO.Enabled = Enabled
            TXTUINO.Enabled = Enabled
            TXTMICR.Enabled = Enabled
            LBLOldDepAmt.Enabled = Enabled
            LBLTotIntDueTo.Enabled = Enabled
            LBLODInterest.Enabled = Enabled
            TTNDepAmt.Enabled = Enabled
            CBOPrdSplRateID.Enabled = Enabled
            ' Inverted on purpose: Enabled True must clear Disabled.
            BTNintparam.Disabled = Not Enabled
            CBOIntDev.Enabled = Enabled
            TTNIntDevPerc.Enabled = Enabled
            BTNROint.Disabled = Not Enabled
            LBLMatDt.Enabled = Enabled
            BTNMaturityAmt.Disabled = Not Enabled
            LBLMatAmt.Enabled = Enabled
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
    ''' Toggles only the three calculation buttons, with the same inverse Disabled logic as
    ''' FnEnableCtls, leaving the other detail fields unchanged.
    ''' </summary>
    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try
            BTNintparam.Disabled = Not Enabled
            BTNROint.Disabled = Not Enabled
            BTNMaturityAmt.Disabled = Not Enabled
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
    ''' Key fields identify the deposit being renewed (branch, product, old account, renewal
    ''' product). FnShowNonKeyFlds always passes the opposite of the detail-field flag here.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)

        Try
            TXTBrID.Enabled = Enabled
            TXTPrdID.Enabled = Enabled
            TXTOldAcctID.Enabled = Enabled
            TXTRPrdID.Enabled = Enabled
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
    ''' Enables or disables the lookup buttons beside each key field, and sets their CSS class to
    ''' match: "find" when usable, "finddisabled" when not.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTBrID.Disabled = Not Enabled
            TTFTXTOldAcctID.Disabled = Not Enabled
            TTFTXTPrdID.Disabled = Not Enabled
            TTFTXTRPrdID.Disabled = Not Enabled
            ' Removing the class first means each button ends up holding only the one class value
            ' added below.
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTOldAcctID.Attributes.Remove("Class")
            TTFTXTPrdID.Attributes.Remove("Class")
            TTFTXTRPrdID.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTBrID.Attributes.Add("Class", "find")
                TTFTXTOldAcctID.Attributes.Add("Class", "find")
                TTFTXTPrdID.Attributes.Add("Class", "find")
                TTFTXTRPrdID.Attributes.Add("Class", "find")
            Else
                TTFTXTBrID.Attributes.Add("Class", "finddisabled")
                TTFTXTOldAcctID.Attributes.Add("Class", "finddisabled")
                TTFTXTPrdID.Attributes.Add("Class", "finddisabled")
                TTFTXTRPrdID.Attributes.Add("Class", "finddisabled")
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
    ''' Copies a single stored value into the Hdnxml hidden field when SetXml is True; with SetXml
    ''' False it does nothing. Row 0 of TableName must exist and CtlName must be one of its columns.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml = True Then
                ' CStr raises an error on a DBNull cell, so the column must hold a value before
                ' this runs.
                Me.Hdnxml.Value = CStr(dsFlds.Tables(TableName).Rows(0)(CtlName))
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Brings dsFlds to a blank state, creating row 0 in each table when it is missing and
    ''' resetting its columns. Text columns become "" and numeric columns (periods, amounts,
    ''' deviation percent) become 0. The named tables and columns must already exist in dsFlds.
    ''' </summary>
    Public Function FnClearDataset()
        Try
            ' Every later step writes to Rows(0), so an empty table first gets one new row; a
            ' table that already has rows keeps them and only row 0 is reset.
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                Dim drDEP_tDepAcctMst As DataRow = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(drDEP_tDepAcctMst)
            End If
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                .Item("DBrID") = ""
                .Item("BrID") = ""
                .Item("DPrdID") = ""
                .Item("PrdID") = ""
                .Item("RenwlPenalAmt") = ""
                .Item("AcctID") = ""
                .Item("AccType") = ""
                .Item("ApplntLName") = ""
                .Item("DepDt") = ""
                .Item("DepEffDt") = ""
                .Item("AcctCyID") = ""
                .Item("PerdMnth") = 0
                .Item("PerdDays") = 0
                .Item("ODInterest") = ""
                .Item("TTNaddDepAmt") = 0
                .Item("CBOonMaturity") = ""
                .Item("TXTIFSC") = ""
                .Item("TXTIFSCAcctID") = ""
                .Item("TXTBankName") = ""
                .Item("TXTBrName") = ""
                .Item("TXTURNNO") = ""
                .Item("TXTUINO") = ""
                .Item("TXTMICR") = ""
                .Item("DepAmt") = 0
                .Item("PrdSplRateID") = ""
                .Item("IntDev") = ""
                .Item("IntDevPerc") = 0
                .Item("MatDt") = ""
                .Item("MatAmt") = ""
            End With
            ' TBLCONTROL holds page-level values such as business date, menu ID and old account
            ' ID, cleared the same way.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim drTBLCon As DataRow = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCon)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("DOldAcctID") = ""
                .Item("OldAcctID") = ""
                .Item("ROI") = ""
                .Item("BusnsDate") = ""
                .Item("intparameters") = ""
                .Item("OprtnBranch") = ""
                .Item("MnuID") = ""
                .Item("ScrMVal") = ""
                .Item("ODInt") = ""
                .Item("Int") = ""
                .Item("IsODReq") = ""
                .Item("OldDepAmt") = ""
                .Item("intparam") = ""
                .Item("ROint") = ""
            End With
            If dsFlds.Tables("DEP_tAcctBaln").Rows.Count <= 0 Then
                Dim drDEP_tAcctBaln As DataRow = dsFlds.Tables("DEP_tAcctBaln").NewRow()
                dsFlds.Tables("DEP_tAcctBaln").Rows.Add(drDEP_tAcctBaln)
            End If
            With dsFlds.Tables("DEP_tAcctBaln").Rows(0)
                .Item("TotIntDueTo") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim drTBLCONDEF As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            ' Row 0 of TBLOMTASK is added here, and its contents are left to ProcClearOMTaskDS.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim drTBLOMTK As DataRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drTBLOMTK)
            End If
            Call ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Switches between key-entry mode (ShwNonKeyflds False: key fields and lookups on, details
    ''' off) and detail mode (the reverse). On a child page every parent-form toggle gets False
    ''' whatever the mode. This page's own controls always follow the flag, and IsSetFocus False
    ''' leaves the cursor where it is.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            If IsChildPage = True Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)

                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)

                FnEnableParentFrmKeyCtls(Not (ShwNonKeyflds))
                FnEnableParentFrmSubKeyCtls(Not (ShwNonKeyflds))
            End If

            ' The detail and key groups always receive opposite flags, so the user can never edit
            ' both at once.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)

            FnEnableKeyCtls(Not (ShwNonKeyflds))
            FnEnableSubKeyCtls(Not (ShwNonKeyflds))
            ' Focus goes to the first field of whichever group was just enabled.
            If IsSetFocus = True Then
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
    ''' Focus target for key-entry mode, the branch ID box. It is used only while that box is
    ''' enabled.
    ''' </summary>
    Function FnFocusToFirstKCtl()
        Try
            If IsChildPage = True Then
                If TXTBrID.Enabled = True Then SetFocus("TXTBrID")
            Else
                If TXTBrID.Enabled = True Then SetFocus("TXTBrID")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs the main action: copies the current control values into dsFlds, sends the dataset to
    ''' objOMan.FnSetToDB, and loads the reply back into dsFlds. It returns the first string of the
    ''' reply. The trailing FnExecuteTask call acts on any task names in the reply.
    ''' </summary>
    Public Function FnExecuteValues()
        Try
            Dim strRetValuesXml() As String
            ' Must come first so that the XML sent below reflects what the user typed, not the
            ' last server state.
            Call FnAssignToDataset()
            ' evDateTime is today's date in Global_asax.DateFormat, then two spaces, then
            ' TimeSpan.ToString of the current time of day, giving hh:mm:ss with fractional
            ' seconds.
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & (Now.TimeOfDay.ToString), False)
            ' blnAllowOverride is passed with the XML. Element 1 of the returned array is read as
            ' XML and element 0 becomes the return value, so the reply needs at least two
            ' elements.
            strRetValuesXml = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' Overwrites dsFlds with the server's reply, so anything read from the dataset after
            ' this line, such as evTaskName, comes from the server.
            objXmlMsg.FuncGetXMLString(strRetValuesXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = strRetValuesXml(0)
            ' Called after the reply is loaded so the task list it reads is the one just returned.
            Call FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Follows exactly the same round trip as FnExecuteValues, through FnSetToDB with identical
    ''' arguments and return handling.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            Dim strRetValuesXml() As String
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & (Now.TimeOfDay.ToString), False)
            strRetValuesXml = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRetValuesXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = strRetValuesXml(0)
            Call FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Sends a control event to the server: the dataset travels with the control name and event
    ''' name to FnCallFrmUIEvent. The reply is handled as in FnExecuteValues, and element 0 is
    ''' returned as a string.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim strRetValuesXml() As String
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & (Now.TimeOfDay.ToString), False)
            strRetValuesXml = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRetValuesXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = strRetValuesXml(0)
            Call FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other round trips, it skips FnAssignToDataset and sends dsFlds exactly as it
    ''' stands, apart from the new evDateTime, to FnInitPage.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            Dim strRetValuesXml() As String
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & (Now.TimeOfDay.ToString), False)
            strRetValuesXml = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strRetValuesXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = strRetValuesXml(0)
            Call FnExecuteTask()
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Splits a "|"-separated task list. With a function name it builds a script string. For
    ''' example, "Show Grid|Hide Grid" with "FnExecuteTasks" gives "FnExecuteTasks('Show
    ''' Grid');FnExecuteTasks('Hide Grid');". With an empty function name it passes each task to
    ''' FnExeCuteServerTasks, and the return value stays Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim strVal() As String
            ' A value with no "|" yields one element, so a single task name still runs once.
            strVal = Split(Value, "|")
            Dim MaxCnt As Integer
            MaxCnt = strVal.Length - 1

            For i As Integer = 0 To MaxCnt
                ' The same loop serves both uses, and FnName decides which output each piece
                ' feeds.
                If FnName <> "" Then
                    FnSplitTaskGrp += FnName & "('" & strVal(i) & "');"
                Else
                    FnExeCuteServerTasks(strVal(i))

                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads evTaskName and, when it is not empty, registers the client-side task script and runs
    ''' the server-side tasks. The task list is kept in ViewState("ScrTaskName") for this request.
    ''' IsFromPB only chooses which startup-script key is used.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            Dim strScr As String
            ' A missing or empty task value skips all work, so no script is emitted and no server
            ' task runs.
            If ViewState("ScrTaskName") <> "" Then
                strScr = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' Using two different keys allows both script blocks to be registered in the same
                ' request without one blocking the other.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", strScr)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strScr)
                End If
                ' Runs the same task list on the server; the empty function name switches
                ' FnSplitTaskGrp to dispatch mode.
                Call FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                Call AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed XML document in which each Table element pairs a page control name with its
    ''' display caption, including PGCaption for the page title. Any new caption must follow the
    ''' same PageCtlName and PageCtlCaption layout.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>  <Table>    <PageCtlName>AccountDetails</PageCtlName>    <PageCtlCaption>AccountDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctCyID</PageCtlName>    <PageCtlCaption>Account Currency</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>New Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AccType</PageCtlName>    <PageCtlCaption>Account Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ApplntLName</PageCtlName>    <PageCtlCaption>Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BusnsDate</PageCtlName>    <PageCtlCaption>Business date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DepAmt</PageCtlName>    <PageCtlCaption>Renewal Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DepDt</PageCtlName>    <PageCtlCaption>Renewal On</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DepEffDt</PageCtlName>    <PageCtlCaption>Renewal Effect On</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Int</PageCtlName>    <PageCtlCaption>Interest</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntDev</PageCtlName>    <PageCtlCaption>Interest Deviation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntDevPerc</PageCtlName>    <PageCtlCaption>Interest Deviation %</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InterestRateDetails</PageCtlName>    <PageCtlCaption>InterestRateDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>intparam</PageCtlName>    <PageCtlCaption>Interest Parameters</PageCtlCaption>  </Table>  <Table>    <PageCtlName>intparameters</PageCtlName>    <PageCtlCaption>intparameters</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsODReq</PageCtlName>    <PageCtlCaption>OD Required</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MatAmt</PageCtlName>    <PageCtlCaption>Maturity Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MatDt</PageCtlName>    <PageCtlCaption>Maturity Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MaturityAmt</PageCtlName>    <PageCtlCaption>Maturity Amount Calc.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MaturityDetails</PageCtlName>    <PageCtlCaption>MaturityDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MnuID</PageCtlName>    <PageCtlCaption>MenuID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ODInt</PageCtlName>    <PageCtlCaption>ODInterest</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ODInterest</PageCtlName>    <PageCtlCaption>OD Interest</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OldAcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OldDepAmt</PageCtlName>    <PageCtlCaption>Old Deposit Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprtnBranch</PageCtlName>    <PageCtlCaption>OprtnBranch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerdDays</PageCtlName>    <PageCtlCaption>Period in Days</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerdMnth</PageCtlName>    <PageCtlCaption>Period in Months</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Deposit Renewal Details</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdSplRateID</PageCtlName>    <PageCtlCaption>Special rates</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RenewalDetails</PageCtlName>    <PageCtlCaption>RenewalDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RenwlPenalAmt</PageCtlName>    <PageCtlCaption>RenwlPenalAmt</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ROI</PageCtlName>    <PageCtlCaption>ROI</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ROint</PageCtlName>    <PageCtlCaption>Rate of Interest</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ScrMVal</PageCtlName>    <PageCtlCaption>ScreenMainVal</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SpecialRateInstructions</PageCtlName>    <PageCtlCaption>SpecialRateInstructions</PageCtlCaption>  </Table>  <Table>    <PageCtlName>TotIntDueTo</PageCtlName>    <PageCtlCaption>Interest</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Server half of task handling. Only "Show Grid" acts, by calling FnCtlSpecTasks for the
    ''' special-rate combo.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        Try
            Select Case TaskName
                ' "Hide Grid" and "Minor Account" are matched but run nothing. Any name not listed
                ' here also falls through silently, without an error.
                Case "Hide Grid"
                Case "Minor Account"
                Case "Show Grid"
                    Call FnCtlSpecTasks("CBOPrdSplRateID")

            End Select
        Catch
            Throw
        End Try
    End Function

End Class
