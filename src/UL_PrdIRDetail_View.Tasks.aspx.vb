' Drives a product interest-rate detail page by passing its state through the dataset dsFlds to a
' server-side object and back. Each round trip (execute, print, UI event, page init) stamps an
' event time into the dataset and serializes it to XML for objOMan. It then merges the returned
' XML back into dsFlds and returns the first returned string to the caller. After each trip,
' FnExecuteTask reads the task names the server left in evTaskName, emits client script calling
' FnExecuteTasks for each, and runs the server-side counterparts. FnClearDataset resets the
' dataset to one blank leading row per table, and FnShowNonKeyFlds switches the form between
' key-entry and detail-entry modes.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports OM_DEPOSITS.OM_DEPOSITS
Imports TTDataAccess
Imports WELNONOFRW.FRW

Partial Class UL_PrdIRDetail_View
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'Field Variable Declarations

#End Region

    ''' <summary>
    ''' Makes sure each of the five tables has a row 0 and blanks that row, so later code can index
    ''' Rows(0) without checking the row count. Only row 0 is reset; any further rows are left as
    ''' they are. Every field is set to an empty string except GrdIRDET_GridRecCnt, which is set to
    ''' 0.
    ''' </summary>
    Function FnClearDataset()
        Try
            Dim drNewfldrow, drNewCntrlrow, drNewSubfldrow, drNewHelprow, drNewOMrow As DataRow

            If dsFlds.Tables("SAM_tPrdIRHdr").Rows.Count <= 0 Then
                drNewfldrow = dsFlds.Tables("SAM_tPrdIRHdr").NewRow()
                dsFlds.Tables("SAM_tPrdIRHdr").Rows.Add(drNewfldrow)
            End If
            With dsFlds.Tables("SAM_tPrdIRHdr").Rows(0)
                .Item("DPrdID") = ""
                .Item("PrdID") = ""
                .Item("CyID") = ""
                .Item("IRType") = ""
                .Item("EffDate") = ""
                .Item("IsRevActLvl") = ""
                .Item("DurSlabType") = ""
                .Item("AmtSlabType") = ""
                .Item("PerSlabType") = ""
                .Item("IRID") = ""
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drNewCntrlrow = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drNewCntrlrow)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("OpBrid") = ""
                .Item("PKID") = ""
                .Item("GrdIRDET_GrdXml") = ""
                .Item("GrdIRDET_TotXml") = ""
                .Item("GrdIRDET_DelRows") = ""
                .Item("GrdIRDET_GridRecCnt") = 0
                .Item("DDurSlab") = ""
                .Item("DurSlab") = ""
                .Item("DAmtSlab") = ""
                .Item("AmtSlab") = ""
                .Item("DPerSlab") = ""
                .Item("PerSlab") = ""
            End With
            If dsFlds.Tables("SAM_tPrdIRDetl").Rows.Count <= 0 Then
                drNewSubfldrow = dsFlds.Tables("SAM_tPrdIRDetl").NewRow()
                dsFlds.Tables("SAM_tPrdIRDetl").Rows.Add(drNewSubfldrow)
            End If
            With dsFlds.Tables("SAM_tPrdIRDetl").Rows(0)
                .Item("ROI") = ""
                .Item("PenalROI") = ""
                .Item("Penalty") = ""
                .Item("ExpiryROI") = ""
                .Item("PreClsROI") = ""
                .Item("DurSlabID") = ""
                .Item("AmtSlabID") = ""
                .Item("PercSlabID") = ""
            End With
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drNewHelprow = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drNewHelprow)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drNewOMrow = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drNewOMrow)
            End If
            ' For TBLOMTASK this method only makes sure a row exists; clearing its fields is left
            ' to ProcClearOMTaskDS, which receives the whole dataset.
            Call ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' With ShwNonKeyflds True, non-key and sub controls are enabled and key controls are disabled;
    ''' False does the reverse. On a child page, every parent-frame control group is disabled
    ''' whatever the argument, while the page's own controls still follow the argument.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, _
                                   Optional ByVal IsSetFocus As Boolean = True)
        Try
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
            Call FnEnableCtls(ShwNonKeyflds)
            Call FnEnableSubCtls(ShwNonKeyflds)
            Call FnEnableKeyCtls(Not (ShwNonKeyflds))
            Call FnEnableSubKeyCtls(Not (ShwNonKeyflds))
            ' Focus follows the mode just set: the first non-key control when details are shown,
            ' otherwise the first key control. Passing IsSetFocus False leaves focus unchanged.
            If IsSetFocus = True Then
                If ShwNonKeyflds = True Then
                    Call FnFocusToFirstCtl()
                Else
                    Call FnFocusToFirstKCtl()
                End If
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Both branches act the same way: TXTPrdID gets focus only when it is enabled, so calling this
    ''' while key controls are disabled does nothing.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try
            If IsChildPage = True Then
                If TXTPrdID.Enabled Then SetFocus("TXTPrdID")
            Else
                If TXTPrdID.Enabled Then SetFocus("TXTPrdID")
            End If
        Catch
            Throw
        End Try
    End Function

    Function FnExecuteValues()
        Try
            Dim extdata() As String
            Dim extCalldata() As String
            Dim strResult As String
            ' Control values must be copied into dsFlds first, because the XML sent next is built
            ' from dsFlds alone.
            Call FnAssignToDataset()
            ' The stamp is the date in Global_asax.DateFormat, then two spaces, then
            ' TimeOfDay.ToString, giving for example the formatted date followed by "
            ' 14:05:09.1234567".
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & (Now).TimeOfDay.ToString, False)
            ' The reply array is read by position: element 1 holds XML that is merged back into
            ' dsFlds, and element 0 is the result string returned to the caller.
            extdata = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(extdata(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            strResult = extdata(0)
            ' Runs after the merge, so evTaskName reflects the server's reply rather than the
            ' values sent.
            Call FnExecuteTask()
            Return strResult
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same round trip as FnExecuteValues, with the same calls in the same order, including
    ''' FnSetToDB.
    ''' </summary>
    Function FnPrintValues()
        Try
            Dim extdata() As String
            Dim extCalldata() As String
            Dim strResult As String
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & (Now).TimeOfDay.ToString, False)
            extdata = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(extdata(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            strResult = extdata(0)
            Call FnExecuteTask()
            Return strResult
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same round trip, but goes through FnCallFrmUIEvent and passes the control name and event
    ''' name along with the dataset XML.
    ''' </summary>
    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Try
            Dim strResult As String
            Dim arout() As String
            Call FnAssignToDataset()
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & (Now).TimeOfDay.ToString, False)
            arout = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arout(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            strResult = arout(0)
            Call FnExecuteTask()
            Return strResult
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other round trips, this does not call FnAssignToDataset, so the server receives
    ''' dsFlds as it stands, not values read from the controls.
    ''' </summary>
    Function FnPageInitFuncs() As String
        Try
            Dim strResult As String
            Dim arout() As String
            'Variable Declarations
            Call FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & (Now).TimeOfDay.ToString, False)
            arout = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arout(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            strResult = arout(0)
            Call FnExecuteTask()
            Return strResult
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits a pipe-separated task list. With FnName given, it returns one JavaScript call per
    ''' name: "A|B" with "FnExecuteTasks" yields "FnExecuteTasks('A');FnExecuteTasks('B');". With
    ''' FnName empty, it passes each name to FnExeCuteServerTasks and returns Nothing, because
    ''' StrFnCalls is never assigned.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim ArrSplit() As String
            Dim ArrSplitCnt As Integer
            Dim StrFnCalls As String

            ArrSplit = Split(Value, "|")

            For ArrSplitCnt = 0 To ArrSplit.Length - 1

                If FnName <> "" Then
                    StrFnCalls = StrFnCalls & FnName & "('" & ArrSplit(ArrSplitCnt) & "');"
                Else
                    FnExeCuteServerTasks(ArrSplit(ArrSplitCnt))
                End If

            Next

            Return StrFnCalls
        Catch
            Throw
        End Try
    End Function

    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            Dim strTaskFcall As String
            ' The task list comes from the dataset as merged after the latest round trip and is
            ' kept in ViewState("ScrTaskName") for the calls below.
            Me.ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' An empty task list skips both the client script and the server-side tasks.
            If Me.ViewState("ScrTaskName") <> "" Then
                strTaskFcall = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(Me.ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' ASP.NET emits only the first startup script registered under a given key in a
                ' request. The separate key used when IsFromPB is True lets that call's script be
                ' emitted even if "ExecuteTask" was already registered in the same request.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", strTaskFcall)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strTaskFcall)
                End If
                ' The same list is then run server-side, one name at a time, after the client
                ' script is queued; AsgnEntColintoStorage runs only after all of them.
                Call FnSplitTaskGrp(Me.ViewState("ScrTaskName"), "")
                Call AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed XML document that maps each page control name to its display caption, with
    ''' one Table element per control, sorted by control name. The PGCaption entry carries the page
    ''' title, so changing a caption means editing this string.
    ''' </summary>
    Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>  <Table>    <PageCtlName>AmtSlab</PageCtlName>    <PageCtlCaption>Amount Slab</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AmtSlabID</PageCtlName>    <PageCtlCaption>AmtSlabID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AmtSlabType</PageCtlName>    <PageCtlCaption>AmtSlabType</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CyID</PageCtlName>    <PageCtlCaption>Currency </PageCtlCaption>  </Table>  <Table>    <PageCtlName>DurSlab</PageCtlName>    <PageCtlCaption>Duration Slab</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DurSlabID</PageCtlName>    <PageCtlCaption>DurSlabID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DurSlabType</PageCtlName>    <PageCtlCaption>DurSlabType</PageCtlCaption>  </Table>  <Table>    <PageCtlName>EffDate</PageCtlName>    <PageCtlCaption>Effect Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ExpiryROI</PageCtlName>    <PageCtlCaption>ExpiryROI</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdIRDET</PageCtlName>    <PageCtlCaption>GrdIRDET</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IRDetails</PageCtlName>    <PageCtlCaption>IRDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IRID</PageCtlName>    <PageCtlCaption>IRID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IRType</PageCtlName>    <PageCtlCaption>Int.Rate Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsRevActLvl</PageCtlName>    <PageCtlCaption>IsRevActLvl</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OpBrid</PageCtlName>    <PageCtlCaption>OpBrid</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PenalROI</PageCtlName>    <PageCtlCaption>PenalROI</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Penalty</PageCtlName>    <PageCtlCaption>Penalty</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PercSlabID</PageCtlName>    <PageCtlCaption>PercSlabID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerSlab</PageCtlName>    <PageCtlCaption>Percenatage Slab</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerSlabType</PageCtlName>    <PageCtlCaption>PerSlabType</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Product Interest Rate Detail</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PKID</PageCtlName>    <PageCtlCaption>PKID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PreClsROI</PageCtlName>    <PageCtlCaption>PreClsROI</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ROI</PageCtlName>    <PageCtlCaption>ROI</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function

    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

    End Function

End Class
