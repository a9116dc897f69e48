Namespace WELNONOGEN
    ''' <summary>Helpers of the web services: entity values by name and the audit row of an action.</summary>
    Public Class clsWELNONOGEN
        ''' <summary>The INNERTEXT of the first entry named Name, "" when there is none.</summary>
        Public Function FnRtnEntColValue(ColnEntVar() As Collection, Name As String) As String
            For Each c As Collection In ColnEntVar
                If CStr(c("NAME")) = Name Then Return CStr(c("INNERTEXT"))
            Next
            Return ""
        End Function

        ''' <summary>One audit row for the action, unless the caller sends "N".</summary>
        Public Sub ProcInsertAudit(OprtnTag As String, MnuId As String, UniqueId As String, UsrId As String, SendToAudit As String)
            If SendToAudit = "N" Then Return
            Call New WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial().FnCallFrmUIInsertAudit(UniqueId, "WebService", UsrId, MnuId, Format(Now.Date, Global_asax.DateFormat), OprtnTag)
        End Sub
    End Class
End Namespace
