Imports System.Globalization
Imports System.Xml
Imports WELNONO

Namespace Global.OM_DEPOSITS.DEPOSITS_OM
    ''' <summary>
    ''' Savings account opening (UL_SBInstCreation_*): no amount, period or maturity; the account keeps its settlement
    ''' purpose, statement, statement delivery mode and minimum-balance waiver in DEP_tDepAcctMst with the other account
    ''' fields, and its rate is the product's savings rate.
    ''' </summary>
    Partial Public Class OM_DepAcctCreation

        ''' <summary>A savings account's dataset (Add or View page) carries the minimum-balance waiver.</summary>
        Protected Function FnIsSB() As Boolean
            Return FnRow(Mst).Table.Columns.Contains("MinBalnWaiver")
        End Function

        ''' <summary>A savings account has no maturity to check.</summary>
        Protected Function FnSBValidate() As String
            Return ""
        End Function

        ''' <summary>
        ''' The savings rules of the page events: the rate buttons answer here (on the View page, which has no bank
        ''' details, the stored rate and parameters stay as they are); Nothing lets the account rules take the event.
        ''' </summary>
        Protected Function FnSBUIEvent(CtlName As String) As String()
            Select Case UCase(CtlName)
                Case "BTNRATEOFINT", "BTNINTPARAM"
                    If Not FnRow(Mst).Table.Columns.Contains("IFSCCode") Then Return FnReply(True)
                    Dim msg = FnSBRateOfInterest()
                    If msg <> "" Then Return FnFail(msg)
                    If UCase(CtlName) = "BTNINTPARAM" Then FnSBInterestParams()
                    Return FnReply(True)
            End Select
            If Not FnRow(Mst).Table.Columns.Contains("IFSCCode") Then Return FnReply(True)
            Return Nothing
        End Function

        ''' <summary>
        ''' TBLCONTROL.ROI: from the authorised rates of the product interest-rate screen for the product and currency
        ''' with the latest effective date on or before the opening date, the first slab line (a new account has no
        ''' balance yet), plus or minus the interest deviation. "" or the message.
        ''' </summary>
        Protected Function FnSBRateOfInterest() As String
            Dim openDt As Date
            If Not FnDate(FnVal(Mst, "DepDt"), openDt) Then Return "Enter the opening date as " & Global_asax.DateFormat
            Dim roi = Db.Scalar("SELECT d.ROI FROM SAM_tPrdIRHdr h JOIN SAM_tPrdIRDetl d ON d.PrdID = h.PrdID AND d.CyID = h.CyID AND d.IRType = h.IRType " &
                "AND d.EffDate = h.EffDate AND d.RecStatus = h.RecStatus WHERE h.RecStatus = 'A' AND h.PrdID = @p0 AND h.CyID = @p1 " &
                "AND to_date(h.EffDate, 'DD/MM/YYYY') <= @p2 ORDER BY to_date(h.EffDate, 'DD/MM/YYYY') DESC, d.SlNo LIMIT 1",
                FnNum(Mst, "PrdID"), FnVal(Mst, "AcctCyID"), openDt)
            If roi Is Nothing Then Return "Interest rate is not defined for this product and currency"
            Dim rate = CDbl(roi)
            Select Case FnVal(Mst, "IntDev")
                Case "I" : rate += FnNum(Mst, "IntDevPerc")
                Case "D" : rate -= FnNum(Mst, "IntDevPerc")
            End Select
            FnRow("TBLCONTROL")("ROI") = Math.Round(rate, 4).ToString(CultureInfo.InvariantCulture)
            FnRow("TBLCONTROL")("RateofInt") = FnRow("TBLCONTROL")("ROI")
            Return ""
        End Function

        ''' <summary>TBLCONTROL.param: the rate and the date interest runs from, as attributes of PARAM/ROW (the page turns them into elements).</summary>
        Protected Sub FnSBInterestParams()
            Dim doc As New XmlDocument
            Dim row = CType(doc.AppendChild(doc.CreateElement("PARAM")).AppendChild(doc.CreateElement("ROW")), XmlElement)
            row.SetAttribute("ROI", FnVal("TBLCONTROL", "ROI"))
            row.SetAttribute("FromDt", FnVal(Mst, "DepDt"))
            FnRow("TBLCONTROL")("param") = doc.OuterXml
            FnRow("TBLCONTROL")("intparam") = doc.OuterXml
        End Sub
    End Class
End Namespace
