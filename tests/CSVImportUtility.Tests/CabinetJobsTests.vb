''' <summary>
''' Cabinet jobs as the program runs them: register, connect (dialog), disconnect, unregister.
''' Each test works in its own temporary appPath, where CabinetInfo.xml lives.
''' </summary>
Public MustInherit Class CabinetFileTestBase
    Inherits AppPathTestBase

    Protected sShown As String
    Private WithEvents oAnswerTimer As New System.Windows.Forms.Timer With {.Interval = 100}
    Private oAnswer As System.Windows.Forms.DialogResult

    Protected Sub New()
        mdlFunctions.GetRegisteredCabinetList()
    End Sub

    Protected Sub Register(ByVal sName As String, ByVal sPort As String)
        Using oRegister As New frmRegister
            Assert.Equal(1, oRegister.RegisterCabinet("127.0.0.1", sPort, sName, "1", "N", "DemoDB"))
        End Using
    End Sub

    ''' <summary>Runs the click; a message box it opens is answered with oReply and its text kept in sShown.</summary>
    Protected Sub ClickAnswering(ByVal oReply As System.Windows.Forms.DialogResult, ByVal oClick As Action)
        sShown = ""
        oAnswer = oReply
        oAnswerTimer.Start()
        oClick()
        oAnswerTimer.Stop()
    End Sub

    Private Sub oAnswerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles oAnswerTimer.Tick
        For Each oBox As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
            If oBox.GetType().Name = "MessageBoxForm" Then
                oAnswerTimer.Stop()
                sShown = CStr(oBox.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oBox))
                oBox.DialogResult = oAnswer
                Exit For
            End If
        Next
    End Sub
End Class

<Collection("appPath")>
Public Class CabinetJobsTests
    Inherits CabinetFileTestBase

    <Fact>
    Public Sub RegisteredCabinetIsReadBack()
        Register("DemoCab", "3416")
        Dim oList() As TagCabinetList = mdlFunctions.GetRegisteredCabinetList()
        Assert.Single(oList)
        Assert.Equal("DemoCab", oList(0).Name)
        Assert.Equal("127.0.0.1", oList(0).ServerAddress)
        Assert.Equal("3416", oList(0).PortId)
        Assert.Equal(1S, oList(0).SiteId)
        Assert.Equal("N", oList(0).Type)
    End Sub

    <Fact>
    Public Sub UnregisterKeepsTheOtherCabinets()
        For Each sName As String In New String() {"A", "B", "C"}
            Register(sName, "3416")
        Next
        mdlGlobal.cablist = mdlFunctions.GetRegisteredCabinetList()
        Using oForm As New frmCSVImport
            For Each sName As String In New String() {"B", "C"}
                Mirario.mdlGlobal.glbCabinetName = sName
                ClickAnswering(System.Windows.Forms.DialogResult.Yes, AddressOf oForm.mnuUnregister.PerformClick)
            Next
        End Using
        Assert.Equal(New String() {"A"}, mdlGlobal.cablist.Select(Function(c) c.Name).ToArray())
        Assert.Equal(New String() {"A"}, mdlFunctions.GetRegisteredCabinetList().Select(Function(c) c.Name).ToArray())
    End Sub
End Class

<Collection("server")>
Public Class CabinetConnectTests
    Inherits CabinetFileTestBase

    Private ReadOnly oServer As DocServerFixture

    Public Sub New(ByVal oFixture As DocServerFixture)
        oServer = oFixture
        Register(DocServerFixture.Cabinet, oServer.PortNo.ToString())
    End Sub

    Private Sub ConnectThroughTheDialog(ByVal sPassword As String, ByVal oReply As System.Windows.Forms.DialogResult)
        Using oDialog As New frmConnect
            oDialog.Show()
            oDialog.txtUserName.Text = "supervisor"
            oDialog.TxtPassword.Text = sPassword
            ClickAnswering(oReply, AddressOf oDialog.CmdOk.PerformClick)
        End Using
    End Sub

    <Fact>
    Public Sub TakeOverConnectsAndDisconnectEndsTheSession()
        Dim oMain As frmCSVImport = Global.CSVImportUtility.My.MyProject.Forms.frmCSVImport
        oServer.Connect()
        ConnectThroughTheDialog("supervisor", System.Windows.Forms.DialogResult.Yes)
        Assert.Equal(Global.CSVImportUtility.My.Resources.str003, sShown)
        Assert.True(mdlGlobal.cablist(0).Isconnected)
        Assert.Equal(DocServerFixture.Cabinet, oMain.txtRootFolderPath.Text)
        Assert.True(oMain.mnuDisconnect.Enabled)

        oMain.mnuDisconnect.PerformClick()
        Assert.False(mdlGlobal.cablist(0).Isconnected)
        Assert.False(oMain.GpBxTasks.Enabled)
        ' The session has ended on the server: connecting again asks nothing.
        ConnectThroughTheDialog("supervisor", System.Windows.Forms.DialogResult.No)
        Assert.Equal("", sShown)
        Assert.True(mdlGlobal.cablist(0).Isconnected)
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheServersMessage()
        ConnectThroughTheDialog("wrong", System.Windows.Forms.DialogResult.OK)
        Assert.StartsWith("Invalid user name or password.", sShown)
        Assert.False(mdlGlobal.cablist(0).Isconnected)
    End Sub
End Class
