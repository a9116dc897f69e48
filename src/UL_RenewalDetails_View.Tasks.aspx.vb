' Part of an ASP.NET page for viewing deposit renewal details; it resets the page's working
' dataset, switches between key and non-key input modes, and sends the dataset through the objOMan
' object for page init, UI events, execute and print. Each of those four round trips serializes
' dsFlds with objXmlMsg, passes the XML to objOMan, loads the second returned string back into
' dsFlds, returns the first string, and then runs FnExecuteTask. FnExecuteTask reads the
' evTaskName column, emits one client-side FnExecuteTasks call per pipe-separated task name, and
' passes each name to FnExeCuteServerTasks. State is shared through dsFlds, ColnEntVar, the
' error-message strings and ViewState("ScrTaskName").
Imports System.Data.SqlClient
Imports WELNONOFRW.FRW.TTXMLSettings
Imports WELNONOFRW.FRW.TTXMLMessage
Imports WELNONOFRW.FRW.ValidationRule
Imports OM_DEPOSITS.DEPOSITS_OM
Imports OM_DEPOSITS.DEPOSITS_CMN
Imports OM_DEPOSITS.COMMON_CLIENT.Client_Events
Imports WELNONOFRW.FRW.FinTaskDetailWrites
Imports DAL_DEPOSITS.DEPOSITS_DAL

