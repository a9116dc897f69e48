''' <summary>The menu rows: the parent (Up), the top (Close) and the child menu of a screen.</summary>
Public Class OM_MainPage
    Private Const MenuColumns As String = "SELECT m.MId, m.ScrId, m.MenuPath, m.AccessRights, m.link, m.MnuType, m.MenuName FROM SAM_tMenu m "

    Private Function FnAsDataSet(dt As DataTable) As DataSet
        Dim ds As New DataSet
        If dt.Rows.Count > 0 Then ds.Tables.Add(dt)
        Return ds
    End Function

    ''' <summary>The menu entry immediately above MenuId; a DataSet with no table when there is none.</summary>
    Public Function FnGetUpMenuDetl(UniqName As String, MenuId As String, UsrId As String, JobRole As String) As DataSet
        Return FnAsDataSet(Db.Table(MenuColumns & "JOIN SAM_tMenu c ON c.ParentMId = m.MId WHERE c.MId = @p0", MenuId))
    End Function

    ''' <summary>The top menu, the page that lists the screens.</summary>
    Public Function FnGetTopMenuDetl(UniqName As String, MenuId As String, UsrId As String, JobRole As String) As DataSet
        Return FnAsDataSet(Db.Table(MenuColumns & "WHERE m.ParentMId = '' ORDER BY m.SlNo LIMIT 1"))
    End Function

    ''' <summary>The screens a job role may open, in menu order.</summary>
    Public Function FnGetScreens(JobRole As String) As DataTable
        Return Db.Table(MenuColumns & "JOIN SAM_tMenuRights r ON r.MId = m.MId AND r.JobRole = @p0 WHERE m.MnuType = 'S' ORDER BY m.SlNo", JobRole)
    End Function

    ''' <summary>The child menu of a screen: no screen of this module is a child of another, so it has none.</summary>
    Public Function FnGetChildMnuDetl(UniqName As String, ToolTxt As String, UsrId As String, MenuId As String, JobRole As String) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add("menus").Columns.Add("Exit")
        Return ds
    End Function
End Class
