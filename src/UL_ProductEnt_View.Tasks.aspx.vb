' Drives a product entry page's editing modes and its round trips to a server-side object.
' FnShowNonKeyFlds switches which control group (key fields or the other fields) is editable and
' where focus goes. FnExecuteValues, FnUIEventRtnFuncs and FnPageInitFuncs share one flow: stamp
' evDateTime into dsFlds, serialize it with objXmlMsg, hand the XML to objOMan, parse the returned
' XML back into dsFlds, then call FnExecuteTask. FnExecuteTask reads the pipe-separated evTaskName
' value, emits one client script call per task, and passes each task to the server-side handler.
Partial Public Class UL_ProductEnt_View : Inherits System.Web.UI.Page

    ''' <summary>
    ''' On a normal page the key group and the non-key group always get opposite states, so only one
    ''' is editable: ShwNonKeyflds = True enables non-key fields and locks key fields, and False
    ''' does the reverse. On a child page every parent-form group is disabled whatever the flag is,
    ''' while the page's own controls still follow it. Focus moves only when IsSetFocus is True.
    ''' </summary>
    Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
        Try
            If IsChildPage = True Then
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
    ''' Both branches act the same way. Focus goes to TTNPrdID only while it is enabled, so a locked
    ''' key field never receives focus.
    ''' </summary>
    Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                If TTNPrdID.Enabled Then SetFocus("TTNPrdID")
            Else
                If TTNPrdID.Enabled Then SetFocus("TTNPrdID")
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' FnAssignToDataset runs before serializing, so dsFlds holds the current screen values.
    ''' blnAllowOverride is sent as the text "True" or "False". Element 1 of the returned array is
    ''' XML that is parsed back into dsFlds. Element 0 becomes the result. FnExecuteTask runs last,
    ''' so it sees the task names from the refreshed dataset.
    ''' </summary>
    Function FnExecuteValues()
        Dim strRtnVal() As String
        Try
            FnAssignToDataset()
            ' Stamps the dataset with the request time: the date formatted by
            ' Global_asax.DateFormat, two spaces, then the time of day, such as
            ' "10:15:30.1234567".
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strRtnVal = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CStr(blnAllowOverride))
            objXmlMsg.FuncGetXMLString(strRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = strRtnVal(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same round trip as FnExecuteValues, but also passes the control name and event
    ''' name so the server object can react to that particular UI event.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String
        Dim strRtnVal() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strRtnVal = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName)
            objXmlMsg.FuncGetXMLString(strRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = strRtnVal(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other two round trips, this one does not call FnAssignToDataset, so dsFlds is
    ''' sent as it already stands, with only the evDateTime stamp added.
    ''' </summary>
    Public Function FnPageInitFuncs() As String
        Dim strRtnVal() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strRtnVal = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(strRtnVal(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = strRtnVal(0)
            FnExecuteTask()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Splits a pipe-separated task list. If FnName is given, it builds a chain of JavaScript
    ''' calls: "A|B" with "FnExecuteTasks" gives "FnExecuteTasks('A');FnExecuteTasks('B');". If
    ''' FnName is empty, each piece goes to FnExeCuteServerTasks and the function returns nothing.
    ''' Task names are inserted between single quotes without escaping.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        ' for each task client execute else execute in server seperately
        Dim strSpVal() As String
        Dim intUBnd As Integer
        Dim i As Integer
        Try
            strSpVal = Split(Value, "|")
            intUBnd = strSpVal.Length - 1
            For i = 0 To intUBnd
                If FnName <> "" Then
                    FnSplitTaskGrp &= FnName & "('" & strSpVal(i) & "');"
                Else ' Task Execute in Server side
                    FnExeCuteServerTasks(strSpVal(i))
                End If
            Next i
        Catch
            Throw
        End Try
    End Function

    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Dim strExecuteFn As String
        Try
            ' The task list is kept in ViewState so that it is still available on later postbacks.
            ' An empty value skips all script and server-task work.
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            If ViewState("ScrTaskName") <> "" Then
                strExecuteFn = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(CStr(ViewState("ScrTaskName")), "FnExecuteTasks") & "</SCRIPT>"
                ' A separate script key is used for postback calls. ASP.NET keeps only the first
                ' startup script registered under a given key, so the two keys let both scripts be
                ' registered in the same request without one suppressing the other.
                If Not IsFromPB Then
                    RegisterStartupScript("ExecuteTask", strExecuteFn)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strExecuteFn)
                End If
                ' The second pass over the same task list, with an empty FnName, runs each task on
                ' the server side. Saving the entity collection afterwards stores any changes
                ' those tasks make.
                FnSplitTaskGrp(CStr(ViewState("ScrTaskName")), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed DETAIL document in which each Table element pairs a page control name with
    ''' its display caption. The PGCaption entry supplies the page title.
    ''' </summary>
    Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>  <Table>    <PageCtlName>AcctTxnEntrySeq</PageCtlName>    <PageCtlCaption>Txn. Entry Seq.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AlterId</PageCtlName>    <PageCtlCaption>Alternate ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BalnType</PageCtlName>    <PageCtlCaption>Balance Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HasRepatriate</PageCtlName>    <PageCtlCaption>Only for Repatriate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InterPrdId</PageCtlName>    <PageCtlCaption>Internal  ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>intparam</PageCtlName>    <PageCtlCaption>intparam</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntParameters</PageCtlName>    <PageCtlCaption>Interest Parameters</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntRelatedDet</PageCtlName>    <PageCtlCaption>IntRelatedDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsIntDev</PageCtlName>    <PageCtlCaption>Int. Deviation Applicable</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsMinBaln</PageCtlName>    <PageCtlCaption>Has Min. Balance</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsODAllowed</PageCtlName>    <PageCtlCaption> OD Allowed</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsReqMinIntDue</PageCtlName>    <PageCtlCaption> Min. Int. Due Applicable</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsReqMonthBaln</PageCtlName>    <PageCtlCaption>Mon. Balance Applicable</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LnPeriodDays</PageCtlName>    <PageCtlCaption>Period in Days</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LnPeriodMns</PageCtlName>    <PageCtlCaption>Period in Months</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LnPeriodYrs</PageCtlName>    <PageCtlCaption>Period in Years</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MatDepDet</PageCtlName>    <PageCtlCaption>MatDepDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MaxIntSpread</PageCtlName>    <PageCtlCaption>Max.Int. Spread</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MinBalnAmt</PageCtlName>    <PageCtlCaption>Min. Balance Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MinIntDueDay</PageCtlName>    <PageCtlCaption>Min. Int. Due(in Days)</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MinIntSpread</PageCtlName>    <PageCtlCaption>Min. Int. Spread</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MonBalTypeDet</PageCtlName>    <PageCtlCaption>MonBalTypeDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MonthBalnDays</PageCtlName>    <PageCtlCaption>Monthly Balance(in Days)</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NoofWithDrwl</PageCtlName>    <PageCtlCaption>No. of withdrawal</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ODGracePeriod</PageCtlName>    <PageCtlCaption>ODGracePeriod</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ODIntAllowPerd</PageCtlName>    <PageCtlCaption>ODIntAllowPerd</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerdAllowOverride</PageCtlName>    <PageCtlCaption>Period Allowoverride</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Product Entity</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdCatgry</PageCtlName>    <PageCtlCaption>Category</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdDesc</PageCtlName>    <PageCtlCaption>Description</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdName</PageCtlName>    <PageCtlCaption>Product Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdShrtDesc</PageCtlName>    <PageCtlCaption>Short Desc.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdTopLvl</PageCtlName>    <PageCtlCaption>Top Level</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdType</PageCtlName>    <PageCtlCaption>Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PreClsDev</PageCtlName>    <PageCtlCaption>PreClsDev</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ProductNature</PageCtlName>    <PageCtlCaption>ProductNature</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ReceiptReq</PageCtlName>    <PageCtlCaption>ReceiptReq</PageCtlCaption>  </Table></DETAIL>"
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Receives one task name at a time from FnSplitTaskGrp when that function is called with an
    ''' empty FnName.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function
End Class
