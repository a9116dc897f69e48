' Toggles the product-entry page's controls between key entry and detail entry, resets the shared
' dataset dsFlds to one blank row per table, and runs the round trips through objOMan. Each round
' trip stamps evDateTime into dsFlds and serializes dsFlds with objXmlMsg.FuncSetXMLString. It
' passes that XML to an objOMan call and merges the returned XML back into dsFlds. It then calls
' FnExecuteTask, which reads evTaskName from the refreshed dataset. That pipe-separated task list
' is emitted as client-side FnExecuteTasks calls and is also dispatched to the server-side task
' Select Case.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath
Imports System.Web.Configuration
Imports System.Data.SqlClient
Imports System.Web.HttpServerUtility
Imports System.EventArgs
Imports OM_DEPOSITS.DEPOSITS_OM
Imports WELNONO.FRW.PARAMLOOKUP
Imports System.Xml.Serialization
Imports System.Web.Services.Protocols
Imports System.Web.Services
Imports DAL_DEPOSITS
Partial Class UL_ProductEnt_Add
    Inherits System.Web.UI.Page

#Region "Enable/Disable Controls "

    ''' <summary>
    ''' Applies one flag to every non-key entry control of the form. BTNIntParameters exposes
    ''' Disabled rather than Enabled, so it receives the inverted flag. Like the other helpers here,
    ''' it declares no return type and assigns no result, and its Catch rethrows the original
    ''' exception unchanged.
    ''' </summary>
    Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            TXTAlterId.Enabled = Enabled
            TXTPrdShrtDesc.Enabled = Enabled
            TXTPrdName.Enabled = Enabled
            MULPrdDesc.Enabled = Enabled
            TXTPrdTopLvl.Enabled = Enabled
            CBOPrdType.Enabled = Enabled
            CBOPrdCatgry.Enabled = Enabled
            CBOAcctTxnEntrySeq.Enabled = Enabled
            CBOBalnType.Enabled = Enabled
            CHKPerdAllowOverride.Enabled = Enabled
            TTNLnPeriodYrs.Enabled = Enabled
            TTNLnPeriodMns.Enabled = Enabled
            TTNLnPeriodDays.Enabled = Enabled
            CHKHasRepatriate.Enabled = Enabled
            ' FnEnableBtnCtls writes the same inverted value to this button, so either call leaves
            ' it in the same state.
            BTNIntParameters.Disabled = Not Enabled
            CHKIsIntDev.Enabled = Enabled
            TTNMinIntSpread.Enabled = Enabled
            TTNMaxIntSpread.Enabled = Enabled
            TTNNoofWithDrwl.Enabled = Enabled
            CHKIsMinBaln.Enabled = Enabled
            TTNMinBalnAmt.Enabled = Enabled
            CHKIsReqMinIntDue.Enabled = Enabled
            TTNMinIntDueDay.Enabled = Enabled
            CHKIsReqMonthBaln.Enabled = Enabled
            TTNMonthBalnDays.Enabled = Enabled
            CHKIsODAllowed.Enabled = Enabled
            TTNODGracePeriod.Enabled = Enabled
            TTNPreClsDev.Enabled = Enabled
            TTNODIntAllowPerd.Enabled = Enabled
            CHKReceiptReq.Enabled = Enabled

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The Try block is empty, so calls from FnShowNonKeyFlds leave every control as it was; the
    ''' same holds for the other FnEnableParentFrm helpers.
    ''' </summary>
    Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try

    End Function

    Function FnEnableBtnCtls(ByVal Enabled As Boolean)

        Try
            BTNIntParameters.Disabled = Not Enabled
        Catch
            Throw
        End Try

    End Function

    Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The product ID box is the only key control. FnShowNonKeyFlds always passes it the opposite
    ''' of the detail flag, so the key field and the detail fields are never enabled together.
    ''' </summary>
    Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            TTNPrdID.Enabled = Enabled
        Catch
            Throw
        End Try

    End Function

    Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Drives the finder control beside the product ID. Disabled is set to the inverse of the flag,
    ''' and the CSS class switches between "find" and "finddisabled" so the look matches the state.
    ''' </summary>
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTTNPrdID.Disabled = Not Enabled
            ' The old Class entry is removed first, so the value added below is the only class the
            ' control carries.
            TTFTTNPrdID.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTTNPrdID.Attributes.Add("Class", "find")
            Else
                TTFTTNPrdID.Attributes.Add("Class", "finddisabled")
            End If

        Catch
            Throw
        End Try

    End Function

    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Works like FnEnableSubKeyCtls, but for the top-level and alternate-ID finders, which belong
    ''' to the detail side. Both finders always get the same state and class.
    ''' </summary>
    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTPrdTopLvl.Disabled = Not Enabled
            TTFTXTAlterId.Disabled = Not Enabled
            TTFTXTPrdTopLvl.Attributes.Remove("Class")
            TTFTXTAlterId.Attributes.Remove("Class")
            If Enabled = True Then
                TTFTXTPrdTopLvl.Attributes.Add("Class", "find")
                TTFTXTAlterId.Attributes.Add("Class", "find")
            Else
                TTFTXTPrdTopLvl.Attributes.Add("Class", "finddisabled")
                TTFTXTAlterId.Attributes.Add("Class", "finddisabled")
            End If

        Catch
            Throw
        End Try

    End Function


