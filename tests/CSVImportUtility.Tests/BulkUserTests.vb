Imports System.Reflection

''' <summary>
''' Bulk User Creation: a CSV run against the server stand-in, and the per-row validation rules.
''' </summary>
<Collection("server")>
Public Class BulkUserTests
    Inherits AppPathTestBase

    ''' <summary>
    ''' The ten CSV columns appear in the same order as the indexes 0 to 9 that Users.xml maps them
    ''' to.
    ''' </summary>
    Private Const Header As String = "UserName,Password,NeverExpires,ExpiresIn,PersonalName,FamilyName,Email,Fax,ExpiryDate,Comment"
    Private ReadOnly oServer As DocServerFixture

    Public Sub New(ByVal oFixture As DocServerFixture)
        oServer = oFixture
        ' The mapping file sits in BulkUserCreation under the temporary appPath, so it is removed
        ' along with the folder.
        Directory.CreateDirectory(Path.Combine(sDir, "BulkUserCreation"))
        ' A mapping as frmBulkUserCreation saves it: every column mapped in header order.
        File.WriteAllText(Path.Combine(sDir, "BulkUserCreation", "Users.xml"), "<?xml version=""1.0""?><LinkBulkUserInformation>" &
            "<UserName>0</UserName><Password>1</Password><PasswordNeverExpires>2</PasswordNeverExpires><PasswordExpiresIn>3</PasswordExpiresIn>" &
            "<PersonalName>4</PersonalName><FamilyName>5</FamilyName><Email>6</Email><Fax>7</Fax><AccountExpiryDate>8</AccountExpiryDate>" &
            "<Comment>9</Comment><ISDomainUser>False</ISDomainUser><CSVFieldName>" & Header & "</CSVFieldName></LinkBulkUserInformation>")
        ' FetchBulkUserInformationInXML reads the mapping from this global path.
        mdlGlobal.UploadBulkUserXMLPath = Path.Combine(sDir, "BulkUserCreation", "Users.xml")
    End Sub

    <Fact>
    Public Sub DoneCreatesTheRowsUserAndRefusesTheDuplicate()
        oServer.Connect()
        ' "u" plus 12 hex characters gives a user name that is new on every run.
        Dim sUser As String = "u" & Guid.NewGuid().ToString("N").Substring(0, 12)
        Dim sCsv As String = Path.Combine(sDir, "users.csv")
        ' The file has no header row, so the logs number these data rows 1 and 2. Row 2 names the
        ' seed user, who already exists on the server.
        File.WriteAllLines(sCsv, {sUser & ",pw,FALSE,10,Ann,Lee,ann@example.org,12345,31-12-2030,new",
                                  "supervisor,pw,FALSE,10,Sup,Visor,sup@example.org,12345,31-12-2030,dup"})
        Using oForm As New frmCSVImport
            oForm.RBtnBulkUser.Checked = True
            oForm.TxtCSVPath.Text = sCsv
            ' With Bulk User chosen, the mapping list offers the saved mapping by its file name
            ' without ".xml".
            Assert.Equal("Users", oForm.cboMappingList.SelectedItem)
            ' The run returns 0 even though row 2 fails: per-row failures go to the logs, not into
            ' the result.
            Assert.Equal(0, oForm.ImportDocumentThroughCSV("DemoCab/", "0", "users"))
            ' A run that raises, here on a CSV that is gone, fails.
            oForm.TxtCSVPath.Text = Path.Combine(sDir, "gone.csv")
            Assert.Equal(-1, oForm.ImportDocumentThroughCSV("DemoCab/", "0", "gone"))
        End Using

        ' The user is on the server now: adding the name again is refused.
        Dim sErr As String = ""
        Dim udtAgain As New TagUserList With {.Name = sUser, .PasswordExpiresIn = "0", .PasswordNeverExpires = "TRUE", .ISDomainUser = "False"}
        Assert.NotEqual(0, mdlGlobal.becalls.AddUser(udtAgain, sErr))
        Assert.Contains("exists", sErr)
        ' The logs go to LOGS under appPath and are named after the third argument, here "users",
        ' giving "users_UsrStatus.log" and "users_UsrError.log".
        Dim sStatus As String = File.ReadAllText(Path.Combine(sDir, "LOGS", "users_UsrStatus.log"))
        Assert.Contains("Line No 1 User : " & sUser & " created.", sStatus)
        Assert.Contains("Line No 2 User : supervisor is not created.", sStatus)
        Assert.Contains("Line No 2 ", File.ReadAllText(Path.Combine(sDir, "LOGS", "users_UsrError.log")))
        ' Account and ParentGroup are never written by the mapping dialog, so they stay unmapped.
        Assert.Equal(-1, mdlFunctions.FetchBulkUserInformationInXML().AccountFrom)
        Assert.Equal(-1, mdlFunctions.FetchBulkUserInformationInXML().ParentGroupFrom)
    End Sub

    <Fact>
    Public Sub ValidationRejectsEachBadFieldAndRowsThatCannotBeChecked()
        Dim udtInfo As DataStructureModule.TagBulkUser = mdlFunctions.FetchBulkUserInformationInXML()
        ' BulkUserInfo and ValidateBulkUserCreation are private, so the test reaches them through
        ' reflection.
        Dim oField As FieldInfo = GetType(frmCSVImport).GetField("BulkUserInfo", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim oCheck As MethodInfo = GetType(frmCSVImport).GetMethod("ValidateBulkUserCreation", BindingFlags.NonPublic Or BindingFlags.Instance)
        Using oForm As New frmCSVImport
            oField.SetValue(oForm, udtInfo)
            ' Check returns 1 for a row that passes and -1 for one that fails.
            Dim Check = Function(sRow As String) CInt(oCheck.Invoke(oForm, New Object() {sRow, 2, "users", ""}))
            ' Lowercase "false", an expiry of 30 days and 29-02-2028 (a leap day, day-month-year)
            ' are all accepted.
            Assert.Equal(1, Check("ann,pw,false,30,Ann,Lee,ann@example.org,12345,29-02-2028,c"))
            Assert.Equal(-1, Check("ann,pw,FALSE,10,Ann,Lee,ann@example.,12345,31-12-2030,c"))
            Assert.Equal(-1, Check("ann,pw,MAYBE,10,Ann,Lee,ann@example.org,12345,31-12-2030,c"))
            ' 30 was accepted above and 31 is refused here, so 30 is the upper limit for
            ' ExpiresIn.
            Assert.Equal(-1, Check("ann,pw,FALSE,31,Ann,Lee,ann@example.org,12345,31-12-2030,c"))
            Assert.Equal(-1, Check("ann,pw,FALSE,ten,Ann,Lee,ann@example.org,12345,31-12-2030,c"))
            Assert.Equal(-1, Check("ann,pw,FALSE,10,Ann,Lee,ann@example.org,12a45,31-12-2030,c"))
            ' 31-02-2030 is not a real date and is refused, while 31-12-2030 passes in the other
            ' rows.
            Assert.Equal(-1, Check("ann,pw,FALSE,10,Ann,Lee,ann@example.org,12345,31-02-2030,c"))
            ' Domain users are not checked.
            udtInfo.ISDomainUser = "True"
            ' The changed info is stored back into the form's field so that the next check sees
            ' ISDomainUser = "True".
            oField.SetValue(oForm, udtInfo)
            Assert.Equal(1, Check("ann,,,,Ann,Lee,ann-at-example,,,"))
        End Using
    End Sub
End Class
