Imports System.Globalization
Imports System.Xml

Namespace Global.OM_DEPOSITS.DEPOSITS_OM
    ''' <summary>
    ''' The recurring-deposit rules of deposit account opening (UL_RDInstCreation_Add): a monthly instalment InstallAmt paid
    ''' for PerdMnth months gives the deposit DepAmt, the maturity date and the maturity amount.
    ''' </summary>
    Partial Public Class OM_DepAcctCreation

#Region "Recurring deposit"
        ''' <summary>The recurring-deposit entry page: its account row has the instalment, and DAcctID, which the View page lacks.</summary>
        Protected Function FnRDEntry() As Boolean
            Dim cols = FnRow(Mst).Table.Columns
            Return cols.Contains("InstallAmt") AndAlso cols.Contains("DAcctID")
        End Function

        ''' <summary>
        ''' BTNRateofInt, BTNMaturityAmt and BTNintparam on the recurring-deposit entry page: the deposit first, the rate for it,
        ''' then the maturity (and the interest parameters). Nothing for other controls and pages.
        ''' </summary>
        Protected Function FnRDEvent(CtlName As String) As String()
            If Not FnRDEntry() Then Return Nothing
            Dim ctl = UCase(CtlName)
            If ctl <> "BTNRATEOFINT" AndAlso ctl <> "BTNMATURITYAMT" AndAlso ctl <> "BTNINTPARAM" Then Return Nothing
            Dim msg = FnRDDeposit()
            If msg = "" Then msg = FnRateOfInterest()
            If msg = "" AndAlso ctl <> "BTNRATEOFINT" Then msg = FnRDMaturity()
            If msg <> "" Then Return FnFail(msg)
            Return FnReply(True)
        End Function

        ''' <summary>DepAmt = the instalment times the months; "" or the message.</summary>
        Protected Function FnRDDeposit() As String
            Dim inst = FnNum(Mst, "InstallAmt"), months = CInt(Math.Floor(FnNum(Mst, "PerdMnth")))
            If inst <= 0 OrElse months <= 0 Then Return "Enter the instalment amount and the period in months"
            FnRow(Mst)("DepAmt") = (inst * months).ToString(CultureInfo.InvariantCulture)
            Return ""
        End Function

        ''' <summary>
        ''' MatDt = effective date + months. MatAmt: each monthly instalment R earns the rate r compounded quarterly for the
        ''' months it stays in, the first n months and the last one: the sum over k = 1..n of R (1 + r / 400)^(k / 3).
        ''' TBLCONTROL.param gets the figures as attributes of PARAM/ROW (the page turns them into elements).
        ''' </summary>
        Protected Function FnRDMaturity() As String
            Dim effDt As Date
            FnDate(FnVal(Mst, "DepEffDt"), effDt)
            Dim inst = FnNum(Mst, "InstallAmt"), n = CInt(Math.Floor(FnNum(Mst, "PerdMnth"))), r = FnToNum(FnVal("TBLCONTROL", "ROI"))
            Dim amt As Double = 0
            For k = 1 To n
                amt += inst * Math.Pow(1 + r / 400, k / 3)
            Next
            Dim matAmt = Math.Round(amt, 2).ToString("0.00", CultureInfo.InvariantCulture)
            FnRow(Mst)("MatDt") = FnDateText(effDt.AddMonths(n))
            FnRow(Mst)("MatAmt") = matAmt
            Dim doc As New XmlDocument
            Dim row = CType(doc.AppendChild(doc.CreateElement("PARAM")).AppendChild(doc.CreateElement("ROW")), XmlElement)
            row.SetAttribute("ROI", FnVal("TBLCONTROL", "ROI"))
            row.SetAttribute("Instalments", CStr(n))
            row.SetAttribute("DepAmt", FnVal(Mst, "DepAmt"))
            row.SetAttribute("IntAmt", Math.Round(amt - inst * n, 2).ToString("0.00", CultureInfo.InvariantCulture))
            row.SetAttribute("MatDt", FnVal(Mst, "MatDt"))
            FnRow("TBLCONTROL")("param") = doc.OuterXml
            FnRow("TBLCONTROL")("intparam") = doc.OuterXml
            Return ""
        End Function

        ''' <summary>A recurring deposit is confirmed with an instalment, a period and the maturity worked out for them.</summary>
        Protected Function FnRDValidate() As String
            Dim inst = FnNum(Mst, "InstallAmt"), months = Math.Floor(FnNum(Mst, "PerdMnth"))
            If inst <= 0 OrElse months <= 0 Then Return "Enter the instalment amount and the period in months"
            If FnVal(Mst, "MatDt") = "" OrElse FnVal(Mst, "MatAmt") = "" OrElse FnNum(Mst, "DepAmt") <> inst * months Then Return "Calculate the maturity amount"
            Return ""
        End Function
#End Region
    End Class
End Namespace
