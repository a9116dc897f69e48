Imports WELNONO

Namespace Global.OM_DEPOSITS.DEPOSITS_OM
    ''' <summary>
    ''' Deposit renewal: renews an authorised account of the FD screen (DEP_tDepAcctMst) named by branch, product and
    ''' the old account id (TBLCONTROL.OldAcctID). The page's DEP_tDepAcctMst table is the renewal's row of
    ''' DEP_tAcctRenewal, stored under branch, product and old account id with the page values it carries beside it
    ''' (Carried). The rate and the maturity are the FD screen's rules (FDRules), worked on the renewed amount: the
    ''' renewal amount plus the additional deposit.
    ''' </summary>
    Public Class OM_RenewalDetails
        Inherits OMBase

        Private Const Mst As String = "DEP_tDepAcctMst", Renewal As String = "DEP_tAcctRenewal"
        ''' <summary>The page's values kept in the renewal's row: {dataset table, column}.</summary>
        Private Shared ReadOnly Carried As String(,) = {{"TBLCONTROL", "OldAcctID"}, {"TBLCONTROL", "DOldAcctID"}, {"TBLCONTROL", "ROI"}, {"TBLCONTROL", "OldDepAmt"},
            {"TBLCONTROL", "intparameters"}, {"TBLCONTROL", "IsODReq"}, {"DEP_tAcctBaln", "TotIntDueTo"}}
        ''' <summary>Renewal column and the old account's column it starts from on N.</summary>
        Private Shared ReadOnly FromOld As String(,) = {{"DBrID", "DBrID"}, {"DPrdID", "DPrdID"}, {"AccType", "AccType"}, {"ApplntLName", "ApplntLName"},
            {"DOldAcctID", "ApplntLName"}, {"AcctCyID", "AcctCyID"}, {"PerdMnth", "PerdMnth"}, {"PerdDays", "PerdDays"}, {"PrdSplRateID", "PrdSplRateID"},
            {"IntDev", "IntDev"}, {"IntDevPerc", "IntDevPerc"}, {"CBOINTTYPE", "CBOINTTYPE"}, {"CBOACTION", "CBOACTION"}, {"CBOonMaturity", "onMaturity"},
            {"TXTIFSC", "IFSCCode"}, {"TXTIFSCAcctID", "IFSCAcctID"}, {"TXTBankName", "BankName"}, {"TXTBrName", "BrName"}, {"TXTMICR", "TXTMICR"},
            {"OldDepAmt", "DepAmt"}, {"DepAmt", "MatAmt"}}
        Private Old As DataRow

        Protected Overrides ReadOnly Property StoredTables As String()
            Get
                Return {Renewal}
            End Get
        End Property

        Protected Overrides ReadOnly Property KeyColumns As String()
            Get
                Return {"BrID", "PrdID", "OldAcctID"}
            End Get
        End Property

        ''' <summary>The message with the page's DEP_tDepAcctMst as the stored DEP_tAcctRenewal and its carried columns (ToStore), or back.</summary>
        Private Function FnMap(Xml As String, ToStore As Boolean) As String
            Dim ent() As Collection = Nothing, ds As DataSet = Nothing, err As String = Nothing
            objXmlMsg.FuncGetXMLString(Xml, ent, ds, err, "")
            Dim t = ds.Tables(If(ToStore, Mst, Renewal))
            If t Is Nothing Then Return Xml
            t.TableName = If(ToStore, Renewal, Mst)
            If t.Rows.Count = 0 Then t.Rows.Add(t.NewRow())
            For i = 0 To Carried.GetLength(0) - 1
                Dim other = ds.Tables(Carried(i, 0)), c = Carried(i, 1)
                If other Is Nothing Then Continue For
                If other.Rows.Count = 0 Then other.Rows.Add(other.NewRow())
                If ToStore Then
                    If Not t.Columns.Contains(c) Then t.Columns.Add(c, GetType(String))
                    t.Rows(0)(c) = other.Rows(0)(c)
                ElseIf t.Columns.Contains(c) Then
                    other.Rows(0)(c) = t.Rows(0)(c)
                    t.Columns.Remove(c)
                End If
            Next
            Return objXmlMsg.FuncSetXMLString(ent, ds, err)
        End Function

        ''' <summary>N: the account must be an authorised account of the FD screen, and not renewed yet.</summary>
        Protected Overrides Function FnCheckNew() As String
            Dim dt = Db.Table("SELECT * FROM DEP_tDepAcctMst WHERE BrID = @p0 AND PrdID = @p1 AND AcctID = @p2 AND RecStatus = 'A'",
                              FnVal(Renewal, "BrID"), FnVal(Renewal, "PrdID"), FnVal(Renewal, "OldAcctID"))
            If dt.Rows.Count = 0 Then Return "Account does not exist or is not authorised"
            Old = dt.Rows(0)
            Return MyBase.FnCheckNew()
        End Function

        ''' <summary>
        ''' After N the renewal starts from the old account: its holder, currency, period, rate choices and payout details;
        ''' the renewal amount is the old maturity amount, effective on the old maturity date; the new account id is the next
        ''' number of the branch and product.
        ''' </summary>
        Public Overrides Function FnFetchFrmDB(Xml As String, Optional blnAllowOverride As Object = Nothing) As String()
            Dim r = MyBase.FnFetchFrmDB(FnMap(Xml, True), blnAllowOverride)
            If r(0) = "-1" AndAlso FnEnt("evOprtnTag") = "N" Then
                Dim row = FnRow(Renewal)
                For i = 0 To FromOld.GetLength(0) - 1
                    row(FromOld(i, 0)) = If(IsDBNull(Old(FromOld(i, 1))), "", CStr(Old(FromOld(i, 1))))
                Next
                row("TotIntDueTo") = CStr(Math.Round(FnNum(Renewal, "DepAmt") - FnNum(Renewal, "OldDepAmt"), 2))
                row("DepDt") = FnEnt("evBusnsDt")
                row("DepEffDt") = If(IsDBNull(Old("MatDt")) OrElse CStr(Old("MatDt")) = "", FnEnt("evBusnsDt"), Old("MatDt"))
                row("AcctID") = CStr(Db.Scalar("SELECT COALESCE(MAX(CAST(AcctID AS integer)), 0) + 1 FROM (SELECT AcctID FROM DEP_tDepAcctMst WHERE BrID = @p0 AND PrdID = @p1 " &
                    "UNION SELECT AcctID FROM DEP_tAcctRenewal WHERE BrID = @p0 AND PrdID = @p1) a WHERE AcctID ~ '^[0-9]+$'", FnVal(Renewal, "BrID"), FnVal(Renewal, "PrdID")))
                r = FnReply(True)
            End If
            Return New String() {r(0), FnMap(r(1), False)}
        End Function

        ''' <summary>C: a renewal taking effect before the old deposit matures is saved only when the user overrides.</summary>
        Public Overrides Function FnSetToDB(Xml As String, Optional blnAllowOverride As Object = False, Optional Extra As Object = Nothing) As String()
            Xml = FnMap(Xml, True)
            FnLoad(Xml)
            Dim r As String()
            If Right(FnEnt("evOprtnTag"), 1) = "C" AndAlso Not CBool(blnAllowOverride) AndAlso FDRules.FnBefore(FnVal(Renewal, "DepEffDt"),
                CStr(If(Db.Scalar("SELECT MatDt FROM DEP_tDepAcctMst WHERE BrID = @p0 AND PrdID = @p1 AND AcctID = @p2 AND RecStatus = 'A'",
                    FnVal(Renewal, "BrID"), FnVal(Renewal, "PrdID"), FnVal(Renewal, "OldAcctID")), ""))) Then
                r = FnFail("The renewal takes effect before the deposit matures", "BREXCEPTIONS")
            Else
                r = MyBase.FnSetToDB(Xml, blnAllowOverride, Extra)
            End If
            Return New String() {r(0), FnMap(r(1), False)}
        End Function

        Public Overrides Function FnDeleteFrmDB(Xml As String, Optional blnAllowOverride As Object = Nothing) As String()
            Dim r = MyBase.FnDeleteFrmDB(FnMap(Xml, True), blnAllowOverride)
            Return New String() {r(0), FnMap(r(1), False)}
        End Function

        ''' <summary>A renewal is confirmed with a renewed amount, a period and its maturity worked out (the FD screen's check).</summary>
        Protected Overrides Function FnValidate() As String
            Return New FDRules().Run(dsFlds, Renewal, "")
        End Function

        ''' <summary>BTNROint: the rate; BTNMaturityAmt: the rate, the maturity date and amount; BTNintparam: those and the interest parameters.</summary>
        Public Overrides Function FnCallFrmUIEvent(Xml As String, CtlName As String, EventName As String, Optional blnAllowOverride As Object = Nothing) As String()
            FnLoad(Xml)
            Dim ctl = UCase(CtlName)
            If ctl <> "BTNROINT" AndAlso ctl <> "BTNMATURITYAMT" AndAlso ctl <> "BTNINTPARAM" Then Return FnReply(True)
            Dim row = FnRow(Mst), amt = row("DepAmt")
            row("DepAmt") = CStr(FnNum(Mst, "DepAmt") + FnNum(Mst, "TTNaddDepAmt"))
            Dim msg = New FDRules().Run(dsFlds, Mst, ctl)
            row("DepAmt") = amt
            If msg <> "" Then Return FnFail(msg)
            If ctl = "BTNINTPARAM" Then FnRow("TBLCONTROL")("intparameters") = FnVal("TBLCONTROL", "param")
            Return FnReply(True)
        End Function

        ''' <summary>The FD screen's rules (OM_DepAcctCreation), run on this screen's dataset with its header table as theirs.</summary>
        Private Class FDRules
            Inherits OM_DepAcctCreation

            ''' <summary>BTNROINT the rate, BTNMATURITYAMT also the maturity, BTNINTPARAM also the interest parameters, "" the confirm check: "" or the message.</summary>
            Public Function Run(Ds As DataSet, Header As String, Rule As String) As String
                dsFlds = Ds
                Dim t = Ds.Tables(Header)
                t.TableName = Mst
                Try
                    If Rule = "" Then Return FnFDValidate()
                    Dim msg = FnRateOfInterest()
                    If msg = "" AndAlso Rule = "BTNMATURITYAMT" Then msg = FnFDMaturity()
                    If msg = "" AndAlso Rule = "BTNINTPARAM" Then msg = FnFDInterestParams()
                    Return msg
                Finally
                    t.TableName = Header
                End Try
            End Function

            ''' <summary>Whether the first date is before the second; False when either is not a date.</summary>
            Public Shared Function FnBefore(First As String, Second As String) As Boolean
                Dim a, b As Date
                Return FnDate(First, a) AndAlso FnDate(Second, b) AndAlso a < b
            End Function
        End Class
    End Class
End Namespace
