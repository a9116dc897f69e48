' Moves values between the page's controls and the shared dataset dsFlds, clears and enables
' controls in groups, and exchanges dsFlds with the server object objOMan as XML. Every method
' that touches a table first adds a blank row when the table is empty, so each one can index row 0
' without further checks. FnExecuteValues, FnUIEventRtnFuncs and FnPageInitFuncs each serialize
' dsFlds, send it to objOMan and load the reply back into dsFlds. Each then calls FnExecuteTask,
' which turns the task names in evTaskName into client script and server task calls.
' FnShowNonKeyFlds switches the page between key entry and editing by passing opposite flags to
' the key and non-key enable groups.
#Region "Imports"
Imports System
Imports OrnDALBase
Imports System.Data
Imports OrnDALProc
Imports TTSecure

Imports System.Web

Imports VB = Microsoft.VisualBasic
#End Region

Partial Class UL_ProdCharges_Add
    Inherits System.Web.UI.Page


#Region "Dataset"

    ''' <summary>
    ''' Fills the controls from row 0 of each table in dsFlds, so the values the server placed there
    ''' after a round trip show on the page.
    ''' </summary>
    Public Function FnRetriveFromDs()

        Try

            ' These four status spans come from FnRtnColValue, not from a dsFlds table, so they
            ' are filled even when every table is empty.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            Dim r As DataRow

            ' An empty table gets one new row here, so the Rows(0) below always has a row to read;
            ' the same guard comes before each table in this method and in FnClearDataset.
            If dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Count <= 0 Then
                r = dsFlds.Tables("SAM_tPrdChrgHdr").NewRow
                dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Add(r)
            End If

            With dsFlds.Tables("SAM_tPrdChrgHdr").Rows(0)

                DTXTPrdID.Text = FnChkDBNull(.Item("DPrdID"), "String")
                TXTPrdID.Text = FnChkDBNull(.Item("PrdID"), "String")
                ' Clearing first leaves only the matched item selected. FindByValue returns
                ' Nothing when no item has the stored value, so setting Selected then throws and
                ' the error is passed on to the caller.
                CBOCyID.ClearSelection()
                CBOCyID.Items.FindByValue(FnChkDBNull(.Item("CyID"), "String")).Selected = True
                DTXTChrgID.Text = FnChkDBNull(.Item("DChrgID"), "String")
                TXTChrgID.Text = FnChkDBNull(.Item("ChrgID"), "String")
                CBODurSlabType.ClearSelection()
                CBODurSlabType.Items.FindByValue(FnChkDBNull(.Item("DurSlabType"), "String")).Selected = True
                CBOAmtSlabType.ClearSelection()
                CBOAmtSlabType.Items.FindByValue(FnChkDBNull(.Item("AmtSlabType"), "String")).Selected = True
                CBOPercSlabType.ClearSelection()
                CBOPercSlabType.Items.FindByValue(FnChkDBNull(.Item("PercSlabType"), "String")).Selected = True
                LBLPrdChrgID.Text = FnChkDBNull(.Item("PrdChrgID"), "String")
                ' FnSetBlnValue gets the stored text here, while FnClearCtls passes it False.
                FnSetBlnValue(Me.CHKAllowOverride, FnChkDBNull(.Item("AllowOverride"), "String"))

            End With


            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                r = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(r)
            End If

            With dsFlds.Tables("TBLCONTROL").Rows(0)

                ' TBLCONTROL holds the hidden fields, the charge details grid's state (grid XML,
                ' totals XML, deleted rows, record count) and a D-prefixed and plain text pair for
                ' each slab lookup.
                HDNOpbrId.Value = FnChkDBNull(.Item("OpbrId"), "String")
                HDNChrgTyp.Value = FnChkDBNull(.Item("ChrgTyp"), "String")
                HDNPKID.Value = FnChkDBNull(.Item("PKID"), "String")
                GRDChargeDetails.GetGridXml = FnChkDBNull(.Item("ChargeDetails_GrdXml"), "String")
                GRDChargeDetails.GetTotXml = FnChkDBNull(.Item("ChargeDetails_TotXml"), "String")
                GRDChargeDetails.GetDelRows = FnChkDBNull(.Item("ChargeDetails_DelRows"), "String")
                ' The record count is read as Int32, matching the 0 that FnClearDataset writes for
                ' it.
                GRDChargeDetails.GetRecCnt = FnChkDBNull(.Item("ChargeDetails_GridRecCnt"), "Int32")
                DTXTDurSlab.Text = FnChkDBNull(.Item("DDurSlab"), "String")
                TXTDurSlab.Text = FnChkDBNull(.Item("DurSlab"), "String")
                DTXTAmtSlab.Text = FnChkDBNull(.Item("DAmtSlab"), "String")
                TXTAmtSlab.Text = FnChkDBNull(.Item("AmtSlab"), "String")
                DTXTPerSlab.Text = FnChkDBNull(.Item("DPerSlab"), "String")
                TXTPerSlab.Text = FnChkDBNull(.Item("PerSlab"), "String")

            End With


            If dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Count <= 0 Then
                r = dsFlds.Tables("SAM_tPrdChrgDetl").NewRow
                dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Add(r)
            End If

            With dsFlds.Tables("SAM_tPrdChrgDetl").Rows(0)

                CBOChrgType.ClearSelection()
                CBOChrgType.Items.FindByValue(FnChkDBNull(.Item("ChrgType"), "String")).Selected = True
                ' ChrgAmt is read as Double; FnClearDataset resets it to 0 rather than to an empty
                ' string.
                TTNChrgAmt.Text = FnChkDBNull(.Item("ChrgAmt"), "Double")
                HDNDurSlabID.Value = FnChkDBNull(.Item("DurSlabID"), "String")
                HDNAmtSlabID.Value = FnChkDBNull(.Item("AmtSlabID"), "String")
                HDNPercSlabID.Value = FnChkDBNull(.Item("PercSlabID"), "String")

            End With


            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                r = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(r)
            End If

            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)

                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")

            End With


            ' TBLOMTASK gets the same guard row, then FnGetOMTaskGroup is given the whole dataset
            ' rather than one row.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                r = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(r)
            End If
            FnGetOMTaskGroup(dsFlds)


        Catch
            ' The bare Throw passes on the original exception unchanged; every method in this
            ' class uses the same pattern and adds no handling of its own.
            Throw
        End Try

    End Function

