Imports WELNONO

Namespace Global.OM_DEPOSITS.OM_DEPOSITS
    ''' <summary>Product charges: SAM_tPrdChrgHdr by product, currency and charge id; the charge lines of the grid
    ''' ChargeDetails as SAM_tPrdChrgDetl rows. The product must exist as an authorised product.</summary>
    Public Class OM_ProdCharges
        Inherits OMBase

        Protected Overrides ReadOnly Property StoredTables As String()
            Get
                Return {"SAM_tPrdChrgHdr"}
            End Get
        End Property

        Protected Overrides ReadOnly Property KeyColumns As String()
            Get
                ' FnCheckKey refuses to go on unless all three of these columns hold a value.
                Return {"PrdID", "CyID", "ChrgID"}
            End Get
        End Property

        Protected Overrides ReadOnly Property GridTables As String(,)
            Get
                Return {{"ChargeDetails", "SAM_tPrdChrgDetl"}}
            End Get
        End Property

        Protected Overrides Function FnGridColumns(Grid As String) As String()
            Return {"ChrgType", "ChrgAmt", "DurSlabID", "AmtSlabID", "PercSlabID"}
        End Function

        ''' <summary>The name of the authorised product, Nothing when there is none.</summary>
        Private Function FnProductName() As Object
            Dim id As Double
            ' A PrdID that does not parse as a number, such as P1, ends here with Nothing and no
            ' query, which FnCheckKey reports as a missing product.
            If Not Double.TryParse(FnVal("SAM_tPrdChrgHdr", "PrdID"), id) Then Return Nothing
            ' COALESCE gives an authorised product with a null name an empty string instead of a
            ' null value.
            Return Db.Scalar("SELECT COALESCE(PrdName, '') FROM SAM_tProductMst WHERE PrdID = @p0 AND RecStatus = 'A'", id)
        End Function

        Private Function FnCheckKey() As String
            If FnVal("SAM_tPrdChrgHdr", "PrdID") = "" OrElse FnVal("SAM_tPrdChrgHdr", "CyID") = "" OrElse FnVal("SAM_tPrdChrgHdr", "ChrgID") = "" Then Return "Enter the product, currency and charge id"
            Dim name = FnProductName()
            If name Is Nothing Then Return "Product does not exist"
            ' The check also writes the product's name into DPrdID, so every passing check
            ' refreshes the name shown with the header.
            FnRow("SAM_tPrdChrgHdr")("DPrdID") = name
            Return ""
        End Function

        Protected Overrides Function FnCheckNew() As String
            Dim msg = FnCheckKey()
            ' A key failure returns before the base check runs.
            If msg <> "" Then Return msg
            Return MyBase.FnCheckNew()
        End Function

        Protected Overrides Function FnValidate() As String
            ' Only the key and the product are checked here; the ChargeDetails rows get no check
            ' of their own.
            Return FnCheckKey()
        End Function

    End Class
End Namespace
