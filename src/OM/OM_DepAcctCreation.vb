Imports System.Globalization
Imports System.Xml
Imports WELNONO

Namespace Global.OM_DEPOSITS.DEPOSITS_OM
    ''' <summary>
    ''' Deposit account opening: the account DEP_tDepAcctMst by branch, product and account id (a new id is given out on N),
    ''' its applicant's guardian (DEP_tAcctGuardLnk), its chosen charges (Dep_tAcctCharges) and the nominee grid, whose rows
    ''' are stored as the nominee's details (DEP_tApplntNomneeDetl), its relation to the account (DEP_tAcctNominLnk) and the
    ''' nominee's guardian (DEP_tNominGuardnLnk). The fixed-deposit rules sit in their own region; the recurring and savings
    ''' screens add theirs beside it.
    ''' </summary>
    Public Class OM_DepAcctCreation
        Inherits OMBase

        Protected Const Mst As String = "DEP_tDepAcctMst"
        Private Shared ReadOnly NomineeColumns As String() = {"Nomin_BrID", "NominID", "Title_DEP_tApplntNomneeDetl", "Initial_DEP_tApplntNomneeDetl",
            "ApplnLName", "IsMinor", "DOB_DEP_tApplntNomneeDetl", "NominReln", "GuardBr_ID", "GuardID_DEP_tNominGuardnLnk", "RelnID"}

        Protected Overrides ReadOnly Property StoredTables As String()
            Get
                Return {Mst, "DEP_tAcctGuardLnk", "Dep_tAcctCharges"}
            End Get
        End Property

        Protected Overrides ReadOnly Property KeyColumns As String()
            Get
                Return {"BrID", "PrdID", "AcctID"}
            End Get
        End Property

        Protected Overrides ReadOnly Property GridTables As String(,)
            Get
                Return {{"NominDtls", "DEP_tAcctNominLnk"}, {"NominDtls", "DEP_tNominGuardnLnk"}, {"NominDtls", "DEP_tApplntNomneeDetl"}}
            End Get
        End Property

        Protected Overrides Function FnGridColumns(Grid As String) As String()
            Return NomineeColumns
        End Function

        Public Overrides Function FnInitPage(Xml As String, Optional blnAllowOverride As Object = Nothing) As String()
            FnLoad(Xml)
            If FnRow("TBLCONTROL").Table.Columns.Contains("BusnsDate") Then FnRow("TBLCONTROL")("BusnsDate") = FnEnt("evBusnsDt")
            Return FnReply(True)
        End Function

#Region "Account (every account type)"
        Private KeptOnNew As New Dictionary(Of String, Object)

        ''' <summary>N: the branch and product must exist; a blank account id gets the next number of the branch and product.</summary>
        Protected Overrides Function FnCheckNew() As String
            Dim br = FnVal(Mst, "BrID"), prd = FnVal(Mst, "PrdID")
            If FnBranchName(br) = "" Then Return "Branch does not exist"
            If FnProductName(prd) = "" Then Return "Product does not exist"
            If FnVal(Mst, "AcctID") = "" Then
                FnRow(Mst)("AcctID") = CStr(Db.Scalar("SELECT COALESCE(MAX(CAST(AcctID AS integer)), 0) + 1 FROM DEP_tDepAcctMst WHERE BrID = @p0 AND PrdID = @p1 AND AcctID ~ '^[0-9]+$'", br, prd))
            End If
            For Each c In {"CBOINTTYPE", "CBOACTION"}
                If FnRow(Mst).Table.Columns.Contains(c) Then KeptOnNew(c) = FnRow(Mst)(c)
            Next
            Return MyBase.FnCheckNew()
        End Function

        ''' <summary>After N the new record starts with the names of its keys, the business date and the branch currency.</summary>
        Public Overrides Function FnFetchFrmDB(Xml As String, Optional blnAllowOverride As Object = Nothing) As String()
            Dim r = MyBase.FnFetchFrmDB(Xml)
            If r(0) <> "-1" OrElse FnEnt("evOprtnTag") <> "N" Then Return r
            Dim row = FnRow(Mst)
            For Each kv In KeptOnNew
                row(kv.Key) = kv.Value
            Next
            row("DBrID") = FnBranchName(FnVal(Mst, "BrID"))
            If Not FnIsSB() Then row("DPrdID") = FnProductName(FnVal(Mst, "PrdID"))
            row("AcctBrID") = FnVal(Mst, "BrID")
            row("DAcctBrID") = row("DBrID")
            row("DepDt") = FnEnt("evBusnsDt")
            If Not FnIsSB() Then row("DepEffDt") = FnEnt("evBusnsDt")
            row("AcctCyID") = FnEnt("evBrCyId")
            FnRow("TBLCONTROL")("BusnsDate") = FnEnt("evBusnsDt")
            Return FnReply(True)
        End Function

        ''' <summary>C and F also keep the addresses, the rate and the interest parameters the page holds in TBLCONTROL; R keeps the reject remarks.</summary>
        Public Overrides Function FnSetToDB(Xml As String, Optional blnAllowOverride As Object = False, Optional Extra As Object = Nothing) As String()
            Dim r = MyBase.FnSetToDB(Xml, blnAllowOverride, Extra)
            Dim tag = FnEnt("evOprtnTag")
            If r(0) = "-1" AndAlso (tag.EndsWith("C") OrElse tag.EndsWith("F")) Then
                Db.Exec("UPDATE DEP_tDepAcctMst SET ApplnAddr = @p3, NomAddrs = @p4, ROI = @p5, Param = @p6 WHERE BrID = @p0 AND PrdID = @p1 AND AcctID = @p2 AND RecStatus = @p7",
                        FnVal(Mst, "BrID"), FnVal(Mst, "PrdID"), FnVal(Mst, "AcctID"), FnVal("TBLCONTROL", "ApplnAddr"), FnVal("TBLCONTROL", "NomAddrs"),
                        FnVal("TBLCONTROL", "ROI"), FnVal("TBLCONTROL", "param"), If(tag.EndsWith("C"), "U", "F"))
            End If
            If r(0) = "-1" AndAlso tag = "R" Then
                Db.Exec("UPDATE DEP_tDepAcctMst SET MULRejRemarks = @p3 WHERE BrID = @p0 AND PrdID = @p1 AND AcctID = @p2 AND RecStatus = 'R'",
                        FnVal(Mst, "BrID"), FnVal(Mst, "PrdID"), FnVal(Mst, "AcctID"), FnVal(Mst, "MULRejRemarks"))
            End If
            Return r
        End Function

        ''' <summary>A record read back: its TBLCONTROL values and its nominee rows joined from their three tables.</summary>
        Protected Overrides Sub FnAfterFetch()
            Dim keys As Object() = {FnVal(Mst, "BrID"), FnVal(Mst, "PrdID"), FnVal(Mst, "AcctID"), FnEnt("evRecStatus")}
            Dim where = " WHERE BrID = @p0 AND PrdID = @p1 AND AcctID = @p2 AND RecStatus = @p3"
            Dim ctl = FnRow("TBLCONTROL")
            Dim h = Db.Table("SELECT ApplnAddr, NomAddrs, ROI, Param FROM DEP_tDepAcctMst" & where, keys).Rows(0)
            ctl("ApplnAddr") = h("ApplnAddr") : ctl("NomAddrs") = h("NomAddrs") : ctl("ROI") = h("ROI") : ctl("param") = h("Param")
            Dim cus = FnCustomer(FnVal(Mst, "CusID")), guard = FnCustomer(FnVal("DEP_tAcctGuardLnk", "GuardID_DEP_tAcctGuardLnk"))
            FnRow("CUS_tCusMst")("DOB_CUS_tCusMst") = If(cus Is Nothing, "", cus("DOB"))
            FnRow("CUS_tCusMst")("PanNo") = If(cus Is Nothing, "", cus("PANNo"))
            FnRow("CUS_tCusMst")("MemLName") = If(guard Is Nothing, "", guard("CusName"))
            Dim rows = Db.Table("SELECT n.*, l.NominReln, g.GuardBr_ID, g.GuardID_DEP_tNominGuardnLnk, g.RelnID FROM DEP_tApplntNomneeDetl n " &
                                "LEFT JOIN DEP_tAcctNominLnk l USING (BrID, PrdID, AcctID, RecStatus, SlNo) " &
                                "LEFT JOIN DEP_tNominGuardnLnk g USING (BrID, PrdID, AcctID, RecStatus, SlNo)" & where & " ORDER BY SlNo", keys)
            Dim doc As New XmlDocument
            Dim root = doc.AppendChild(doc.CreateElement("ROWS"))
            For Each r As DataRow In rows.Rows
                Dim row = root.AppendChild(doc.CreateElement("ROW"))
                For Each c In NomineeColumns
                    row.AppendChild(doc.CreateElement(c)).InnerText = If(IsDBNull(r(c)), "", CStr(r(c)))
                Next
            Next
            ctl("NominDtls_GrdXml") = If(rows.Rows.Count = 0, "", doc.OuterXml)
        End Sub

        Protected Overrides Function FnValidate() As String
            If FnCustomer(FnVal(Mst, "CusID")) Is Nothing Then Return "Customer does not exist"
            Return If(FnIsSB(), FnSBValidate(), If(FnRDEntry(), FnRDValidate(), FnFDValidate()))
        End Function

        ''' <summary>Currencies from the currency master, the charges from the product charges, the rest from the list items.</summary>
        Public Overrides Function FnRtnListItem(Purpose As String, Xml As String) As String
            Select Case UCase(Purpose)
                Case "CURRID"
                    Return MyBase.FnRtnListItem("CY", Xml)
                Case "PCHRGE"
                    FnLoad(Xml) ' the account's product, when the request carries one
                    Return FnListXml(Db.Table("SELECT DISTINCT ChrgID AS ItemText, ChrgID AS ItemValue FROM SAM_tPrdChrgHdr WHERE RecStatus = 'A' AND (@p0 = '' OR PrdID = @p0) ORDER BY 1", FnVal(Mst, "PrdID")))
            End Select
            Return MyBase.FnRtnListItem(Purpose, Xml)
        End Function

        Public Overrides Function FnCallFrmUIEvent(Xml As String, CtlName As String, EventName As String, Optional blnAllowOverride As Object = Nothing) As String()
            FnLoad(Xml)
            ' The View page (no interest type on it) shows the stored rate and interest parameters as they are.
            Dim sb = If(FnIsSB(), FnSBUIEvent(CtlName), Nothing)
            If sb IsNot Nothing Then Return sb
            If Not FnIsSB() AndAlso Not FnRow(Mst).Table.Columns.Contains("CBOINTTYPE") AndAlso Not FnRDEntry() Then Return FnReply(True)
            Dim rd = FnRDEvent(CtlName) : If rd IsNot Nothing Then Return rd
            Select Case UCase(CtlName)
                Case "TXTCUSID"
                    Dim cus = FnCustomer(FnVal(Mst, "CusID"))
                    If cus Is Nothing Then Return FnFail("Customer does not exist")
                    Dim row = FnRow(Mst)
                    If Not FnIsSB() AndAlso row.Table.Columns.Contains("DCusID") Then row("DCusID") = cus("CusName")
                    row("ApplntLName") = Trim(cus("Title") & " " & cus("CusName"))
                    FnRow("CUS_tCusMst")("DOB_CUS_tCusMst") = cus("DOB")
                    FnRow("CUS_tCusMst")("PanNo") = cus("PANNo")
                    If FnVal(Mst, "AcctLvlAddr") <> "Y" Then FnRow("TBLCONTROL")("ApplnAddr") = FnAddressXml(CStr(cus("Address")))
                    Dim minor = If(FnAge(CStr(cus("DOB"))) < 18, "Y", "N")
                    For Each c In {"TXTGuardBrID", "TXTGuardID_DEP_tAcctGuardLnk", "TXTGuardnReln"}
                        FnAddTask(c, minor, "Y", "N", If(minor = "Y", "N", "Y"))
                    Next
                Case "TXTGUARDID_DEP_TACCTGUARDLNK"
                    Dim cus = FnCustomer(FnVal("DEP_tAcctGuardLnk", "GuardID_DEP_tAcctGuardLnk"))
                    If cus Is Nothing Then Return FnFail("Guardian does not exist")
                    FnRow("CUS_tCusMst")("MemLName") = cus("CusName")
                    If FnVal("DEP_tAcctGuardLnk", "GuardBrID") = "" Then FnRow("DEP_tAcctGuardLnk")("GuardBrID") = FnVal(Mst, "BrID")
                    FnRow("DEP_tAcctGuardLnk")("DGuardBrID") = FnBranchName(FnVal("DEP_tAcctGuardLnk", "GuardBrID"))
                Case "TXTNOMINID"
                    ' A nominee who is a customer is filled from the customer master; any other is typed in.
                    Dim cus = FnCustomer(FnVal("DEP_tApplntNomneeDetl", "NominID"))
                    FnRow("TBLCONTROL")("IfExists") = If(cus Is Nothing, "N", "Y")
                    If cus IsNot Nothing Then
                        Dim n = FnRow("DEP_tApplntNomneeDetl")
                        n("Nomin_BrID") = FnVal(Mst, "BrID")
                        n("DNomin_BrID") = FnBranchName(FnVal(Mst, "BrID"))
                        n("Title_DEP_tApplntNomneeDetl") = cus("Title")
                        n("ApplnLName") = cus("CusName")
                        n("DOB_DEP_tApplntNomneeDetl") = cus("DOB")
                        n("IsMinor") = If(FnAge(CStr(cus("DOB"))) < 18, "Y", "N")
                        FnRow("TBLCONTROL")("NomAddrs") = FnAddressXml(CStr(cus("Address")))
                    End If
                Case "CHKACCTLVLADDR"
                    ' Unchecked, the account takes the customer's address; checked, the address entered for the account stays.
                    Dim cus = FnCustomer(FnVal(Mst, "CusID"))
                    If FnVal(Mst, "AcctLvlAddr") <> "Y" AndAlso cus IsNot Nothing Then FnRow("TBLCONTROL")("ApplnAddr") = FnAddressXml(CStr(cus("Address")))
                Case "BTNRATEOFINT"
                    Dim msg = FnRateOfInterest()
                    If msg <> "" Then Return FnFail(msg)
                Case "BTNMATURITYAMT"
                    Dim msg = FnRateOfInterest()
                    If msg = "" Then msg = FnFDMaturity()
                    If msg <> "" Then Return FnFail(msg)
                Case "BTNINTPARAM"
                    Dim msg = FnRateOfInterest()
                    If msg = "" Then msg = FnFDInterestParams()
                    If msg <> "" Then Return FnFail(msg)
            End Select
            Return FnReply(True)
        End Function

        Protected Shared Function FnBranchName(BrID As String) As String
            Return CStr(If(Db.Scalar("SELECT BrName FROM SAM_tBranch WHERE BrId = @p0", BrID), ""))
        End Function

        ''' <summary>The authorised product's name, "" when there is none.</summary>
        Protected Shared Function FnProductName(PrdID As String) As String
            Return CStr(If(Db.Scalar("SELECT PrdName FROM SAM_tProductMst WHERE CAST(PrdID AS text) = @p0 AND RecStatus = 'A'", PrdID), ""))
        End Function

        Protected Shared Function FnCustomer(CusID As String) As DataRow
            Dim dt = Db.Table("SELECT * FROM CUS_tCusMst WHERE CusID = @p0", CusID)
            Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
        End Function

        ''' <summary>The address XML of the address dialog (/Includes/UL_Address.aspx); a customer's address is its first line.</summary>
        Protected Shared Function FnAddressXml(Line1 As String) As String
            Dim doc As New XmlDocument
            Dim row = doc.AppendChild(doc.CreateElement("ADDRESS")).AppendChild(doc.CreateElement("ROW"))
            For Each f In {"Addr1", "Addr2", "City", "PinCode"}
                row.AppendChild(doc.CreateElement(f)).InnerText = If(f = "Addr1", Line1, "")
            Next
            Return doc.OuterXml
        End Function

        Protected Shared Function FnDate(Text As String, ByRef Value As Date) As Boolean
            Return Date.TryParseExact(Trim(Text), Global_asax.DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, Value)
        End Function

        Protected Shared Function FnDateText(Value As Date) As String
            Return Value.ToString(Global_asax.DateFormat, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Whole years from a date of birth to the business date; 99 when the birth date is unknown.</summary>
        Protected Function FnAge(DOB As String) As Integer
            Dim born, today As Date
            If Not FnDate(DOB, born) Then Return 99
            If Not FnDate(FnEnt("evBusnsDt"), today) Then today = Now.Date
            Dim age = today.Year - born.Year
            Return If(today < born.AddYears(age), age - 1, age)
        End Function

        ''' <summary>
        ''' TBLCONTROL.ROI: from the authorised rates of the product interest-rate screen (SAM_tPrdIRHdr / SAM_tPrdIRDetl) for the
        ''' product and currency with the latest effective date on or before the deposit's, the first slab line whose period
        ''' (in the header's unit: D days, M months, Y years) and amount bounds hold the deposit, plus or minus the interest
        ''' deviation. "" or the message.
        ''' </summary>
        Protected Function FnRateOfInterest() As String
            Dim effDt As Date
            If Not FnDate(FnVal(Mst, "DepEffDt"), effDt) Then Return "Enter the effective date as " & Global_asax.DateFormat
            Dim amt = FnNum(Mst, "DepAmt"), months = FnNum(Mst, "PerdMnth") + FnNum(Mst, "PerdDays") / 30
            If amt <= 0 OrElse months <= 0 Then Return "Enter the deposit amount and period"
            Dim roi = Db.Scalar("SELECT d.ROI FROM SAM_tPrdIRHdr h JOIN SAM_tPrdIRDetl d ON d.PrdID = h.PrdID AND d.CyID = h.CyID AND d.IRType = h.IRType " &
                "AND d.EffDate = h.EffDate AND d.RecStatus = h.RecStatus WHERE h.RecStatus = 'A' AND h.PrdID = @p0 AND h.CyID = @p1 " &
                "AND to_date(h.EffDate, 'DD/MM/YYYY') <= @p2 AND (CASE h.DurSlabType WHEN 'D' THEN @p3 * 30 WHEN 'Y' THEN @p3 / 12 ELSE @p3 END) BETWEEN d.DurFrom AND d.DurTo " &
                "AND @p4 BETWEEN COALESCE(d.AmtFrom, 0) AND COALESCE(d.AmtTo, @p4) ORDER BY to_date(h.EffDate, 'DD/MM/YYYY') DESC, d.SlNo LIMIT 1",
                FnNum(Mst, "PrdID"), FnVal(Mst, "AcctCyID"), effDt, months, amt)
            If roi Is Nothing Then Return "Interest rate is not defined for this product, currency, amount and period"
            Dim rate = CDbl(roi)
            Select Case FnVal(Mst, "IntDev")
                Case "I" : rate += FnNum(Mst, "IntDevPerc")
                Case "D" : rate -= FnNum(Mst, "IntDevPerc")
            End Select
            FnRow("TBLCONTROL")("ROI") = Math.Round(rate, 4).ToString(CultureInfo.InvariantCulture)
            FnRow("TBLCONTROL")("RateofInt") = FnRow("TBLCONTROL")("ROI")
            Return ""
        End Function

        Protected Shared Function FnToNum(Value As Object) As Double
            Dim d As Double
            If IsDBNull(Value) Then Return 0
            Return If(Double.TryParse(Trim(CStr(Value)), NumberStyles.Float, CultureInfo.InvariantCulture, d), d, 0)
        End Function
#End Region

#Region "Fixed deposit"
        ''' <summary>The interest frequency (DEPFRQ) as interest periods a year; 0 for interest on maturity.</summary>
        Private Function FnFDPeriodsAYear() As Integer
            Select Case FnVal(Mst, "CBOINTTYPE")
                Case "M" : Return 12
                Case "Q" : Return 4
                Case "H" : Return 2
                Case "Y" : Return 1
                Case Else : Return 0
            End Select
        End Function

        ''' <summary>
        ''' MatDt = effective date + months + days. MatAmt: reinvested (DEPACT R) interest compounds at the interest frequency,
        ''' P (1 + r / 100n)^(n t); interest on maturity is simple, P (1 + r t / 100); paid-out interest (P) leaves P. t in years: months / 12 + days / 365.
        ''' </summary>
        Protected Function FnFDMaturity() As String
            If FnVal(Mst, "CBOINTTYPE") = "" OrElse FnVal(Mst, "CBOACTION") = "" Then Return "Select the interest type and the deposit action"
            Dim effDt As Date
            FnDate(FnVal(Mst, "DepEffDt"), effDt)
            Dim matDt = effDt.AddMonths(CInt(FnNum(Mst, "PerdMnth"))).AddDays(CInt(FnNum(Mst, "PerdDays")))
            Dim p = FnNum(Mst, "DepAmt"), r = FnToNum(FnVal("TBLCONTROL", "ROI")), t = FnNum(Mst, "PerdMnth") / 12 + FnNum(Mst, "PerdDays") / 365, n = FnFDPeriodsAYear()
            Dim amt As Double
            If FnVal(Mst, "CBOACTION") = "P" Then
                amt = p
            ElseIf n = 0 Then
                amt = p * (1 + r * t / 100)
            Else
                amt = p * Math.Pow(1 + r / (100 * n), n * t)
            End If
            FnRow(Mst)("MatDt") = FnDateText(matDt)
            FnRow(Mst)("MatAmt") = Math.Round(amt, 2).ToString("0.00", CultureInfo.InvariantCulture)
            FnRow("TBLCONTROL")("MaturityAmt") = FnRow(Mst)("MatAmt")
            Return ""
        End Function

        ''' <summary>TBLCONTROL.param: the interest payments, as attributes of PARAM/ROW (the page turns them into elements).</summary>
        Protected Function FnFDInterestParams() As String
            Dim msg = FnFDMaturity()
            If msg <> "" Then Return msg
            Dim n = FnFDPeriodsAYear(), p = FnNum(Mst, "DepAmt"), r = FnToNum(FnVal("TBLCONTROL", "ROI"))
            Dim payments = If(n = 0, 1, Math.Max(1, CInt(Math.Floor((FnNum(Mst, "PerdMnth") * n) / 12))))
            Dim intAmt = If(FnVal(Mst, "CBOACTION") = "P" AndAlso n > 0, p * r / (100 * n), FnToNum(FnVal(Mst, "MatAmt")) - p)
            Dim effDt As Date
            FnDate(FnVal(Mst, "DepEffDt"), effDt)
            Dim doc As New XmlDocument
            Dim row = CType(doc.AppendChild(doc.CreateElement("PARAM")).AppendChild(doc.CreateElement("ROW")), XmlElement)
            row.SetAttribute("IntType", FnVal(Mst, "CBOINTTYPE"))
            row.SetAttribute("Action", FnVal(Mst, "CBOACTION"))
            row.SetAttribute("ROI", FnVal("TBLCONTROL", "ROI"))
            row.SetAttribute("Payments", CStr(If(FnVal(Mst, "CBOACTION") = "P", payments, 1)))
            row.SetAttribute("IntAmt", Math.Round(intAmt, 2).ToString("0.00", CultureInfo.InvariantCulture))
            row.SetAttribute("FirstIntDt", If(FnVal(Mst, "CBOACTION") = "P" AndAlso n > 0, FnDateText(effDt.AddMonths(12 \ n)), FnVal(Mst, "MatDt")))
            FnRow("TBLCONTROL")("param") = doc.OuterXml
            FnRow("TBLCONTROL")("intparam") = doc.OuterXml
            Return ""
        End Function

        ''' <summary>A fixed deposit is confirmed with an amount, a period and its maturity worked out.</summary>
        Protected Function FnFDValidate() As String
            If FnNum(Mst, "DepAmt") <= 0 OrElse FnNum(Mst, "PerdMnth") + FnNum(Mst, "PerdDays") <= 0 Then Return "Enter the deposit amount and period"
            If FnVal(Mst, "MatDt") = "" OrElse FnVal(Mst, "MatAmt") = "" Then Return "Calculate the maturity amount"
            Return ""
        End Function
#End Region
    End Class
End Namespace