#End Region

#Region "Clear Controls"
    Public Function FnClearParentFrmCtls()

        Try

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Blanks the non-key controls only. Product, currency and charge IDs are left to
    ''' FnClearKeyCtls, so a key can stay on screen while its details are cleared.
    ''' </summary>
    Public Function FnClearCtls()

        Try

            CBODurSlabType.ClearSelection()
            CBOAmtSlabType.ClearSelection()
            CBOPercSlabType.ClearSelection()
            LBLPrdChrgID.Text = ""
            FnSetBlnValue(Me.CHKAllowOverride, False)
            HDNChrgTyp.Value = ""
            HDNPKID.Value = ""
            ' The grid is reset through its own ClearGrid, not by blanking the XML properties that
            ' FnRetriveFromDs sets.
            Me.GRDChargeDetails.ClearGrid()
            Me.DTXTDurSlab.Text = "" : Me.TXTDurSlab.Text = ""
            Me.DTXTAmtSlab.Text = "" : Me.TXTAmtSlab.Text = ""
            Me.DTXTPerSlab.Text = "" : Me.TXTPerSlab.Text = ""
            CBOChrgType.ClearSelection()
            TTNChrgAmt.Text = ""
            HDNDurSlabID.Value = ""
            HDNAmtSlabID.Value = ""
            HDNPercSlabID.Value = ""
            HDN_HDU_PK_ID.Value = ""

        Catch
            Throw
        End Try

    End Function

    Public Function FnClearParentFrmKeyCtls()

        Try


        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Clears only the key inputs and their description boxes, the same group that FnEnableKeyCtls
    ''' toggles.
    ''' </summary>
    Public Function FnClearKeyCtls()

        Try

            Me.DTXTPrdID.Text = "" : Me.TXTPrdID.Text = ""
            CBOCyID.ClearSelection()
            Me.DTXTChrgID.Text = "" : Me.TXTChrgID.Text = ""


        Catch
            Throw
        End Try

    End Function

#End Region

