''' <summary>Screen helpers: the GetIt delimiter and the go-to-screen look-up by screen acronym.</summary>
Public Class clsUIFunctions
    Public Function FnGetDelimiter(Purpose As String) As String
        Return ","
    End Function

    ''' <summary>"ACRONYM[,key,...]" typed in GetIt: the screen the job role may open, Nothing when none.</summary>
    Public Function FnGetItCommon(strWhereFld As String, PgScrId As String, evUsrId As String, evJobRole As String) As Collection
        Dim parts = Split(strWhereFld, FnGetDelimiter("GetIt"))
        Dim dt = Db.Table("SELECT m.MId, m.ScrId, m.MenuPath, m.AccessRights, m.link, m.ScrAcronym FROM SAM_tMenu m JOIN SAM_tMenuRights r ON r.MId = m.MId AND r.JobRole = @p1 WHERE UPPER(m.ScrAcronym) = UPPER(@p0)", Trim(parts(0)), evJobRole)
        If dt.Rows.Count = 0 Then Return Nothing
        Dim row = dt.Rows(0)
        Dim keys = String.Join(FnGetDelimiter("GetIt"), parts, 1, parts.Length - 1)
        Dim col As New Collection
        col.Add(-1, "HasValues")
        col.Add(row("MId"), "MnuId")
        col.Add(row("ScrId"), "ScreenId")
        col.Add(row("MenuPath"), "MenuPath")
        col.Add(row("AccessRights"), "AccessRights")
        col.Add(row("ScrAcronym"), "ScrAcronym")
        col.Add("", "ScrType")
        col.Add(If(parts.Length > 1, "C", ""), "Mode")
        col.Add(keys, "KeyFields")
        col.Add(parts.Length, "SplitLength")
        col.Add(row("link") & "?ACR=" & row("AccessRights") & "&MID=" & row("MId") & "&SCR=" & row("ScrId") & "&MPT=" & row("MenuPath"), "PageType")
        Return col
    End Function

    Public Function FnGetUnAuthorizedId(UnqId As String, ScrId As String, KeyFields As String) As String()
        Return New String() {"-1", "", KeyFields}
    End Function
End Class

Public Class DAL_SAMCommon
    ''' <summary>The menu name of a menu id, the caption of a screen that has no caption resource.</summary>
    Public Function FnGetPrdName(Id As String) As String
        Return CStr(If(Db.Scalar("SELECT MenuName FROM SAM_tMenu WHERE MId = @p0", Id), ""))
    End Function
End Class

Namespace DAL_WELNONO
    Public Class clsWELNONO
        ''' <summary>GetIt from the browser: the screen's collection in OutCollection (Nothing when none) and its page.</summary>
        Public Function FnGetItCommonForAJAX(GetItVal As String, ScreenID As String, UsrId As String, JobRole As String, ByRef OutCollection As Collection, Delimiter As String) As String
            OutCollection = New clsUIFunctions().FnGetItCommon(GetItVal, ScreenID, UsrId, JobRole)
            If OutCollection Is Nothing Then Return ""
            Return OutCollection("PageType")
        End Function
    End Class
End Namespace
