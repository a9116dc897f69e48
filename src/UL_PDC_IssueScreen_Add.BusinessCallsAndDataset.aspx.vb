' Builds a DataSet that mirrors this page's input controls and sends it as XML through objOMan to
' fetch or delete a record. FnInitDataset creates dsFlds with six tables, each holding one empty
' row, and FnAssignToDataset copies control values into row 0 of each table. FnGetDraftValues and
' FnDeleteValues both follow the same sequence: copy the controls in, stamp evDateTime, serialize
' with objXmlMsg.FuncSetXMLString, call objOMan, load the reply XML back into dsFlds and
' ColnEntVar, then run FnExecuteTask. dsFlds is shared page state, so FnInitDataset must have run
' before the other methods, because FnAssignToDataset only re-adds missing rows and never creates
' tables or columns.
Imports System
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Services
Imports TTDateWeb.TTControl
Imports OM_DEPOSITS
Imports WELNONOFRW.FRW


Partial Public Class UL_PDC_IssueScreen_Add

    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Returns the first element of the array that FnFetchFrmDB returns. The second element is the
    ''' reply XML, which is parsed back into the page's data before the task step runs.
    ''' </summary>
    Public Function FnGetDraftValues() As String
        Try
            ' The Dim size does not matter, because the assignment from FnFetchFrmDB replaces the
            ' whole array. Only indices 0 and 1 are read, so the returned array needs at least two
            ' elements.
            Dim arrParams(8) As String
            'Update Context Info
            FnAssignToDataset()
            ' The stamp is the date formatted with Global_asax.DateFormat, then two spaces, then
            ' TimeSpan.ToString of the time of day, for example "<date>  14:05:09.1234567". The
            ' fraction appears only when it is non-zero.
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            ' The request XML is built from ColnEntVar and dsFlds after FnAssignToDataset and the
            ' timestamp have updated them, so the order of these three steps matters.
            arrParams = objOMan.FnFetchFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, dsFlds, _
               StrErrMsg), blnAllowOverride)
            ' Loads the reply into ColnEntVar and dsFlds, with errors written to StrRtnErrMsg.
            ' Because of this, FnExecuteTask and any later FnAssignToDataset call see the values
            ' that came back.
            objXmlMsg.FuncGetXMLString(arrParams(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Me.FnExecuteTask()
            FnGetDraftValues = arrParams(0)
        Catch
            ' A bare Throw re-raises the original exception with its stack trace intact, so
            ' callers see failures from objOMan or objXmlMsg unchanged.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Follows the same sequence as FnGetDraftValues but calls FnDeleteFrmDB. It returns element 0
    ''' of that call's result and loads element 1 back into the page's data.
    ''' </summary>
    Public Function FnDeleteValues() As String
        Try
            ' As in FnGetDraftValues, this array is replaced by the call's result, which must have
            ' at least two elements.
            Dim arrParams(1) As String
            'Update Context Info
            FnAssignToDataset()
            FnChangeColValues("evDateTime", Format(Now.Date, Global_asax.DateFormat) & "  " & Now.TimeOfDay.ToString, False)
            arrParams = objOMan.FnDeleteFrmDB(objXmlMsg.FuncSetXMLString(ColnEntVar, _
                dsFlds, StrErrMsg), blnAllowOverride)
            objXmlMsg.FuncGetXMLString(arrParams(1), ColnEntVar, dsFlds, StrRtnErrMsg, StrDetXmlSchema)
            Me.FnExecuteTask()
            FnDeleteValues = arrParams(0)
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Replaces any existing dsFlds with a new DataSet named DETAIL, so all earlier row values are
    ''' discarded. The function declares no return type and sets no value, so it returns Nothing.
    ''' </summary>
    Public Function FnInitDataset()
        Dim iDsRow As DataRow
        Dim iDsClmn As DataColumnCollection
        Try
            dsFlds = New DataSet
            'Code generated from Dataset Schma
            'Dataset Metadata
            dsFlds.DataSetName = "DETAIL"
            'TableName----------------
            dsFlds.Tables.Add("SAM_tPDC")
            ' The row is added before any columns exist. Columns added later are applied to this
            ' existing row with DBNull values, so each table ends up with one row whose fields are
            ' all DBNull.
            iDsRow = dsFlds.Tables("SAM_tPDC").NewRow
            dsFlds.Tables("SAM_tPDC").Rows.Add(iDsRow)
            'Columns-------------------
            iDsClmn = dsFlds.Tables("SAM_tPDC").Columns
            With iDsClmn
                .Add("DBrID", Type.GetType("System.String"))
                .Add("BrID", Type.GetType("System.String"))
                .Add("DPrdID", Type.GetType("System.String"))
                .Add("PrdID", Type.GetType("System.String"))
                .Add("DAcctID", Type.GetType("System.String"))
                .Add("AcctID", Type.GetType("System.String"))
                .Add("PDCReceiptDt", Type.GetType("System.String"))
                .Add("PDCReceiptRefNo", Type.GetType("System.String"))
                .Add("PDC_DraweeBranch", Type.GetType("System.String"))
                .Add("DBankName", Type.GetType("System.String"))
                .Add("BankName", Type.GetType("System.String"))
                .Add("DraweeBranch", Type.GetType("System.String"))
                .Add("ChequeType", Type.GetType("System.String"))
                ' Amount is typed Double while PDC_Amount is String. Assigning a value that cannot
                ' convert to Double raises an error when FnAssignToDataset writes this column.
                .Add("Amount", Type.GetType("System.Double"))
                .Add("ChequeStatus", Type.GetType("System.String"))
                .Add("ChequeDt", Type.GetType("System.String"))
                .Add("ChequeToDt", Type.GetType("System.String"))
                .Add("PDC_BnkName", Type.GetType("System.String"))
                .Add("PDC_Amount", Type.GetType("System.String"))
                .Add("PDC_Chequeno", Type.GetType("System.String"))
                .Add("PDC_ChqDt", Type.GetType("System.String"))
                .Add("ChequeNo", Type.GetType("System.String"))
                .Add("PDC_ChequeStatus", Type.GetType("System.String"))
                .Add("PDC_ChequeType", Type.GetType("System.String"))
            End With
            'TableName----------------
            dsFlds.Tables.Add("TBLCONTROL")
            iDsRow = dsFlds.Tables("TBLCONTROL").NewRow
            dsFlds.Tables("TBLCONTROL").Rows.Add(iDsRow)
            'Columns-------------------
            iDsClmn = dsFlds.Tables("TBLCONTROL").Columns
            With iDsClmn
                .Add("MemLName", Type.GetType("System.String"))
                .Add("OprBrId", Type.GetType("System.String"))
                ' Numeric fields in this table are typed Double or Int32. FnAssignToDataset fills
                ' them from NumericValue or grid counts rather than from text.
                .Add("TotalPDCChequeAmount", Type.GetType("System.Double"))
                .Add("Multi_Bank", Type.GetType("System.String"))
                .Add("No_Bank", Type.GetType("System.String"))
                ' Each grid is carried as four fields: its XML, its totals XML, its deleted rows
                ' and its record count. This lets grid contents travel inside the same serialized
                ' DataSet.
                .Add("BankDetails_GrdXml", Type.GetType("System.String"))
                .Add("BankDetails_TotXml", Type.GetType("System.String"))
                .Add("BankDetails_DelRows", Type.GetType("System.String"))
                .Add("BankDetails_GridRecCnt", Type.GetType("System.Int32"))
                ' This table types FromChequeNo and ToChequeNo as Double, but SAM_tMICRTEST below
                ' types the same names as String. Each table is filled from a different property
                ' of the same controls.
                .Add("FromChequeNo", Type.GetType("System.Double"))
                .Add("ToChequeNo", Type.GetType("System.Double"))
                .Add("TotalChequeAmount", Type.GetType("System.Double"))
                .Add("Details_GrdXml", Type.GetType("System.String"))
                .Add("Details_TotXml", Type.GetType("System.String"))
                .Add("Details_DelRows", Type.GetType("System.String"))
                .Add("Details_GridRecCnt", Type.GetType("System.Int32"))
                .Add("Cheque", Type.GetType("System.String"))
            End With
            'TableName----------------
            dsFlds.Tables.Add("LON_tAcctSchDetl")
            iDsRow = dsFlds.Tables("LON_tAcctSchDetl").NewRow
            dsFlds.Tables("LON_tAcctSchDetl").Rows.Add(iDsRow)
            'Columns-------------------
            iDsClmn = dsFlds.Tables("LON_tAcctSchDetl").Columns
            With iDsClmn
                .Add("EMIAmt", Type.GetType("System.Double"))
            End With
            'TableName----------------
            dsFlds.Tables.Add("TBLCONTROLDEF")
            iDsRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
            dsFlds.Tables("TBLCONTROLDEF").Rows.Add(iDsRow)
            'Columns-------------------
            iDsClmn = dsFlds.Tables("TBLCONTROLDEF").Columns
            With iDsClmn
                .Add("HDU_PK_ID", Type.GetType("System.String"))
                .Add("URL", Type.GetType("System.String"))
                .Add("DynTlBrChange", Type.GetType("System.String"))
                .Add("DisableAll", Type.GetType("System.String"))
            End With
            'TableName----------------
            dsFlds.Tables.Add("TBLOMTASK")
            ' TBLOMTASK is never filled from controls. FnAssignToDataset only makes sure its row
            ' exists and then hands it to ProcClearOMTaskDS.
            iDsRow = dsFlds.Tables("TBLOMTASK").NewRow
            dsFlds.Tables("TBLOMTASK").Rows.Add(iDsRow)
            'Columns-------------------
            iDsClmn = dsFlds.Tables("TBLOMTASK").Columns
            With iDsClmn
                .Add("CTLID", Type.GetType("System.String"))
                .Add("ENABLE", Type.GetType("System.String"))
                .Add("VISIBLE", Type.GetType("System.String"))
                .Add("READONLY", Type.GetType("System.String"))
                .Add("ROWHIDE", Type.GetType("System.String"))
                .Add("CLEARCTL", Type.GetType("System.String"))
                .Add("FOCUSTOCTRL", Type.GetType("System.String"))
            End With
            'TableName----------------
            dsFlds.Tables.Add("SAM_tMICRTEST")
            iDsRow = dsFlds.Tables("SAM_tMICRTEST").NewRow
            dsFlds.Tables("SAM_tMICRTEST").Rows.Add(iDsRow)
            'Columns-------------------
            iDsClmn = dsFlds.Tables("SAM_tMICRTEST").Columns
            With iDsClmn
                ' PK_ID is Int32, and FnAssignToDataset always writes 0 to it.
                .Add("PK_ID", Type.GetType("System.Int32"))
                .Add("MICR_TYPE", Type.GetType("System.String"))
                .Add("MICRNO", Type.GetType("System.String"))
                .Add("ProductId", Type.GetType("System.String"))
                .Add("AcctId", Type.GetType("System.String"))
                .Add("DraweeBankName", Type.GetType("System.String"))
                .Add("BranchName", Type.GetType("System.String"))
                .Add("ChequeType", Type.GetType("System.String"))
                .Add("FromChequeNo", Type.GetType("System.String"))
                .Add("ToChequeNo", Type.GetType("System.String"))
                .Add("IndChequeAmt", Type.GetType("System.Double"))
                .Add("TotalChequeAmt", Type.GetType("System.Double"))
                .Add("ChequeStatus", Type.GetType("System.String"))
                .Add("ChequeDate", Type.GetType("System.String"))
                .Add("PDCReceiptDate", Type.GetType("System.String"))
                .Add("ECSAccountType", Type.GetType("System.String"))
            End With
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Writes current control values into row 0 of each table and overwrites whatever the last
    ''' reply loaded there. If a table has lost its row, for example after a reply with no rows, a
    ''' new one is added first. The tables themselves must already exist.
    ''' </summary>
    Public Function FnAssignToDataset()
        Try

            ' This guard keeps Rows(0) from throwing when the table is empty; each table below
            ' repeats the same check.
            If dsFlds.Tables("SAM_tPDC").Rows.Count <= 0 Then
                Dim iDsRow1 As DataRow = dsFlds.Tables("SAM_tPDC").NewRow
                dsFlds.Tables("SAM_tPDC").Rows.Add(iDsRow1)
            End If
            With dsFlds.Tables("SAM_tPDC").Rows(0)
                .Item("DBrID") = DTXTBrID.Text.ToString()
                .Item("BrID") = TXTBrID.Text.ToString()
                .Item("DPrdID") = DTXTPrdID.Text.ToString()
                .Item("PrdID") = TXTPrdID.Text.ToString()
                .Item("DAcctID") = DTXTAcctID.Text.ToString()
                .Item("AcctID") = TXTAcctID.Text.ToString()
                .Item("PDCReceiptDt") = TTDPDCReceiptDt.Text.ToString()
                .Item("PDCReceiptRefNo") = TXTPDCReceiptRefNo.Text.ToString()
                .Item("PDC_DraweeBranch") = HDNPDC_DraweeBranch.Value().ToString()
                .Item("DBankName") = DTXTBankName.Text.ToString()
                .Item("BankName") = TXTBankName.Text.ToString()
                .Item("DraweeBranch") = TXTDraweeBranch.Text.ToString()
                ' An item must be selected, because SelectedItem is Nothing when nothing is
                ' selected and reading .Value would then throw. CBOChequeStatus and CBOMICRTYPE
                ' follow the same rule.
                .Item("ChequeType") = CBOChequeType.SelectedItem.Value.ToString()
                ' NumericValue goes into the Double column Amount, so the stored value is a number
                ' and not the formatted text.
                .Item("Amount") = TTNAmount.NumericValue
                .Item("ChequeStatus") = CBOChequeStatus.SelectedItem.Value.ToString()
                .Item("ChequeDt") = TTDChequeDt.Text.ToString()
                .Item("ChequeToDt") = TTDToChequeDt.Text.ToString()
                .Item("PDC_BnkName") = HDNPDC_BnkName.Value().ToString()
                .Item("PDC_Amount") = HDNPDC_Amount.Value().ToString()
                .Item("PDC_Chequeno") = HDNPDC_Chequeno.Value().ToString()
                .Item("PDC_ChqDt") = HDNPDC_ChqDt.Value().ToString()
                .Item("ChequeNo") = HDNChequeNo.Value().ToString()
                .Item("PDC_ChequeStatus") = HDNPDC_ChequeStatus.Value().ToString()
                .Item("PDC_ChequeType") = HDNPDC_ChequeType.Value().ToString()
            End With

            If dsFlds.Tables("TBLCONTROL").Rows.Count <= 0 Then
                Dim iDsRow2 As DataRow = dsFlds.Tables("TBLCONTROL").NewRow
                dsFlds.Tables("TBLCONTROL").Rows.Add(iDsRow2)
            End If
            With dsFlds.Tables("TBLCONTROL").Rows(0)
                .Item("MemLName") = TXTMemLName.Text.ToString()
                .Item("OprBrId") = HDNOprBrId.Value().ToString()
                .Item("TotalPDCChequeAmount") = TTNTotalPDCChequeAmount.NumericValue
                ' The checkbox is stored through FnRtnBlnValue into the String column Multi_Bank,
                ' not as a Boolean.
                .Item("Multi_Bank") = FnRtnBlnValue(CHKMulti_Bank)
                .Item("No_Bank") = TXTNo_Bank.Text.ToString()
                ' The grid's XML, totals, deleted rows and record count are read together, so this
                ' table reflects the grid's state at the time of this call.
                .Item("BankDetails_GrdXml") = GRDBankDetails.GetGridXml
                .Item("BankDetails_TotXml") = GRDBankDetails.GetTotXml
                .Item("BankDetails_DelRows") = GRDBankDetails.GetDelRows
                .Item("BankDetails_GridRecCnt") = GRDBankDetails.GetRecCnt
                ' These use NumericValue into Double columns, while the same controls are read
                ' through Text for SAM_tMICRTEST further down.
                .Item("FromChequeNo") = TTNFromChequeNo.NumericValue
                .Item("ToChequeNo") = TTNToChequeNo.NumericValue
                .Item("TotalChequeAmount") = TTNTotalChequeAmount.NumericValue
                .Item("Details_GrdXml") = GRDDetails.GetGridXml
                .Item("Details_TotXml") = GRDDetails.GetTotXml
                .Item("Details_DelRows") = GRDDetails.GetDelRows
                .Item("Details_GridRecCnt") = GRDDetails.GetRecCnt
                .Item("Cheque") = HDNCheque.Value().ToString()
            End With

            If dsFlds.Tables("LON_tAcctSchDetl").Rows.Count <= 0 Then
                Dim iDsRow3 As DataRow = dsFlds.Tables("LON_tAcctSchDetl").NewRow
                dsFlds.Tables("LON_tAcctSchDetl").Rows.Add(iDsRow3)
            End If
            With dsFlds.Tables("LON_tAcctSchDetl").Rows(0)
                .Item("EMIAmt") = TTNEMIAmt.NumericValue
            End With

            If dsFlds.Tables("TBLCONTROLDEF").Rows.Count <= 0 Then
                Dim iDsRow4 As DataRow = dsFlds.Tables("TBLCONTROLDEF").NewRow
                dsFlds.Tables("TBLCONTROLDEF").Rows.Add(iDsRow4)
            End If
            With dsFlds.Tables("TBLCONTROLDEF").Rows(0)
                .Item("HDU_PK_ID") = HDN_HDU_PK_ID.Value().ToString()
                .Item("URL") = HDN_URL.Value().ToString()
                .Item("DynTlBrChange") = HDNDynTlBrChange.Value().ToString()
                .Item("DisableAll") = HDNDisableAll.Value().ToString()
            End With

            If dsFlds.Tables("TBLOMTASK").Rows.Count <= 0 Then
                Dim iDsRow As DataRow = dsFlds.Tables("TBLOMTASK").NewRow
                dsFlds.Tables("TBLOMTASK").Rows.Add(iDsRow)
            End If
            ' The row is ensured first because ProcClearOMTaskDS receives the whole DataSet and
            ' works on TBLOMTASK.
            ProcClearOMTaskDS(dsFlds)

            If dsFlds.Tables("SAM_tMICRTEST").Rows.Count <= 0 Then
                Dim iDsRow As DataRow = dsFlds.Tables("SAM_tMICRTEST").NewRow
                dsFlds.Tables("SAM_tMICRTEST").Rows.Add(iDsRow)
            End If
            With dsFlds.Tables("SAM_tMICRTEST").Rows(0)
                ' PK_ID is set to 0 on every call instead of being read from a control.
                .Item("PK_ID") = 0
                .Item("MICR_TYPE") = CBOMICRTYPE.SelectedItem.Value.ToString()
                .Item("MICRNO") = TXTMICRNO.Text.ToString()
                .Item("ProductId") = TXTBRSPrdId.Text.ToString()
                .Item("AcctId") = TXTBRSAcctId.Text.ToString()
                ' DraweeBankName and BranchName reuse TXTBankName and TXTDraweeBranch, the same
                ' controls behind BankName and DraweeBranch in SAM_tPDC. ChequeType, ChequeStatus,
                ' ChequeDate and PDCReceiptDate likewise repeat SAM_tPDC sources.
                .Item("DraweeBankName") = TXTBankName.Text.ToString()
                .Item("BranchName") = TXTDraweeBranch.Text.ToString()
                .Item("ChequeType") = CBOChequeType.SelectedItem.Value.ToString()
                ' Text is used here because these columns are String. IndChequeAmt and
                ' TotalChequeAmt are never assigned, so they stay DBNull on a fresh row or keep
                ' whatever the last reply loaded.
                .Item("FromChequeNo") = TTNFromChequeNo.Text.ToString()
                .Item("ToChequeNo") = TTNToChequeNo.Text.ToString()
                .Item("ChequeStatus") = CBOChequeStatus.SelectedItem.Value.ToString()
                .Item("ChequeDate") = TTDChequeDt.Text.ToString()
                .Item("PDCReceiptDate") = TTDPDCReceiptDt.Text.ToString()
                .Item("ECSAccountType") = TXTECSAccttype.Text.ToString()
            End With
        Catch
            Throw
        End Try
    End Function

End Class
