Imports WELNONO

Namespace Global.OM_DEPOSITS.OM_DEPOSITS
    ''' <summary>
    ''' Post-dated cheque issue: the cheques a loan account's member hands over for the EMIs, one SAM_tPDC row a cheque,
    ''' keyed by branch, product, account and cheque number. The account, bank and cheque range are the screen's key
    ''' fields: N checks them and issues the series into the Details grid, C stores the grid's rows.
    ''' </summary>
    Public Class OM_PDC_IssueScreen
        Inherits OMBase

        ''' <summary>
        ''' Caps one series: FromChequeNo 1001 and ToChequeNo 1120 make 120 cheques and pass, while
        ''' 1121 makes 121 and FnCheckRange rejects it.
        ''' </summary>
        Private Const MaxCheques As Integer = 120
        ''' <summary>
        ''' The column order of every cheque table; FnIssue and FnAfterFetch add rows by position in
        ''' this order and FnCheques copies grid rows by these names, so all three follow this list.
        ''' </summary>
        Private Shared ReadOnly ChequeColumns As String() = {"PDC_Chequeno", "PDC_ChqDt", "PDC_Amount", "PDC_BnkName", "PDC_DraweeBranch", "PDC_ChequeType", "PDC_ChequeStatus"}

        Protected Overrides ReadOnly Property StoredTables As String()
            Get
                Return {"SAM_tPDC"}
            End Get
        End Property

        Protected Overrides ReadOnly Property KeyColumns As String()
            Get
                ' The cheque number is not part of the key, so all cheques of one account share
                ' these three values, which FnKeys passes as @p0 to @p2 in every query on
                ' SAM_tPDC.
                Return {"BrID", "PrdID", "AcctID"}
            End Get
        End Property

        Private Function FnKeys(ParamArray More() As Object) As Object()
            ' Key values come first and the extra arguments follow, so extras land at @p3 onward;
            ' FnKeys(status) makes the status @p3.
            Return KeyColumns.Select(Function(k) CObj(FnVal("SAM_tPDC", k))).Concat(More).ToArray()
        End Function


#Region "Rules"
        ''' <summary>The loan account's member name and EMI from its schedule; Nothing when there is no such account.</summary>
        Private Function FnLoanAcct() As DataRow
            ' The first instalment by InstNo supplies the EMI, and the LEFT JOIN keeps the
            ' schedule row even when no member matches, leaving CusName null.
            Dim dt = Db.Table("SELECT c.CusName, s.EMIAmt FROM LON_tAcctSchDetl s LEFT JOIN CUS_tCusMst c ON c.CusID = s.CusID " &
                              "WHERE s.BrID = @p0 AND s.PrdID = @p1 AND s.AcctID = @p2 ORDER BY s.InstNo LIMIT 1", FnKeys())
            Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
        End Function

        ''' <summary>Fills the member name and EMI; the message when the account is unknown.</summary>
        Private Function FnCheckAcct() As String
            Dim acct = FnLoanAcct()
            If acct Is Nothing Then Return "Loan account " & FnVal("SAM_tPDC", "AcctID") & " does not exist in branch " & FnVal("SAM_tPDC", "BrID") & " product " & FnVal("SAM_tPDC", "PrdID")
            ' A null member name is shown as an empty string rather than DBNull.
            FnRow("TBLCONTROL")("MemLName") = If(IsDBNull(acct("CusName")), "", acct("CusName"))
            FnRow("LON_tAcctSchDetl")("EMIAmt") = acct("EMIAmt")
            Return ""
        End Function

        ''' <summary>The cheque amount must cover the account's EMI.</summary>
        Private Function FnCheckAmount() As String
            ' An amount of zero or below is rejected before the loan account is read.
            Dim amount = FnNum("SAM_tPDC", "Amount")
            If amount <= 0 Then Return "Enter the cheque amount"
            Dim acct = FnLoanAcct()
            ' When the account is not found the EMI comparison is skipped, because FnValidate
            ' reports that case through FnCheckAcct first. With an EMI of 2500, an amount of 2400
            ' fails and 2500 passes.
            If acct IsNot Nothing AndAlso amount < CDbl(acct("EMIAmt")) Then Return "Cheque amount " & amount & " is less than the EMI amount " & CDbl(acct("EMIAmt"))
            Return ""
        End Function

        Private Function FnCheckRange() As String
            Dim first = FnNum("TBLCONTROL", "FromChequeNo"), last = FnNum("TBLCONTROL", "ToChequeNo")
            If first <= 0 OrElse last <= 0 Then Return "Enter the from and to cheque numbers"
            If last < first Then Return "To cheque number " & last & " is less than the from cheque number " & first
            ' Both ends count: cheques 1001 to 1010 are 1010 - 1001 + 1 = 10 cheques.
            If last - first + 1 > MaxCheques Then Return "A series may hold at most " & MaxCheques & " cheques"
            Return ""
        End Function

        ''' <summary>A MICR code is nine digits: city, bank and branch.</summary>
        Private Function FnCheckMICR() As String
            Dim micr = FnVal("SAM_tMICRTEST", "MICRNO")
            ' An empty MICR passes; otherwise it must be exactly nine characters from 0 to 9, so
            ' "12345678" or "12345678A" fails.
            If micr <> "" AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(micr, "^[0-9]{9}$") Then Return "MICR number " & micr & " must have nine digits"
            Return ""
        End Function

        Protected Overrides Function FnValidate() As String
            ' The array is built before the loop, so all four checks run, and FnCheckAcct fills
            ' the member name and EMI even when a later check fails; only the first non-empty
            ' message is returned.
            For Each msg In {FnCheckAcct(), FnCheckRange(), FnCheckAmount(), FnCheckMICR()}
                If msg <> "" Then Return msg
            Next
            ' The drawee bank may come from the single BankName field or from the BankDetails
            ' grid, the same two sources FnIssue draws banks from.
            If FnVal("SAM_tPDC", "BankName") = "" AndAlso FnGridRows("BankDetails").Tables.Count = 0 Then Return "Enter the drawee bank"
            Return ""
        End Function

        ''' <summary>N: the account, bank, amount and range are checked and the series is issued into the Details grid.</summary>
        Public Overrides Function FnFetchFrmDB(Xml As String, Optional blnAllowOverride As Object = Nothing) As String()
            FnLoad(Xml)
            ' Only the new-record tag N issues a series; any other tag is fetched as the base
            ' class does.
            If FnEnt("evOprtnTag") <> "N" Then Return MyBase.FnFetchFrmDB(Xml)
            Dim msg = FnCheckNew()
            ' Validation runs only when FnCheckNew returned no message, so its message takes
            ' precedence.
            If msg = "" Then msg = FnValidate()
            If msg <> "" Then Return FnFail(msg)
            ' The issued series replaces the Details grid in the reply; nothing is written to the
            ' database here.
            FnSetCheques(FnIssue())
            Return FnReply(True)
        End Function

        Public Overloads Function FnCallFrmUIEvent(Xml As String, CtlName As String, EventName As String, blnAllowOverride As Object) As String()
            FnLoad(Xml)
            Dim msg = ""
            ' Each control re-checks only its own field, and any message goes back as a failure.
            Select Case UCase(CtlName)
                Case "TXTACCTID"
                    msg = FnCheckAcct()
                Case "TTNAMOUNT"
                    msg = FnCheckAmount()
                    ' The total is shown only when both the amount and the range pass: an amount
                    ' of 2500 for cheques 1001 to 1012 gives 2500 × 12 = 30000.
                    If msg = "" AndAlso FnCheckRange() = "" Then FnRow("TBLCONTROL")("TotalChequeAmount") = FnNum("SAM_tPDC", "Amount") * (FnNum("TBLCONTROL", "ToChequeNo") - FnNum("TBLCONTROL", "FromChequeNo") + 1)
                Case "TXTMICRNO"
                    msg = FnCheckMICR()
            End Select
            If msg <> "" Then Return FnFail(msg)
            Return FnReply(True)
        End Function