#Region "Focus"

    ''' <summary>
    ''' The child-page and standalone branches do the same thing. Focus moves to the duration slab
    ''' type only when that control is enabled.
    ''' </summary>
    Public Function FnFocusToFirstCtl()

        Try

            If IsChildPage Then

                If CBODurSlabType.Enabled Then SetFocus("CBODurSlabType")

            Else

                If CBODurSlabType.Enabled Then SetFocus("CBODurSlabType")

            End If


        Catch
            Throw
        End Try

    End Function

#End Region

#Region "Enable"

    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)

        Try

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Toggles the editable non-key controls. The D-prefixed description boxes and the hidden
    ''' fields are not part of this group and keep their state.
    ''' </summary>
    Public Function FnEnableCtls(ByVal Enabled As Boolean)

        Try

            CBODurSlabType.Enabled = Enabled
            CBOAmtSlabType.Enabled = Enabled
            CBOPercSlabType.Enabled = Enabled
            LBLPrdChrgID.Enabled = Enabled
            CHKAllowOverride.Enabled = Enabled
            GRDChargeDetails.Enabled = Enabled
            TXTDurSlab.Enabled = Enabled
            TXTAmtSlab.Enabled = Enabled
            TXTPerSlab.Enabled = Enabled
            CBOChrgType.Enabled = Enabled
            TTNChrgAmt.Enabled = Enabled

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

    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)

        Try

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
    ''' Only the three key inputs are toggled; their D-prefixed description boxes are not.
    ''' </summary>
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)

        Try
            TXTPrdID.Enabled = Enabled
            CBOCyID.Enabled = Enabled
            TXTChrgID.Enabled = Enabled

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
    ''' The product and charge lookup controls are switched through Disabled, the inverse of
    ''' Enabled. The old Class attribute is removed first so that only one of find or finddisabled
    ''' is set. For example, Enabled False gives Disabled True and class finddisabled.
    ''' </summary>
    Public Function FnEnableSubKeyCtls(ByVal Enabled As Boolean)

        Try

            TTFTXTPrdID.Disabled = Not Enabled
            TTFTXTChrgID.Disabled = Not Enabled

            TTFTXTPrdID.Attributes.Remove("Class")
            TTFTXTChrgID.Attributes.Remove("Class")

            If Enabled Then
                TTFTXTPrdID.Attributes.Add("Class", "find")
                TTFTXTChrgID.Attributes.Add("Class", "find")

            Else
                TTFTXTPrdID.Attributes.Add("Class", "finddisabled")
                TTFTXTChrgID.Attributes.Add("Class", "finddisabled")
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
    ''' The slab lookups work the same way as the sub-key lookups, but FnShowNonKeyFlds passes them
    ''' the non-key flag, so they are enabled exactly when the key lookups are disabled.
    ''' </summary>
    Public Function FnEnableSubCtls(ByVal Enabled As Boolean)

        Try

            TTFTXTAmtSlab.Disabled = Not Enabled
            TTFTXTDurSlab.Disabled = Not Enabled
            TTFTXTPerSlab.Disabled = Not Enabled
            TTFTXTAmtSlab.Attributes.Remove("Class")
            TTFTXTDurSlab.Attributes.Remove("Class")
            TTFTXTPerSlab.Attributes.Remove("Class")

            If Enabled Then
                TTFTXTAmtSlab.Attributes.Add("Class", "find")
                TTFTXTDurSlab.Attributes.Add("Class", "find")
                TTFTXTPerSlab.Attributes.Add("Class", "find")
            Else
                TTFTXTAmtSlab.Attributes.Add("Class", "finddisabled")
                TTFTXTDurSlab.Attributes.Add("Class", "finddisabled")
                TTFTXTPerSlab.Attributes.Add("Class", "finddisabled")
            End If

        Catch
            Throw
        End Try

    End Function

#End Region

#Region "Delete xml"

    ''' <summary>
    ''' Only the SetXml True path does anything: it copies column CtlName of row 0 of TableName into
    ''' Hdnxml. Unlike the other methods it adds no row, so that table must already hold one.
    ''' </summary>
    Public Function FnGetOrSetAddDet(ByVal CtlName As String, ByVal TableName As String, ByVal SetXml As Boolean)

        Try

            If SetXml Then

                Hdnxml.Value = dsFlds.Tables(TableName).Rows(0).Item(CtlName)

            End If

        Catch
            Throw
        End Try

    End Function

#End Region

#Region "Clear Dataset"
    ''' <summary>
    ''' Writes blank values into row 0 of each table, using the same columns FnRetriveFromDs reads:
    ''' empty strings for text, 0 for the grid record count and ChrgAmt. TBLOMTASK is reset through
    ''' ProcClearOMTaskDS instead of column by column.
    ''' </summary>
    Public Function FnClearDataset()

        Try

            Dim r As DataRow

            If dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Count <= 0 Then
                r = dsFlds.Tables("SAM_tPrdChrgHdr").NewRow
                dsFlds.Tables("SAM_tPrdChrgHdr").Rows.Add(r)
            End If

            With dsFlds.Tables("SAM_tPrdChrgHdr").Rows(0)

                .Item("DPrdID") = ""
                .Item("PrdID") = ""
                .Item("CyID") = ""
                .Item("DChrgID") = ""
                .Item("ChrgID") = ""
                .Item("DurSlabType") = ""
                .Item("AmtSlabType") = ""
                .Item("PercSlabType") = ""
                .Item("PrdChrgID") = ""
                .Item("AllowOverride") = ""

            End With


            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                r = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(r)
            End If

            With dsFlds.Tables("TBLCONTROL").Rows(0)

                .Item("OpbrId") = ""
                .Item("ChrgTyp") = ""
                .Item("PKID") = ""
                .Item("ChargeDetails_GrdXml") = ""
                .Item("ChargeDetails_TotXml") = ""
                .Item("ChargeDetails_DelRows") = ""
                .Item("ChargeDetails_GridRecCnt") = 0
                .Item("DDurSlab") = ""
                .Item("DurSlab") = ""
                .Item("DAmtSlab") = ""
                .Item("AmtSlab") = ""
                .Item("DPerSlab") = ""
                .Item("PerSlab") = ""

            End With


            If dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Count <= 0 Then
                r = dsFlds.Tables("SAM_tPrdChrgDetl").NewRow
                dsFlds.Tables("SAM_tPrdChrgDetl").Rows.Add(r)
            End If

            With dsFlds.Tables("SAM_tPrdChrgDetl").Rows(0)

                .Item("ChrgType") = ""
                .Item("ChrgAmt") = 0
                .Item("DurSlabID") = ""
                .Item("AmtSlabID") = ""
                .Item("PercSlabID") = ""

            End With


            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                r = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(r)
            End If

            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)

                .Item("HDU_PK_ID") = ""

            End With


            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                r = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(r)
            End If
            ProcClearOMTaskDS(dsFlds)

        Catch
            Throw
        End Try

    End Function

