''' <summary>
''' Names cut from Linux paths: the mapping list of each task shows the bare mapping names.
''' </summary>
<Collection("appPath")>
Public Class FileNameTests
    Inherits AppPathTestBase

    <Fact>
    Public Sub MappingListShowsTheMappingNameOfEachTask()
        For Each sFolder As String In New String() {"ImportDocument", "UpdateDocument", "BulkUserCreation"}
            Directory.CreateDirectory(Path.Combine(sDir, sFolder))
            File.WriteAllText(Path.Combine(sDir, sFolder, "inv.xml"), "<x/>")
        Next
        Using oForm As New frmCSVImport
            oForm.RBtnUpdate.Checked = True
            Assert.Equal(New Object() {"inv", "New Mapping..."}, oForm.cboMappingList.Items.Cast(Of Object).ToArray())
            oForm.RBtnBulkUser.Checked = True
            Assert.Equal("inv", oForm.cboMappingList.Items(0))
            oForm.RBtnImport.Checked = True
            Assert.Equal("inv", oForm.cboMappingList.Items(0))
        End Using
    End Sub
End Class
