Namespace SAM
    Public Class ClsSecurity
        ''' <summary>Element 0 is "-1" when the job role holds the menu (given by menu id or screen id), else "0" with the message in element 1.</summary>
        Public Function FuncisMnuValid(UnqId As String, UsrId As String, MenuOrScreenId As String, DateTime As String, BrId As String, JobRole As String, ByVal ErrMsg As String) As String()
            Dim n = Db.Scalar("SELECT COUNT(*) FROM SAM_tMenu m JOIN SAM_tMenuRights r ON r.MId = m.MId WHERE (m.MId = @p0 OR m.ScrId = @p0) AND r.JobRole = @p1", MenuOrScreenId, JobRole)
            If CInt(n) > 0 Then Return New String() {"-1", ErrMsg}
            Dim objXmlMsg As New WELNONOFRW.FRW.TTXMLMessage.clsXMLMessage
            Return New String() {"0", objXmlMsg.FuncAppendMessage(ErrMsg, "SEC001", "VALIDATIONS", "You have no rights on this screen")}
        End Function
    End Class
End Namespace
