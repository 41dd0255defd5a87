''' <summary>
''' Gives each test its own temporary working folder as the program's appPath (where CabinetInfo.xml,
''' the mapping folders and the logs live) and puts the old one back afterwards.
''' </summary>
Public MustInherit Class AppPathTestBase
    Implements IDisposable

    Private ReadOnly sOldAppPath As String = mdlGlobal.appPath
    Protected ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), "csvimp-" & Guid.NewGuid().ToString("N"))
    Protected sShown As String
    Private WithEvents oAnswerTimer As New Windows.Forms.Timer With {.Interval = 100}
    Private oAnswer As Windows.Forms.DialogResult

    Protected Sub New()
        Directory.CreateDirectory(sDir)
        mdlGlobal.appPath = sDir
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        oAnswerTimer.Dispose()
        mdlGlobal.appPath = sOldAppPath
        mdlGlobal.cablist = Nothing
        Directory.Delete(sDir, True)
    End Sub

    ''' <summary>Runs the click; a message box it opens is answered with oReply and its text kept in sShown.</summary>
    Protected Sub ClickAnswering(ByVal oReply As Windows.Forms.DialogResult, ByVal oClick As Action)
        sShown = ""
        oAnswer = oReply
        oAnswerTimer.Start()
        oClick()
        oAnswerTimer.Stop()
    End Sub

    Private Sub oAnswerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles oAnswerTimer.Tick
        For Each oBox As Windows.Forms.Form In Windows.Forms.Application.OpenForms
            If oBox.GetType().Name = "MessageBoxForm" Then
                oAnswerTimer.Stop()
                sShown = CStr(oBox.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oBox))
                oBox.DialogResult = oAnswer
                Exit For
            End If
        Next
    End Sub
End Class

''' <summary>
''' The main window over a temporary appPath holding a.pdf, with a timer that, once started, closes the
''' message boxes the window shows as they open, and lookups of what a run left on the server.
''' </summary>
Public MustInherit Class MainFormTestBase
    Inherits AppPathTestBase

    Protected ReadOnly oForm As New frmCSVImport
    Protected WithEvents oTimer As New Windows.Forms.Timer With {.Interval = 200}

    Protected Sub New()
        File.WriteAllText(Path.Combine(sDir, "a.pdf"), "%PDF-1.4 test")
    End Sub

    Public Overrides Sub Dispose()
        oTimer.Dispose()
        oForm.Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>The one folder of this name under lParent on the server, with its data values.</summary>
    Protected Function Folder(ByVal lParent As Integer, ByVal sFolderName As String) As TagFolder
        Dim oFound() As TagFolder = mdlGlobal.becalls.SearchFolder(New Integer() {lParent}, "N", sFolderName, "", "", "", "", "", "", "N", Nothing)
        Assert.NotNull(oFound)
        Return mdlGlobal.becalls.GetFolderProp("", oFound.Single().FolderId, 0, "Y")
    End Function

    Protected Function Value(ByVal oFields() As TagIndex, ByVal sField As String) As String
        Return oFields.Single(Function(x) x.sIndexName = sField).sIndexValue
    End Function

    Private Sub oTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles oTimer.Tick
        For Each oOpen As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToArray()
            If oOpen.Modal Then oOpen.Close()
        Next
    End Sub
End Class
