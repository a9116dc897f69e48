''' <summary>The application class of Global.asax; DateFormat is the date format every screen formats with.</summary>
Public Class Global_asax
    Inherits System.Web.HttpApplication

    Public Shared DateFormat As String = "dd/MM/yyyy"
End Class
