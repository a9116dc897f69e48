Imports WELNONO

Namespace Global.OM_DEPOSITS.OM_DEPOSITS
    ''' <summary>
    ''' Product interest rates: SAM_tPrdIRHdr by product, currency, rate type and effective date, and the
    ''' slab lines of grid GrdIRDET as SAM_tPrdIRDetl rows. Each slab is typed "from-to"; the bounds are
    ''' kept in DurFrom/DurTo (period, in the unit of DurSlabType), AmtFrom/AmtTo and PercFrom/PercTo.
    ''' </summary>
    Public Class OM_PrdIRDetl
        Inherits OMBase

        Protected Overrides ReadOnly Property StoredTables As String()
            Get
                Return {"SAM_tPrdIRHdr"}
            End Get
        End Property

        Protected Overrides ReadOnly Property KeyColumns As String()
            Get
                ' The effective date is part of the key, so a new rate for the same product,
                ' currency and type starts a new header; FnCheckNew requires all four values.
                Return {"PrdID", "CyID", "IRType", "EffDate"}
            End Get
        End Property

        Protected Overrides ReadOnly Property GridTables As String(,)
            Get
                ' Lines of grid GrdIRDET are stored as SAM_tPrdIRDetl rows.
                Return New String(,) {{"GrdIRDET", "SAM_tPrdIRDetl"}}
            End Get
        End Property

        Protected Overrides Function FnGridColumns(Grid As String) As String()
            ' The last six columns are not typed in; FnValidate fills them from the three slab
            ' texts.
            Return {"DurSlab", "AmtSlab", "PerSlab", "ROI", "PenalROI", "Penalty", "ExpiryROI", "PreClsROI", "DurFrom", "DurTo", "AmtFrom", "AmtTo", "PercFrom", "PercTo"}
        End Function

        Protected Overrides Function FnCheckNew() As String
            If KeyColumns.Any(Function(k) FnVal("SAM_tPrdIRHdr", k) = "") Then Return "Enter the product, currency, rate type and effective date"
            If FnDate(FnVal("SAM_tPrdIRHdr", "EffDate")) Is Nothing Then Return "Enter the effective date as dd/mm/yyyy"
            ' Only an authorised product counts, so an unknown or still-pending product stops the
            ' new record.
            If CInt(Db.Scalar("SELECT COUNT(*) FROM SAM_tProductMst WHERE PrdID = @p0 AND RecStatus = 'A'", FnNum("SAM_tPrdIRHdr", "PrdID"))) = 0 Then Return "Product does not exist"
            Return MyBase.FnCheckNew()
        End Function

        ''' <summary>Each slab line needs a period and an amount slab "from-to" and a rate; the bounds go into the line.</summary>
        Protected Overrides Function FnValidate() As String
            Dim ds = FnGridRows("GrdIRDET")
            If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then Return "Enter at least one slab line"
            Dim dt = ds.Tables(0)
            For Each c In {"DurSlab", "AmtSlab", "PerSlab", "ROI", "DurFrom", "DurTo", "AmtFrom", "AmtTo", "PercFrom", "PercTo"}
                ' Bound columns are added when the grid XML lacks them, so FnBounds can write into
                ' each line.
                If Not dt.Columns.Contains(c) Then dt.Columns.Add(c)
            Next
            For Each r As DataRow In dt.Rows
                ' The period and amount slabs are required on each line, but a blank percentage
                ' slab is accepted and its bounds stay as they were.
                If Not FnBounds(r, "DurSlab", "DurFrom", "DurTo", False) Then Return "Enter the period slab of each line as from-to"
                If Not FnBounds(r, "AmtSlab", "AmtFrom", "AmtTo", False) Then Return "Enter the amount slab of each line as from-to"
                If Not FnBounds(r, "PerSlab", "PercFrom", "PercTo", True) Then Return "Enter the percentage slab of each line as from-to"
                ' A blank or non-numeric rate reads as 0 and is rejected, like a negative one.
                If Val(CStr(If(IsDBNull(r("ROI")), "", r("ROI")))) <= 0 Then Return "Enter the rate of interest of each line"
            Next
            ' The grid XML is written back with the filled-in bounds, so the stored lines carry
            ' DurFrom through PercTo.
            FnRow("TBLCONTROL")("GrdIRDET_GrdXml") = ds.GetXml()
            Return ""
        End Function

        Private Shared Function FnBounds(r As DataRow, Slab As String, FromCol As String, ToCol As String, Blank As Boolean) As Boolean
            Dim text = Trim(CStr(If(IsDBNull(r(Slab)), "", r(Slab))))
            If text = "" Then Return Blank
            ' The text must hold exactly one hyphen: "12-24" sets 12 and 24, "24-12" fails because
            ' from exceeds to, and "5" or "-5-10" fail on the part count.
            Dim parts = text.Split("-"c)
            Dim a, b As Double
            If parts.Length <> 2 OrElse Not Double.TryParse(parts(0), a) OrElse Not Double.TryParse(parts(1), b) OrElse a > b Then Return False
            r(FromCol) = a : r(ToCol) = b
            Return True
        End Function

        Private Shared Function FnDate(Text As String) As Object
            Dim d As Date
            ' Only two-digit day and month with a four-digit year, read with the invariant
            ' culture, parse; any other shape returns Nothing.
            If Date.TryParseExact(Text, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
            Return Nothing
        End Function

        ''' <summary>A rate that takes effect before the business date is saved only when the user overrides.</summary>
        Public Overrides Function FnSetToDB(Xml As String, Optional blnAllowOverride As Object = False, Optional Extra As Object = Nothing) As String()
            FnLoad(Xml)
            Dim eff = FnDate(FnVal("SAM_tPrdIRHdr", "EffDate")), busns = FnDate(FnEnt("evBusnsDt"))
            ' Applies only to commits; when either date is missing or unparsable the check is
            ' skipped, and an override flag lets an earlier effective date through to the base
            ' save.
            If Right(FnEnt("evOprtnTag"), 1) = "C" AndAlso Not CBool(blnAllowOverride) AndAlso eff IsNot Nothing AndAlso busns IsNot Nothing AndAlso eff < busns Then
                Return FnFail("The effective date is before the business date", "BREXCEPTIONS")
            End If
            Return MyBase.FnSetToDB(Xml, blnAllowOverride, Extra)
        End Function
    End Class
End Namespace
