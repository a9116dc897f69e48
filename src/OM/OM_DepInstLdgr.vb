Imports WELNONO

Namespace Global.OM_DEPOSITS.DEPOSITS_OM
    ''' <summary>
    ''' The instrument ledger: a deposit transaction (opening, collection, payment, pre-closure, closure; OprID) against an
    ''' authorised account, one record per account and operation in DEP_tInstLdgrHdr. The screen ids of the web service
    ''' share it; ScrXmlSchema is the calling screen's dataset.
    ''' </summary>
    Public Class OM_DepInstLdgr
        Inherits OMBase

        Public ParentMnuId As String
        Public ParentScrId As String
        Public ParentXML As String

        Protected Overrides ReadOnly Property StoredTables As String()
            Get
                Return {"DEP_tInstLdgrHdr"}
            End Get
        End Property

        Protected Overrides ReadOnly Property KeyColumns As String()
            Get
                Return {"BrID", "PrdID", "AcctID", "OprID"}
            End Get
        End Property

        ''' <summary>Fills the customer and the operation's business columns from the authorised account; "" when found.</summary>
        Private Function FnAccount() As String
            Dim dt = Db.Table("SELECT CusID, ApplntLName FROM DEP_tDepAcctMst WHERE BrID = @p0 AND PrdID = @p1 AND AcctID = @p2 AND RecStatus = 'A'",
                              FnVal("DEP_tInstLdgrHdr", "BrID"), FnVal("DEP_tInstLdgrHdr", "PrdID"), FnVal("DEP_tInstLdgrHdr", "AcctID"))
            If dt.Rows.Count = 0 Then Return "The account does not exist or is not authorised"
            FnRow("TBLCONTROL")("CusID") = dt.Rows(0)("CusID")
            FnRow("TBLCONTROL")("BusnColumns") = If(Db.Scalar("SELECT BusnColumns FROM SAM_tOprGrid WHERE OprID = @p0", FnVal("DEP_tInstLdgrHdr", "OprID")), "")
            FnRow("DEP_tInstLdgrHdr")("DAcctID") = dt.Rows(0)("ApplntLName")
            Return ""
        End Function

        Protected Overrides Function FnCheckNew() As String
            Dim msg = FnAccount()
            Return If(msg <> "", msg, MyBase.FnCheckNew())
        End Function

        Protected Overrides Sub FnAfterFetch()
            FnAccount()
        End Sub

        Protected Overrides Function FnValidate() As String
            Dim msg = FnAccount()
            If msg <> "" Then Return msg
            If FnNum("DEP_tInstLdgrHdr", "TxnAmount") <= 0 Then Return "Enter the transaction amount"
            Return ""
        End Function

        ''' <summary>The account id entered: the holder and the customer of the authorised account.</summary>
        Public Overrides Function FnCallFrmUIEvent(Xml As String, CtlName As String, EventName As String, Optional blnAllowOverride As Object = Nothing) As String()
            FnLoad(Xml)
            If UCase(CtlName) = "TXTACCTID" Then
                Dim msg = FnAccount()
                If msg <> "" Then Return FnFail(msg)
            End If
            Return FnReply(True)
        End Function

    End Class
End Namespace
