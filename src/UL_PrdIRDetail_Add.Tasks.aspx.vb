' This partial page class keeps the page's field dataset dsFlds in step with a server-side object
' and with the browser. FnClearDataset makes sure each field table has a first row and blanks it,
' and FnShowNonKeyFlds switches which controls can be edited. FnExecuteValues, FnPrintValues,
' FnUIEventRtnFuncs and FnPageInitFuncs all run the same cycle: stamp the event time, turn the
' dataset into XML and pass it to objOMan, then load the returned XML back into dsFlds. Each then
' calls FnExecuteTask, which reads evTaskName from the refreshed data and turns each "|"-separated
' task into a startup script call to FnExecuteTasks. FnXMLforCaption supplies a fixed list of
' captions for the controls.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Data
Imports OM_DEPOSITS.OM_DEPOSITS

Partial Public Class UL_PrdIRDetail_Add
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Resets the first row of each field table, adding an empty row first when a table has none.
    ''' Only row 0 is cleared, so any extra rows keep their values. Text and key fields become "",
    ''' while numeric fields and the grid record count become 0. The Catch with a bare Throw
    ''' rethrows the exception unchanged, the same as in every other method here.
    ''' </summary>
    Public Function FnClearDataset() As Object
        Dim drHDRSAM_tPrdIRHdr, drDetlSAM_tPrdIRDetl, drHdRTBLCONTROLDEF, drHdRTBLCONTROL, drHdRTBLOMTASK As DataRow
        Dim row As DataRow
        Try
            If dsFlds.Tables("SAM_tPrdIRHdr").Rows.Count <= 0 Then
                drHDRSAM_tPrdIRHdr = dsFlds.Tables("SAM_tPrdIRHdr").NewRow()
                dsFlds.Tables("SAM_tPrdIRHdr").Rows.Add(drHDRSAM_tPrdIRHdr)
            End If
            row = dsFlds.Tables("SAM_tPrdIRHdr").Rows(0)
            row.Item("DPrdID") = ""
            row.Item("PrdID") = ""
            row.Item("CyID") = ""
            row.Item("IRType") = ""
            row.Item("EffDate") = ""
            row.Item("IsRevActLvl") = ""
            row.Item("DurSlabType") = ""
            row.Item("AmtSlabType") = ""
            row.Item("PerSlabType") = ""
            row.Item("IRID") = ""
            row = Nothing

            ' The grid's XML, totals, deleted rows and record count are cleared along with the
            ' slab fields, so the next cycle starts with an empty grid state.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drHdRTBLCONTROL = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drHdRTBLCONTROL)
            End If
            row = dsFlds.Tables("TBLCONTROL").Rows(0)
            row.Item("OpBrid") = ""
            row.Item("PKID") = ""
            row.Item("GrdIRDET_GrdXml") = ""
            row.Item("GrdIRDET_TotXml") = ""
            row.Item("GrdIRDET_DelRows") = ""
            row.Item("GrdIRDET_GridRecCnt") = 0
            row.Item("DDurSlab") = ""
            row.Item("DurSlab") = ""
            row.Item("DAmtSlab") = ""
            row.Item("AmtSlab") = ""
            row.Item("DPerSlab") = ""
            row.Item("PerSlab") = ""
            row = Nothing

            If dsFlds.Tables("SAM_tPrdIRDetl").Rows.Count <= 0 Then
                drDetlSAM_tPrdIRDetl = dsFlds.Tables("SAM_tPrdIRDetl").NewRow()
                dsFlds.Tables("SAM_tPrdIRDetl").Rows.Add(drDetlSAM_tPrdIRDetl)
            End If
            ' The rate fields ROI, PenalROI, Penalty, ExpiryROI and PreClsROI are set to 0 and not
            ' "", which keeps them numeric.
            row = dsFlds.Tables("SAM_tPrdIRDetl").Rows(0)
            row.Item("ROI") = 0
            row.Item("PenalROI") = 0
            row.Item("Penalty") = 0
            row.Item("ExpiryROI") = 0
            row.Item("PreClsROI") = 0
            row.Item("DurSlabID") = ""
            row.Item("AmtSlabID") = ""
            row.Item("PercSlabID") = ""
            row = Nothing

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drHdRTBLCONTROLDEF = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drHdRTBLCONTROLDEF)
            End If
            row = dsFlds.Tables("TBLCONTROLDEF").Rows(0)
            row.Item("HDU_PK_ID") = ""
            row.Item("URL") = ""
            row.Item("DynTlBrChange") = ""
            row.Item("DisableAll") = ""
            row = Nothing

            ' TBLOMTASK only has a row ensured here. Clearing its contents is left to
            ' ProcClearOMTaskDS, which receives the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drHdRTBLOMTASK = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drHdRTBLOMTASK)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Switches editing between key fields and non-key fields. With True, the non-key controls are
    ''' enabled and the key controls are disabled, and False does the reverse. On a child page,
    ''' every parent-form control is disabled whatever the flag says. The page's own controls always
    ''' follow the flag.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True) As Object
        Try
            If IsChildPage Then
                FnEnableParentFrmCtls(False)
                FnEnableParentFrmSubCtls(False)
                FnEnableParentFrmKeyCtls(False)
                FnEnableParentFrmSubKeyCtls(False)
            Else
                FnEnableParentFrmCtls(ShwNonKeyflds)
                FnEnableParentFrmSubCtls(ShwNonKeyflds)
                FnEnableParentFrmKeyCtls(Not ShwNonKeyflds)
                FnEnableParentFrmSubKeyCtls(Not ShwNonKeyflds)
            End If
            FnEnableCtls(ShwNonKeyflds)
            FnEnableSubCtls(ShwNonKeyflds)
            FnEnableKeyCtls(Not ShwNonKeyflds)
            FnEnableSubKeyCtls(Not ShwNonKeyflds)
            ' Focus goes to the first control of the group that was just enabled, unless the
            ' caller passes IsSetFocus = False.
            If IsSetFocus Then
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
    ''' Focus moves to TXTPrdID only while it is enabled. Both branches run the same check whether
    ''' or not this is a child page.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()
        Try


            If IsChildPage Then
                If TXTPrdID.Enabled Then
                    SetFocus("TXTPrdID")
                End If
            Else
                If TXTPrdID.Enabled Then
                    SetFocus("TXTPrdID")
                End If
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the controls into the dataset, stamps evDateTime, and sends the dataset XML to
    ''' objOMan.FnSetToDB. Element 1 of the returned array is loaded back into dsFlds. Element 0 is
    ''' the return value. FnExecuteTask runs afterwards so that it sees the evTaskName that came
    ''' back.
    ''' </summary>
    Public Function FnExecuteValues()
        Dim ArrXMLString(), rtnVals
        Try
            FnAssignToDataset()
            ' evDateTime is the date in Global_asax.DateFormat, then two spaces, then TimeOfDay
            ' text, for example "<date>  14:05:09.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ArrXMLString = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArrXMLString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = ArrXMLString(0)
            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Takes exactly the same steps as FnExecuteValues, including the FnSetToDB call. Its return
    ''' value is element 0 of the array that comes back.
    ''' </summary>
    Public Function FnPrintValues()
        Dim ArrXMLString(), rtnVals
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ArrXMLString = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArrXMLString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = ArrXMLString(0)
            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Works like FnExecuteValues, but it calls FnCallFrmUIEvent and passes the name of the control
    ''' and the event that fired. The server side can then react to that specific event and return
    ''' updated fields and tasks.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Dim ArrXMLString(), rtnVals
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ArrXMLString = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArrXMLString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = ArrXMLString(0)
            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other three cycle methods, this one does not call FnAssignToDataset first. The
    ''' XML sent to FnInitPage therefore holds whatever dsFlds already contains, with only
    ''' evDateTime refreshed.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Dim ArrXMLString(), rtnVals
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ArrXMLString = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(ArrXMLString(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = ArrXMLString(0)
            FnExecuteTask(False)

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits Value on "|" and handles each part in one of two ways. When FnName is given, it
    ''' builds a script string that calls FnName once per part. For example, "A|B" with
    ''' "FnExecuteTasks" gives "FnExecuteTasks('A');FnExecuteTasks('B');". When FnName is empty,
    ''' each part goes to FnExeCuteServerTasks instead, and the function returns Nothing.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Try
            Dim Strings() As String
            Dim i, ui As Integer
            Strings = Split(Value, "|")
            ui = Strings.Length - 1
            For i = 0 To ui
                ' The FnName test happens inside the loop, but its result is the same for every
                ' part, so one call either builds script or runs server tasks, never both.
                If FnName <> "" Then
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & Strings(i) & "');"
                Else
                    FnExeCuteServerTasks(Strings(i))
                End If

            Next

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads the task list returned by the last server cycle. If the list is not empty, it
    ''' registers a browser script that runs each task, passes each task to the server-side hook,
    ''' and then calls AsgnEntColintoStorage. When evTaskName is empty, nothing is registered and
    ''' the storage call is skipped.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Dim ScrStr As String
        Try
            ' The task list is stored in ViewState, so it also travels with the page's view state.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                ScrStr = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' ASP.NET keeps only the first startup script registered under a given key in a
                ' request. Using a separate key for the IsFromPB case lets both scripts be emitted
                ' in the same request, while a repeat under the same key is ignored.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", ScrStr)
                Else
                    RegisterStartupScript("DefaultExecuteTask", ScrStr)
                End If
                ' This second pass over the same task list, with an empty FnName, runs the
                ' server-side hook for each task after the browser script has been registered.
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed XML block with one Table element per control, each pairing a PageCtlName
    ''' with its PageCtlCaption, all wrapped in DETAIL. The names match the dataset columns cleared
    ''' above, plus GrdIRDET, IRDetails and PGCaption. Several entries use the column name itself as
    ''' the caption.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        Try
            Return "<DETAIL> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>AmtSlab</PageCtlName> " & _
                                        "   <PageCtlCaption>Amount Slab</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>AmtSlabID</PageCtlName> " & _
                                        "   <PageCtlCaption>AmtSlabID</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>AmtSlabType</PageCtlName> " & _
                                        "   <PageCtlCaption>AmtSlabType</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>CyID</PageCtlName> " & _
                                        "   <PageCtlCaption>Currency </PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>DurSlab</PageCtlName> " & _
                                        "   <PageCtlCaption>Duration Slab</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>DurSlabID</PageCtlName> " & _
                                        "   <PageCtlCaption>DurSlabID</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>DurSlabType</PageCtlName> " & _
                                        "   <PageCtlCaption>DurSlabType</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>EffDate</PageCtlName> " & _
                                        "   <PageCtlCaption>Effect Date</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>ExpiryROI</PageCtlName> " & _
                                        "   <PageCtlCaption>ExpiryROI</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>GrdIRDET</PageCtlName> " & _
                                        "   <PageCtlCaption>GrdIRDET</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>IRDetails</PageCtlName> " & _
                                        "   <PageCtlCaption>IRDetails</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>IRID</PageCtlName> " & _
                                        "   <PageCtlCaption>IRID</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>IRType</PageCtlName> " & _
                                        "   <PageCtlCaption>Int.Rate Type</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>IsRevActLvl</PageCtlName> " & _
                                        "   <PageCtlCaption>IsRevActLvl</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>OpBrid</PageCtlName> " & _
                                        "   <PageCtlCaption>OpBrid</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>PenalROI</PageCtlName> " & _
                                        "   <PageCtlCaption>PenalROI</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>Penalty</PageCtlName> " & _
                                        "   <PageCtlCaption>Penalty</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>PercSlabID</PageCtlName> " & _
                                        "   <PageCtlCaption>PercSlabID</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>PerSlab</PageCtlName> " & _
                                        "   <PageCtlCaption>Percenatage Slab</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>PerSlabType</PageCtlName> " & _
                                        "   <PageCtlCaption>PerSlabType</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>PGCaption</PageCtlName> " & _
                                        "   <PageCtlCaption>Product Interest Rate Detail</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>PKID</PageCtlName> " & _
                                        "   <PageCtlCaption>PKID</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>PrdID</PageCtlName> " & _
                                        "   <PageCtlCaption>Product ID</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>PreClsROI</PageCtlName> " & _
                                        "   <PageCtlCaption>PreClsROI</PageCtlCaption> " & _
                                        " </Table> " & _
                                        " <Table> " & _
                                        "   <PageCtlName>ROI</PageCtlName> " & _
                                        "   <PageCtlCaption>ROI</PageCtlCaption> " & _
                                        " </Table>" & _
                                        "</DETAIL>"
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Called once per task name by FnSplitTaskGrp when no script function name is given. Its body
    ''' is empty, so the tasks take effect only through the browser script that FnExecuteTask
    ''' registers.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
        Try

        Catch
            Throw
        End Try
    End Function
End Class