#End Region

#Region "Show Key Controls"

    ''' <summary>
    ''' Switches modes. With ShwNonKeyflds True the non-key controls and slab lookups are enabled,
    ''' the key inputs and key lookups are disabled, and focus goes to CBODurSlabType. With False it
    ''' is the reverse, and focus goes to TXTPrdID.
    ''' </summary>
    Public Function FnShowNonKeyFlds(ByVal ShwNonKeyflds As Boolean, Optional ByVal IsSetFocus As Boolean = True)

        Try

            ' On a child page the four parent-frame groups are always passed False. Otherwise they
            ' follow the same flags as this page's own groups.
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

            ' Callers pass IsSetFocus False to change the enabled state without moving focus.
            If IsSetFocus Then
                If ShwNonKeyflds Then FnFocusToFirstCtl() Else FnFocusToFirstKCtl()
            End If

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Mirrors FnFocusToFirstCtl for key entry: both branches focus TXTPrdID, and only when it is
    ''' enabled.
    ''' </summary>
    Public Function FnFocusToFirstKCtl()

        Try

            If IsChildPage Then

                If TXTPrdID.Enabled Then SetFocus("TXTPrdID")
            Else

                If TXTPrdID.Enabled Then SetFocus("TXTPrdID")

            End If


        Catch
            Throw
        End Try

    End Function

#End Region

#Region "Webservice call"

    ''' <summary>
    ''' Copies the controls into dsFlds, stamps evDateTime, and sends the serialized dataset with
    ''' blnAllowOverride to objOMan.FnSetToDB. Element 1 of the reply is loaded back into dsFlds and
    ''' element 0 is returned as the status. FnExecuteTask runs only after the reply has been
    ''' loaded.
    ''' </summary>
    Public Function FnExecuteValues()

        Try

            FnAssignToDataset()
            ' The stamp is the date formatted with Global_asax.DateFormat, then two spaces, then
            ' TimeOfDay.ToString, which gives text such as 14:05:09.1234567 when the time has a
            ' fractional part.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrMsgStatus() As String
            StrMsgStatus = objOMan.FnSetToDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(StrMsgStatus(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnExecuteValues = StrMsgStatus(0)

            FnExecuteTask(False)

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Follows the same round trip as FnExecuteValues, but sends the control and event names to
    ''' objOMan.FnCallFrmUIEvent instead of saving, and returns element 0 of the reply.
    ''' </summary>
    Public Function FnUIEventRtnFuncs(ByVal CtlName As String, ByVal EventName As String) As String

        Try

            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrMsgStatus() As String
            StrMsgStatus = objOMan.FnCallFrmUIEvent(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), CtlName, EventName)
            objXmlMsg.FuncGetXMLString(StrMsgStatus(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnUIEventRtnFuncs = StrMsgStatus(0)

            FnExecuteTask(False)

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Unlike the other two calls, this does not call FnAssignToDataset, so dsFlds is sent to
    ''' objOMan.FnInitPage as it stands, without the control values.
    ''' </summary>
    Public Function FnPageInitFuncs() As String

        Try

            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            Dim StrMsgStatus() As String
            StrMsgStatus = objOMan.FnInitPage(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg))
            objXmlMsg.FuncGetXMLString(StrMsgStatus(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnPageInitFuncs = StrMsgStatus(0)

            FnExecuteTask(False)

        Catch
            Throw
        End Try

    End Function

    'To execute the server side tasks
    Private Function FnSplitTaskGrp(ByVal Value As String, ByVal FnName As String) As String

        Try
            ' Splits pipe-separated task names. With a function name it builds script text; for
            ' example "A|B" with FnExecuteTasks gives FnExecuteTasks('A');FnExecuteTasks('B');.
            ' With an empty name, each task is passed to FnExeCuteServerTasks and the return value
            ' is left unset.
            Dim strSplit() As String
            Dim intRow, intRowCount As Int32
            strSplit = Split(Value, "|")
            intRowCount = strSplit.Length - 1
            For intRow = 0 To intRowCount
                If FnName <> "" Then
                    ' The first pass joins onto the unset function result, which VB's & operator
                    ' treats as an empty string.
                    FnSplitTaskGrp = FnSplitTaskGrp & FnName & "('" & strSplit(intRow) & "');"
                Else
                    FnExeCuteServerTasks(strSplit(intRow))
                End If
            Next
        Catch
            Throw

        End Try
    End Function

    ''' <summary>
    ''' Keeps evTaskName in ViewState. When it is not empty, it registers a startup script that
    ''' calls the client FnExecuteTasks once for each name. It then runs the same names through
    ''' FnExeCuteServerTasks and calls AsgnEntColintoStorage.
    ''' </summary>
    Public Function FnExecuteTask(Optional ByVal IsFromPB As Boolean = False) As String

        Try

            ViewState("ScrTaskName") = FnRtnColValue("evTaskName")
            ' An empty task name skips the script, the server tasks and AsgnEntColintoStorage.
            If ViewState("ScrTaskName") <> "" Then
                Dim StrTaskRes As String
                StrTaskRes = "<SCRIPT language='javascript'>" & FnSplitTaskGrp(ViewState("ScrTaskName"), "FnExecuteTasks") & "</SCRIPT>"
                ' IsFromPB picks the script key. Registering under an existing key is ignored, so
                ' separate keys let both scripts be emitted in the same request.
                If IsFromPB = False Then
                    RegisterStartupScript("ExecuteTask", StrTaskRes)
                Else
                    RegisterStartupScript("DefaultExecuteTask", StrTaskRes)
                End If
                FnSplitTaskGrp(ViewState("ScrTaskName"), "")
                AsgnEntColintoStorage()
            End If

        Catch
            Throw
        End Try

    End Function

#End Region

End Class
