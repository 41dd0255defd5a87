''' <summary>
''' Gives each test its own temporary working folder as the program's appPath (where CabinetInfo.xml,
''' the mapping folders and the logs live) and puts the old one back afterwards.
''' </summary>
Public MustInherit Class AppPathTestBase
    Implements IDisposable

    Private ReadOnly sOldAppPath As String = mdlGlobal.appPath
    Protected ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), "csvimp-" & Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Directory.CreateDirectory(sDir)
        mdlGlobal.appPath = sDir
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        mdlGlobal.appPath = sOldAppPath
        mdlGlobal.cablist = Nothing
        Directory.Delete(sDir, True)
    End Sub
End Class
