Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Starts the document-server stand-in (stubs/DocServer) on a free port for the tests of the
''' "server" collection and points the client library at it.
''' </summary>
Public Class DocServerFixture
    Implements IDisposable

    Public Const Cabinet As String = "DemoCab"
    Public ReadOnly RepoRoot As String
    Public ReadOnly PortNo As Integer
    Private ReadOnly oServer As Process

    Public Sub New()
        ' The search starts from the test output folder and climbs until it reaches a folder that
        ' holds "stubs".
        RepoRoot = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(RepoRoot, "stubs"))
            ' BaseDirectory ends with "/", and GetDirectoryName of "/r/tests/bin/" would return
            ' "/r/tests/bin" itself. Trimming first makes each pass step up one level, for example
            ' "/r/tests/bin/" becomes "/r/tests".
            RepoRoot = Path.GetDirectoryName(RepoRoot.TrimEnd("/"c))
        Loop
        ' Port 0 lets the OS choose a free port. The listener is stopped so the server process can
        ' bind that port.
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        PortNo = CType(oListener.LocalEndpoint, IPEndPoint).Port
        oListener.Stop()
        Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(RepoRoot, "stubs/DocServer/bin/Debug/net48/DocServer.exe") & """ " & PortNo)
        oStart.UseShellExecute = False
        ' Redirected output is read asynchronously by BeginOutputReadLine, so a full pipe cannot
        ' block the server process.
        oStart.RedirectStandardOutput = True
        oServer = Process.Start(oStart)
        oServer.BeginOutputReadLine()
        ' The loop probes up to 100 times, 100 ms apart, until the server accepts a TCP
        ' connection.
        For i As Integer = 1 To 100
            Try
                Using oClient As New TcpClient("127.0.0.1", PortNo)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' The client library's global server, port and cabinet now point at the started server,
        ' for all tests in the "server" collection.
        Mirario.mdlGlobal.ServerAddress = "127.0.0.1"
        Mirario.mdlGlobal.Port = PortNo.ToString()
        Mirario.mdlGlobal.glbCabinetName = Cabinet
    End Sub

    ''' <summary>Logs the seed user in (taking over any earlier session) as the Connect dialog does.</summary>
    Public Sub Connect()
        Dim sErr As String = ""
        Mirario.mdlGlobal.glbCabinetName = Cabinet
        ' The two True arguments go with the Connect dialog's login, which takes over an earlier
        ' session. The call returns 0 on success.
        Assert.Equal(0, mdlGlobal.becalls.ConnectToCabinet(sErr, Cabinet, "supervisor", "supervisor", Mirario.mdlGlobal.UserDBID, True, True))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The wait lets the process exit fully, which frees its port.
        oServer.Kill()
        oServer.WaitForExit()
    End Sub
End Class

''' <summary>
''' xUnit creates one DocServerFixture for all classes marked Collection("server"), gives it to
''' their constructors, and disposes it after the last of their tests.
''' </summary>
<CollectionDefinition("server")>
Public Class DocServerCollection
    Implements ICollectionFixture(Of DocServerFixture)
End Class
