Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The client library's calls that the program does not make, through the shared BackendCalls
''' against the document-server stand-in.
''' </summary>
<Collection("server")>
Public Class BackendCallsTests
    Private ReadOnly oServer As DocServerFixture

    Public Sub New(ByVal oFixture As DocServerFixture)
        oServer = oFixture
    End Sub

    ''' <summary>
    ''' GetUserList must contain the seed user "supervisor", and GetUserName takes the user's index
    ''' as a string, so the assertion is a round trip from the list's index back to the same name.
    ''' </summary>
    <Fact>
    Public Sub UserListAndUserNameComeFromTheServer()
        oServer.Connect()
        Dim udtUser As TagUserList = mdlGlobal.becalls.GetUserList().Single(Function(u) u.Name = "supervisor")
        Assert.Equal("supervisor", mdlGlobal.becalls.GetUserName(udtUser.UserIndex.ToString()))
    End Sub

    ''' <summary>
    ''' The folder list is read in batches of one, with the server status and the total and fetched
    ''' counts returned through the ByRef arguments.
    ''' </summary>
    <Fact>
    Public Sub FolderListComesInBatchesWithTheServerStatus()
        Dim sErr As String = ""
        Dim iParent, iChild, iVolume, iStatus As Integer
        Dim iTotal, iFetched As Short
        oServer.Connect()
        ' The parent gets a unique name and sits under the root (0), so each run lists only the
        ' two children it adds.
        Assert.Equal(0, mdlGlobal.becalls.AddFolder("L" & Guid.NewGuid().ToString("N"), sErr, iParent, iVolume, 0))
        Assert.Equal(0, mdlGlobal.becalls.AddFolder("a", sErr, iChild, iVolume, iParent))
        ' iChild is passed ByRef to both calls and ends up holding the id of "b", the second
        ' child.
        Assert.Equal(0, mdlGlobal.becalls.AddFolder("b", sErr, iChild, iVolume, iParent))
        ' The call asks for a batch of one from the start (last id 0, last name ""). It reports 2
        ' in total and 1 fetched, and returns only "a".
        Dim udtFolders() As TagFolder = mdlGlobal.becalls.GetFolderList(sErr, DocServerFixture.Cabinet, iStatus, iParent, 0, "", 1, "A", iTotal, iFetched)
        Assert.Equal(0, iStatus)
        Assert.Equal(2S, iTotal)
        Assert.Equal(1S, iFetched)
        Assert.Equal("a", udtFolders.Single().FolderName)
        ' Passing the last folder's id and name as the starting point returns the next batch,
        ' which is "b", whose id iChild still holds.
        udtFolders = mdlGlobal.becalls.GetFolderList(sErr, DocServerFixture.Cabinet, iStatus, iParent, udtFolders(0).FolderId, "a", 1, "A", iTotal, iFetched)
        Assert.Equal(iChild, udtFolders.Single().FolderId)
        ' sErr is cleared first, so the assertion below shows that the failing call with parent -5
        ' filled it in itself.
        sErr = ""
        Assert.Null(mdlGlobal.becalls.GetFolderList(sErr, DocServerFixture.Cabinet, iStatus, -5, 0, "", 1, "A", iTotal, iFetched))
        Assert.NotEqual(0, iStatus)
        Assert.NotEqual("", sErr)
    End Sub

    ''' <summary>Cabinet property and bulk upload with the server and session given explicitly; the document read back.</summary>
    <Fact>
    Public Sub ThinClientCallsWorkOnTheGivenServer()
        ' iStatus starts at -1, so asserting 0 later shows that the call really set it.
        Dim sErr As String = ""
        Dim iStatus As Integer = -1
        Dim iDocId, iFolderId As Integer
        oServer.Connect()
        Dim sPort As String = oServer.PortNo.ToString()
        Dim sUser As String = Mirario.mdlGlobal.UserDBID
        ' This call signals success with 1, while the other calls here return 0 on success.
        Assert.Equal(1, mdlGlobal.becalls.GetCabinetpropforThinClient("127.0.0.1", sPort, DocServerFixture.Cabinet, sUser, iStatus, sErr))
        Assert.Equal(0, iStatus)
        Dim udtDoc As New TagDocument With {.DocName = "inv", .ISIndex = "7#1", .Doctype = "tif", .DocumentSize = 10, .NoOfPages = 3}
        Dim udtValues() As TagIndex = {New TagIndex With {.lIndexId = 1, .sClassType = "S", .sIndexValue = "INV-1"}}
        Assert.Equal(0, mdlGlobal.becalls.BulkUploadForThinClient("127.0.0.1", sPort, DocServerFixture.Cabinet, sUser, udtDoc, "T" & Guid.NewGuid().ToString("N") & "/Sub", Nothing, udtValues, sErr, iDocId,
                                                                  DocumentDataClassName:="Invoice", iParentFolderIndex:=iFolderId))
        Dim udtProp As TagDocument = mdlGlobal.becalls.GetDocumentProp(sErr, iDocId, iStatus)
        Assert.Equal(0, iStatus)
        Assert.Equal("inv", udtProp.DocName)
        Assert.Equal(iFolderId, udtProp.FolderId)
        Assert.Equal(3, udtProp.NoOfPages)
        ' VersionNo is a Single, so a freshly uploaded document is compared with 1.0F.
        Assert.Equal(1.0F, udtProp.VersionNo)
        Assert.Equal("INV-1", udtProp.DataFields.Single(Function(f) f.lIndexId = 1).sIndexValue)
        ' Cleared so that the failed lookup of id -1 is shown to write its own error text.
        sErr = ""
        mdlGlobal.becalls.GetDocumentProp(sErr, -1, iStatus)
        Assert.NotEqual(0, iStatus)
        Assert.NotEqual("", sErr)
    End Sub

    ''' <summary>AddDocument stores the file (native storage stand-in) and registers it; the stored file is deleted once.</summary>
    <Fact>
    Public Sub AddDocumentStoresTheFileAndDeleteDocumentFromSMSRemovesIt()
        Dim sErr As String = ""
        Dim iFolder, iVolume, iStatus As Integer
        Dim sPort As String = oServer.PortNo.ToString()
        ' The temporary file holds "hello", five bytes, which matches DocumentSize = 5 below.
        Dim sFile As String = Path.GetTempFileName()
        File.WriteAllText(sFile, "hello")
        oServer.Connect()
        Assert.Equal(0, mdlGlobal.becalls.AddFolder("D" & Guid.NewGuid().ToString("N"), sErr, iFolder, iVolume, 0))
        Dim udtDoc As New TagDocument With {.DocName = "note", .FolderId = iFolder, .Doctype = "txt", .DocumentSize = 5, .NoOfPages = 1}
        Assert.Equal(0, mdlGlobal.becalls.AddDocument(sErr, sFile, udtDoc, iVolume))
        ' The local copy is deleted straight away, so the lookup and the deletes below rely only
        ' on what the server stored.
        File.Delete(sFile)
        Dim udtProp As TagDocument = mdlGlobal.becalls.GetDocumentProp(sErr, udtDoc.DocumentId, iStatus)
        Assert.Equal("note", udtProp.DocName)
        Assert.Equal(iFolder, udtProp.FolderId)
        Assert.Equal(0, mdlGlobal.becalls.DeleteDocumentFromSMS("127.0.0.1", sPort, DocServerFixture.Cabinet, udtProp.ISIndex, sErr))
        ' A second delete of the same ISIndex fails because the stored file is already gone.
        Assert.NotEqual(0, mdlGlobal.becalls.DeleteDocumentFromSMS("127.0.0.1", sPort, DocServerFixture.Cabinet, udtProp.ISIndex, sErr))
    End Sub

    <Fact>
    Public Sub ThinClientCallsFailWhenTheServerDoesNotAnswer()
        Dim sErr As String = ""
        Dim iDocId As Integer
        ' Binding to port 0 makes the OS pick a free port. Stopping the listener at once leaves a
        ' known port where nothing answers, so connections there are refused.
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        Dim sPort As String = CType(oListener.LocalEndpoint, IPEndPoint).Port.ToString()
        oListener.Stop()
        Assert.Equal(-1, mdlGlobal.becalls.DeleteDocumentFromSMS("127.0.0.1", sPort, DocServerFixture.Cabinet, "7#1", sErr))
        Dim udtDoc As New TagDocument With {.DocName = "x", .ISIndex = "7#1"}
        Assert.Equal(-1, mdlGlobal.becalls.BulkUploadForThinClient("127.0.0.1", sPort, DocServerFixture.Cabinet, "1", udtDoc, "A/B", Nothing, Nothing, sErr, iDocId))
        ' Here the second argument is "x" rather than a port number, and this call also returns
        ' -1.
        Assert.Equal(-1, mdlGlobal.becalls.AddDocumentToSMSforThinClient("127.0.0.1", "x", DocServerFixture.Cabinet, "a.tif", 1, 1, "", sErr))
    End Sub

    ''' <summary>Calls on the shared connection report a server that does not answer, or a port that is no number, as a failure.</summary>
    <Fact>
    Public Sub CallsFailWhenTheServerDoesNotAnswer()
        Dim sErr As String = ""
        Dim iDocId, iDefId As Integer
        Dim sFile As String = Path.GetTempFileName()
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        Dim sPort As String = CType(oListener.LocalEndpoint, IPEndPoint).Port.ToString()
        oListener.Stop()
        Try
            ' BulkUpload, AddDataDefinition and AssociateDDWithFoldDoc take no server arguments;
            ' they use the shared global Port, which is pointed at the dead port here.
            Mirario.mdlGlobal.Port = sPort
            Dim udtDoc As New TagDocument With {.DocName = "x", .ISIndex = "7#1"}
            Assert.Equal(-1, mdlGlobal.becalls.BulkUpload(udtDoc, "A/B", Nothing, Nothing, sErr, iDocId))
            Assert.Equal(-1, mdlGlobal.becalls.AddDataDefinition("Order", "", sErr, {New TagDataDefField With {.Name = "No", .iIndextype = "S", .Length = 5}}, iDefId))
            Assert.Equal(-1, mdlGlobal.becalls.AssociateDDWithFoldDoc(1, "F", 1, sErr, {New TagIndex With {.lIndexId = 1, .sClassType = "S", .sIndexValue = "x"}}))
            ' A port that is not a number makes AddDocument return a nonzero result.
            Mirario.mdlGlobal.Port = "x"
            Assert.NotEqual(0, mdlGlobal.becalls.AddDocument(sErr, sFile, udtDoc, 1))
        Finally
            ' The Finally block puts the fixture's port back so later tests in the "server"
            ' collection reach the server again, and it removes the temporary file.
            Mirario.mdlGlobal.Port = oServer.PortNo.ToString()
            File.Delete(sFile)
        End Try
    End Sub

    ''' <summary>A folder name and data class values with markup characters reach the server as typed; search dates are sent as year/month/day.</summary>
    <Fact>
    Public Sub UserTextWithMarkupAndSearchDatesReachTheServer()
        Dim sErr As String = ""
        Dim iParent, iChild, iVolume, iStatus, iTotal As Integer
        oServer.Connect()
        Assert.Equal(0, mdlGlobal.becalls.AddFolder("M" & Guid.NewGuid().ToString("N"), sErr, iParent, iVolume, 0))
        ' The name holds "&", "<" and ">", and the exact-name search below must find it as typed.
        Assert.Equal(0, mdlGlobal.becalls.AddFolder("R&D <1>", sErr, iChild, iVolume, iParent))
        Dim udtHits() As TagFolder = mdlGlobal.becalls.SearchFolder({iParent}, "N", "R&D <1>", "", "", "", "", "", "", "N", Nothing, 1, 10, iTotal)
        Assert.Equal(iChild, udtHits.Single().FolderId)
        Dim udtValues() As TagIndex = {New TagIndex With {.lIndexId = 1, .sClassType = "S", .sIndexValue = "A&B"}}
        Assert.Equal(0, mdlGlobal.becalls.AssociateDDWithFoldDoc(iChild, "F", 1, sErr, udtValues, "Q&A"))
        Dim udtFolder As TagFolder = mdlGlobal.becalls.GetFolderProp(sErr, iChild, iStatus, "Y")
        Assert.Equal("Q&A", udtFolder.FolderName)
        Assert.Equal("A&B", udtFolder.DataFields.Single(Function(f) f.lIndexId = 1).sIndexValue)
        ' Worked example of the formatting: "2024-03-05" becomes "2024/03/05", and "2024-03-07
        ' 10:30" becomes "2024/03/07 10:30:00" with seconds added. The leading "1," passes through
        ' unchanged.
        Assert.Equal("1,2024/03/05,2024/03/07 10:30:00", XmlGenerator.clsxml.FormatDateRange("1,2024-03-05,2024-03-07 10:30"))
    End Sub
End Class