#End Region

#Region "XML Function"

    ''' <summary>
    ''' Copies one cell into the hidden field Hdnxml only when SetXml is True; False does nothing.
    ''' The source is row 0 of TableName, column CtlName. The lookup throws if the table is empty or
    ''' the column name is missing, so FnClearDataset should have created the row beforehand.
    ''' </summary>
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try

            If SetXml = True Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Resets dsFlds for a new entry. For each of SAM_tProductMst, TBLCONTROL, SAM_tPrdParams and
    ''' TBLCONTROLDEF, it first guarantees that row 0 exists and then blanks it. Text and flag
    ''' columns become "" and numeric columns become 0. Only row 0 is touched, so any further rows
    ''' stay as they were. TBLOMTASK only gets its row guaranteed here; its values are cleared by
    ''' ProcClearOMTaskDS.
    ''' </summary>
    Function FnClearDataset()
        Try
            Dim drTblCtl As DataRow
            Dim drDetNew As DataRow
            Dim drOMDet As DataRow
            Dim drPri As DataRow
            Dim drDetAdd As DataRow


            ' An empty table would make the Rows(0) access below throw, so a blank row is added
            ' first.
            If dsFlds.Tables("SAM_tProductMst").Rows.Count <= 0 Then
                drPri = dsFlds.Tables("SAM_tProductMst").NewRow()
                dsFlds.Tables("SAM_tProductMst").Rows.Add(drPri)
            End If

            With dsFlds.Tables("SAM_tProductMst").Rows(0)

                ' PrdID, MinIntDueDay and MonthBalnDays get 0 rather than "". Flag columns such as
                ' IsIntDev are cleared to "", not to a boolean.
                .Item("PrdID") = 0
                .Item("AlterId") = ""
                .Item("InterPrdId") = ""
                .Item("PrdShrtDesc") = ""
                .Item("PrdName") = ""
                .Item("PrdDesc") = ""
                .Item("DPrdTopLvl") = ""
                .Item("PrdTopLvl") = ""
                .Item("PrdType") = ""
                .Item("PrdCatgry") = ""
                .Item("AcctTxnEntrySeq") = ""
                .Item("BalnType") = ""
                .Item("IsIntDev") = ""
                .Item("IsReqMinIntDue") = ""
                .Item("MinIntDueDay") = 0
                .Item("IsReqMonthBaln") = ""
                .Item("MonthBalnDays") = 0
            End With

            ' TBLCONTROL holds page-level values such as ScreenMenuID and OprnBranch rather than
            ' product fields. They are cleared the same way.
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                drTblCtl = dsFlds.Tables("TBLCONTROL").NewRow()
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTblCtl)
            End If

            With dsFlds.Tables("TBLCONTROL").Rows(0)


                .Item("intparam") = ""
                .Item("Mainval") = ""
                .Item("ScreenMenuID") = ""
                .Item("OprnBranch") = ""
                .Item("IntParameters") = ""

            End With

            If dsFlds.Tables("SAM_tPrdParams").Rows.Count <= 0 Then
                drDetNew = dsFlds.Tables("SAM_tPrdParams").NewRow()
                dsFlds.Tables("SAM_tPrdParams").Rows.Add(drDetNew)
            End If

            With dsFlds.Tables("SAM_tPrdParams").Rows(0)

                .Item("PerdAllowOverride") = ""
                .Item("LnPeriodYrs") = 0
                .Item("LnPeriodMns") = 0
                .Item("LnPeriodDays") = 0
                .Item("HasRepatriate") = ""
                .Item("MinIntSpread") = 0
                .Item("MaxIntSpread") = 0
                .Item("NoofWithDrwl") = 0
                .Item("IsMinBaln") = ""
                .Item("MinBalnAmt") = 0
                .Item("IsODAllowed") = ""
                .Item("ODGracePeriod") = 0
                .Item("PreClsDev") = 0
                .Item("ODIntAllowPerd") = 0
                .Item("ReceiptReq") = ""

            End With


            ' The row added here gets only HDU_PK_ID blanked below.
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                drOMDet = dsFlds.Tables("TBLCONTROLDEF").NewRow()
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drOMDet)


            End If

            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""

            End With
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                drDetAdd = dsFlds.Tables("TBLOMTASK").NewRow()
                dsFlds.Tables("TBLOMTASK").Rows.Add(drDetAdd)
            End If
            ' This runs after TBLOMTASK has a row, so the procedure always receives a table with
            ' at least one row.
            ProcClearOMTaskDS(dsFlds)


        Catch
            Throw
        End Try

    End Function

