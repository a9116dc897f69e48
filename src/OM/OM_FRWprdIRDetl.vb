Imports WELNONO

Namespace Global.OM_DEPOSITS.OM_DEPOSITS
    ''' <summary>
    ''' Refinance interest rates: the header Ref_tFRWPrdIRHdr by reference id, reference account, borrower,
    ''' claim number, currency, rate type and effective date; its slab lines (grid GrdIRDET) in Ref_tFRWPrdIRdetl.
    ''' </summary>
    Public Class OM_FRWprdIRDetl
        Inherits OMBase

        Protected Overrides ReadOnly Property StoredTables As String()
            Get
                Return {"Ref_tFRWPrdIRHdr"}
            End Get
        End Property

        Protected Overrides ReadOnly Property KeyColumns As String()
            Get
                ' Seven columns together identify a header, and FnKeyMissing walks them in this
                ' order and reports only the first blank one, so reordering them changes which
                ' message the user sees first.
                Return {"RefID", "RefAccID", "BorrwID", "ClaimNo", "CyID", "IRType", "EffDate"}
            End Get
        End Property

        Protected Overrides ReadOnly Property GridTables As String(,)
            Get
                ' Each pair maps a screen grid name to its stored table, so the lines of grid
                ' GrdIRDET are kept as Ref_tFRWPrdIRdetl rows.
                Return {{"GrdIRDET", "Ref_tFRWPrdIRdetl"}}
            End Get
        End Property

        Protected Overrides Function FnGridColumns(Grid As String) As String()
            Return {"DurSlab", "AmtSlab", "PerSlab", "ROI", "PenalROI", "Penalty", "ExpiryROI", "PreClsROI"}
        End Function

        Private Function FnKeyMissing() As String
            For Each k In KeyColumns
                ' The message uses the raw column name, so a blank ClaimNo gives "Enter the
                ' ClaimNo".
                If FnVal("Ref_tFRWPrdIRHdr", k) = "" Then Return "Enter the " & k
            Next
            Return ""
        End Function

        Protected Overrides Function FnCheckNew() As String
            Dim msg = FnKeyMissing()
            Return If(msg <> "", msg, MyBase.FnCheckNew())
        End Function

        Protected Overrides Function FnValidate() As String
            Dim msg = FnKeyMissing()
            If msg <> "" Then Return msg
            Dim rows = FnGridRows("GrdIRDET")
            ' A missing grid table and an empty one are treated alike, so a header with no slab
            ' line fails this check.
            If rows.Tables.Count = 0 OrElse rows.Tables(0).Rows.Count = 0 Then Return "Enter at least one interest rate slab"
            Return ""
        End Function


    End Class
End Namespace
