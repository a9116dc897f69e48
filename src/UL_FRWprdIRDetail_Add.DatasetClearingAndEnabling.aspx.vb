' This code moves the page's form values to and from a shared DataSet, dsFlds, and clears, enables
' and focuses the page's controls. FnInitDataset builds five named tables, each with one row.
' FnAssignToDataset copies control values into row 0 of each table, and FnRetriveFromDs copies
' them back out again. FnDeleteValues takes that snapshot, sends it as XML to
' objOMan.FnDeleteFrmDB, and loads the XML that comes back into dsFlds. The clear and enable
' methods treat the controls as two groups: key fields (reference, account, borrower, claim,
' currency, type, effective date) and detail fields (slab types, grid, slab boxes, rates, hidden
' IDs). FnInitDataset must run before the copy methods, because they look up tables by name and
' get Nothing for a table that doesn't exist.
Imports System
Imports System.Data
Imports System.Math
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Configuration
Imports Microsoft.VisualBasic
Imports TTUtils
Imports TTUtils.CommonUtils
Imports TTUtils.WebUtils
Imports TTExceptionPage
Imports Infragistics.WebUI.UltraWebGrid
Imports TTDropDownClasses
Imports TTTreeFunctions


Imports System.Web.UI.WebControls.WebControl
Imports System.Web.HttpServerUtility
Imports TTDataAccess
Imports TTPostoffice
Imports System.Data.SqlClient
Imports System.Object
Imports TTimer_Class
Imports System.Web.HttpRequest
Imports System.Web.UI.UserControl
Imports TTDrpCls
Imports TTButtonCls
Imports TTGridCls
Imports TTCalendarCls
Imports TTTextBoxCls
Imports TTNumericTextBoxCls
Imports DAL_DEPOSITS
Imports System.Web.UI.Page
Imports OMS.OMLoggingHelper
Imports TTEnterKey
Imports OM_DEPOSITS
Imports TTCheckBoxCls

Partial Public Class UL_FRWprdIRDetail_Add
    Inherits System.Web.UI.Page


