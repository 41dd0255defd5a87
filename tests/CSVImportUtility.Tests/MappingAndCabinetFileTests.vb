''' <summary>
''' The program's own rules on the files it keeps in its working folder: CabinetInfo.xml, CSV lines.
''' </summary>
<Collection("appPath")>
Public Class MappingAndCabinetFileTests
    Inherits AppPathTestBase

    <Fact>
    Public Sub QuotedCsvPiecesLoseTheirQuotesKeepTheirCommasAndAllAreTrimmed()
        Dim sValues() As String = Nothing
        ' Returns 1 on success, and the surrounding quotes are dropped.
        Assert.Equal(1, mdlFunctions.GetCSVValuesInArray("""John"",""Doe"",42", sValues, ""))
        Assert.Equal(New String() {"John", "Doe", "42"}, sValues)
        ' The comma inside the quotes stays part of the value, and the spaces around the quoted
        ' piece are trimmed.
        Assert.Equal(1, mdlFunctions.GetCSVValuesInArray("a.tif, ""Main St, 5"" ,42", sValues, ""))
        Assert.Equal(New String() {"a.tif", "Main St, 5", "42"}, sValues)
        Assert.Equal(1, mdlFunctions.GetCSVValuesInArray(" a , b ,c ", sValues, ""))
        Assert.Equal(New String() {"a", "b", "c"}, sValues)
    End Sub

    <Fact>
    Public Sub NamesWithReservedCharactersAreRejected()
        Assert.True(mdlFunctions.ValidateText("Invoice 2020-11"))
        Assert.False(mdlFunctions.ValidateText("a/b"))
        Assert.False(mdlFunctions.ValidateText("x&y"))
    End Sub

    <Fact>
    Public Sub NumbersWithCommasOrOutsideInt32AreNotStrictlyNumeric()
        ' Surrounding spaces do not stop a value from counting as numeric.
        Assert.True(mdlFunctions.IsStrictlyNumeric(" 42 "))
        Assert.False(mdlFunctions.IsStrictlyNumeric("1,000"))
        ' 2147483648 is Int32.MaxValue + 1, so it fails even though it is all digits.
        Assert.False(mdlFunctions.IsStrictlyNumeric("2147483648"))
        Assert.False(mdlFunctions.IsStrictlyNumeric("abc"))
    End Sub

    <Fact>
    Public Sub HeaderIsTheFirstNonEmptyLineAndAnEmptyFileHasNone()
        Dim sFile As String = Path.Combine(sDir, "h.csv")
        ' The leading blank line is skipped, and each header name is trimmed.
        File.WriteAllText(sFile, vbCrLf & "Path, Name ,Folder" & vbCrLf & "a,b,c")
        Assert.Equal(New String() {"Path", "Name", "Folder"}, mdlFunctions.ReadValuesFromFile(sFile))
        File.WriteAllText(sFile, vbCrLf & vbCrLf)
        ' A file holding only blank lines gives Nothing, not an empty array.
        Assert.Null(mdlFunctions.ReadValuesFromFile(sFile))
    End Sub
End Class