Partial Public Class UL_RenewalDetails_View
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Declared without an As clause, so it returns Object and, since it never assigns a result,
    ''' returns Nothing. For each of DEP_tDepAcctMst, TBLCONTROL, DEP_tAcctBaln and TBLCONTROLDEF it
    ''' first guarantees a row at index 0, then blanks the fields that row holds. TBLOMTASK only
    ''' gets its row guaranteed here; ProcClearOMTaskDS runs last, after every table is known to
    ''' have row 0.
    ''' </summary>
    Public Function FnClearDataset()

        Dim dRow As DataRow
        Dim dRowCon As DataRow
        Dim BaldRow As DataRow
        Dim ConDRow As DataRow
        Dim cRow As DataRow
        Try
            ' Rows(0) on the next With would throw on an empty table, so a blank row is added
            ' first; if a row already exists it is reused and overwritten rather than duplicated.
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                dRow = dsFlds.Tables("DEP_tDepAcctMst").NewRow
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(dRow)
            End If
            With dsFlds.Tables("DEP_tDepAcctMst").Rows(0)
                ' Assigning an empty string needs each of these columns to accept "" as a value,
                ' including the date and amount fields.
                .Item("BrID") = ""
                .Item("PrdID") = ""
                .Item("AcctID") = ""
                .Item("AccType") = ""
                .Item("ApplntLName") = ""
                .Item("DepDt") = ""
                .Item("DepEffDt") = ""
                .Item("AcctCyID") = ""
                .Item("PerdMnth") = ""
                .Item("PerdDays") = ""
                .Item("ODInterest") = ""
                .Item("DepAmt") = ""
                .Item("PrdSplRateID") = ""
                .Item("IntDev") = ""
                .Item("IntDevPerc") = ""
                .Item("MatDt") = ""
                .Item("MatAmt") = ""
            End With
            ' TBLCONTROL holds page-level values, such as the old account ID, rates and business
            ' date, that the caption list also names as page controls.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                ConDRow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(ConDRow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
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
                BaldRow = dsFlds.Tables("DEP_tAcctBaln").NewRow
                dsFlds.Tables("DEP_tAcctBaln").Rows.Add(BaldRow)
            End If
            With dsFlds.Tables("DEP_tAcctBaln").Rows(0)
                .Item("TotIntDueTo") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dRowCon = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dRowCon)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            ' No fields are blanked here for TBLOMTASK; the row only has to exist before
            ' ProcClearOMTaskDS receives the dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                cRow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(cRow)
            End If

            ProcClearOMTaskDS(dsFlds)

        Catch Ex As Exception
            ' A bare Throw rethrows the same exception with its stack trace kept, so the caller
            ' sees the original failure point; the same pattern is used in every method below.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Puts the page into one of two exclusive modes. With ShwNonKeyflds True, non-key controls are
    ''' enabled and key controls disabled; with False the reverse. For example, False enables
    ''' TXTBrID's group and, when IsSetFocus is left at True, moves focus to it through
    ''' FnFocusToFirstKCtl.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try

            ' On a child page every parent-form control group is disabled whatever ShwNonKeyflds
            ' says, so only this page's own controls follow the toggle.
            If IsChildPage = True Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
                ' The parent form's key groups take the opposite of the non-key setting, so key
                ' and non-key controls are never enabled together.
                FnEnableParentFrmKeyCtls(Not (ShwNonKeyflds))
                FnEnableParentFrmSubKeyCtls(Not (ShwNonKeyflds))
            End If

            ' This page's own controls follow the same opposite pairing in both the child and
            ' non-child case.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not (ShwNonKeyflds))
            FnEnableSubKeyCtls(Not (ShwNonKeyflds))

            ' Passing IsSetFocus False lets a caller change modes without moving focus.
            If IsSetFocus = True Then
                If ShwNonKeyflds = True Then
                    FnFocusToFirstCtl()
                Else
                    FnFocusToFirstKCtl()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Both branches do the same thing: focus goes to TXTBrID only when it is enabled, so calling
    ''' this while key controls are disabled leaves focus where it was.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage = True Then
                If TXTBrID.Enabled = True Then SetFocus("TXTBrID")
            Else
                If TXTBrID.Enabled = True Then SetFocus("TXTBrID")
            End If

            Exit Function
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The order matters: FnAssignToDataset runs before serialization so that what it writes into
    ''' dsFlds goes out in the XML, and the timestamp is stamped just before sending. The returned
    ''' value is the first string from FnSetToDB.
    ''' </summary>
    Public Function FnExecuteValues()
        Dim strvarXML() As String
        Try
            FnAssignToDataset()
            ' evDateTime is written as the date in Global_asax.DateFormat, two spaces, then
            ' TimeOfDay's TimeSpan text, e.g. the formatted date followed by "  14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ' FnSetToDB must return at least two strings: index 0 becomes this method's result and
            ' index 1 is parsed back into dsFlds, so a shorter array ends in an
            ' IndexOutOfRangeException.
            strvarXML = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            ' dsFlds is reloaded from the reply before FnExecuteTask runs, so the evTaskName it
            ' reads is the value sent back, not the one sent out.
            objXmlMsg.FuncGetXMLString(strvarXML(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = strvarXML(0)
            ' False selects the "ExecuteTask" script key in FnExecuteTask.
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same send, reload and task sequence as FnExecuteValues, with the same FnSetToDB
    ''' call; only the name under which the result is returned differs.
    ''' </summary>
    Public Function FnPrintValues()
        Dim strvarXML() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)


            strvarXML = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strvarXML(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = strvarXML(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Same round trip, but through FnCallFrmUIEvent, which also receives the control and event
    ''' names, for example a control name paired with an event name such as a change event.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Dim strvarXML() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            ' The serialized dataset already includes the fresh evDateTime value set on the line
            ' above.
            strvarXML = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strvarXML(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = strvarXML(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Unlike the other round trips this one does not call FnAssignToDataset, so dsFlds is sent in
    ''' whatever state it is already in, with only evDateTime refreshed.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Dim strvarXML() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)

            strvarXML = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strvarXML(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = strvarXML(0)
            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Splits Value on "|" and handles each piece in order. With a function name it builds script
    ''' text, e.g. "A|B" with "FnExecuteTasks" gives "FnExecuteTasks('A');FnExecuteTasks('B');".
    ''' With an empty name it passes each piece to FnExeCuteServerTasks and the result is never
    ''' assigned, so Nothing is returned.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Dim TaskArr() As String
        Dim TskArrCnt As Integer
        Try
            ' Split on a value with no "|" yields one element, so a single task name still
            ' produces exactly one call; a trailing "|" yields an extra empty element that is
            ' handled like any other.
            TaskArr = Split(Value, "|")
            TskArrCnt = TaskArr.Length - 1
            For cntIter As Integer = 0 To TskArrCnt
                ' FnName is tested inside the loop but never changes, so every piece takes the
                ' same branch.
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & TaskArr(cntIter) & "');"
                Else
                    FnExeCuteServerTasks(TaskArr(cntIter))
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads evTaskName from dsFlds into ViewState("ScrTaskName"), then, when it is not empty,
    ''' emits the client script and runs the server-side pass for the same names before
    ''' AsgnEntColintoStorage. An empty or missing value skips all three steps.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' A Nothing value compares equal to "" in Visual Basic, so an absent task name also
            ' skips the block.
            If ViewState("ScrTaskName") <> "" Then
                Dim strScrTask As String = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' RegisterStartupScript keeps only the first script under a given key, so the two
                ' keys let a call with IsFromPB True add its script even after an "ExecuteTask"
                ' script was registered in the same request, and vice versa.
                If Not IsFromPB Then
                    Me.RegisterStartupScript("ExecuteTask", strScrTask)
                Else
                    Me.RegisterStartupScript("DefaultExecuteTask", strScrTask)
                End If
                ' The return value is ignored here; this second pass over the same names only
                ' drives FnExeCuteServerTasks, one call per name.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed XML block in which each Table element pairs a PageCtlName with the caption
    ''' text for that control or section; several entries, such as MnuID and ScrMVal, use the name
    ''' itself as the caption.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            ' The string is built entirely from literals, so its content is the same on every call
            ' and does not depend on dsFlds.
            Return "<DETAIL>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AccountDetails</PageCtlName>" & _
                         "    <PageCtlCaption>AccountDetails</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AcctCyID</PageCtlName>" & _
                         "    <PageCtlCaption>Account Currency</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AcctID</PageCtlName>" & _
                         "    <PageCtlCaption>New Account ID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>AccType</PageCtlName>" & _
                         "    <PageCtlCaption>Account Type</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>ApplntLName</PageCtlName>" & _
                         "    <PageCtlCaption>Name</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>BrID</PageCtlName>" & _
                         "    <PageCtlCaption>Branch ID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>BusnsDate</PageCtlName>" & _
                         "    <PageCtlCaption>Business date</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>DepAmt</PageCtlName>" & _
                         "    <PageCtlCaption>Deposit Amount</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>DepDt</PageCtlName>" & _
                         "    <PageCtlCaption>Account Opening ON</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>DepEffDt</PageCtlName>" & _
                         "    <PageCtlCaption>Account Effective ON</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>DepositDetails</PageCtlName>" & _
                         "    <PageCtlCaption>DepositDetails</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>Int</PageCtlName>" & _
                         "    <PageCtlCaption>Int</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>IntDev</PageCtlName>" & _
                         "    <PageCtlCaption>Interest Deviation</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>IntDevPerc</PageCtlName>" & _
                         "    <PageCtlCaption>Interest Deviation %</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>InterestRateDetails</PageCtlName>" & _
                         "    <PageCtlCaption>InterestRateDetails</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>intparam</PageCtlName>" & _
                         "    <PageCtlCaption>Interest Parameters</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>intparameters</PageCtlName>" & _
                         "    <PageCtlCaption>intparameters</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>IsODReq</PageCtlName>" & _
                         "    <PageCtlCaption>OD Interest Required</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>MatAmt</PageCtlName>" & _
                         "    <PageCtlCaption>Maturity Amount</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>MatDt</PageCtlName>" & _
                         "    <PageCtlCaption>Maturity Date</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>MaturityAmt</PageCtlName>" & _
                         "    <PageCtlCaption>Maturity Amount Calc.</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>MaturityDetails</PageCtlName>" & _
                         "    <PageCtlCaption>MaturityDetails</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>MnuID</PageCtlName>" & _
                         "    <PageCtlCaption>MnuID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>ODInt</PageCtlName>" & _
                         "    <PageCtlCaption>ODInt</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>ODInterest</PageCtlName>" & _
                         "    <PageCtlCaption>OD Interest</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>OldAcctID</PageCtlName>" & _
                         "    <PageCtlCaption>Account ID</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>OldDepAmt</PageCtlName>" & _
                         "    <PageCtlCaption>Old Deposit Amount</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>OprtnBranch</PageCtlName>" & _
                         "    <PageCtlCaption>OprtnBranch</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>PerdDays</PageCtlName>" & _
                         "    <PageCtlCaption>Renewal Period in Days</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>PerdMnth</PageCtlName>" & _
                         "    <PageCtlCaption>Renewal Period in Months</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>PGCaption</PageCtlName>" & _
                         "    <PageCtlCaption>Deposit Renewal Details</PageCtlCaption>" & _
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
                         "    <PageCtlName>ROI</PageCtlName>" & _
                         "    <PageCtlCaption>ROI</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>ROint</PageCtlName>" & _
                         "    <PageCtlCaption>Rate of Interest</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>ScrMVal</PageCtlName>" & _
                         "    <PageCtlCaption>ScrMVal</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>SpeciaRateInstructions</PageCtlName>" & _
                         "    <PageCtlCaption>SpeciaRateInstructions</PageCtlCaption>" & _
                         "  </Table>" & _
                         "  <Table>" & _
                         "    <PageCtlName>TotIntDueTo</PageCtlName>" & _
                         "    <PageCtlCaption>Interest</PageCtlCaption>" & _
                         "  </Table>" & _
                         "</DETAIL>"
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Receives one task name at a time from FnSplitTaskGrp when no script function name is given,
    ''' in the order the names appear in evTaskName.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function

End Class
