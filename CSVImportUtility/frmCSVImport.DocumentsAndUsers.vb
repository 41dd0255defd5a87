' Imports documents and users into the repository through mdlGlobal.becalls. NGCreateDocument
' reads numbered Document sections of an INI-style metadata file with ReadINISection and pulls key
' values out with FetchDataFromArrayString. For each document it registers a data definition for
' the document's fields, copies the folder's index values, stores the file with
' AddDocandFetchProperty and passes the result to BulkUpload. IsPathInsideFolder keeps each file
' within the metadata file's folder, and the form-level msDataClassName carries the current data
' definition name between these steps. AddBulkUsers handles one CSV line per call, reading columns
' through the positions in BulkUserInfo and logging each outcome by line number.
Imports Mirario
Imports Mirario.mdlDataStructure
Imports Mirario.mdlGlobal

Partial Public Class frmCSVImport
    Inherits Form

    'Function to Create Document adn Add to the database
    Private Function NGCreateDocument(ByVal lNoDocs As Integer, ByRef lFolderId As Integer, ByVal sFileName As String, ByVal udtFolderDataDef() As Mirario.mdlDataStructure.TagDataDefField, ByVal sFolderDataDefName As String, ByVal sParentFolder As String, ByRef sErrDesc As String, Optional ByVal sFileSectionTag As String = "") As Integer

        ' Reads sections Document1 to DocumentN, prefixed by sFileSectionTag, each with its own
        ' DocumentNFieldM sections. It returns 1 after the loop even if documents were skipped.
        ' lFolderId comes back as the id of the folder the documents went to.
        On Error GoTo LogError

        Dim bIsFileCompressed As Boolean = False

        Dim i As Integer, j As Integer, k As Integer, l As Integer, m As Integer, _
            n As Integer, o As Integer, p As Integer, q As Integer, r As Integer
        Dim udtDocument As TagDocument

        Dim sDocName As String, sDocPath As String, sRelPath As String, _
            sDocType As String, lDocId As Integer, udtDocDataDef() As TagDataDefField, _
            sKeywords As String, sGlobalKeywords As String, szDocument As String, _
            lPrevDocType As Integer, udtGroupAccess() As TagGroupAccess, _
            lNoGlobalIndexes As Integer, sAppName As String, sDocName_1 As String, _
            sOriginalDocName As String, sDocDataDefName As String, sGlobalIndexData As String, _
            lDisplayPages As Integer, lNewDocId As Integer
        Dim arszDocument() As String
        Dim sSectionData() As String
        Dim sDocComment As String, lValue As String

        'document index
        Dim udtDocIndex(0) As TagIndex
        Dim udtDocFieldIndex() As TagIndex
        'data definition
        Dim udtDocDataDef0(0) As TagDataDefField
        Dim lDataDefId As Integer
        ' string variables
        Dim sFieldName As String, sFieldFlag As String
        Dim strFileSrcPath As String
        Dim lFolderType As String
        Dim cabinetId As String
        Dim ndx As Integer, lIndexLen As Integer, lFieldType As Integer
        Dim sType As String, strSearchKeyList() As String

        Dim CabinetId1 As String
        Dim sDDFolderName As String
        Dim lDDFolderType As Integer
        Dim IndexId1 As Integer


        Dim outstr As String
        Dim sErrdescription As String
        Dim htMetaCol As Hashtable

        ' The cabinet value is compared as a number; zero or below stops the import before any
        ' section is read, returning -1 with the error text in sErrDesc.
        cabinetId = mdlGlobal.becalls.GetCabinetprop(sErrdescription)
        If cabinetId <= 0 Then
            NGCreateDocument = -1
            sErrDesc = sErrdescription
            Exit Function
        End If

        For i = 1 To lNoDocs


            ' A Document section that is absent or unreadable (any result other than 1) is skipped
            ' without a log entry or a count.
            j = ReadINISection(sFileSectionTag & "Document" & i, sFileName, sSectionData)
            If j = 1 Then
                sGlobalKeywords = ""
                sDocName = FetchDataFromArrayString(sSectionData, "DocumentName", o)
                sDocPath = FetchDataFromArrayString(sSectionData, "DocumentPath", o)
                sDocType = FetchDataFromArrayString(sSectionData, "Type", o)
                strFileSrcPath = FetchDataFromArrayString(sSectionData, "DocumentPath", o)
                ' DocumentPath is relative to the metadata file's folder. For example,
                ' "C:\In\meta.txt" with "scan\a.tif" gives "C:\In/scan\a.tif".
                strFileSrcPath = IO.Path.GetDirectoryName(sFileName) & "/" & strFileSrcPath
                ' For example, a DocumentPath of "..\x.tif" resolves outside the metadata folder,
                ' so that document is skipped before anything else is read from its section.
                If Not IsPathInsideFolder(IO.Path.GetDirectoryName(sFileName) & "/", strFileSrcPath) Then
                    Continue For
                End If
                ' Val of a missing key gives 0, so with no PageCount the page count from the
                ' stored file is kept (see the k > 0 test below).
                k = Val(FetchDataFromArrayString(sSectionData, "PageCount", o))

                ' msDataClassName is a form-level field, so it holds this document's definition
                ' name until the next document overwrites it, and it is read again at
                ' AddDataDefinition and BulkUpload.
                msDataClassName = FetchDataFromArrayString(sSectionData, "DataDefName", o)
                m = Val(FetchDataFromArrayString(sSectionData, "NoOfFields", o))
                n = Val(FetchDataFromArrayString(sSectionData, "NoOfGlobalIndexes", o))
                sDocComment = FetchDataFromArrayString(sSectionData, "DocumentComment", o)
                sKeywords = FetchDataFromArrayString(sSectionData, "AliasKeyWords", o)
                lDocId = 0
                ' ",," stands for a literal comma inside a path, so "a,,b.tif,c.tif" splits into
                ' "a,b.tif" and "c.tif"; Chr(181) only holds the comma during the split.
                sDocPath = Replace(sDocPath, ",,", Chr(181))
                If sDocPath <> "" Then
                    arszDocument = Split(sDocPath, ",")
                    For q = 0 To UBound(arszDocument)
                        arszDocument(q) = Replace(arszDocument(q), Chr(181), ",")
                    Next q
                Else
                    ReDim arszDocument(0)

                End If
                ' q ends as the 1-based position of the last backslash in the trimmed file name,
                ' or 0 when the name has none.
                q = InStr(1, Trim(sFileName), "\")
                If q > 0 Then 'i.e. attachment(s) are located in a path different from the Metadata file's path
                    Do While True
                        p = InStr(q + 1, Trim(sFileName), "\")
                        If p = 0 Then
                            Exit Do
                        End If
                        q = p
                    Loop
                End If
                sRelPath = sFileName.Substring(1, q)

                r = 0
                sGlobalIndexData = FetchDataFromArrayString(sSectionData, "Keywords", o)
                htMetaCol = New Collections.Hashtable
                ' Clearing the field index for each document means a document with no fields
                ' passes Nothing to BulkUpload instead of the previous document's fields.
                Erase udtDocFieldIndex
                If m > 0 Then

                    ReDim udtDocFieldIndex(m - 1)
                    ReDim udtDocDataDef(m - 1)
                    For l = 0 To m - 1

                        ' Field sections are numbered from 1 while the arrays start at 0, so
                        ' Document2Field1 fills element 0; a missing field section leaves its
                        ' element at default values.
                        q = ReadINISection(sFileSectionTag & "Document" & i & "Field" & l + 1, sFileName, sSectionData)
                        If q = 1 Then
                            lIndexLen = Val(FetchDataFromArrayString(sSectionData, "FieldSize", o))

                            udtDocFieldIndex(l).iIndexLength = lIndexLen
                            udtDocDataDef(l).Length = lIndexLen
                            lFieldType = Val(FetchDataFromArrayString(sSectionData, "FieldType", o))
                            ' The integer field code is passed as a string; for example, code 8
                            ' yields "D", which sends the value through the date conversion below.
                            checkFieldType(lFieldType, sType)
                            udtDocFieldIndex(l).sClassType = sType
                            udtDocDataDef(l).type = sType
                            sFieldName = FetchDataFromArrayString(sSectionData, "FieldName", o)

                            udtDocFieldIndex(l).sIndexName = sFieldName
                            udtDocDataDef(l).Name = sFieldName
                            sFieldFlag = FetchDataFromArrayString(sSectionData, "FieldFlagType", o)
                            If udtDocFieldIndex(l).sClassType = "D" Then
                                udtDocDataDef(l).Value = ConvertDateFormat(FetchDataFromArrayString(sSectionData, "Fielddata", o), "dd/mm/yyyy")
                                udtDocFieldIndex(l).sIndexValue = ConvertDateFormat(FetchDataFromArrayString(sSectionData, "Fielddata", o), "dd/mm/yyyy")
                            Else
                                udtDocDataDef(l).Value = FetchDataFromArrayString(sSectionData, "Fielddata", o)
                                udtDocFieldIndex(l).sIndexValue = FetchDataFromArrayString(sSectionData, "Fielddata", o)
                            End If
                            udtDocFieldIndex(l).lIndexId = 0

                        End If
                    Next l

                    ' The new definition is read back by lDataDefId so that each field's stored
                    ' IndexId can be looked up by name.
                    j = mdlGlobal.becalls.AddDataDefinition(Trim(msDataClassName), "", sErrdescription, udtDocDataDef, lDataDefId)
                    udtDocDataDef0 = mdlGlobal.becalls.GetDataDefProp(lDataDefId)

                    For m = 0 To UBound(udtDocDataDef0)
                        ' Hashtable.Add throws on a repeated name, which sends control to
                        ' LogError.
                        htMetaCol.Add(udtDocDataDef0(m).Name, udtDocDataDef0(m).IndexId)
                    Next m
                    If Not udtDocDataDef0 Is Nothing Then
                        For l = 0 To UBound(udtDocDataDef0)
                            ' A name that is not in the hashtable gives Nothing, which becomes 0
                            ' in the integer lIndexId.
                            udtDocFieldIndex(l).lIndexId = htMetaCol(udtDocFieldIndex(l).sIndexName)
                        Next l
                    End If
                End If

                ' Folder index values are copied for every document, so each document carries the
                ' folder's data definition values as well as its own fields.
                If IsNothing(udtFolderDataDef) = False Then
                    ReDim udtDocIndex(UBound(udtFolderDataDef))
                    For l = 0 To UBound(udtFolderDataDef)
                        udtDocIndex(l).iIndexLength = udtFolderDataDef(l).Length
                        udtDocIndex(l).sClassType = udtFolderDataDef(l).type
                        udtDocIndex(l).lIndexId = udtFolderDataDef(l).IndexId
                        udtDocIndex(l).sIndexName = udtFolderDataDef(l).Name
                        If udtDocIndex(l).sClassType = "D" Then
                            udtDocIndex(l).sIndexValue = ConvertDateFormat(udtFolderDataDef(l).Value, "dd/mm/yyyy")
                        Else
                            udtDocIndex(l).sIndexValue = udtFolderDataDef(l).Value
                        End If
                    Next l
                End If

                ' An ISIndex of Nothing or "-1" means the add failed. Upload is then skipped, but
                ' the document is still counted below. Name, type, pages and comment given in the
                ' file take the place of those taken from the stored file.
                udtDocument = AddDocandFetchProperty(strFileSrcPath, cabinetId)
                If sDocName <> "" Then udtDocument.DocName = sDocName
                If sDocType <> "" Then udtDocument.Doctype = sDocType
                If k > 0 Then udtDocument.NoOfPages = k
                udtDocument.Comment = sDocComment
                If Not (udtDocument.ISIndex Is Nothing) And udtDocument.ISIndex <> "-1" Then

                    ' The target folder path is sRootFolderPath joined directly to sParentFolder,
                    ' with no separator inserted between them.
                    lNewDocId = mdlGlobal.becalls.BulkUpload(udtDocument, sRootFolderPath & sParentFolder, udtDocIndex, udtDocFieldIndex, Mirario.mdlGlobal.sErrdescription, lDocId, sFolderDataDefName, Trim(msDataClassName), "", "N", lFolderId)
                End If
                lImportedDocs += 1

            Else
                Continue For
            End If
        Next i
        NGCreateDocument = 1
        Exit Function

LogError:
        Mirario.mdlGlobal.sErrdescription = Err.Description
        ' For error numbers 35601 and 9, execution resumes at the statement after the failing one,
        ' so the current document carries on with whatever values were set before the error.
        If Err.Number = 35601 Then
            Resume Next
        End If
        If Err.Number = 9 Then
            Resume Next
        End If
        ' Any other error ends the function with its default return value of 0, leaving the error
        ' text in the global sErrdescription.
        Exit Function

    End Function

    ''' <summary>
    ''' Resolves both paths to full form and reports whether sPath lies under sFolder; an empty
    ''' folder means the current directory.
    ''' </summary>
    Private Function IsPathInsideFolder(ByVal sFolder As String, ByVal sPath As String) As Boolean
        Try
            Dim sBase As String = System.IO.Path.GetFullPath(If(sFolder = "", ".", sFolder))
            ' The trailing separator stops a sibling folder from matching: "C:\In\" is not a
            ' prefix of "C:\Inbox\a.tif", whereas "C:\In" would be.
            If Not sBase.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                sBase &= System.IO.Path.DirectorySeparatorChar
            End If
            Dim sFull As String = System.IO.Path.GetFullPath(sPath)
            ' The comparison ignores case, so "c:\in\A.TIF" counts as inside "C:\In\".
            Return sFull.StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ' A path that GetFullPath cannot resolve counts as outside, so the caller skips that
            ' document.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps a numeric field type code to a one-letter type and returns it through sFieldType; the
    ''' function's own return value is not set.
    ''' </summary>
    Private Function checkFieldType(ByVal sTypeCode As String, ByRef sFieldType As String)

        On Error GoTo LogError

        Select Case Trim(sTypeCode)

            Case "1"
                sFieldType = "B"
            Case "3"
                sFieldType = "I"
            Case "4"
                sFieldType = "L"
            Case "6"
                sFieldType = "F"
            Case "8"
                sFieldType = "D"
            Case "10"
                sFieldType = "S"
            ' Any unlisted code, including a blank one, is treated as the string type "S".
            Case Else
                sFieldType = "S"
        End Select

        Exit Function

LogError:
        ' On error a message box is shown and sFieldType is left unchanged.
        MsgBox(Err.Description, vbInformation)
        Err.Clear()


    End Function

    ''' <summary>
    ''' Returns the text after "=" on the first line that contains sToMatchStr, or "" when no line
    ''' matches; lMatchedPos is ByVal, so setting it does not reach the caller.
    ''' </summary>
    Private Function FetchDataFromArrayString(ByVal sInputArrrayStr() As String, ByVal sToMatchStr As String, ByVal lMatchedPos As Integer) As String

        On Error GoTo LogError

        Dim i As Integer, p As Integer, sReturnString As String

        For i = 0 To UBound(sInputArrrayStr)

            ' The key may appear anywhere in the line and case is ignored, so a search for
            ' "Keywords" also matches a line such as "AliasKeyWords=x" if that line comes first.
            p = InStr(1, UCase(sInputArrrayStr(i)), UCase(sToMatchStr), CompareMethod.Text)
            If p > 0 Then

                p = p + Len(sToMatchStr)
                ' Spaces between the key and "=" are skipped: for "PageCount = 3", p moves from 10
                ' to 11, where it finds "=".
                Do While Mid$(sInputArrrayStr(i), p, 1) = " "
                    p = p + 1
                Loop

                If Mid$(sInputArrrayStr(i), p, 1) = "=" Then

                    ' The value is not trimmed, so " 3" comes back with its leading space; Val
                    ' ignores that space.
                    sReturnString = Mid$(sInputArrrayStr(i), p + 1)
                    lMatchedPos = i
                    FetchDataFromArrayString = sReturnString
                    Exit Function

                End If

            End If

        Next i

        FetchDataFromArrayString = ""
        Exit Function

LogError:
        ' A Nothing array makes UBound fail, which lands here and returns "" after the message
        ' box.
        MsgBox(Err.Description, vbInformation)
        Err.Clear()
        FetchDataFromArrayString = ""

    End Function


    ''' <summary>
    ''' Looks up "name=value" lines by name, ignoring case and the spaces around both parts; bFound
    ''' reports whether a match was found.
    ''' </summary>
    Public Function GetItem(ByVal sItemToFind As String, ByVal sItemList() As String, Optional ByRef bFound As Boolean = False) As String

        On Error GoTo LogError

        Dim i As Integer, l As Integer, sItemName As String

        bFound = False
        For i = 0 To UBound(sItemList)

            l = InStr(1, sItemList(i), "=")
            ' Scanning stops at the first line that has no "=" or that starts with "=", returning
            ' "" even if a later line would match.
            If l > 1 Then

                sItemName = Trim(Strings.Left(sItemList(i), l - 1))
                If LCase(sItemName) = LCase(sItemToFind) Then

                    'Item Name Matched
                    GetItem = Trim(Mid(sItemList(i), l + 1))
                    bFound = True
                    Exit Function

                End If

            Else

                GetItem = ""
                Exit Function

            End If

        Next i
        ' When every line is scanned without a match, the result is Nothing and bFound stays
        ' False.
        Exit Function

LogError:
        MsgBox(Err.Description, vbInformation)
        Err.Clear()
        GetItem = ""
        Exit Function

    End Function

    ''' <summary>
    ''' Returns 1 and fills sSectionStrings with the trimmed lines under "[sSectionName]", or -1
    ''' when the header is not found.
    ''' </summary>
    Private Function ReadINISection(ByVal sSectionName As String, ByVal sFileName As String, ByRef sSectionStrings() As String) As Integer

        On Error GoTo LogError

        Erase sSectionStrings

        ' Open the file.
        Dim objReader As New System.IO.StreamReader(sFileName)

        Dim sTempStr As String, bSectionFound As Boolean, n As Integer

        ' The file's first line is read and discarded, so a section header on the very first line
        ' is never found.
        sTempStr = objReader.ReadLine
        bSectionFound = False
        n = 0
        Do
            sTempStr = objReader.ReadLine

            ' The header may sit anywhere on a line and case is ignored; the closing bracket keeps
            ' "[Document1]" from matching "[Document10]".
            If InStr(1, sTempStr, "[" & sSectionName & "]", vbTextCompare) > 0 Then
                bSectionFound = True
                'Parse this section
                Do
                    ' Lines are gathered up to and including the first blank line, so the blank
                    ' terminator is usually the last element stored.
                    ReDim Preserve sSectionStrings(n)
                    sTempStr = objReader.ReadLine
                    sSectionStrings(n) = Trim(sTempStr)
                    n = n + 1
                Loop Until (Trim(sTempStr) = "") Or (objReader.EndOfStream)
                Exit Do
            End If
        Loop Until objReader.EndOfStream

        If Not bSectionFound Then
            Erase sSectionStrings
            ReadINISection = -1
            objReader.Close()
            Exit Function
        Else
            ' Two entries are dropped only when the second-to-last entry is blank; for
            ' ["a","b",""] nothing is removed and the trailing "" stays.
            If (UBound(sSectionStrings) > 0) Then
                If (Trim(sSectionStrings(UBound(sSectionStrings) - 1)) = "") Then
                    ReDim Preserve sSectionStrings(UBound(sSectionStrings) - 2)
                End If
            End If
        End If

        ReadINISection = 1
        objReader.Close()
        Exit Function

LogError:
        ' After an error the function returns 0, which callers that test for 1 treat as a missing
        ' section.
        MsgBox(Err.Description, vbInformation)
        If objReader IsNot Nothing Then objReader.Close()
        Exit Function

    End Function

    ''' <summary>
    ''' Returns the AddUser result, where 0 means the user was created, or -1 when an exception
    ''' occurs first.
    ''' </summary>
    Public Function AddBulkUsers(ByVal strInput As String, ByVal DataCSVFileName As String, ByVal linenumber As Integer) As Integer

        'This routine adds User into the database using given information.

        Dim UserList As New TagUserList
        Dim name As String
        Dim ret As Integer = -1
        Try

            ' The line is split into the shared msFieldFromCSVFile array, which every lookup below
            ' reads by column index.
            GetCSVValuesInArray(strInput, msFieldFromCSVFile, "")


            ' UserNameFrom is used without a -1 check; an index outside the array throws, and the
            ' Catch returns -1 with nothing logged.
            name = msFieldFromCSVFile(BulkUserInfo.UserNameFrom)

            UserList.Name = name


            ' Password settings are applied only to non-domain users; when a column is absent,
            ' expiry defaults to "0" and never-expires to "FALSE".
            If BulkUserInfo.ISDomainUser = False Then
                If BulkUserInfo.passwordFrom <> -1 Then
                    UserList.Password = msFieldFromCSVFile(BulkUserInfo.passwordFrom)
                End If

                If BulkUserInfo.PasswordExpiresInFrom <> -1 Then
                    UserList.PasswordExpiresIn = msFieldFromCSVFile(BulkUserInfo.PasswordExpiresInFrom)
                Else
                    UserList.PasswordExpiresIn = "0"
                End If

                If BulkUserInfo.PasswordNeverExpiresFrom <> -1 Then
                    UserList.PasswordNeverExpires = msFieldFromCSVFile(BulkUserInfo.PasswordNeverExpiresFrom)
                Else
                    UserList.PasswordNeverExpires = "FALSE"
                End If
            End If

            ' In each mapping below, a column position of -1 means the CSV has no such column, and
            ' that property is left unset.
            If BulkUserInfo.CommentFrom <> -1 Then
                UserList.Comment = msFieldFromCSVFile(BulkUserInfo.CommentFrom)
            End If

            If BulkUserInfo.PersonalNameFrom <> -1 Then
                UserList.PersonalName = msFieldFromCSVFile(BulkUserInfo.PersonalNameFrom)
            End If

            If BulkUserInfo.AccountFrom <> -1 Then
                UserList.Account = msFieldFromCSVFile(BulkUserInfo.AccountFrom)
            End If

            If BulkUserInfo.EmailIdFrom <> -1 Then
                UserList.EmailId = msFieldFromCSVFile(BulkUserInfo.EmailIdFrom)
            End If

            If BulkUserInfo.AccountExpiresInFrom <> -1 Then

                UserList.AccountExpiresIn = msFieldFromCSVFile(BulkUserInfo.AccountExpiresInFrom)
            End If
            If BulkUserInfo.FamilyNameFrom <> -1 Then

                UserList.FamilyName = msFieldFromCSVFile(BulkUserInfo.FamilyNameFrom)
            End If

            If BulkUserInfo.FaxNoFrom <> -1 Then

                UserList.FaxNo = msFieldFromCSVFile(BulkUserInfo.FaxNoFrom)
            End If

            If BulkUserInfo.ParentGroupFrom <> -1 Then

                UserList.ParentGroup = msFieldFromCSVFile(BulkUserInfo.ParentGroupFrom)
            End If
            UserList.ISDomainUser = BulkUserInfo.ISDomainUser

            ret = mdlGlobal.becalls.AddUser(UserList, Mirario.mdlGlobal.sErrdescription)
            ' Successes and failures both go to the "_UsrStatus" log, and the error text
            ' additionally goes to "_UsrError", each tagged with the CSV line number.
            If ret = 0 Then
                CSVLog.WriteCSVLog("Line No " & linenumber & " User : " & UserList.Name & " created.", DataCSVFileName & "_UsrStatus")
            Else
                CSVLog.WriteCSVLog("Line No " & linenumber & " User : " & UserList.Name & " is not created.", DataCSVFileName & "_UsrStatus")
                CSVLog.WriteCSVLog("Line No " & linenumber & " Following error occured while creating user :" & UserList.Name & "  :" & Mirario.mdlGlobal.sErrdescription, DataCSVFileName & "_UsrError")
            End If
            AddBulkUsers = ret

        Catch e As Exception

            ' The Catch logs nothing; ret is still -1 unless AddUser had already returned before
            ' the exception.
            AddBulkUsers = ret
            Exit Function
        End Try

    End Function

End Class
