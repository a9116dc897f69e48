' Switches a deposit account creation screen between key entry and detail entry, resets the shared
' dataset dsFlds, and runs round trips that turn dsFlds into XML, pass it to objOMan, and load the
' returned XML back into dsFlds. FnShowNonKeyFlds is the switch: it calls the paired enable
' functions with a flag and its negation, so key and non-key control sets always get opposite
' values. The four round-trip functions share one order: stamp evDateTime, send, read the reply
' back, then call FnExecuteTask. FnExecuteTask reads evTaskName from the refreshed entries,
' registers client script for each task and runs the matching server tasks.
#Region "Imports"

Imports System.Xml
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.UI

Imports TTDataAccess

#End Region

Partial Public Class UL_FDInstCreation_View
    Inherits System.Web.UI.Page

#Region "ProcedureVariables"

    '~~> Used to set Override

    '~~> Collections to hold the Column Entries and corresponding control names.

    'OM_DepAcctCreation is the class defined using MessageBuilder

#End Region

#Region "GlobalVariables"
#End Region

#Region "ProcedureCode"
#End Region

    ''' <summary>
    ''' Takes a flag, but the body sets nothing, so FnShowNonKeyFlds gets the same result whether it
    ''' passes True or False. The Catch uses a bare Throw, which rethrows the exception with its
    ''' original stack trace; every function here follows the same pattern.
    ''' </summary>
    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    '~~~~~~~~~~~~~~~~~~~~~~
    'FUNCTION TO ENABLE/DISABLE THE SCREEN CONTROL
    '~~~~~~~~~~~~~~~~~~~~~~

    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        ' Enables or disables the three key inputs together: branch, product label and account.
        ' The function has no As clause, so it returns Object, and since nothing is assigned to it
        ' the caller always receives Nothing.
        Try
            TXTBrID.Enabled = Enabled
            LBLPrdID.Enabled = Enabled
            TXTAcctID.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Like FnEnableParentFrmKeyCtls, the flag reaches no statement here.
    ''' </summary>
    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            ' The find buttons are driven through Disabled, the inverse of Enabled, so passing
            ' True makes them usable and False locks them.
            TTFTXTBrID.Disabled = Not (Enabled)
            TTFTXTAcctID.Disabled = Not (Enabled)


            '~~~~~~~~~~~~
            ' For Keeping the Find Button in different Image According to the Enabled & Disabled State
            '~~~~~~~~~~~~
            TTFTXTBrID.Attributes.Remove("Class")
            TTFTXTAcctID.Attributes.Remove("Class")


            ' The class is removed first and then added once from the flag, so each button ends
            ' with exactly one of find or finddisabled, matching its Disabled state. For example,
            ' Enabled=False gives Disabled=True and class finddisabled.
            If Enabled = True Then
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
    ''' FnEnableSubCtls changes no control either, although FnShowNonKeyFlds calls it on every mode
    ''' switch.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try
    End Function

    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        ' Copies one cell into the hidden field Hdnxml: row 0 of table TableName, column CtlName.
        ' When SetXml is False nothing is read or written. An empty table makes Rows(0) throw, and
        ' an unknown table name makes Tables(TableName) return Nothing, so both cases surface as
        ' exceptions through the rethrow.
        Try

            '~~~~~~~~~~~~
            ' If Existing Data has to be retrieved from the dataset then this needs to be changed to true
            '~~~~~~~~~~~~
            If SetXml Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0)(CtlName)
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function FnClearDataset()
        ' Resets the first row of each screen table to blank values, adding a fresh row where a
        ' table is empty, so any later Rows(0) access finds a row. Rows after the first are left
        ' untouched. Every table named here must already exist in dsFlds; a missing name yields
        ' Nothing and the row access fails.
        Try

            ' NewRow only builds a row with the table's columns; Add is what attaches it, without
            ' which Rows(0) would still be out of range.
            If dsFlds.Tables("DEP_tDepAcctMst").Rows.Count <= 0 Then
                Dim drDep_tDepAcctMst As DataRow = dsFlds.Tables("DEP_tDepAcctMst").NewRow()
                dsFlds.Tables("DEP_tDepAcctMst").Rows.Add(drDep_tDepAcctMst)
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

                .Item("DCusID") = ""

                .Item("CusID") = ""

                .Item("ApplntLName") = ""

                .Item("AcctLvlAddr") = ""

                .Item("SplAcctType") = ""

                .Item("NoofAllowPersn") = ""

                .Item("Remarks") = ""

                .Item("DepDt") = ""

                .Item("DepEffDt") = ""

                .Item("DAcctCyID") = ""

                .Item("AcctCyID") = ""

                .Item("DepAmt") = ""

                .Item("PerdMnth") = ""

                .Item("PerdDays") = ""

                .Item("AutoRenwl") = ""

                .Item("onMaturity") = ""

                .Item("PayModeID") = ""

                .Item("PrdSplRateID") = ""

                .Item("IntDev") = ""

                .Item("IntDevPerc") = ""

                .Item("MatDt") = ""

                .Item("MatAmt") = ""

            End With

            If dsFlds.Tables("CUS_tCusMst").Rows.Count <= 0 Then
                Dim drCUS_tCusMst As DataRow = dsFlds.Tables("CUS_tCusMst").NewRow()
                dsFlds.Tables("CUS_tCusMst").Rows.Add(drCUS_tCusMst)
            End If
            With dsFlds.Tables("CUS_tCusMst").Rows(0)

                .Item("DOB_CUS_tCusMst") = ""

                .Item("PanNo") = ""

                .Item("MemLName") = ""

            End With


            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim drTBLCONTROL As DataRow = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTBLCONTROL)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)

                .Item("ApplnAddr") = ""

                .Item("param") = ""

                .Item("ROI") = ""

                .Item("HDNAddr") = ""

                .Item("HdnNom") = ""

                .Item("MnuID") = ""

                .Item("ScrMVal") = ""

                .Item("OprtnBranch") = ""

                .Item("NominDtls_GrdXml") = ""

                .Item("NominDtls_TotXml") = ""

                .Item("NominDtls_DelRows") = ""

                ' The grid record count is the only column set to 0 instead of an empty string, so
                ' it is cleared as a number rather than as text.
                .Item("NominDtls_GridRecCnt") = 0

                .Item("IfExists") = ""

                .Item("NomAddrs") = ""

                .Item("intparam") = ""

                .Item("RateofInt") = ""

                .Item("MaturityAmt") = ""

            End With


            If dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Count <= 0 Then
                Dim drDEP_tAcctGuardLnk As DataRow = dsFlds.Tables("DEP_tAcctGuardLnk").NewRow()
                dsFlds.Tables("DEP_tAcctGuardLnk").Rows.Add(drDEP_tAcctGuardLnk)
            End If
            With dsFlds.Tables("DEP_tAcctGuardLnk").Rows(0)

                .Item("DGuardBrID") = ""

                .Item("GuardBrID") = ""

                .Item("GuardID_DEP_tAcctGuardLnk") = ""

                .Item("GuardnReln") = ""

            End With


            If dsFlds.Tables("DEP_tApplntNomneeDetl").Rows.Count <= 0 Then
                Dim drDEP_tApplntNomneeDetl As DataRow = dsFlds.Tables("DEP_tApplntNomneeDetl").NewRow()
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
                Dim drDEP_tAcctNominLnk As DataRow = dsFlds.Tables("DEP_tAcctNominLnk").NewRow()
                dsFlds.Tables("DEP_tAcctNominLnk").Rows.Add(drDEP_tAcctNominLnk)
            End If
            With dsFlds.Tables("DEP_tAcctNominLnk").Rows(0)

                .Item("NominReln") = ""

            End With


            If dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Count <= 0 Then
                Dim drDEP_tNominGuardnLnk As DataRow = dsFlds.Tables("DEP_tNominGuardnLnk").NewRow()
                dsFlds.Tables("DEP_tNominGuardnLnk").Rows.Add(drDEP_tNominGuardnLnk)
            End If
            With dsFlds.Tables("DEP_tNominGuardnLnk").Rows(0)

                .Item("DGuardBr_ID") = ""

                .Item("GuardBr_ID") = ""

                .Item("GuardID_DEP_tNominGuardnLnk") = ""

                .Item("RelnID") = ""

            End With


            If dsFlds.Tables("Dep_tAcctCharges").Rows.Count <= 0 Then
                Dim drDep_tAcctCharges As DataRow = dsFlds.Tables("Dep_tAcctCharges").NewRow()
                dsFlds.Tables("Dep_tAcctCharges").Rows.Add(drDep_tAcctCharges)
            End If
            With dsFlds.Tables("Dep_tAcctCharges").Rows(0)

                .Item("ChargeID") = ""

            End With


            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim drTBLCONTROLDEF As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTBLCONTROLDEF)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)

                .Item("HDU_PK_ID") = ""

                .Item("URL") = ""

                .Item("DynTlBrChange") = ""

                .Item("DisableAll") = ""

            End With

            ' TBLOMTASK only has a row ensured here. Its columns are cleared by ProcClearOMTaskDS,
            ' which runs afterwards and so finds that row in place.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim drOMTask As DataRow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drOMTask)
            End If

            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try
    End Function

    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try

            ' On a child page every parent-frame function gets False whatever the flag, so the
            ' parent frame's controls stay locked. On a standalone page the parent frame follows
            ' the same split as this page.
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
            ' This page's own controls always follow the flag: non-key and sub controls get
            ' ShwNonKeyflds, key and sub-key controls get its negation. For example, True disables
            ' TXTBrID, LBLPrdID and TXTAcctID and marks both find buttons finddisabled; False does
            ' the opposite.
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not (ShwNonKeyflds))
            FnEnableSubKeyCtls(Not (ShwNonKeyflds))

            ' Focus moves to whichever side was just enabled. Passing IsSetFocus as False skips
            ' this step and leaves focus where it was.
            If IsSetFocus = True Then
                '~~> If Child Page and First Text box is enabled then Set the focus to that textbox.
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

    Public Function FnFocusToFirstKCtl()
        ' Both branches make the same check, so IsChildPage changes nothing here. Focus goes to
        ' TXTBrID only when it is enabled; otherwise no control is given focus.
        Try

            '~~> Sets the focus to the First Control TextBox 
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

    Public Function FnExecuteValues()
        Try
            ' FnAssignToDataset runs before the XML is built from dsFlds, so whatever it writes
            ' into the dataset goes out with the request.
            FnAssignToDataset()
            ' The stamp is the date in Global_asax.DateFormat, then two spaces, then
            ' TimeOfDay.ToString. For example, a time of 14:05:09 with fractions gives a suffix
            ' such as 14:05:09.1234567 after the two spaces.
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & DateTime.Now.TimeOfDay.ToString, False)
            Dim strval() As String
            ' FnSetToDB returns a string array. FuncGetXMLString loads element 1 back into
            ' ColnEntVar and dsFlds, and element 0 becomes this function's result. A result with
            ' fewer than two elements makes strval(1) throw.
            strval = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(strval(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            'This stmt should be executed after setting the xml as this needs the task name
            'This function executes the task of the screen
            FnExecuteTask()
            FnExecuteValues = strval(0)

        Catch
            Throw
        End Try
    End Function

    Public Function FnPrintValues()
        Try
            ' Runs the same sequence as FnExecuteValues, including FnSetToDB and FnExecuteTask, so
            ' this path also sends the entries and triggers any returned tasks.
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & DateTime.Now.TimeOfDay.ToString, False)
            Dim strval() As String
            strval = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(strval(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'This stmt should be executed after setting the xml as this needs the task name
            'This function executes the task of the screen
            FnExecuteTask()
            FnPrintValues = strval(0)

        Catch
            Throw
        End Try
    End Function

    'Change Type to perform data entry on OM
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & DateTime.Now.TimeOfDay.ToString, False)
            Dim strval() As String
            ' Unlike the submit path, FnCallFrmUIEvent also receives CtlName and EventName along
            ' with the XML. The reply is handled the same way, and element 0 is returned as the
            ' string result.
            strval = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)

            objXmlMsg.FuncGetXMLString(strval(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'This stmt should be executed after setting the xml as this needs the task name
            'This function executes the task of the screen

            FnExecuteTask()
            FnUIEventRtnFuncs = strval(0)

        Catch
            Throw
        End Try
    End Function

    Public Function FnPageInitFuncs() As String
        Try

            ' Page init does not call FnAssignToDataset, so the request carries dsFlds as it
            ' already stands, apart from the fresh evDateTime.
            FnChangeColValues("evDateTime", Format(Date.Now.Date, Global_asax.DateFormat) & "  " & DateTime.Now.TimeOfDay.ToString, False)
            Dim strval() As String
            strval = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(strval(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'This stmt should be executed after setting the xml as this needs the task name
            'This function executes the task of the screen

            FnExecuteTask()
            FnPageInitFuncs = strval(0)

        Catch
            Throw
        End Try
    End Function

    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        ' Splits a pipe-separated task list and, depending on FnName, either builds one JavaScript
        ' call per task or runs each task on the server. For example, Value "A|B" with FnName
        ' FnExecuteTasks returns FnExecuteTasks('A');FnExecuteTasks('B');
        Try
            'Sample Input 'ApplGroupSubmit-Approver SubmitApplGroupSubmit-Requestor Generate MCA Form'
            Dim SplitTasks() As String = Split(Value, "|")
            ' Length - 1 is the last index. A value without pipes gives one element, and a
            ' trailing pipe adds an empty element, which becomes a call with an empty task name.
            Dim TasksCount As Int32 = SplitTasks.Length - 1
            Dim StrFunc As String

            For i As Int32 = 0 To TasksCount
                ' With an empty FnName no text is built and StrFunc stays Nothing, so the function
                ' returns Nothing. That branch is used only for its side effect of running server
                ' tasks.
                If FnName <> "" Then
                    StrFunc += FnName & "('" & SplitTasks(i) & "');"
                Else
                    FnExeCuteServerTasks(SplitTasks(i))
                End If
            Next
            Return StrFunc
        Catch
            Throw
        End Try
    End Function

    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ' The task name is kept in ViewState, so it persists with the page across postbacks.
            ' If evTaskName yields Nothing, the comparison with an empty string treats it as empty
            ' and the whole block is skipped.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")

            If ViewState("ScrTaskName") <> "" Then
                'Sample Output <SCRIPT language='javascript'>SetFocus('fraTran.PB10');FnExecuteTasks('ApplGroupSubmit-Approver');FnExecuteTasks('SubmitApplGroupSubmit-Requestor');</SCRIPT>
                Dim StrFunc As String = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") + "</SCRIPT>"

                '~~> For Triggering the NewTask
                If Not IsFromPB Then
                    ' IsFromPB picks one of two script keys, so both kinds of run can register in
                    ' the same request. RegisterStartupScript keeps only the first script given
                    ' under a key within one request.
                    RegisterStartupScript("ExecuteTask", StrFunc)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrFunc)
                End If

                ' The same list is split again with an empty function name, so each task also runs
                ' through FnExeCuteServerTasks after the client script is registered, and
                ' AsgnEntColintoStorage runs last. Nothing is assigned to the function itself, so
                ' callers get Nothing.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
        '~~~~~~~~~~~~~~~~~~~~~~~~~
        ' This function checks for any Client Side Script need to be executed and 
        ' Does a local copy of the Entries from the xml to Collection
        ' so that the Entries can be used by server side tasks
        '~~~~~~~~~~~~~~~~~~~~~~~~~


    End Function

    Public Function FnXMLforCaption() As String

        '----- If any Page specific caption need to be changed then this
        Try
            ' Returns a constant XML string: a DETAIL root holding one Table element per control,
            ' each pairing a PageCtlName with the caption to show. For example, AcctID maps to
            ' Account ID and PGCaption to Fixed Deposit. Several entries, such as HDNAddr, use the
            ' control name itself as the caption. Any caption change has to be made inside this
            ' literal.
            Return "<DETAIL>  <Table>    <PageCtlName>AcctBrID</PageCtlName>    <PageCtlCaption>Customer Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctCyID</PageCtlName>    <PageCtlCaption>Account Currency</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctID</PageCtlName>    <PageCtlCaption>Account ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AcctLvlAddr</PageCtlName>    <PageCtlCaption>Account Level Addr.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AccType</PageCtlName>    <PageCtlCaption>Mode of operation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AltID</PageCtlName>    <PageCtlCaption>Alternate ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ApplicantAdd</PageCtlName>    <PageCtlCaption>ApplicantAdd</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ApplnAddr</PageCtlName>    <PageCtlCaption>Address</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ApplnLName</PageCtlName>    <PageCtlCaption>Nominee Last Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ApplntLName</PageCtlName>    <PageCtlCaption>Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AppSign</PageCtlName>    <PageCtlCaption>Signature</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AutoRenwl</PageCtlName>    <PageCtlCaption>AutoRenwl</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BrID</PageCtlName>    <PageCtlCaption>Branch ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Charge</PageCtlName>    <PageCtlCaption>Charge</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ChargeID</PageCtlName>    <PageCtlCaption>Charges</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CusID</PageCtlName>    <PageCtlCaption>Customer/Folio NO</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DepAmt</PageCtlName>    <PageCtlCaption>Deposit Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DepDt</PageCtlName>    <PageCtlCaption>Account Opening On</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DepEffDt</PageCtlName>    <PageCtlCaption>Account Effective On.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Depositdetails</PageCtlName>    <PageCtlCaption>Depositdetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DOB_CUS_tCusMst</PageCtlName>    <PageCtlCaption>DOB/Company Incorporation Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DOB_DEP_tApplntNomneeDetl</PageCtlName>    <PageCtlCaption>Nominee DOB</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GuardBr_ID</PageCtlName>    <PageCtlCaption>Nominee Guardian Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GuardBrID</PageCtlName>    <PageCtlCaption>Guardian Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GuardID_DEP_tAcctGuardLnk</PageCtlName>    <PageCtlCaption>Guardian Cust.ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GuardID_DEP_tNominGuardnLnk</PageCtlName>    <PageCtlCaption>Nominee Guardian ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GuardnReln</PageCtlName>    <PageCtlCaption>Relationship with Minor</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HDNAddr</PageCtlName>    <PageCtlCaption>HDNAddr</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HdnNom</PageCtlName>    <PageCtlCaption>HdnNom</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IfExists</PageCtlName>    <PageCtlCaption>To select Existing Nominee</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Initial_DEP_tApplntNomneeDetl</PageCtlName>    <PageCtlCaption>Initial</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntDev</PageCtlName>    <PageCtlCaption>Interest Deviation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntDevPerc</PageCtlName>    <PageCtlCaption>Interest Deviation %</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Interestratedetails</PageCtlName>    <PageCtlCaption>Interestratedetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>intparam</PageCtlName>    <PageCtlCaption>Interest Parameters</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntroducerAdd</PageCtlName>    <PageCtlCaption>IntroducerAdd</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsMinor</PageCtlName>    <PageCtlCaption>Is Nominee Minor</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MatAmt</PageCtlName>    <PageCtlCaption>Maturity Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MatDt</PageCtlName>    <PageCtlCaption>Maturity Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MaturityAmt</PageCtlName>    <PageCtlCaption>MaturityAmount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MaturityDetails</PageCtlName>    <PageCtlCaption>MaturityDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MemLName</PageCtlName>    <PageCtlCaption>Guardian Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MinorApplicantDetails</PageCtlName>    <PageCtlCaption>MinorApplicantDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MnuID</PageCtlName>    <PageCtlCaption>MenuID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NomAddr</PageCtlName>    <PageCtlCaption>NomAddr</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NomAddrs</PageCtlName>    <PageCtlCaption>Nominee Address</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Nomin_BrID</PageCtlName>    <PageCtlCaption>Nominee Branch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NominDtls</PageCtlName>    <PageCtlCaption>NominDtls</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NomineeDetails</PageCtlName>    <PageCtlCaption>NomineeDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NomineeGuardianDetails</PageCtlName>    <PageCtlCaption>NomineeGuardianDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NominID</PageCtlName>    <PageCtlCaption>Nominee ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NominReln</PageCtlName>    <PageCtlCaption>Nominee Relationship</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NoofAllowPersn</PageCtlName>    <PageCtlCaption>No of P.A Holders</PageCtlCaption>  </Table>  <Table>    <PageCtlName>onMaturity</PageCtlName>    <PageCtlCaption>On Renewal</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprtnBranch</PageCtlName>    <PageCtlCaption>OprtnBranch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PanNo</PageCtlName>    <PageCtlCaption>PAN No.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>param</PageCtlName>    <PageCtlCaption>param</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PayModeID</PageCtlName>    <PageCtlCaption>Payment Mode</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerdDays</PageCtlName>    <PageCtlCaption>Period in Days</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerdMnth</PageCtlName>    <PageCtlCaption>Period in Months</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Fixed Deposit</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdSplRateID</PageCtlName>    <PageCtlCaption>Special Rates</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RateofInt</PageCtlName>    <PageCtlCaption>Rate of Interest</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RelnID</PageCtlName>    <PageCtlCaption>Relationship with Nominee</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Remarks</PageCtlName>    <PageCtlCaption>Remarks</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ROI</PageCtlName>    <PageCtlCaption>RateOI</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ScrMVal</PageCtlName>    <PageCtlCaption>Screenmainval</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Specialrateinstructions</PageCtlName>    <PageCtlCaption>Specialrateinstructions</PageCtlCaption>  </Table>  <Table>    <PageCtlName>SplAcctType</PageCtlName>    <PageCtlCaption>Spl.Account Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Title_DEP_tApplntNomneeDetl</PageCtlName>    <PageCtlCaption>Title</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function

    'Executes the Server Tasks at the Page Level
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        Try
            ' Matches the task name against three cases, and none of them has any statements. A
            ' recognised name and an unknown name therefore both return without effect; behaviour
            ' for a task belongs under its own Case.
            Select Case TaskName

                Case "Hide Grid"

                Case "Minor Account"

                Case "Show Grid"

            End Select
        Catch
            Throw
        End Try
    End Function
End Class
