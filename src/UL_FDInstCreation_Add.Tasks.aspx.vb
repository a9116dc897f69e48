' Code-behind for a page that relays its field state to objOMan and applies the reply. The three
' public entry points (a save, a UI event and page initialisation) share one round trip: stamp
' evDateTime, serialise ColnEntVar and dsFlds to XML, hand it to objOMan, load the returned XML
' back into the same ColnEntVar and dsFlds, and return the user message. Each round trip ends in
' FnExecuteTask. FnExecuteTask reads the task list now held in evTaskName, registers browser calls
' for it and runs the same names through the server-side task switch. FnXMLforCaption separately
' supplies an XML table of control names and their display captions.
Imports System.data
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.SessionState
Imports System.Web.HttpServerUtility
Imports System.Exception
Imports System.Security.Cryptography
Imports System.Web.HttpApplicationState
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.Services

Imports WELNONOFRW.FRW
Imports WELNONOFRW.FRWItemMenuMapping

Imports DAL_DEPOSITS.DEPOSITS_DAL
Imports OM_DEPOSITS.DEPOSITS_OM
Partial Public Class UL_FDInstCreation_Add
    Inherits System.Web.UI.Page

#Region "Generated Dataset"
    
#End Region

    ''' <summary>
    ''' Save path: FnAssignToDataset runs first so that the outgoing XML carries the current field
    ''' values; FnSetToDB then receives that XML together with blnAllowOverride.
    ''' </summary>
    Public Function FnPrintValues()
        Try
            FnAssignToDataset()
            ' The third argument is passed as False. The stamp is the date in
            ' Global_asax.DateFormat, two spaces, then TimeSpan text, e.g. "14:05:09.1234567" when
            ' there is a fractional second.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' objOMan returns a string array where index 0 is the message for the user and index 1
            ' is the reply XML; the lines below depend on both indices existing.
            Dim StrReturnArray() As String = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            ' Rebuilds ColnEntVar and dsFlds from the reply, so values changed by objOMan replace
            ' what was sent. This must happen before FnExecuteTask, because that method reads
            ' evTaskName from the refreshed state.
            objXmlMsg.FuncGetXMLString(StrReturnArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Whatever may happen you want to return the user message, so the return value is index 0
            FnPrintValues = StrReturnArray(0)

            '******************Execute Task Algorithm
            FnExecuteTask()
        Catch
            ' A bare Throw rethrows the original exception with its stack intact. A failure at any
            ' step skips the steps after it, and an exception from FnExecuteTask reaches the
            ' caller instead of the message already assigned.
            Throw
        End Try
    End Function
 
    ''' <summary>
    ''' Same round trip as FnPrintValues, but FnCallFrmUIEvent also receives the name of the control
    ''' and the event that triggered it, so the reply and its task list can depend on the source
    ''' control.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' CtlName and EventName are passed through unchanged; nothing here checks them against
            ' controls on the page.
            Dim StrReturnArray() As String = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)

            ' Index 1 is loaded into ColnEntVar and dsFlds before index 0 is returned, as in the
            ' other entry points.
            objXmlMsg.FuncGetXMLString(StrReturnArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Whatever may happen you want to return the user message, so the return value is index 0
            FnUIEventRtnFuncs = StrReturnArray(0)

            '******************Execute Task Algorithm
            FnExecuteTask()
        Catch
            ' Rethrows as is, so the caller sees the same exception it would without the Try
            ' block.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Page initialisation does not call FnAssignToDataset first, so FnInitPage receives ColnEntVar
    ''' and dsFlds as they stand, not values read from the controls.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' FnInitPage receives only the XML and blnAllowOverride, with no control or event
            ' name.
            Dim StrReturnArray() As String = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            ' The task list returned here is run at once by FnExecuteTask below, so initialisation
            ' can trigger the same client and server tasks as a save or an event.
            objXmlMsg.FuncGetXMLString(StrReturnArray(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            'Whatever may happen you want to return the user message, so the return value is index 0
            FnPageInitFuncs = StrReturnArray(0)

            '******************Execute Task Algorithm            
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Two modes, chosen by FnName. With a name, it builds JavaScript calls, e.g. Value "Show
    ''' Grid|Hide Grid" and FnName "FnExecuteTasks" give "FnExecuteTasks('Show
    ''' Grid');FnExecuteTasks('Hide Grid');". With an empty FnName, it passes each piece to
    ''' FnExeCuteServerTasks and returns Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim strEle() As String, intEleCnt As Integer
            ' Split does not trim, so a space on either side of "|" stays part of the name and
            ' changes which server case it matches.
            strEle = Split(Value, "|")
            For intEleCnt = 0 To strEle.Length - 1
                If FnName <> "" Then
                    ' The function result starts as Nothing, which & treats as an empty string, so
                    ' the first pass yields just the first call.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & strEle(intEleCnt) & "');"
                Else
                    ' Server mode runs the pieces in the order they appear in Value.
                    FnExeCuteServerTasks(strEle(intEleCnt))
                End If
            Next
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Turns the task list left in evTaskName by the last objOMan reply into work on both sides.
    ''' First it registers a browser script calling FnExecuteTasks once per task, then it runs the
    ''' same names on the server, and finally it calls AsgnEntColintoStorage. IsFromPB only chooses
    ''' the script key.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ' The list is kept in ViewState, so it travels with the page to the next postback as
            ' well as being used now.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' An empty task list, or Nothing, which VB compares equal to "", skips script
            ' registration, server tasks and storage alike.
            If ViewState("ScrTaskName") <> "" Then
                ' For the list "Show Grid|Hide Grid" this yields a SCRIPT element holding two
                ' FnExecuteTasks calls, one per task name.
                Dim StrScript As String = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                If Not IsFromPB Then
                    ' RegisterStartupScript keeps only the first script registered under a key in
                    ' a request. A second call under "ExecuteTask" in the same request is
                    ' therefore ignored.
                    RegisterStartupScript("ExecuteTask", StrScript)
                Else
                    ' The separate key lets this script be emitted alongside one registered under
                    ' "ExecuteTask" in the same request.
                    RegisterStartupScript("DefaultExecuteTask", StrScript)
                End If

                ' The empty FnName selects server mode; these tasks run during this request, while
                ' the registered script runs only once the browser loads the response.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")

                ' Called only when a task list was present, and after the server tasks, so it sees
                ' any state those tasks change.
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Supplies the caption text for each page control as XML: each Table element pairs a
    ''' PageCtlName with its PageCtlCaption.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            ' Whitespace between elements is not significant to XML, so the uneven indentation
            ' does not matter. Several entries use their control name as their caption, and
            ' ScrMVal and SplAcctType share the same caption.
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
           "    <PageCtlCaption>Account Level Address</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>AccType</PageCtlName>" & _
           "    <PageCtlCaption>Mode of Operation</PageCtlCaption>" & _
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
           "    <PageCtlName>AutoRenwl</PageCtlName>" & _
           "    <PageCtlCaption>Is AutoRenewal</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>BrID</PageCtlName>" & _
           "    <PageCtlCaption>Branch ID</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>BusnsDate</PageCtlName>" & _
           "    <PageCtlCaption>Business Date</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>Charge</PageCtlName>" & _
           "    <PageCtlCaption>Charge</PageCtlCaption>" & _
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
           "    <PageCtlCaption>DDC No.</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>Decimalreq</PageCtlName>" & _
           "    <PageCtlCaption>Decimalreq</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>DepAmt</PageCtlName>" & _
           "    <PageCtlCaption>Deposit Amount</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>DepDt</PageCtlName>" & _
           "    <PageCtlCaption>Account Opening On</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>DepEffDt</PageCtlName>" & _
           "    <PageCtlCaption>Account Effective On</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>Depositdetails</PageCtlName>" & _
           "    <PageCtlCaption>Depositdetails</PageCtlCaption>" & _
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
           "    <PageCtlName>HdnNom</PageCtlName>" & _
           "    <PageCtlCaption>HdnNom</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>IfExists</PageCtlName>" & _
           "    <PageCtlCaption>To select Existing Nominee</PageCtlCaption>" & _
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
           "    <PageCtlCaption>Interest Deviation %</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>Interestratedetails</PageCtlName>" & _
           "    <PageCtlCaption>Interestratedetails</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>intparam</PageCtlName>" & _
           "    <PageCtlCaption>Interest Parameters</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>IsDDCNo</PageCtlName>" & _
           "    <PageCtlCaption>IsDDCNo</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>IsMinor</PageCtlName>" & _
           "    <PageCtlCaption>Is Nominee Minor</PageCtlCaption>" & _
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
           "    <PageCtlCaption>Maturity Amt. Calc.</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>MaturityDetails</PageCtlName>" & _
           "    <PageCtlCaption>MaturityDetails</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>MemLName</PageCtlName>" & _
           "    <PageCtlCaption>Guardian Name</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>MinorApplicantDetails</PageCtlName>" & _
           "    <PageCtlCaption>MinorApplicantDetails</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>MnuID</PageCtlName>" & _
           "    <PageCtlCaption>MenuID</PageCtlCaption>" & _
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
           "    <PageCtlCaption>Nominee Branch</PageCtlCaption>" & _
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
           "    <PageCtlCaption>Nominee Relationship</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>NoofAllowPersn</PageCtlName>" & _
           "    <PageCtlCaption>No. of P.A Holders</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>onMaturity</PageCtlName>" & _
           "    <PageCtlCaption>On Renewal</PageCtlCaption>" & _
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
           "    <PageCtlName>PayModeID</PageCtlName>" & _
           "    <PageCtlCaption>Payment mode</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>PerdDays</PageCtlName>" & _
           "    <PageCtlCaption>Period in Days</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>PerdMnth</PageCtlName>" & _
           "    <PageCtlCaption>Period in Months</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>PGCaption</PageCtlName>" & _
           "    <PageCtlCaption>Fixed Deposit</PageCtlCaption>" & _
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
           "    <PageCtlCaption>Remarks</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>ROI</PageCtlName>" & _
           "    <PageCtlCaption>Net Rate Of Interest</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>Screenmain</PageCtlName>" & _
           "    <PageCtlCaption>Screenmain</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>ScreenMenuID</PageCtlName>" & _
           "    <PageCtlCaption>ScreenMenuID</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>ScrMVal</PageCtlName>" & _
           "    <PageCtlCaption>Spl.Account Type</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>Specialrateinstructions</PageCtlName>" & _
           "    <PageCtlCaption>Specialrateinstructions</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>SplAcctType</PageCtlName>" & _
           "    <PageCtlCaption>Spl.Account Type</PageCtlCaption>" & _
           "  </Table> " & _
           "<Table>" & _
           "    <PageCtlName>AgentID</PageCtlName>" & _
           "    <PageCtlCaption>DSA Agent ID</PageCtlCaption>" & _
           "  </Table>" & _
           "  <Table>" & _
           "    <PageCtlName>Title_DEP_tApplntNomneeDetl</PageCtlName>" & _
           "    <PageCtlCaption>Title</PageCtlCaption>" & _
           "  </Table>" & _
           " </DETAIL>"

        Catch
            ' Rethrows unchanged; the string is a constant, so nothing here depends on input.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Server half of the task list: FnSplitTaskGrp calls this once per name split from evTaskName.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        Try
            ' Names are compared as whole strings, so a name must match a case exactly as split,
            ' spaces included. The listed names run no statements, and any name outside them
            ' matches no case and is passed over without error.
            Select Case TaskName
                Case "Enable NomID", "Disable NomID"


                Case "Show Grid", "Hide Grid"

                Case "Minor Account", "Show IsMinor", "Enable OnMat"

            End Select

        Catch
            ' Rethrows to FnSplitTaskGrp, which rethrows in turn, so a failure stops the remaining
            ' tasks and AsgnEntColintoStorage.
            Throw
        End Try
    End Function

End Class