#Region "User Methods"

    ''' <summary>
    ''' The returned string is element 0 of the array from FnDeleteFrmDB. Element 1 is XML, which is
    ''' parsed back into dsFlds and replaces the page state. FnExecuteTask(False) runs only after
    ''' that parse, so it sees the server's response rather than the values that were sent.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            FnAssignToDataset()
            ' The stamp is the date in Global_asax.DateFormat, then two spaces, then
            ' TimeOfDay.ToString. The time part looks like "14:05:09.1234567", with the fraction
            ' shown when it is non-zero.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' FnSetXMLString serializes the whole dataset, including the controls just copied in
            ' and the timestamp. blnAllowOverride is passed through unchanged. The array that
            ' comes back must have at least two elements, or the next line throws.
            Dim strMsgs As String() = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(strMsgs(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            FnDeleteValues = strMsgs(0)
            FnExecuteTask(False)
        Catch
            ' A bare Throw rethrows the same exception with its stack intact. This Try adds no
            ' handling here or in any other method of this file.
            Throw
        End Try
    End Function

    'To create the dataset tables and their columns
    Public Function FnInitDataset()
        ' dsFlds is replaced by a new dataset named DETAIL, so any earlier contents are dropped.
        ' Each table gets its empty row before its columns are defined. ADO.NET then gives that
        ' row every later column as DBNull, so Rows(0) exists as soon as this returns.
        Try
            Dim drTempRow As DataRow
            Dim colColumns As DataColumnCollection
            dsFlds = New DataSet
            dsFlds.DataSetName = "DETAIL"
            dsFlds.Tables.Add("Ref_tFRWPrdIRHdr")
            drTempRow = dsFlds.Tables("Ref_tFRWPrdIRHdr").NewRow
            dsFlds.Tables("Ref_tFRWPrdIRHdr").Rows.Add(drTempRow)
            colColumns = dsFlds.Tables("Ref_tFRWPrdIRHdr").Columns
            With colColumns
                ' Every header column is a String, EffDate included. The effective date is kept as
                ' the text in the date box, not as a DateTime.
                .Add("DTXTRefid", Type.GetType("System.String"))
                .Add("RefID", Type.GetType("System.String"))
                .Add("RefAccID", Type.GetType("System.String"))
                .Add("BorrwID", Type.GetType("System.String"))
                .Add("ClaimNo", Type.GetType("System.String"))
                .Add("CyID", Type.GetType("System.String"))
                .Add("IRType", Type.GetType("System.String"))
                .Add("EffDate", Type.GetType("System.String"))
                .Add("IsRevActLvl", Type.GetType("System.String"))
                .Add("DurSlabType", Type.GetType("System.String"))
                .Add("AmtSlabType", Type.GetType("System.String"))
                .Add("PerSlabType", Type.GetType("System.String"))
                .Add("IRID", Type.GetType("System.String"))
            End With

            dsFlds.Tables.Add("TBLCONTROL")
            drTempRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(drTempRow)
            colColumns = dsFlds.Tables("TBLCONTROL").Columns
            With colColumns
                .Add("OpBrid", Type.GetType("System.String"))
                .Add("PKID", Type.GetType("System.String"))
                ' These four columns hold the grid's own state: rows XML, totals XML, deleted rows
                ' and record count. FnAssignToDataset and FnRetriveFromDs move them through the
                ' same four grid properties.
                .Add("GrdIRDET_GrdXml", Type.GetType("System.String"))
                .Add("GrdIRDET_TotXml", Type.GetType("System.String"))
                .Add("GrdIRDET_DelRows", Type.GetType("System.String"))
                ' This is the only non-string column in TBLCONTROL. FnRetriveFromDs reads it back
                ' with the "Int32" type name to match.
                .Add("GrdIRDET_GridRecCnt", Type.GetType("System.Int32"))
                .Add("DDurSlab", Type.GetType("System.String"))
                .Add("DurSlab", Type.GetType("System.String"))
                .Add("DAmtSlab", Type.GetType("System.String"))
                .Add("AmtSlab", Type.GetType("System.String"))
                .Add("DPerSlab", Type.GetType("System.String"))
                .Add("PerSlab", Type.GetType("System.String"))

            End With

            dsFlds.Tables.Add("Ref_tFRWPrdIRdetl")
            drTempRow = dsFlds.Tables("Ref_tFRWPrdIRdetl").NewRow
            dsFlds.Tables("Ref_tFRWPrdIRdetl").Rows.Add(drTempRow)
            colColumns = dsFlds.Tables("Ref_tFRWPrdIRdetl").Columns
            With colColumns
                ' The rate columns are Double. They are filled from NumericValue, not Text, so
                ' what is stored is the control's parsed number.
                .Add("ROI", Type.GetType("System.Double"))
                .Add("PenalROI", Type.GetType("System.Double"))
                .Add("Penalty", Type.GetType("System.Double"))
                .Add("ExpiryROI", Type.GetType("System.Double"))
                .Add("PreClsROI", Type.GetType("System.Double"))
                .Add("DurSlabID", Type.GetType("System.String"))
                .Add("AmtSlabID", Type.GetType("System.String"))
                .Add("PercSlabID", Type.GetType("System.String"))
            End With

            ' TBLCONTROLDEF carries the values of four hidden fields as strings. They are cleared
            ' together in FnClearCtls.
            dsFlds.Tables.Add("TBLCONTROLDEF")
            drTempRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTempRow)
            colColumns = dsFlds.Tables("TBLCONTROLDEF").Columns
            With colColumns
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With

            ' This file never writes values from controls into TBLOMTASK. Its row is only filled
            ' or read through ProcClearOMTaskDS and FnGetOMTaskGroup.
            dsFlds.Tables.Add("TBLOMTASK")
            drTempRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(drTempRow)
            colColumns = dsFlds.Tables("TBLOMTASK").Columns
            With colColumns
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
        Catch
            Throw
        End Try
    End Function

    'To create a row in dataset and assign control values to dataset fields
    Public Function FnAssignToDataset()
        Try
            ' A table can arrive with no rows, for example after a server reply is loaded. A row
            ' is added so Rows(0) doesn't throw. Only row 0 of each table is written, and any
            ' further rows are left as they are.
            If dsFlds.Tables("Ref_tFRWPrdIRHdr").Rows.Count <= 0 Then
                Dim drTempRow = dsFlds.Tables("Ref_tFRWPrdIRHdr").NewRow
                dsFlds.Tables("Ref_tFRWPrdIRHdr").Rows.Add(drTempRow)
            End If
            With dsFlds.Tables("Ref_tFRWPrdIRHdr").Rows(0)
                .Item("DTXTRefid") = DTXTRefid.Text.ToString
                .Item("RefID") = TXTRefid.Text.ToString
                .Item("RefAccID") = TXTRefAcctID.Text.ToString
                .Item("BorrwID") = TXTBorrwid.Text.ToString
                .Item("ClaimNo") = TXTClamno.Text.ToString
                ' The drop-downs store the selected item's Value, not its display text.
                ' FnRetriveFromDs looks the item up again by that same value.
                .Item("CyID") = CBOCyID.SelectedItem.Value.ToString
                .Item("IRType") = CBOIRType.SelectedItem.Value.ToString
                .Item("EffDate") = TTDEffDate.Text.ToString
                ' The checkbox is turned into a stored value by FnRtnBlnValue, and FnSetBlnValue
                ' reverses this when values are read back.
                .Item("IsRevActLvl") = FnRtnBlnValue(CHKIsRevActLvl)
                .Item("DurSlabType") = CBODurSlabType.SelectedItem.Value.ToString
                .Item("AmtSlabType") = CBOAmtSlabType.SelectedItem.Value.ToString
                .Item("PerSlabType") = CBOPerSlabType.SelectedItem.Value.ToString
                .Item("IRID") = HDNIRID.Value.ToString
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim drTempRow1 = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTempRow1)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)

                .Item("OpBrid") = HDNOpBrid.Value.ToString
                .Item("PKID") = HDNPKID.Value.ToString
                ' The grid's contents go into the dataset through these four properties. The same
                ' properties are assigned in FnRetriveFromDs, so the grid survives the round trip.
                .Item("GrdIRDET_GrdXml") = GRDGrdIRDET.GetGridXml
                .Item("GrdIRDET_TotXml") = GRDGrdIRDET.GetTotXml
                .Item("GrdIRDET_DelRows") = GRDGrdIRDET.GetDelRows
                .Item("GrdIRDET_GridRecCnt") = GRDGrdIRDET.GetRecCnt
                ' Each slab has a D-prefixed text box next to a TXT one, and both are saved.
                ' FnEnableCtls toggles only the TXT boxes, while FnClearCtls empties both.
                .Item("DDurSlab") = DTXTDurSlab.Text.ToString
                .Item("DurSlab") = TXTDurSlab.Text.ToString
                .Item("DAmtSlab") = DTXTAmtSlab.Text.ToString
                .Item("AmtSlab") = TXTAmtSlab.Text.ToString
                .Item("DPerSlab") = DTXTPerSlab.Text.ToString
                .Item("PerSlab") = TXTPerSlab.Text.ToString
            End With


            If dsFlds.Tables("Ref_tFRWPrdIRdetl").Rows.Count <= 0 Then
                Dim drTempRow2 = dsFlds.Tables("Ref_tFRWPrdIRdetl").NewRow
                dsFlds.Tables("Ref_tFRWPrdIRdetl").Rows.Add(drTempRow2)
            End If
            With dsFlds.Tables("Ref_tFRWPrdIRdetl").Rows(0)
                ' NumericValue feeds the Double columns defined in FnInitDataset.
                .Item("ROI") = TTNROI.NumericValue
                .Item("PenalROI") = TTNPenalROI.NumericValue
                .Item("Penalty") = TTNPenalty.NumericValue
                .Item("ExpiryROI") = TTNExpiryROI.NumericValue
                .Item("PreClsROI") = TTNPreClsROI.NumericValue
                .Item("DurSlabID") = HDNDurSlabID.Value.ToString
                .Item("AmtSlabID") = HDNAmtSlabID.Value.ToString
                .Item("PercSlabID") = HDNPercSlabID.Value.ToString
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim drTempRow3 = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTempRow3)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value.ToString
                .Item("URL") = HDN_URL.Value.ToString
                .Item("DynTlBrChange") = HdnDynTlBrChange.Value.ToString
                .Item("DisableAll") = HDNDisableAll.Value.ToString
            End With

            ' TBLOMTASK only needs a row here so that ProcClearOMTaskDS finds one. That call comes
            ' last, after every other table's row 0 has been written.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim drTempRow4 = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drTempRow4)
            End If

            ProcClearOMTaskDS(dsFlds)
        Catch
            Throw
        End Try
    End Function

    'To set values from the dataset to the controls
    Public Function FnRetriveFromDs()
        Try
            ' The status texts come from FnRtnColValue before any table is checked, so they are
            ' set even if a later step throws.
            sbRecStatus.InnerText = FnRtnColValue("evRecStatus")
            sbRecModifiedStatus.InnerText = FnRtnColValue("evRecModifiedStatus")
            sbModifiedBy.InnerText = FnRtnColValue("evModifiedBy")
            sbModifiedDate.InnerText = FnRtnColValue("evModifiedDate")

            ' A newly added row holds DBNull in every column. FnChkDBNull is applied to each read,
            ' so empty rows are converted rather than assigned raw.
            If dsFlds.Tables("Ref_tFRWPrdIRHdr").Rows.Count <= 0 Then
                Dim drTempRow = dsFlds.Tables("Ref_tFRWPrdIRHdr").NewRow
                dsFlds.Tables("Ref_tFRWPrdIRHdr").Rows.Add(drTempRow)
            End If
            With dsFlds.Tables("Ref_tFRWPrdIRHdr").Rows(0)
                DTXTRefid.Text = FnChkDBNull(.Item("DTXTRefid"), "String")
                TXTRefid.Text = FnChkDBNull(.Item("RefID"), "String")
                TXTRefAcctID.Text = FnChkDBNull(.Item("RefAccID"), "String")
                TXTBorrwid.Text = FnChkDBNull(.Item("BorrwID"), "String")
                TXTClamno.Text = FnChkDBNull(.Item("ClaimNo"), "String")
                ' ClearSelection comes first so that exactly one item ends up selected.
                ' FindByValue returns Nothing when no item has the stored value, so setting
                ' Selected then throws, which means the stored value must be one of the list's
                ' items.
                CBOCyID.ClearSelection()
                CBOCyID.Items.FindByValue(FnChkDBNull(.Item("CyID"), "String")).Selected = True
                CBOIRType.ClearSelection()
                CBOIRType.Items.FindByValue(FnChkDBNull(.Item("IRType"), "String")).Selected = True
                TTDEffDate.Text = FnChkDBNull(.Item("EffDate"), "String")
                FnSetBlnValue(CHKIsRevActLvl, FnChkDBNull(.Item("IsRevActLvl"), "String"))
                CBODurSlabType.ClearSelection()
                CBODurSlabType.Items.FindByValue(FnChkDBNull(.Item("DurSlabType"), "String")).Selected = True
                CBOAmtSlabType.ClearSelection()
                CBOAmtSlabType.Items.FindByValue(FnChkDBNull(.Item("AmtSlabType"), "String")).Selected = True
                CBOPerSlabType.ClearSelection()
                CBOPerSlabType.Items.FindByValue(FnChkDBNull(.Item("PerSlabType"), "String")).Selected = True
                HDNIRID.Value = FnChkDBNull(.Item("IRID"), "String")
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim drTempRow1 = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(drTempRow1)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)

                HDNOpBrid.Value = FnChkDBNull(.Item("OpBrid"), "String")
                HDNPKID.Value = FnChkDBNull(.Item("PKID"), "String")
                ' These four grid properties are assigned in the same order they were read in
                ' FnAssignToDataset.
                GRDGrdIRDET.GetGridXml = FnChkDBNull(.Item("GrdIRDET_GrdXml"), "String")
                GRDGrdIRDET.GetTotXml = FnChkDBNull(.Item("GrdIRDET_TotXml"), "String")
                GRDGrdIRDET.GetDelRows = FnChkDBNull(.Item("GrdIRDET_DelRows"), "String")
                ' The record count is read with the "Int32" type name to match its Int32 column.
                GRDGrdIRDET.GetRecCnt = FnChkDBNull(.Item("GrdIRDET_GridRecCnt"), "Int32")
                DTXTDurSlab.Text = FnChkDBNull(.Item("DDurSlab"), "String")
                TXTDurSlab.Text = FnChkDBNull(.Item("DurSlab"), "String")
                DTXTAmtSlab.Text = FnChkDBNull(.Item("DAmtSlab"), "String")
                TXTAmtSlab.Text = FnChkDBNull(.Item("AmtSlab"), "String")
                DTXTPerSlab.Text = FnChkDBNull(.Item("DPerSlab"), "String")
                TXTPerSlab.Text = FnChkDBNull(.Item("PerSlab"), "String")

            End With


            If dsFlds.Tables("Ref_tFRWPrdIRdetl").Rows.Count <= 0 Then
                Dim drTempRow2 = dsFlds.Tables("Ref_tFRWPrdIRdetl").NewRow
                dsFlds.Tables("Ref_tFRWPrdIRdetl").Rows.Add(drTempRow2)
            End If
            With dsFlds.Tables("Ref_tFRWPrdIRdetl").Rows(0)
                ' Rates are written as text through the Text property, not through
                ' NumericValue. The displayed form is therefore whatever FnChkDBNull returns
                ' for "Double".
                TTNROI.Text = FnChkDBNull(.Item("ROI"), "Double")
                TTNPenalROI.Text = FnChkDBNull(.Item("PenalROI"), "Double")
                TTNPenalty.Text = FnChkDBNull(.Item("Penalty"), "Double")
                TTNExpiryROI.Text = FnChkDBNull(.Item("ExpiryROI"), "Double")
                TTNPreClsROI.Text = FnChkDBNull(.Item("PreClsROI"), "Double")
                ' The three slab IDs are kept in hidden fields, not visible boxes. They are
                ' cleared together with the rate boxes in FnClearCtls.
                HDNDurSlabID.Value = FnChkDBNull(.Item("DurSlabID"), "String")
                HDNAmtSlabID.Value = FnChkDBNull(.Item("AmtSlabID"), "String")
                HDNPercSlabID.Value = FnChkDBNull(.Item("PercSlabID"), "String")
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim drTempRow3 = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(drTempRow3)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                HDN_HDU_PK_ID.Value = FnChkDBNull(.Item("HDU_PK_ID"), "String")
                HDN_URL.Value = FnChkDBNull(.Item("URL"), "String")
                HdnDynTlBrChange.Value = FnChkDBNull(.Item("DynTlBrChange"), "String")
                HDNDisableAll.Value = FnChkDBNull(.Item("DisableAll"), "String")
            End With

            ' TBLOMTASK gets a row just as it does in FnAssignToDataset, because FnGetOMTaskGroup
            ' is handed the whole dataset.
            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim drTempRow4 = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(drTempRow4)
            End If

            ' This runs only after every control has been filled from the dataset.
            FnGetOMTaskGroup(dsFlds)

        Catch
            Throw
        End Try
    End Function

    'To clear all controls in the parent form frame
    Public Function FnClearParentFrmCtls()
        Try

        Catch
            Throw
        End Try
    End Function

    'To clear all controls
    Public Function FnClearCtls()
        Try
            ' CStr(False) gives the string "False", which is passed in the same string form that
            ' FnRetriveFromDs passes to FnSetBlnValue.
            FnSetBlnValue(CHKIsRevActLvl, CStr(False))
            ' Only the detail group is reset here. Key fields are reset separately by
            ' FnClearKeyCtls, so a caller that needs a blank page calls both.
            CBODurSlabType.ClearSelection()
            CBOAmtSlabType.ClearSelection()
            CBOPerSlabType.ClearSelection()
            HDNIRID.Value = ""
            HDNPKID.Value = ""
            ' ClearGrid empties the grid control itself. The grid columns in dsFlds keep their
            ' values until FnAssignToDataset next runs.
            GRDGrdIRDET.ClearGrid()
            DTXTDurSlab.Text = ""
            TXTDurSlab.Text = ""
            DTXTAmtSlab.Text = ""
            TXTAmtSlab.Text = ""
            DTXTPerSlab.Text = ""
            TXTPerSlab.Text = ""
            ' The rate boxes are blanked through Text, the same property FnRetriveFromDs uses to
            ' fill them.
            TTNROI.Text = ""
            TTNPenalROI.Text = ""
            TTNPenalty.Text = ""
            TTNExpiryROI.Text = ""
            TTNPreClsROI.Text = ""
            HDNDurSlabID.Value = ""
            HDNAmtSlabID.Value = ""
            HDNPercSlabID.Value = ""
            HDN_HDU_PK_ID.Value = ""
            HDN_URL.Value = ""
            HdnDynTlBrChange.Value = ""
            HDNDisableAll.Value = ""
        Catch
            Throw
        End Try
    End Function

    'To clear all controls in the key field frame
    Public Function FnClearParentFrmKeyCtls()
        Try

        Catch
            Throw
        End Try
    End Function

    'To clear all key field controls
    Public Function FnClearKeyCtls()
        Try
            ' DTXTRefid is cleared here even though FnEnableKeyCtls never changes its Enabled
            ' state.
            DTXTRefid.Text = ""
            TXTRefid.Text = ""
            TXTRefAcctID.Text = ""
            TXTBorrwid.Text = ""
            TXTClamno.Text = ""
            CBOCyID.ClearSelection()
            CBOIRType.ClearSelection()
            TTDEffDate.Text = ""
        Catch
            Throw
        End Try
    End Function

    'Set the Focus
    Public Function FnFocusToFirstCtl()
        Try
            ' Both branches act alike: focus goes to CBODurSlabType only when it is enabled. When
            ' the detail group is disabled, no focus is set at all.
            If IsChildPage = True Then
                If CBODurSlabType.Enabled = True Then
                    SetFocus("CBODurSlabType")
                End If
            Else
                If CBODurSlabType.Enabled = True Then
                    SetFocus("CBODurSlabType")
                End If
            End If

        Catch
            Throw
        End Try
    End Function

    'To Enable/Disable all controls on the parent form frame
    Public Function FnEnableParentFrmCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    'To enable all Controls
    Public Function FnEnableCtls(ByVal Enabled As Boolean)
        Try
            ' The Enabled flag is applied to the editable detail controls. The D-prefixed slab
            ' boxes are left out, so their state never changes here.
            CHKIsRevActLvl.Enabled = Enabled
            CBODurSlabType.Enabled = Enabled
            CBOAmtSlabType.Enabled = Enabled
            CBOPerSlabType.Enabled = Enabled
            GRDGrdIRDET.Enabled = Enabled
            ' btnAddToGRDGrdIRDET has a Disabled property rather than Enabled, so it takes the
            ' inverse of the flag. Passing True therefore sets Disabled to False.
            btnAddToGRDGrdIRDET.Disabled = Not Enabled
            TXTDurSlab.Enabled = Enabled
            TXTAmtSlab.Enabled = Enabled
            TXTPerSlab.Enabled = Enabled
            TTNROI.Enabled = Enabled
            TTNPenalROI.Enabled = Enabled
            TTNPenalty.Enabled = Enabled
            TTNExpiryROI.Enabled = Enabled
            TTNPreClsROI.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    'To Enable/Disable all Parent Form Buttons
    Public Function FnEnableParentFrmBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    'To Enable/Disable all Button Controls
    Public Function FnEnableBtnCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    'To Enable/Disable all Parent Form key Controls
    Public Function FnEnableParentFrmKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

    'To enable all Key Controls
    Public Function FnEnableKeyCtls(ByVal Enabled As Boolean)
        Try
            ' The key group toggled here is the same set FnClearKeyCtls blanks, apart from
            ' DTXTRefid, which is cleared but not enabled or disabled.
            TXTRefid.Enabled = Enabled
            TXTRefAcctID.Enabled = Enabled
            TXTBorrwid.Enabled = Enabled
            TXTClamno.Enabled = Enabled
            CBOCyID.Enabled = Enabled
            CBOIRType.Enabled = Enabled
            TTDEffDate.Enabled = Enabled
        Catch
            Throw
        End Try
    End Function

    'To Enable/Disable all Parent Form Sub Key Controls
    Public Function FnEnableParentFrmSubKeyCtls(ByVal Enabled As Boolean)
        Try

        Catch
            Throw
        End Try
    End Function

#End Region

End Class
