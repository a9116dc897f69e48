' Replacement for the outside framework namespace WELNONOFRW.FRW.TTErrorHandler: logs an exception and
' gives the text the error page shows.
Namespace WELNONOFRW.FRW.TTErrorHandler
    Public Class ErrorHandler
    End Class

    Public Module ExceptionManager
        Public Sub Publish(ex As Exception)
            Console.Error.WriteLine(Now.ToString("s") & " " & If(ex Is Nothing, "", ex.ToString()))
        End Sub
    End Module

    Public Module TTException
        Public Function GetErrMsg(ErrNumber As Integer, ErrDescription As String, Lang As String, ex As Exception) As String
            Return "Error " & ErrNumber & ": " & If(ex Is Nothing, ErrDescription, ex.Message)
        End Function
    End Module
End Namespace
