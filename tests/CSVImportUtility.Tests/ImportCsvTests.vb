Imports System.Reflection

''' <summary>
''' Import Document task from a CSV: one row through CreateDocandAssociateValues against the server
''' stand-in (seed classes Invoice 1: fields 1-3, Customer 2: fields 4-6), the row validator, and the
''' sync of a CSV with its sync file.
''' </summary>
<Collection("server")>
Public Class ImportCsvTests
    Inherits MainFormTestBase

    ''' <summary>
    ''' Fixture shared by the "server" collection; tests that talk to the server call Connect first.
    ''' </summary>
    Private ReadOnly oServer As DocServerFixture

    Public Sub New(ByVal oFixture As DocServerFixture)
        oServer = oFixture
    End Sub

    ''' <summary>A mapping as frmImportDocument saves it: columns path, name, folder, InvoiceNo, InvoiceDate, CustomerName.</summary>
    Private Sub SetMapping(Optional ByVal sCompress As String = "False", Optional ByVal sDocColumns As String = "3,4")
        ' Columns by index: 0 file path, 1 document name, 2 folder path, 3 InvoiceNo, 4
        ' InvoiceDate, 5 CustomerName. CSVDocAssocFieldId gives the CSV column for each entry of
        ' DocDCFieldId in turn, so "3,4" feeds field 1 from column 3 and field 3 from column 4.
        Dim oLink As New DataStructureModule.TagLinkInformation With {.CabinetName = DocServerFixture.Cabinet,
            .FileNameFrom = 0, .DocNameFrom = 1, .FolNameFrom = 2, .DateFormat = "dd/mm/yyyy", .CompressImage = sCompress,
            .ImageSize = "50*50", .ImageColor = "GRAY8",
            .DocDataClassName = "Invoice", .DocDataClassId = "1", .DocDCFieldId = "1,3", .DocDCFieldName = "InvoiceNo,InvoiceDate",
            .DocDCFieldType = "S,D", .DocDCFieldValueType = "True,False", .DocDCFieldLength = "20,10", .CSVDocAssocFieldId = sDocColumns,
            .FolDataClassName = "Customer", .FolDataClassId = "2", .FolDCFieldId = "4", .FolDCFieldName = "CustomerName",
            .FolDCFieldType = "S", .FolDCFieldValueType = "False", .FolDCFieldLength = "50", .CSVFolAssocFieldId = "5"}
        ' linkinfoValues is private, so the mapping is set by reflection rather than loaded from a
        ' mapping file.
        GetType(frmCSVImport).GetField("linkinfoValues", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oForm, oLink)
    End Sub

    <Fact>
    Public Sub RowIsStoredInItsFolderWithValuesAndAMissingFileIsLoggedWithItsReason()
        ' A random root name keeps the folders of each run apart on the shared server.
        Dim sRoot As String = "I" & Guid.NewGuid().ToString("N")
        oServer.Connect()
        SetMapping()
        oForm.RBtnImpCSV.Checked = True

        ' Returns 0 when the row is stored; the folder value "root/2020" yields a folder 2020
        ' inside the root folder.
        Assert.Equal(0, oForm.CreateDocandAssociateValues(Path.Combine(sDir, "a.pdf") & ",Invoice A," & sRoot & "/2020,A-001,05/11/2020,Acme", DocServerFixture.Cabinet & "/", "imp", 2))
        ' The same call returns -1 for a file that does not exist and writes the reason to the
        ' error log named after the "imp" prefix.
        Assert.Equal(-1, oForm.CreateDocandAssociateValues(Path.Combine(sDir, "gone.pdf") & ",Gone," & sRoot & "/2020,C-003,07/11/2020,Acme", DocServerFixture.Cabinet & "/", "imp", 3))

        ' Walks from the top level to the root folder, then to its 2020 subfolder.
        Dim oFolder As TagFolder = Folder(Folder(0, sRoot).FolderId, "2020")
        Assert.Equal("Acme", Value(oFolder.DataFields, "CustomerName"))
        Dim oDoc As TagDocument = mdlGlobal.becalls.SearchDocument(New Integer() {oFolder.FolderId}, "N", "*", "", "", "", "", "N", Nothing).Single()
        oDoc = mdlGlobal.becalls.GetDocumentProp("", oDoc.DocumentId, 0)
        Assert.Equal("Invoice A", oDoc.DocName)
        Assert.Equal("A-001", Value(oDoc.DataFields, "InvoiceNo"))
        ' "05/11/2020" read as dd/mm/yyyy is 5 November, stored as 2020-11-05.
        Assert.Equal("2020-11-05", Value(oDoc.DataFields, "InvoiceDate"))
        Assert.Contains("gone.pdf does not exist.", File.ReadAllText(Path.Combine(sDir, "LOGS", "imp_UplError.log")))
    End Sub

    <Fact>
    Public Sub BmpConvertedToTifAndCompressedIsStored()
        Dim sRoot As String = "T" & Guid.NewGuid().ToString("N")
        Dim sBmp As String = Path.Combine(sDir, "scan.bmp")
        Using oBmp As New Drawing.Bitmap(60, 30)
            oBmp.Save(sBmp, Drawing.Imaging.ImageFormat.Bmp)
        End Using
        oServer.Connect()
        SetMapping("True")
        oForm.RBtnImpCSV.Checked = True
        ' gbConvertImage is a global flag, so Finally turns it off even when the call throws, and
        ' later tests start with it off.
        mdlGlobal.gbConvertImage = True
        Try
            Assert.Equal(0, oForm.CreateDocandAssociateValues(sBmp & ",Scan," & sRoot & ",S-1,05/11/2020,Acme", DocServerFixture.Cabinet & "/", "conv", 2))
        Finally
            mdlGlobal.gbConvertImage = False
        End Try
        Dim oDoc As TagDocument = mdlGlobal.becalls.SearchDocument(New Integer() {Folder(0, sRoot).FolderId}, "N", "*", "", "", "", "", "N", Nothing).Single()
        ' With conversion on, the BMP is turned into a TIF before upload, so the stored type is
        ' TIF.
        Assert.Equal("TIF", mdlGlobal.becalls.GetDocumentProp("", oDoc.DocumentId, 0).Doctype)
    End Sub

    <Fact>
    Public Sub RowThatRaisesAnErrorIsInvalid()
        SetMapping()
        ' The file exists and is named well; the folder column is missing.
        Dim oArgs() As Object = {Path.Combine(sDir, "a.pdf"), 0, False, 2, "val"}
        ' The row is only a path with no commas, so the folder column at index 2 is absent; the
        ' validator reports -1 for invalid and 1 for valid, unlike CreateDocandAssociateValues,
        ' which reports 0 on success.
        Assert.Equal(-1, CInt(GetType(frmCSVImport).GetMethod("ValidateImportDocCSV", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, oArgs)))
    End Sub

    <Fact>
    Public Sub RowWithAnUnmappedOptionalDateIsValid()
        ' "3," leaves the date field with no CSV column, so the empty fifth value of the row is
        ' not checked as a date.
        SetMapping(sDocColumns:="3,")
        Dim oArgs() As Object = {Path.Combine(sDir, "a.pdf") & ",Invoice A,F,A-001,,Acme", 0, False, 2, "val"}
        Assert.Equal(1, CInt(GetType(frmCSVImport).GetMethod("ValidateImportDocCSV", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, oArgs)))
    End Sub

    <Fact>
    Public Sub DoneAndCloseLieInsideTheMainWindow()
        oTimer.Start()
        oForm.Show()
        ' DoEvents lets the shown form finish its layout before the button bounds are read.
        Windows.Forms.Application.DoEvents()
        Assert.True(oForm.ClientRectangle.Contains(oForm.cmdDone.Bounds))
        Assert.True(oForm.ClientRectangle.Contains(oForm.BtnClose.Bounds))
    End Sub

    <Fact>
    Public Sub SyncKeepsTheHeaderAndTheFailedRows()
        Dim sCsv As String = Path.Combine(sDir, "batch.csv")
        File.WriteAllText(sCsv, "Path,Name" & vbCrLf & "a.pdf,A" & vbCrLf & "b.pdf,B" & vbCrLf & "c.pdf,C" & vbCrLf)
        ' The sync file has one line per data row, header excluded: a Success, b Failure, c
        ' Success; its name is the CSV's name followed by "_Sync.CSV".
        File.WriteAllText(Path.Combine(sDir, "batch_Sync.CSV"), "Success" & vbCrLf & "Failure" & vbCrLf & "Success" & vbCrLf)
        oForm.TxtCSVPath.Text = sCsv
        oForm.ChkMrkFrstRowasHdr.Checked = True
        oTimer.Start()

        GetType(frmCSVImport).GetMethod("cmdSyncCSVFile_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, New Object() {Nothing, EventArgs.Empty})

        ' Only the header and the failed row b remain.
        Assert.Equal(New String() {"Path,Name", "b.pdf,B"}, File.ReadAllLines(sCsv))
    End Sub
End Class
