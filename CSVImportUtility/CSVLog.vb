Option Strict Off
Option Explicit On
Imports System.IO

#Region "Purpose of the Module"
'****************************************************************************************************
'Purpose       : writes the program's error log, the run logs (LOGS) and the validation logs (ValidationLog)
'****************************************************************************************************
#End Region

Module CSVLog

    'Appends a message to the program's error log, appPath\LOGS\CSVImportUtility.log
    Public Sub WriteLog(ByVal sMessage As String)
        AppendLine("LOGS", "CSVImportUtility.log", Now.ToString() & " : " & sMessage)
    End Sub

    'Appends a line to appPath\LOGS\<sLogName>.log, the file the log viewer opens
    Public Sub WriteCSVLog(ByVal sMessage As String, ByVal sLogName As String)
        AppendLine("LOGS", sLogName & ".log", sMessage)
    End Sub

    'Appends a line to appPath\ValidationLog\<sLogName>
    Public Sub WriteValidationLog(ByVal sMessage As String, ByVal sLogName As String)
        AppendLine("ValidationLog", sLogName, sMessage)
    End Sub

    Private Sub AppendLine(ByVal sFolder As String, ByVal sFileName As String, ByVal sLine As String)
        Try
            Directory.CreateDirectory(Path.Combine(appPath, sFolder))
            File.AppendAllText(Path.Combine(appPath, sFolder, sFileName), sLine & Environment.NewLine)
        Catch
        End Try
    End Sub

End Module
