Imports System.Reflection

''' <summary>
''' Import from an EXP file (Import Document task, EXP source): Documents mode and Folder mode against
''' the document-server stand-in, with the storage stand-in in stubs/native.
''' </summary>
<Collection("server")>
Public Class ExpImportTests
    Inherits MainFormTestBase

    Private ReadOnly oServer As DocServerFixture
    ''' <summary>
    ''' The folder and data class names made from this are unique for each test.
    ''' </summary>
    Private ReadOnly sName As String = "Exp" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Public Sub New(ByVal oFixture As DocServerFixture)
        oServer = oFixture
        oServer.Connect()
        ' Once started, oTimer closes the modal boxes that the import opens, so the import does
        ' not wait on them.
        oTimer.Start()
    End Sub

    ''' <summary>Runs the EXP import as Done does for the root folder given by its id and path.</summary>
    Private Sub Import(ByVal sExp As String, ByVal lRootId As Integer, ByVal sRootPath As String)
        ' Each "|" in the test text becomes a line feed, so "[Export]|ExportMode=Documents" turns
        ' into two lines. The section text follows a fixed first line and ends with two line
        ' feeds.
        File.WriteAllText(Path.Combine(sDir, "in.exp"), "TALDEVO OFFICE EXPORT" & vbLf & sExp.Replace("|", vbLf) & vbLf & vbLf)
        oForm.txtbxExp.Text = Path.Combine(sDir, "in.exp")
        ' The root path, which Done would set in the private field, ends with "/" and is combined
        ' with folder names from the EXP file.
        GetType(frmCSVImport).GetField("sRootFolderPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oForm, sRootPath)
        oForm.ImportDocumentThroughEXP(lRootId.ToString())
    End Sub

    <Fact>
    Public Sub DocumentsModeRegistersTheDocumentWithItsNameAndValuesInTheChosenFolder()
        Dim lFolderId, lVolume As Integer
        Assert.Equal(0, mdlGlobal.becalls.AddFolder(sName, "", lFolderId, lVolume, 0, "N"))
        Import("[Export]|ExportMode=Documents|NoOfDocuments=1||[Document1]|DocumentName=Invoice A|DocumentPath=a.pdf|Type=PDF|PageCount=2|" &
               "DataDefName=Invoice|NoOfFields=1||[Document1Field1]|FieldName=InvoiceNo|FieldType=10|FieldSize=20|Fielddata=A-001",
               lFolderId, DocServerFixture.Cabinet & "/" & sName & "/")
        ' The folder is new, so the "*" search must return exactly the one imported document.
        Dim oDoc As TagDocument = mdlGlobal.becalls.SearchDocument(New Integer() {lFolderId}, "N", "*", "", "", "", "", "N", Nothing).Single()
        oDoc = mdlGlobal.becalls.GetDocumentProp("", oDoc.DocumentId, 0)
        Assert.Equal("Invoice A", oDoc.DocName)
        Assert.Equal(2, oDoc.NoOfPages)
        Assert.Equal("A-001", Value(oDoc.DataFields, "InvoiceNo"))
    End Sub

    <Fact>
    Public Sub AnExpFileThatCannotBeReadIsReported()
        ' oTimer is stopped so that it cannot close the error box before ClickAnswering reads its
        ' text.
        oTimer.Stop()
        oForm.txtbxExp.Text = Path.Combine(sDir, "gone.exp")
        ClickAnswering(Windows.Forms.DialogResult.OK, Sub() oForm.ImportDocumentThroughEXP("0"))
        Assert.StartsWith(Global.CSVImportUtility.My.Resources.str018, sShown)
    End Sub

    <Fact>
    Public Sub FolderModeCreatesTheFolderTreeWithItsValuesAndDocument()
        ' The sections nest: [SubFolders] names S1 (Sub A), and [S1SubFolders] names S2 (Sub B)
        ' inside it. Each data class name is prefixed from sName, so it is new on every run.
        Import("[Export]|ExportMode=Folder|FolderName=" & sName & "|NoFields=1|DataDefName=P" & sName & "|NoOfDocuments=1||" &
               "[FolderField1]|FieldName=Client|FieldType=10|FieldLength=50|FieldValue=ACME||[Document1]|DocumentPath=a.pdf|NoOfFields=0||" &
               "[SubFolders]|1=S1||[S1Export]|FolderName=Sub A|NoFields=1|DataDefName=S" & sName & "|NoOfDocuments=0||" &
               "[S1FolderField1]|FieldName=PhaseNo|FieldType=3|FieldLength=10|FieldValue=7||[S1SubFolders]|1=S2||" &
               "[S2Export]|NoOfDocuments=0|NoFields=1|FolderName=Sub B|DataDefName=T" & sName & "||" &
               "[S2FolderField1]|FieldName=Due|FieldType=8|FieldLength=10|FieldValue=24/12/2021",
               0, DocServerFixture.Cabinet & "/")
        Dim oTop As TagFolder = Folder(0, sName)
        Assert.Equal("ACME", Value(oTop.DataFields, "Client"))
        ' The document has no DocumentName, and it is stored as "a", the name of a.pdf without its
        ' extension.
        Assert.Equal("a", mdlGlobal.becalls.SearchDocument(New Integer() {oTop.FolderId}, "N", "*", "", "", "", "", "N", Nothing).Single().DocName)
        Dim oSub As TagFolder = Folder(oTop.FolderId, "Sub A")
        Assert.Equal("7", Value(oSub.DataFields, "PhaseNo"))
        ' The value given as 24/12/2021 is read back as "2021-12-24".
        Assert.Equal("2021-12-24", Value(Folder(oSub.FolderId, "Sub B").DataFields, "Due"))
    End Sub
End Class
