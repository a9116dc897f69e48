' Replacement for the outside framework class WELNONOFRW.FRW.TTAuditTrail.DAL_AuditTrial: one audit row
' per screen action in SAM_tAuditTrail.
Namespace WELNONOFRW.FRW.TTAuditTrail
    Public Class DAL_AuditTrial
        Public Function FnCallFrmUIInsertAudit(UniqueId As String, ObjType As String, UsrId As String, MenuId As String, AuditDate As String, Action As String) As String
            StubDb.Scalar("INSERT INTO SAM_tAuditTrail (UniqueId, ObjType, UsrId, MnuId, AuditDate, Action) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", UniqueId, ObjType, UsrId, MenuId, AuditDate, Action)
            Return "-1"
        End Function
    End Class
End Namespace
