Imports System.IO

''' <summary>
''' Appends the library's error messages to Mirario.log in the working folder.
''' </summary>
Public Class Log

    Public Shared Sub WriteLog(ByVal sMessage As String)
        Try
            File.AppendAllText(Path.Combine(Directory.GetCurrentDirectory(), "Mirario.log"), Now.ToString() & " : " & sMessage & Environment.NewLine)
        Catch
        End Try
    End Sub

End Class