#End Region

#Region " UI CTLs related Funcs "

    ''' <summary>
    ''' Switches the page mode. With True, the detail controls and their finders are enabled while
    ''' the product ID and its finder are disabled; False does the reverse. On a child page, every
    ''' parent-form helper gets False whatever the flag. For example, FnShowNonKeyFlds(False)
    ''' enables TTNPrdID and moves focus there. Passing IsSetFocus False changes enabling only and
    ''' leaves focus alone.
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

            ' Focus follows the mode just set: the first detail control for True, the product ID
            ' for False.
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
    ''' Both branches are identical. The Enabled check sends focus to TTNPrdID only while key entry
    ''' is active.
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

#End Region

#Region " Common Func Calls "

    ''' <summary>
    ''' Saves the entry. The order matters. FnAssignToDataset runs first so the serialized XML holds
    ''' the current entries. FnSetToDB receives that XML plus blnAllowOverride. strValues(0) is
    ''' returned, and strValues(1) is merged back into dsFlds. FnExecuteTask must come after that
    ''' merge, because it reads evTaskName from the updated dataset.
    ''' </summary>
    Function FnExecuteValues()

        Dim strValues() As String
        Try
            FnAssignToDataset()
            ' The timestamp is the date formatted with Global_asax.DateFormat, then two spaces,
            ' then TimeOfDay.ToString, which gives a time such as 14:05:09.1234567.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strValues = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)

            objXmlMsg.FuncGetXMLString(strValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = strValues(0)

            FnExecuteTask()
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Follows the same sequence as FnExecuteValues, but sends the control and event names through
    ''' FnCallFrmUIEvent. It returns that call's strValues(0) and runs any tasks the reply requests.
    ''' </summary>
    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String

        Dim strValues() As String
        Try
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strValues = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName)
            objXmlMsg.FuncGetXMLString(strValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnUIEventRtnFuncs = strValues(0)
            FnExecuteTask()
        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Unlike the other two round trips, this one skips FnAssignToDataset. The XML therefore
    ''' reflects dsFlds as it already stands, for example just after FnClearDataset.
    ''' </summary>
    Function FnPageInitFuncs() As String

        Dim strValues() As String
        Try
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            strValues = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(strValues(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)

            FnPageInitFuncs = strValues(0)
            FnExecuteTask()

        Catch

            Throw
        End Try

    End Function

    ''' <summary>
    ''' Splits Value on "|". When FnName is given, it builds a script string with one call per item:
    ''' "A|B" with "FnExecuteTasks" yields "FnExecuteTasks('A');FnExecuteTasks('B');". When FnName
    ''' is "", it instead passes each item to FnExeCuteServerTasks and returns nothing. An empty
    ''' Value still produces one empty item.
    ''' </summary>
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        Dim LastCnt As Integer
        Try
            Dim strSplit() As String
            Dim i As Integer

            strSplit = Split(Value, "|")
            LastCnt = strSplit.Length - 1
            For i = 0 To LastCnt
                If Not FnName = "" Then
                    ' The result accumulates in the function-name variable. It starts as Nothing,
                    ' which VB concatenates as an empty string.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & strSplit(i) & "');"
                Else
                    FnExeCuteServerTasks(strSplit(i))

                End If
            Next i
            Exit Function


        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Reads evTaskName into ViewState("ScrTaskName"). If the value is not empty, the task list is
    ''' used twice: once as a startup script of FnExecuteTasks calls for the browser, and once as
    ''' server-side dispatch through FnSplitTaskGrp with an empty FnName. AsgnEntColintoStorage runs
    ''' only in that case. An empty task name skips everything after the ViewState write.
    ''' </summary>
    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            Dim strSplit As String
            If ViewState("ScrTaskName") <> "" Then
                strSplit = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' Startup scripts are registered once per key. A postback caller passes IsFromPB
                ' and uses the key "DefaultExecuteTask", so its script does not collide with a
                ' normal "ExecuteTask" registration in the same request.
                If Not IsFromPB Then
                    Me.RegisterStartupScript("ExecuteTask", strSplit)
                Else
                    RegisterStartupScript("DefaultExecuteTask", strSplit)
                End If
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed XML document whose DETAIL root holds one Table element per page field. Each
    ''' element pairs a PageCtlName with the caption shown for it. The entry PGCaption carries the
    ''' page title, and some internal fields use their own name as caption.
    ''' </summary>
    Function FnXMLforCaption() As String

        Try
            FnXMLforCaption = ("<DETAIL>  <Table>    <PageCtlName>AcctTxnEntrySeq</PageCtlName>    <PageCtlCaption>Txn. Entry Seq.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AlterId</PageCtlName>    <PageCtlCaption>Alternate ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>BalnType</PageCtlName>    <PageCtlCaption>Balance Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>HasRepatriate</PageCtlName>    <PageCtlCaption>Only for Repatriate</PageCtlCaption>  </Table>  <Table>    <PageCtlName>InterPrdId</PageCtlName>    <PageCtlCaption>Internal  ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>intparam</PageCtlName>    <PageCtlCaption>intparam</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntParameters</PageCtlName>    <PageCtlCaption>Interest Parameters</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IntRelatedDet</PageCtlName>    <PageCtlCaption>IntRelatedDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsIntDev</PageCtlName>    <PageCtlCaption>Int. Deviation Applicable</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsMinBaln</PageCtlName>    <PageCtlCaption>Has Min. Balance</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsODAllowed</PageCtlName>    <PageCtlCaption>OD Allowed</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsReqMinIntDue</PageCtlName>    <PageCtlCaption>Min. Int. Due Applicable</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsReqMonthBaln</PageCtlName>    <PageCtlCaption>Mon. Balance Applicable</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LnPeriodDays</PageCtlName>    <PageCtlCaption>Period in Days</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LnPeriodMns</PageCtlName>    <PageCtlCaption>Period in Months</PageCtlCaption>  </Table>  <Table>    <PageCtlName>LnPeriodYrs</PageCtlName>    <PageCtlCaption>Period in Years</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Mainval</PageCtlName>    <PageCtlCaption>Mainval</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MatDepDet</PageCtlName>    <PageCtlCaption>MatDepDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MaxIntSpread</PageCtlName>    <PageCtlCaption>Max.Int. Spread</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MinBalnAmt</PageCtlName>    <PageCtlCaption>Min. Balance Amount</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MinIntDueDay</PageCtlName>    <PageCtlCaption>Min. Int. Due(in Days)</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MinIntSpread</PageCtlName>    <PageCtlCaption>Min. Int. Spread</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MonBalTypeDet</PageCtlName>    <PageCtlCaption>MonBalTypeDet</PageCtlCaption>  </Table>  <Table>    <PageCtlName>MonthBalnDays</PageCtlName>    <PageCtlCaption>Monthly Balance(in Days)</PageCtlCaption>  </Table>  <Table>    <PageCtlName>NoofWithDrwl</PageCtlName>    <PageCtlCaption>No. of withdrawal</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ODGracePeriod</PageCtlName>    <PageCtlCaption>OD GracePeriod(in Days)</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ODIntAllowPerd</PageCtlName>    <PageCtlCaption>OD Int. Allowed Period(in Days)</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OprnBranch</PageCtlName>    <PageCtlCaption>OprnBranch</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerdAllowOverride</PageCtlName>    <PageCtlCaption>Period Allowoverride</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Product Entity</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdCatgry</PageCtlName>    <PageCtlCaption>Category</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdDesc</PageCtlName>    <PageCtlCaption>Description</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdID</PageCtlName>    <PageCtlCaption>Product ID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdName</PageCtlName>    <PageCtlCaption>Product Name</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdShrtDesc</PageCtlName>    <PageCtlCaption>Short Desc.</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdTopLvl</PageCtlName>    <PageCtlCaption>Top Level</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PrdType</PageCtlName>    <PageCtlCaption>Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PreClsDev</PageCtlName>    <PageCtlCaption>PreClosure Deviation</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ProductNature</PageCtlName>    <PageCtlCaption>ProductNature</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ReceiptReq</PageCtlName>    <PageCtlCaption>Is Receipt Required</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ScreenMenuID</PageCtlName>    <PageCtlCaption>ScreenMenuID</PageCtlCaption>  </Table></DETAIL>")
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Receives one task name at a time from FnSplitTaskGrp. Every listed Case has an empty body,
    ''' and unlisted names match no Case, so no task name triggers a server-side action.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)

        Try

            Select Case TaskName
                Case "DiAlternateID"
                Case "DiMiniBal"
                Case "Enable IntBaln"
                Case "Disable IntBaln"
                Case "Enable IntDue"
                Case "Disable IntDue"
                Case "EnMiniBal"

            End Select
        Catch
            Throw
        End Try

    End Function

#End Region

End Class
