Imports System.Reflection

''' <summary>
''' Update task, one CSV row at a time through SearchDocAndAssociateValues against the server stand-in
''' (seed classes Invoice 1: fields 1-3, Customer 2: fields 4-6).
''' </summary>
<Collection("server")>
Public Class UpdateCsvTests
    Inherits AppPathTestBase

    Private ReadOnly oServer As DocServerFixture
    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own root folder name.
    ''' </summary>
    Private ReadOnly sRoot As String = "U" & Guid.NewGuid().ToString("N")

    Public Sub New(ByVal oFixture As DocServerFixture)
        oServer = oFixture
        ' Connecting in the constructor means every test here starts with a live server session.
        oServer.Connect()
    End Sub

    Private Shared Function Fields(ByVal ParamArray sPairs() As String) As TagIndex()
        ' Turns pairs like "2=5" into index id 2 with value "5".
        Return sPairs.Select(Function(p) New TagIndex With {.lIndexId = CInt(p.Split("="c)(0)), .sIndexValue = p.Split("="c)(1)}).ToArray()
    End Function

    ''' <summary>Puts a document named sDoc into sRoot/sFolder (carrying sFolderClass there) and returns its id.</summary>
    Private Function AddDoc(ByVal sFolder As String, ByVal sDoc As String, ByVal sDocClass As String, ByVal aDoc() As TagIndex, Optional ByVal sFolderClass As String = "", Optional ByVal aFolder() As TagIndex = Nothing, Optional ByRef iFolderId As Integer = 0) As Integer
        Dim iDocId As Integer
        Dim sErr As String = ""
        ' Uploads to Cabinet/sRoot/sFolder and expects 0. With an empty sFolder the path ends at
        ' sRoot, so iFolderId returns the root's id, which the tests then pass on as the search
        ' root.
        Assert.Equal(0, mdlGlobal.becalls.BulkUpload(New TagDocument With {.DocName = sDoc, .ISIndex = "1#1"}, DocServerFixture.Cabinet & "/" & sRoot & "/" & sFolder, aFolder, aDoc, sErr, iDocId, sFolderClass, sDocClass, "", "N", iFolderId))
        Return iDocId
    End Function

    Private Function Values(ByVal aFields() As TagIndex) As String
        ' Ordering by field id fixes the order whatever the server returns, e.g. ids 1, 2, 3 read
        ' "NEW,5,2020-01-02".
        Return String.Join(",", aFields.OrderBy(Function(f) f.lIndexId).Select(Function(f) f.sIndexValue))
    End Function

    Private Function RunRow(ByVal oInfo As DataStructureModule.TagUpdateDocInfo, ByVal sRow As String, ByVal iRootId As Integer) As Integer
        ' The root id goes in as text, and "upd" names the log files.
        Return Invoke(oInfo, "SearchDocAndAssociateValues", sRow, CStr(iRootId), "upd", 1)
    End Function

    Private Function Invoke(ByVal oInfo As DataStructureModule.TagUpdateDocInfo, ByVal sMethod As String, ByVal ParamArray oArgs() As Object) As Integer
        ' A fresh form per call: the private SrchAndUpdateInfo field is set before the private
        ' method runs, and the form is disposed afterwards.
        Using oForm As New frmCSVImport
            GetType(frmCSVImport).GetField("SrchAndUpdateInfo", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oForm, oInfo)
            Return CInt(GetType(frmCSVImport).GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, oArgs))
        End Using
    End Function

    ''' <summary>The update mapping dialog drops the rows of a search class when the class changes, and stays open when an overwrite is declined.</summary>
    <Fact>
    Public Sub MappingDialogDropsRowsOfAnotherClassAndStaysOpenWhenOverwriteIsDeclined()
        Directory.CreateDirectory(Path.Combine(sDir, "UpdateDocument"))
        ' A mapping file named M already exists, so saving under M must ask before overwriting.
        File.WriteAllText(Path.Combine(sDir, "UpdateDocument", "M.xml"), "<UpdateDocument/>")
        ' The main form's default instance is used, and its mapping list is set to a single
        ' selected entry.
        Dim oMain As frmCSVImport = Global.CSVImportUtility.My.MyProject.Forms.frmCSVImport
        oMain.cboMappingList.Items.Clear()
        oMain.cboMappingList.Items.Add(Global.CSVImportUtility.My.Resources.str033)
        oMain.cboMappingList.SelectedIndex = 0
        Using oDialog As New frmUpdateDocument
            oDialog.Show()
            mdlGlobal.msUpdateDocCSVFile = New String() {"Name", "No"}
            ' Fills the CSV column choices from the header names set just above.
            GetType(frmUpdateDocument).GetMethod("FillValuesInComboBoxes", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oDialog, New Object() {mdlGlobal.msUpdateDocCSVFile})
            oDialog.RbtnDCField.Checked = True
            oDialog.BtnAdd.PerformClick()
            Assert.Equal(1, oDialog.lvwSrchDataFldValue.Items.Count)
            ' Changing the search class must clear the row added for the previous class.
            oDialog.cmbSrchDataClass.SelectedIndex = 1
            Assert.Equal(0, oDialog.lvwSrchDataFldValue.Items.Count)
            oDialog.BtnAdd.PerformClick()
            oDialog.cmbAssDataClass.SelectedIndex = 0
            oDialog.txtUpdateMap.Text = "M"
            ' The overwrite question is answered No, so the dialog must stay open.
            ClickAnswering(Windows.Forms.DialogResult.No, AddressOf oDialog.cmdOK.PerformClick)
            Assert.StartsWith("A mapping by this name already exists.", sShown)
            Assert.True(oDialog.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub RowTooShortForTheMappingIsInvalid()
        Dim oInfo As New DataStructureModule.TagUpdateDocInfo With {.SearchCriteria = "Name", .Namefrom = 3, .AssociatedDataClassID = "-1"}
        ' Namefrom 3 points past the two columns of "Memo,NEW", so the row is invalid.
        Assert.Equal(-1, Invoke(oInfo, "ValidateUpdateDocCSV", "Memo,NEW", 2, "upd"))
    End Sub

    <Fact>
    Public Sub DocumentsFoundByNameKeepTheirOwnUnmappedValues()
        Dim iRootId As Integer
        ' An empty folder name puts the document in the root, whose id comes back in iRootId.
        Dim iFirst As Integer = AddDoc("", "Memo", "Invoice", Fields("1=OLD", "2=5", "3=2020-01-02"), , , iRootId)
        Dim iSecond As Integer = AddDoc("A", "Memo", "Invoice", Fields("1=OLD", "2=7", "3=2021-03-04"))
        ' Same class and values as the others but a different name, so a name search on Memo must
        ' leave it as it is.
        Dim iOther As Integer = AddDoc("", "Other", "Invoice", Fields("1=OLD", "2=9", "3=2021-03-04"))
        ' Only field 1 is mapped, from CSV column 1; ChkIncludeSubFolders "Y" lets the search
        ' reach the Memo in subfolder A.
        Dim oInfo As New DataStructureModule.TagUpdateDocInfo With {.SearchOn = "Document", .SearchCriteria = "Name", .Namefrom = 0,
            .ChkIncludeSubFolders = "Y", .AssociatedDataClassName = "Invoice", .AssociatedDataClassID = "1", .AssocObjectName = "0",
            .AssocDataFieldsName = "InvoiceNo", .AssocDataFieldsID = "1", .AssocCSV = "1", .DateFormat = "dd/mm/yyyy"}

        Assert.Equal(0, RunRow(oInfo, "Memo,NEW", iRootId))

        Dim sErr As String = ""
        Dim iStatus As Integer
        Assert.Equal("NEW,5,2020-01-02", Values(mdlGlobal.becalls.GetDocumentProp(sErr, iFirst, iStatus).DataFields))
        ' Both Memo documents take NEW in field 1, while fields 2 and 3 keep each document's own
        ' values.
        Assert.Equal("NEW,7,2021-03-04", Values(mdlGlobal.becalls.GetDocumentProp(sErr, iSecond, iStatus).DataFields))
        Assert.Equal("OLD,9,2021-03-04", Values(mdlGlobal.becalls.GetDocumentProp(sErr, iOther, iStatus).DataFields))
        ' Each updated document is reported in the status log named after the "upd" prefix.
        Assert.Contains("Document Memo Updated with dataclass Invoice", File.ReadAllText(Path.Combine(sDir, "LOGS", "upd_UpdStatus.log")))
    End Sub

    <Fact>
    Public Sub FolderFoundByDataClassFieldGetsTheMappedValues()
        Dim iRootId, iFolderId As Integer
        ' Uploaded into the root only to learn the root's id.
        AddDoc("", "x", "None", Nothing, , , iRootId)
        AddDoc("Acme", "x", "None", Nothing, "Customer", Fields("4=Acme", "5=12", "6=2019-05-06"), iFolderId)
        ' Beta shares every value but the name, so only the Acme folder matches column 0.
        AddDoc("Beta", "x", "None", Nothing, "Customer", Fields("4=Beta", "5=12", "6=2019-05-06"))
        ' Folders are searched on field 4 of class 2 using CSV column 0, and field 6 takes column
        ' 1; Acme sits directly in the root, so it is found with ChkIncludeSubFolders "N".
        Dim oInfo As New DataStructureModule.TagUpdateDocInfo With {.SearchOn = "Folder", .SearchCriteria = "DataClassField",
            .SearchDataClassID = "2", .SrchDataFieldsName = "CustomerName", .SrchDataFieldsID = "4", .SrchDataFieldsType = "S", .SrchCSV = "0",
            .ChkIncludeSubFolders = "N", .AssociatedDataClassName = "Customer", .AssociatedDataClassID = "2", .AssocObjectName = "0",
            .AssocDataFieldsName = "CustomerSince", .AssocDataFieldsID = "6", .AssocCSV = "1", .DateFormat = "dd/mm/yyyy"}

        Assert.Equal(0, RunRow(oInfo, "Acme,31/12/2022", iRootId))

        Dim sErr As String = ""
        Dim iStatus As Integer
        ' "31/12/2022" read as dd/mm/yyyy becomes 2022-12-31, while fields 4 and 5 keep their
        ' values.
        Assert.Equal("Acme,12,2022-12-31", Values(mdlGlobal.becalls.GetFolderProp(sErr, iFolderId, iStatus, "Y").DataFields))
    End Sub
End Class
