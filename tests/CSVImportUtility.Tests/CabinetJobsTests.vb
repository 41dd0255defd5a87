''' <summary>
''' Cabinet jobs as the program runs them: register, connect (dialog), disconnect, unregister.
''' Each test works in its own temporary appPath, where CabinetInfo.xml lives.
''' </summary>
Public MustInherit Class CabinetFileTestBase
    Inherits AppPathTestBase

    Protected Sub New()
        mdlFunctions.GetRegisteredCabinetList()
    End Sub

    Protected Sub Register(ByVal sName As String, ByVal sPort As String)
        Using oRegister As New frmRegister
            Assert.Equal(1, oRegister.RegisterCabinet("127.0.0.1", sPort, sName, "1", "N", "DemoDB"))
        End Using
    End Sub
End Class

''' <summary>
''' Tests in one xUnit collection do not run in parallel, which these tests need because each one
''' swaps the global appPath.
''' </summary>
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

    ''' <summary>Registers A, B and C and loads the list as the program does at start.</summary>
    Private Sub RegisterABC()
        For Each sName As String In New String() {"A", "B", "C"}
            Register(sName, "3416")
        Next
        ' The program's list is loaded after registration, just as the program loads it at start.
        mdlGlobal.cablist = mdlFunctions.GetRegisteredCabinetList()
    End Sub

    ''' <summary>The cabinets left both in the program's list and in CabinetInfo.xml.</summary>
    Private Sub AssertLeft(ByVal ParamArray sNames() As String)
        ' Both checks compare arrays in order, so the remaining cabinets must also keep their
        ' registration order.
        Assert.Equal(sNames, mdlGlobal.cablist.Select(Function(c) c.Name).ToArray())
        Assert.Equal(sNames, mdlFunctions.GetRegisteredCabinetList().Select(Function(c) c.Name).ToArray())
    End Sub

    <Fact>
    Public Sub UnregisterKeepsTheOtherCabinets()
        RegisterABC()
        Using oForm As New frmCSVImport
            ' The menu unregisters the cabinet named in glbCabinetName. The confirmation box is
            ' answered Yes for each of B and C, leaving A.
            For Each sName As String In New String() {"B", "C"}
                Mirario.mdlGlobal.glbCabinetName = sName
                ClickAnswering(System.Windows.Forms.DialogResult.Yes, AddressOf oForm.mnuUnregister.PerformClick)
            Next
        End Using
        AssertLeft("A")
    End Sub

    ''' <summary>The connected cabinet is disconnected, then the unregister dialog removes the one selected in its list.</summary>
    <Fact>
    Public Sub UnregisterDialogRemovesTheSelectedCabinetOnceDisconnected()
        RegisterABC()
        ' cablist(0) is A, the first one registered; it is marked connected so that
        ' DisconnectCabinet has a session to end.
        mdlGlobal.cablist(0).Isconnected = True
        Mirario.mdlGlobal.glbCabinetName = "A"
        Assert.Equal(1, mdlFunctions.DisconnectCabinet())
        ' The current cabinet is C, while the dialog removes A, the one selected in its list.
        Mirario.mdlGlobal.glbCabinetName = "C"
        Using oDialog As New FrmUnregister
            oDialog.Show()
            oDialog.lbxUnregcab.SelectedItem = "A"
            ClickAnswering(System.Windows.Forms.DialogResult.OK, AddressOf oDialog.cmdok.PerformClick)
        End Using
        ' No message box opened, so removing A, which is disconnected, needed no confirmation or
        ' warning.
        Assert.Equal("", sShown)
        AssertLeft("B", "C")
    End Sub
End Class

<Collection("server")>
Public Class CabinetConnectTests
    Inherits CabinetFileTestBase

    Private ReadOnly oServer As DocServerFixture

    Public Sub New(ByVal oFixture As DocServerFixture)
        oServer = oFixture
        ' Each test has a fresh appPath, so DemoCab is registered again there, at the fixture's
        ' port.
        Register(DocServerFixture.Cabinet, oServer.PortNo.ToString())
    End Sub

    Private Sub ConnectThroughTheDialog(ByVal sPassword As String, ByVal oReply As System.Windows.Forms.DialogResult)
        Using oDialog As New frmConnect
            oDialog.Show()
            oDialog.txtUserName.Text = "supervisor"
            oDialog.TxtPassword.Text = sPassword
            ' Any message box that CmdOk opens is answered with oReply, and its text is kept in
            ' sShown.
            ClickAnswering(oReply, AddressOf oDialog.CmdOk.PerformClick)
        End Using
    End Sub

    <Fact>
    Public Sub TakeOverConnectsAndDisconnectEndsTheSession()
        ' The dialogs update the main form's default instance, so the test reads its state from
        ' that instance.
        Dim oMain As frmCSVImport = Global.CSVImportUtility.My.MyProject.Forms.frmCSVImport
        ' The fixture's login leaves a session open, so the dialog's login below finds it and asks
        ' whether to take it over (str003). Answering Yes takes it over.
        oServer.Connect()
        ConnectThroughTheDialog("supervisor", System.Windows.Forms.DialogResult.Yes)
        Assert.Equal(Global.CSVImportUtility.My.Resources.str003, sShown)
        Assert.True(mdlGlobal.cablist(0).Isconnected)
        Assert.Equal(DocServerFixture.Cabinet, oMain.txtRootFolderPath.Text)
        Assert.True(oMain.mnuDisconnect.Enabled)

        ' Disconnect ends the session and clears the connected flag, and the tasks group is
        ' disabled.
        oMain.mnuDisconnect.PerformClick()
        Assert.False(mdlGlobal.cablist(0).Isconnected)
        Assert.False(oMain.GpBxTasks.Enabled)
        ' The session has ended on the server: connecting again asks nothing.
        ConnectThroughTheDialog("supervisor", System.Windows.Forms.DialogResult.No)
        Assert.Equal("", sShown)
        Assert.True(mdlGlobal.cablist(0).Isconnected)
    End Sub

    ''' <summary>The Register dialog lists the server's cabinet; when CabinetInfo.xml cannot be written it says so and stays open.</summary>
    <Fact>
    Public Sub RegisterThatCannotBeSavedSaysSoAndStaysOpen()
        mdlGlobal.cablist = Nothing
        ' The test starts with no cabinet list and no CabinetInfo.xml.
        File.Delete(Path.Combine(sDir, "CabinetInfo.xml"))
        Using oRegister As New frmRegister
            oRegister.Show()
            oRegister.mskIPAdd.Text = "127000000001"
            oRegister.txtPortNo.Text = oServer.PortNo.ToString()
            ' Connect asks the server at the typed address and port for its cabinets, which fill
            ' cboCablist.
            oRegister.cmdConnect.PerformClick()
            Assert.Equal(DocServerFixture.Cabinet, oRegister.cboCablist.SelectedItem)
            ClickAnswering(System.Windows.Forms.DialogResult.OK, AddressOf oRegister.cmdOK.PerformClick)
            Assert.Equal("The cabinet could not be registered.", sShown)
            ' The dialog stays visible after OK, so the user can try again.
            Assert.True(oRegister.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheServersMessage()
        ConnectThroughTheDialog("wrong", System.Windows.Forms.DialogResult.OK)
        ' The assertion checks only the opening of the server's message, which the dialog shows in
        ' its box.
        Assert.StartsWith("Invalid user name or password.", sShown)
        Assert.False(mdlGlobal.cablist(0).Isconnected)
    End Sub
End Class
