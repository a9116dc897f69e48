' A partial ASP.NET page that switches groups of input fields between editable and locked, resets
' the page dataset dsFlds to one blank row per table, and exchanges that dataset as XML with
' objOMan for save, print, list-selection events and page start. Each round trip follows the same
' order: optionally FnAssignToDataset, stamp evDateTime, serialise dsFlds with
' objXmlMsg.FuncSetXMLString, call objOMan, parse element 1 of the reply back into dsFlds, and
' return element 0. FnExecuteTask then reads evTaskName from the refreshed dataset. It turns the
' "|"-separated task names into client script calls and also runs a server-side pass over the same
' names.
Option Strict Off
Option Explicit On

Imports WELNONO.Global_asax
Imports WELNONOFRW.FRW.CurrentPageContext
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports WELNONOFRW.FRW.GlobalPage

Partial Public Class UL_FRWprdIRDetail_Add
    Inherits System.Web.UI.Page

#Region "All enable & Disable Function with Sub Ctls"

    ''' <summary>
    ''' Locks or unlocks the four key lookup fields and gives each one exactly one CSS class: "find"
    ''' when editable, "finddisabled" when locked. Passing False, for example, sets Disabled to True
    ''' on all four and adds the class "finddisabled". The function returns no value, and its
    ''' callers ignore the result.
    ''' </summary>
    Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTRefid.Disabled = Not Enabled
            TTFTXTRefAcctID.Disabled = Not Enabled
            TTFTXTClamno.Disabled = Not Enabled
            TTFTTDEffDate.Disabled = Not Enabled

            ' Any earlier class is removed first, so the Add calls below leave a single class
            ' value instead of building on the one from an earlier toggle.
            TTFTXTRefid.Attributes.Remove("Class")
            TTFTXTRefAcctID.Attributes.Remove("Class")
            TTFTXTClamno.Attributes.Remove("Class")
            TTFTTDEffDate.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTRefid.Attributes.Add("Class", "find")
                TTFTXTRefAcctID.Attributes.Add("Class", "find")
                TTFTXTClamno.Attributes.Add("Class", "find")
                TTFTTDEffDate.Attributes.Add("Class", "find")
            Else
                TTFTXTRefid.Attributes.Add("Class", "finddisabled")
                TTFTXTRefAcctID.Attributes.Add("Class", "finddisabled")
                TTFTXTClamno.Attributes.Add("Class", "finddisabled")
                TTFTTDEffDate.Attributes.Add("Class", "finddisabled")
            End If
        Catch ex As Exception
            ' The bare Throw rethrows with the original stack trace, so this Try block adds no
            ' handling of its own. The same pattern appears in every method below.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The body is empty, so the calls to this method from FnShowNonKeyFlds change nothing on
    ''' screen.
    ''' </summary>
    Function FnEnableParentFrmSubCtls(ByVal Enabled As Boolean)
        Try
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Works like FnEnableSubKeyCtls, but on the three slab fields (duration, amount, percentage),
    ''' and uses the same find and finddisabled classes.
    ''' </summary>
    Function FnEnableSubCtls(ByVal Enabled As Boolean)
        Try
            TTFTXTDurSlab.Disabled = Not Enabled
            TTFTXTAmtSlab.Disabled = Not Enabled
            TTFTXTPerSlab.Disabled = Not Enabled

            TTFTXTDurSlab.Attributes.Remove("Class")
            TTFTXTAmtSlab.Attributes.Remove("Class")
            TTFTXTPerSlab.Attributes.Remove("Class")
            If Enabled Then
                TTFTXTDurSlab.Attributes.Add("Class", "find")
                TTFTXTAmtSlab.Attributes.Add("Class", "find")
                TTFTXTPerSlab.Attributes.Add("Class", "find")
            Else
                TTFTXTDurSlab.Attributes.Add("Class", "finddisabled")
                TTFTXTAmtSlab.Attributes.Add("Class", "finddisabled")
                TTFTXTPerSlab.Attributes.Add("Class", "finddisabled")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Copies one column from row 0 of the named table into the hidden field Hdnxml when SetXml is
    ''' True, and does nothing when it is False. If the table has no rows, Rows(0) throws, and the
    ''' error is rethrown to the caller.
    ''' </summary>
    Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)
        Try
            If SetXml Then
                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    'Initialises the dataset objects when called with the polymorphic DSO
    Function FnClearDataset() As Object
        ' Makes sure row 0 exists in each of five tables, then resets that row's columns. Text
        ' columns get "" and rate or count columns get 0. Only row 0 is touched, so any further
        ' rows already in a table are kept as they are.
        Try
            'Creates the default row when the default DSO is called without the "True" argument
            'empty the dataset 
            Dim dtrwFWRefHdr As Data.DataRow
            ' If the table is empty, a new row is added so that Rows(0) below exists. Tables that
            ' already have a row are not given a second one.
            If dsFlds.Tables("Ref_tFRWPrdIRHdr").Rows.Count <= 0 Then
                dtrwFWRefHdr = dsFlds.Tables("Ref_tFRWPrdIRHdr").NewRow
                dsFlds.Tables("Ref_tFRWPrdIRHdr").Rows.Add(dtrwFWRefHdr)
            End If
            'header table
            With dsFlds.Tables("Ref_tFRWPrdIRHdr").Rows(0)
                .Item("DTXTRefid") = ""
                .Item("RefID") = ""
                .Item("RefAccID") = ""
                .Item("BorrwID") = ""
                .Item("ClaimNo") = ""
                .Item("CyID") = ""
                .Item("IRType") = ""
                .Item("EffDate") = ""
                .Item("IsRevActLvl") = ""
                .Item("DurSlabType") = ""
                .Item("AmtSlabType") = ""
                .Item("PerSlabType") = ""
                .Item("IRID") = ""
            End With

            'Control data table
            Dim dtrwFWCTLData As Data.DataRow
            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                dtrwFWCTLData = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(dtrwFWCTLData)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("OpBrid") = ""
                .Item("PKID") = ""
                .Item("GrdIRDET_GrdXml") = ""
                .Item("GrdIRDET_TotXml") = ""
                .Item("GrdIRDET_DelRows") = ""
                ' The grid record count is reset to the number 0, unlike the grid XML columns
                ' above, which are cleared to empty strings.
                .Item("GrdIRDET_GridRecCnt") = 0
                .Item("DDurSlab") = ""
                .Item("DurSlab") = ""
                .Item("DAmtSlab") = ""
                .Item("AmtSlab") = ""
                .Item("DPerSlab") = ""
                .Item("PerSlab") = ""
            End With

            'Creates the default row when the default DSO is called without the "True" argument
            'empty the dataset 
            Dim dtrwFWRefDet As Data.DataRow
            If dsFlds.Tables("Ref_tFRWPrdIRdetl").Rows.Count <= 0 Then
                dtrwFWRefDet = dsFlds.Tables("Ref_tFRWPrdIRdetl").NewRow
                dsFlds.Tables("Ref_tFRWPrdIRdetl").Rows.Add(dtrwFWRefDet)
            End If
            'detail table
            With dsFlds.Tables("Ref_tFRWPrdIRdetl").Rows(0)
                ' The rate and penalty columns are numeric, so they reset to 0. The slab ID
                ' columns below reset to "".
                .Item("ROI") = 0
                .Item("PenalROI") = 0
                .Item("Penalty") = 0
                .Item("ExpiryROI") = 0
                .Item("PreClsROI") = 0
                .Item("DurSlabID") = ""
                .Item("AmtSlabID") = ""
                .Item("PercSlabID") = ""
            End With

            'Creates the default row when the default DSO is called without the "True" argument
            'empty the dataset 
            Dim dtrwFWCtlDef As Data.DataRow
            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                dtrwFWCtlDef = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(dtrwFWCtlDef)
            End If
            'Control Definition Table
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = ""
                .Item("URL") = ""
                .Item("DynTlBrChange") = ""
                .Item("DisableAll") = ""
            End With

            'Task table
            Dim dtrwFWCTLOMSData As Data.DataRow
            ' Only the row is created here. The TBLOMTASK columns are reset by ProcClearOMTaskDS,
            ' which receives the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                dtrwFWCTLOMSData = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(dtrwFWCTLOMSData)
            End If
            ProcClearOMTaskDS(dsFlds)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Switches the page between key-entry mode and data-entry mode. For example, ShwNonKeyflds
    ''' True on a page that is not a child page enables the parent form's data and sub controls and
    ''' locks its key controls. The same is then done for this page's own groups, and focus moves to
    ''' the first data control. On a child page, all four parent-form groups are locked whatever the
    ''' flag is.
    ''' </summary>
    Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)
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
            ' If IsSetFocus is False, the fields are still toggled but the caret is left where it
            ' was.
            If IsSetFocus Then
                If ShwNonKeyflds Then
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
    ''' Both branches do the same thing. Focus moves to TXTRefid only while that control is enabled,
    ''' so a locked key field never receives the caret.
    ''' </summary>
    Function FnFocusToFirstKCtl()
        Try
            If IsChildPage Then
                If TXTRefid.Enabled Then SetFocus("TXTRefid")
            Else
                If TXTRefid.Enabled Then SetFocus("TXTRefid")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This is the save round trip. FnAssignToDataset runs before serialisation so that the XML
    ''' sent to FnSetToDB holds the current inputs. FnExecuteTask runs after the reply has been
    ''' parsed, so it sees the evTaskName returned by the server rather than the one that was sent.
    ''' </summary>
    Function FnExecuteValues() As Object    'for Doubleclick 
        Try

            FnAssignToDataset()
            ' The stamp is the current date formatted with DateFormat, followed by two spaces and
            ' the time of day, for example "14:05:09.1234567". The False argument is passed on
            ' unchanged to FnChangeColValues.
            FnChangeColValues("evDateTime", Format(Now.Date, DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            Dim StrOMRtnXml As String() = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrOMRtnXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrOMRtnXml(0)

            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps as FnExecuteValues and also calls FnSetToDB. Only the method name
    ''' differs.
    ''' </summary>
    Function FnPrintValues() As Object    'for Doubleclick 
        Try

            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            Dim StrOMRtnXml As String() = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrOMRtnXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPrintValues = StrOMRtnXml(0)

            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Works like the save round trip, but sends the control name and event name to
    ''' FnCallFrmUIEvent, so the server can act on a selection in that control.
    ''' </summary>
    Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String 'for selecting from list
        Try

            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            Dim StrOMRtnXml As String() = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName, blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrOMRtnXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = StrOMRtnXml(0)

            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the three methods above, this one does not call FnAssignToDataset first. dsFlds is
    ''' therefore serialised exactly as it currently stands when the page starts up.
    ''' </summary>
    Function FnPageInitFuncs() As String
        Try

            FnChangeColValues("evDateTime", Format(Now.Date, DateFormat) & "  " & System.DateTime.Now.TimeOfDay.ToString, False)
            Dim StrOMRtnXml As String() = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrOMRtnXml(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = StrOMRtnXml(0)

            FnExecuteTask(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    'Function to Split the Value | and execute the Task
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String
        ' Has two modes. With FnName "FnExecuteTasks" and Value "A|B", it returns
        ' "FnExecuteTasks('A');FnExecuteTasks('B');". With FnName "", each name is passed to
        ' FnExeCuteServerTasks instead, and the method returns Nothing. A Value with no "|" gives
        ' a single piece.
        Try
            Dim StrTaskGrp() As String = Split(Value, "|")
            For i As Integer = 0 To StrTaskGrp.Length - 1
                If FnName <> "" Then
                    ' The return value starts as Nothing, which VB concatenation treats as an
                    ' empty string, so the first piece needs no special handling.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & StrTaskGrp(i) & "');"
                Else
                    FnExeCuteServerTasks(StrTaskGrp(i))
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs only when the reply carries a non-empty evTaskName. The script is registered under
    ''' "ExecuteTask", or under "DefaultExecuteTask" when IsFromPB is True. RegisterStartupScript
    ''' ignores a second script with the same key in one request, so only the first call for each
    ''' key takes effect. After that come the server-side pass and AsgnEntColintoStorage.
    ''' </summary>
    Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String
        Try
            Dim StrTaskScript As String
            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' Under late binding, a Nothing value compares equal to "", so a missing task name
            ' also skips the whole block.
            If ViewState("ScrTaskName") <> "" Then
                StrTaskScript = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                If Not IsFromPB Then
                    Page.RegisterStartupScript("ExecuteTask", StrTaskScript)
                Else
                    Page.RegisterStartupScript("DefaultExecuteTask", StrTaskScript)
                End If
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a fixed XML list in which each Table element pairs a page control name with the
    ''' caption shown for it. The PGCaption entry gives the page title.
    ''' </summary>
    Function FnXMLforCaption() As String
        Try
            Return "<DETAIL>  <Table>    <PageCtlName>AmtSlab</PageCtlName>    <PageCtlCaption>Amount Slab</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AmtSlabID</PageCtlName>    <PageCtlCaption>AmtSlabID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>AmtSlabType</PageCtlName>    <PageCtlCaption>AmtSlabType</PageCtlCaption>  </Table>  <Table>    <PageCtlName>CyID</PageCtlName>    <PageCtlCaption>Currency </PageCtlCaption>  </Table>  <Table>    <PageCtlName>DurSlab</PageCtlName>    <PageCtlCaption>Duration Slab</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DurSlabID</PageCtlName>    <PageCtlCaption>DurSlabID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>DurSlabType</PageCtlName>    <PageCtlCaption>DurSlabType</PageCtlCaption>  </Table>  <Table>    <PageCtlName>EffDate</PageCtlName>    <PageCtlCaption>Effect Date</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ExpiryROI</PageCtlName>    <PageCtlCaption>ExpiryROI</PageCtlCaption>  </Table>  <Table>    <PageCtlName>GrdIRDET</PageCtlName>    <PageCtlCaption>GrdIRDET</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IRDetails</PageCtlName>    <PageCtlCaption>IRDetails</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IRID</PageCtlName>    <PageCtlCaption>IRID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IRType</PageCtlName>    <PageCtlCaption>Int.Rate Type</PageCtlCaption>  </Table>  <Table>    <PageCtlName>IsRevActLvl</PageCtlName>    <PageCtlCaption>IsRevActLvl</PageCtlCaption>  </Table>  <Table>    <PageCtlName>OpBrid</PageCtlName>    <PageCtlCaption>OpBrid</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PenalROI</PageCtlName>    <PageCtlCaption>PenalROI</PageCtlCaption>  </Table>  <Table>    <PageCtlName>Penalty</PageCtlName>    <PageCtlCaption>Penalty</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PercSlabID</PageCtlName>    <PageCtlCaption>PercSlabID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerSlab</PageCtlName>    <PageCtlCaption>Percenatage Slab</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PerSlabType</PageCtlName>    <PageCtlCaption>PerSlabType</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PGCaption</PageCtlName>    <PageCtlCaption>Refinance Interest Rate Detail</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PKID</PageCtlName>    <PageCtlCaption>PKID</PageCtlCaption>  </Table>  <Table>    <PageCtlName>RefID</PageCtlName>  <PageCtlCaption>Refinance ID</PageCtlCaption>  </Table> <Table>    <PageCtlName>RefAccID</PageCtlName>  <PageCtlCaption>Refinace Acctount ID</PageCtlCaption>  </Table> <Table>    <PageCtlName>BorrwID</PageCtlName>    <PageCtlCaption>Borrower ID</PageCtlCaption>  </Table> <Table>    <PageCtlName>ClaimNo</PageCtlName>    <PageCtlCaption>Claim No</PageCtlCaption>  </Table>  <Table>    <PageCtlName>PreClsROI</PageCtlName>    <PageCtlCaption>PreClsROI</PageCtlCaption>  </Table>  <Table>    <PageCtlName>ROI</PageCtlName>    <PageCtlCaption>ROI</PageCtlCaption>  </Table></DETAIL>"
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The body is empty, so the server-side pass in FnExecuteTask has no effect beyond looping
    ''' over the task names.
    ''' </summary>
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function


End Class
