Namespace Global.OM_DEPOSITS.DEPOSITS_OM
    ''' <summary>Product entry: SAM_tProductMst and SAM_tPrdParams by PrdID.</summary>
    Public Class OM_ProductEntity
        Inherits OMBase

        Protected Overrides ReadOnly Property StoredTables As String()
            Get
                Return {"SAM_tProductMst", "SAM_tPrdParams"}
            End Get
        End Property

        Protected Overrides ReadOnly Property KeyColumns As String()
            Get
                Return {"PrdID"}
            End Get
        End Property

        Protected Overrides Function FnValidate() As String
            If FnNum("SAM_tProductMst", "PrdID") <= 0 Then Return "Enter the product id"
            If FnVal("SAM_tProductMst", "PrdName") = "" Then Return "Enter the product name"
            Return ""
        End Function

        ''' <summary>Each check box enables the fields it governs and clears them when unchecked.</summary>
        Public Overrides Function FnCallFrmUIEvent(Xml As String, CtlName As String, EventName As String, Optional blnAllowOverride As Object = Nothing) As String()
            FnLoad(Xml)
            Select Case UCase(CtlName)
                Case "CHKISMINBALN"
                    FnGovern(FnVal("SAM_tPrdParams", "IsMinBaln"), "TTNMinBalnAmt")
                Case "CHKISREQMININTDUE"
                    FnGovern(FnVal("SAM_tProductMst", "IsReqMinIntDue"), "TTNMinIntDueDay")
                Case "CHKISREQMONTHBALN"
                    FnGovern(FnVal("SAM_tProductMst", "IsReqMonthBaln"), "TTNMonthBalnDays", "CBOBalnType")
            End Select
            Return FnReply(True)
        End Function

        Private Sub FnGovern(Checked As String, ParamArray Controls() As String)
            Dim en = If(Checked = "Y", "Y", "N")
            For Each c In Controls
                FnAddTask(c, en, "Y", "N", If(en = "Y", "N", "Y"))
            Next
        End Sub
    End Class
End Namespace