#End Region

#Region "The cheques"
        ''' <summary>
        ''' The series from the from/to cheque numbers: the amount on each, monthly dates from the first cheque date,
        ''' the banks of the bank grid in turn (or the bank entered).
        ''' </summary>
        Private Function FnIssue() As DataTable
            Dim dt = FnChequeTable()
            Dim banks As New List(Of String())
            Dim bankDs = FnGridRows("BankDetails")
            If bankDs.Tables.Count > 0 Then
                For Each r As DataRow In bankDs.Tables(0).Rows
                    banks.Add({CStr(r("BankName")), CStr(r("DraweeBranch"))})
                Next
            End If
            ' With no bank grid rows, the bank and branch entered on the header go on every
            ' cheque.
            If banks.Count = 0 Then banks.Add({FnVal("SAM_tPDC", "BankName"), FnVal("SAM_tPDC", "DraweeBranch")})
            Dim first = CLng(FnNum("TBLCONTROL", "FromChequeNo")), last = CLng(FnNum("TBLCONTROL", "ToChequeNo"))
            ' A cheque date that does not parse in Global_asax.DateFormat leaves every cheque date
            ' blank instead of failing the issue.
            Dim firstDt As Date, hasDt = Date.TryParseExact(FnVal("SAM_tPDC", "ChequeDt"), Global_asax.DateFormat, Nothing, Globalization.DateTimeStyles.None, firstDt)
            For n = first To last
                ' Banks are assigned round-robin by offset: with two banks, cheques 1001, 1003 and
                ' so on get the first and 1002, 1004 the second; the same offset sets the month,
                ' so the third cheque is dated two months after the first.
                Dim i = CInt(n - first), bank = banks(i Mod banks.Count)
                ' Amount, cheque type and status are copied unchanged from the header onto each
                ' cheque.
                dt.Rows.Add(CStr(n), If(hasDt, Format(firstDt.AddMonths(i), Global_asax.DateFormat), ""), FnNum("SAM_tPDC", "Amount"),
                            bank(0), bank(1), FnVal("SAM_tPDC", "ChequeType"), FnVal("SAM_tPDC", "ChequeStatus"))
            Next
            Return dt
        End Function

        Private Shared Function FnChequeTable() As DataTable
            ' The table is named ROW and FnSetCheques puts it in a dataset named ROWS, so GetXml
            ' yields ROWS/ROW elements for the grid.
            Dim dt As New DataTable("ROW")
            For Each c In ChequeColumns
                dt.Columns.Add(c)
            Next
            Return dt
        End Function

        ''' <summary>The cheques of the Details grid; issued from the range when the grid is empty.</summary>
        Private Function FnCheques() As DataTable
            Dim ds = FnGridRows("Details")
            ' With no Details grid the series is rebuilt from the range, so a save without a prior
            ' N fetch still has cheques to store.
            If ds.Tables.Count = 0 Then Return FnIssue()
            Dim dt = FnChequeTable()
            For Each r As DataRow In ds.Tables(0).Rows
                ' Grid rows are copied by column name, and any column the grid lacks becomes an
                ' empty string.
                dt.Rows.Add(ChequeColumns.Select(Function(c) If(r.Table.Columns.Contains(c), r(c), "")).ToArray())
            Next
            Return dt
        End Function

        ''' <summary>The cheques into the Details grid, with the range, the last cheque's date and the total.</summary>
        Private Sub FnSetCheques(Cheques As DataTable)
            Dim ds As New DataSet("ROWS")
            ds.Tables.Add(Cheques)
            Dim ctl = FnRow("TBLCONTROL")
            ' An empty series clears the grid XML instead of sending an empty dataset.
            ctl("Details_GrdXml") = If(Cheques.Rows.Count = 0, "", ds.GetXml())
            ctl("Details_GridRecCnt") = Cheques.Rows.Count
            ' Val reads non-numeric amount text as 0, so the total is still computed when an
            ' amount is not a number.
            ctl("TotalChequeAmount") = Cheques.Rows.Cast(Of DataRow).Sum(Function(r) Val(r("PDC_Amount")))
            ' With no cheques, the range and the last cheque date keep their earlier values.
            If Cheques.Rows.Count = 0 Then Return
            ' The range comes from the first and last rows, not from the smallest and largest
            ' numbers, so it follows the grid's order.
            ctl("FromChequeNo") = Val(Cheques.Rows(0)("PDC_Chequeno"))
            ctl("ToChequeNo") = Val(Cheques.Rows(Cheques.Rows.Count - 1)("PDC_Chequeno"))
            ' ChequeToDt takes the last row's date, so for a twelve-cheque series it is the
            ' twelfth cheque's date.
            FnRow("SAM_tPDC")("ChequeToDt") = Cheques.Rows(Cheques.Rows.Count - 1)("PDC_ChqDt")
        End Sub

        ''' <summary>C: the cheques stored unauthorised (U), one row each; F: as a draft. The other letters as every screen.</summary>
        Public Overrides Function FnSetToDB(Xml As String, Optional blnAllowOverride As Object = False, Optional Extra As Object = Nothing) As String()
            FnLoad(Xml)
            Dim tag = FnEnt("evOprtnTag")
            ' The last letter of the tag picks the action: C commits and F saves a draft; any
            ' other ending goes to the base class unchanged.
            If Right(tag, 1) <> "C" AndAlso Right(tag, 1) <> "F" Then Return MyBase.FnSetToDB(Xml, blnAllowOverride, Extra)
            Dim statuses = FnStatuses()
            If Right(tag, 1) = "C" Then
                ' N with C fails when an authorised or unauthorised set already exists, and M with
                ' C needs an authorised set; drafts skip these checks and validation.
                If tag.StartsWith("N") AndAlso (statuses.Contains("A") OrElse statuses.Contains("U")) Then Return FnFail("Record already exists")
                If tag.StartsWith("M") AndAlso Not statuses.Contains("A") Then Return FnFail("Record does not exist")
                Dim msg = FnValidate()
                If msg <> "" Then Return FnFail(msg)
            End If
            Dim cheques = FnCheques()
            ' Cheque numbers are compared as strings, so "1001" and "01001" differ; the first
            ' repeated number found is reported and nothing is written.
            Dim repeated = cheques.Rows.Cast(Of DataRow).GroupBy(Function(r) CStr(r("PDC_Chequeno"))).FirstOrDefault(Function(g) g.Count() > 1)
            If repeated IsNot Nothing Then Return FnFail("Cheque number " & repeated.Key & " is repeated")
            Dim status = If(Right(tag, 1) = "C", "U", "F")
            ' A commit deletes all non-authorised rows of the account, drafts included, and keeps
            ' the authorised set; a draft deletes only earlier drafts. The cheques are then
            ' inserted again in full.
            Db.Exec("DELETE FROM SAM_tPDC WHERE BrID = @p0 AND PrdID = @p1 AND AcctID = @p2 AND " & If(status = "U", "RecStatus <> 'A'", "RecStatus = 'F'"), FnKeys())
            Dim n = 0
            For Each r As DataRow In cheques.Rows
                ' SlNo numbers the cheques 1, 2, 3 in table order, and FnAfterFetch reads them
                ' back sorted by it.
                n += 1
                ' The receipt date and reference, ChequeToDt, total and bank flags come from the
                ' header and are repeated on each cheque row.
                Db.Exec("INSERT INTO SAM_tPDC (BrID, PrdID, AcctID, ChequeNo, SlNo, ChequeDt, Amount, BankName, DraweeBranch, ChequeType, ChequeStatus, " &
                        "PDCReceiptDt, PDCReceiptRefNo, ChequeToDt, TotalPDCChequeAmount, Multi_Bank, No_Bank, RecStatus, ModifiedBy, ModifiedDate) " &
                        "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18, @p19)",
                        FnKeys(r("PDC_Chequeno"), n, r("PDC_ChqDt"), Val(r("PDC_Amount")), r("PDC_BnkName"), r("PDC_DraweeBranch"), r("PDC_ChequeType"), r("PDC_ChequeStatus"),
                               FnVal("SAM_tPDC", "PDCReceiptDt"), FnVal("SAM_tPDC", "PDCReceiptRefNo"), FnVal("SAM_tPDC", "ChequeToDt"), FnNum("TBLCONTROL", "TotalPDCChequeAmount"),
                               FnVal("TBLCONTROL", "Multi_Bank"), FnVal("TBLCONTROL", "No_Bank"), status, FnEnt("evUsrId"), Format(Now, Global_asax.DateFormat & " HH:mm:ss")))
            Next
            FnSetCheques(cheques)
            ' The modified flag is Y when an authorised set already exists, so the saved rows
            ' change it, and N when they form a new set.
            If status = "U" Then FnSetEnt("evRecModifiedStatus", If(statuses.Contains("A"), "Y", "N"))
            Return FnDone(status, If(status = "U", n & " cheques saved and waiting for authorisation", "Record saved as draft"))
        End Function

        ''' <summary>After a fetch: the first cheque stands for the record; the grid, range and total come from all of them.</summary>
        Protected Overrides Sub FnAfterFetch()
            ' Only rows with the fetched record status are read, in SlNo order, so the grid comes
            ' back in the order it was saved.
            Dim rows = Db.Table("SELECT * FROM SAM_tPDC WHERE BrID = @p0 AND PrdID = @p1 AND AcctID = @p2 AND RecStatus = @p3 ORDER BY SlNo", FnKeys(FnEnt("evRecStatus")))
            Dim cheques = FnChequeTable()
            For Each r As DataRow In rows.Rows
                cheques.Rows.Add(r("ChequeNo"), r("ChequeDt"), r("Amount"), r("BankName"), r("DraweeBranch"), r("ChequeType"), r("ChequeStatus"))
            Next
            ' The first cheque's values fill the screen's single-cheque and control fields.
            Dim first = rows.Rows(0), pdc = FnRow("SAM_tPDC"), ctl = FnRow("TBLCONTROL")
            For Each c In {"ChequeNo", "ChequeDt", "Amount", "BankName", "DraweeBranch", "ChequeType", "ChequeStatus"}
                pdc(c) = first(c)
            Next
            For Each c In {"TotalPDCChequeAmount", "Multi_Bank", "No_Bank"}
                ctl(c) = first(c)
            Next
            FnSetCheques(cheques)
            ' The member name and EMI are refreshed from the loan schedule after the cheques are
            ' loaded.
            FnCheckAcct()
        End Sub
#End Region
    End Class
End Namespace
