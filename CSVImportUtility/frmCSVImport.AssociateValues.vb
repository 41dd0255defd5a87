Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.IO
Imports System.IO.Path

Imports Mirario.BackendCalls
Imports Mirario.mdlDataStructure
Imports Mirario.mdlGlobal


Partial Public Class frmCSVImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles one CSV row in update mode: finds documents or folders under the root folder that
    ''' match the row, then assigns the associated data class and the row's field values to each
    ''' match. Returns -1 when the row is skipped, nothing matches or an exception occurs; otherwise
    ''' it returns the backend result of the last item updated.
    ''' </summary>
    Private Function SearchDocAndAssociateValues(ByVal sInputStr As String, ByVal sRootFolderId As String, ByVal DataCSVFileName As String, ByVal linenumber As Integer) As Integer

        'local variables
        Dim iRetVal As Integer
        Dim indexcount As Integer
        Dim SearchquartetCSV() As String
        Dim SearchFieldFromCsvArray() As String

        Dim sAssocFieldFromCsvArray() As String
        Dim AssocDDataClassID As String
        Dim AssocObjName As String
        Dim siterate As Integer
        Dim saDataDefFieldInfoCSV() As Mirario.mdlDataStructure.TagIndex
        Dim saAssocFields() As Mirario.mdlDataStructure.TagIndex
        Dim DataClassProp() As Mirario.mdlDataStructure.TagDataDefField
        Dim SrchString As String
        Dim SrchFolderName As String
        Dim DocExists As Boolean
        Dim DocProperty As Mirario.mdlDataStructure.TagDocument
        Dim FolderProperty As Mirario.mdlDataStructure.TagFolder
        Dim indexcount1 As Integer
        Dim indexcount2 As Integer
        Dim arrFolderIds() As Integer
        Dim iCount2 As Integer
        Dim sQuartArr1() As String
        Dim sQuartArr2() As String
        Dim sQuartArr3() As String



        Dim SearchCriteria As String
        Dim SearchOn As String

        Dim arrSrchDDIDCSV() As Mirario.mdlDataStructure.TAGDDSEARCHEX
        Dim ArrSrchDocs() As Mirario.mdlDataStructure.TagDocument = Nothing
        Dim ArrSrchFolders() As Mirario.mdlDataStructure.TagFolder = Nothing
        'Set the default value of the return value to -1  
        iRetVal = -1

        Try

            ' The function result is preset to -1, so every early Exit Function below reports the
            ' row as not processed.
            SearchDocAndAssociateValues = -1

            'Define array of type integer with a single element
            ReDim arrFolderIds(0)
            ' A non-numeric root folder id makes CInt throw here; the Catch block logs it and the
            ' row returns -1.
            arrFolderIds(0) = CInt(sRootFolderId)

            'get the values in teh SearchFieldFromCsvArray array based on the input string and separator
            GetCSVValuesInArray(sInputStr, SearchFieldFromCsvArray, CStr(Chr(181)))

            SearchCriteria = SrchAndUpdateInfo.SearchCriteria
            SearchOn = SrchAndUpdateInfo.SearchOn

            'if the search criteria selected is name then the search string will be the name
            If SearchCriteria = "Name" Then
                ' Only a SearchOn value equal to resource str040 fills SrchFolderName; any other
                ' value fills SrchString. The search calls below test SearchOn against "Document"
                ' instead.
                If SearchOn = My.Resources.str040 Then
                    'get the name used for the folder search from csv file 
                    SrchFolderName = SearchFieldFromCsvArray(SrchAndUpdateInfo.Namefrom)

                    'if the Namefrom index is out of range then do not process this record
                    If Err.Number = 9 Then
                        Exit Function
                    End If

                    'if the name is blank then do not process this record
                    If Trim(SrchFolderName) = "" Then
                        Exit Function
                    End If

                    'if the name is not provided, that is, the name will be set to the delimiter, then do not process this record
                    If Trim(SrchFolderName) = Chr(181) Then
                        Exit Function
                    End If

                Else

                    'get the document name from csv file 
                    SrchString = SearchFieldFromCsvArray(SrchAndUpdateInfo.Namefrom)

                    'if the Namefrom index is out of range then do not process this record
                    If Err.Number = 9 Then
                        Exit Function
                    End If

                    'if the document name is blank then do not process this record
                    If Trim(SrchString) = "" Then
                        Exit Function
                    End If

                    'if the name is not provided, that is, the name will be set to the delimiter, then do not process this record
                    If Trim(SrchString) = Chr(181) Then
                        Exit Function
                    End If

                End If

                'if the search criteria selected is data class field then the search string will be in the format of DDid;value
            ElseIf SearchCriteria = "DataClassField" Then

                'if there are more than 1 data field associated with the source data class then get each of these values in separate array
                If SrchAndUpdateInfo.SrchCSV.Contains(",") Then 'if more than one SrchAndUpdateInfo field is needed
                    ' SrchCSV holds the CSV column indexes, and it runs parallel to
                    ' SrchDataFieldsName, SrchDataFieldsID and SrchDataFieldsType. For example,
                    ' SrchCSV "2,5" with IDs "11,14" and types "S,D" gives two criteria: field 11
                    ' equal to column 2, and field 14 equal to the date in column 5.
                    SearchquartetCSV = SrchAndUpdateInfo.SrchCSV.Split(","c)

                Else

                    ' With no comma the whole setting is one entry, so a one-element array is
                    ' built by hand to keep the loop below uniform.
                    ReDim Preserve SearchquartetCSV(0)
                    SearchquartetCSV(0) = SrchAndUpdateInfo.SrchCSV

                End If

                'if there are more than 1 data field associated with the source data class then get each of these values in separate array
                If SrchAndUpdateInfo.SrchDataFieldsName.Contains(",") Then 'if more than one SrchAndUpdateInfo field is needed
                    sQuartArr1 = SrchAndUpdateInfo.SrchDataFieldsName.Split(","c)

                Else

                    ReDim Preserve sQuartArr1(0)
                    sQuartArr1(0) = SrchAndUpdateInfo.SrchDataFieldsName

                End If
                'if there are more than 1 data field associated with the source data class then get each of these values in separate array
                If SrchAndUpdateInfo.SrchDataFieldsID.Contains(",") Then 'if more than one Assoc field is needed
                    sQuartArr2 = SrchAndUpdateInfo.SrchDataFieldsID.Split(","c)

                Else

                    ReDim Preserve sQuartArr2(0)
                    sQuartArr2(0) = SrchAndUpdateInfo.SrchDataFieldsID

                End If

                'if there are more than 1 data field associated with the source data class then get each of these values in separate array
                If SrchAndUpdateInfo.SrchDataFieldsType.Contains(",") Then 'if more than one Assoc field is needed
                    sQuartArr3 = SrchAndUpdateInfo.SrchDataFieldsType.Split(","c)

                Else

                    ReDim Preserve sQuartArr3(0)
                    sQuartArr3(0) = SrchAndUpdateInfo.SrchDataFieldsType

                End If

                'store the DDID Field data type field value and Join Conditions into an array type variable input by the user

                'for each id of the DDid
                For siterate = 0 To UBound(sQuartArr1)
                    ' The loop runs over the field names, so the ID, type and column lists need at
                    ' least as many entries. If one is shorter, the index error goes to the Catch
                    ' block and the whole row fails.
                    ReDim Preserve arrSrchDDIDCSV(siterate)
                    'Get the DDid selected by the user in the arrSrchDDIDCSV array
                    arrSrchDDIDCSV(siterate).DDId = CInt(SrchAndUpdateInfo.SearchDataClassID)

                    'Store the SrchAndUpdateInfo DataClass Field Id selected by teh user in the . 
                    'array variable arrSrchDDIDCSV(siterate).IndexId 
                    'Set Index id valye in array for the searched value to be fetxched
                    arrSrchDDIDCSV(siterate).IndexId = CInt(sQuartArr2(siterate))

                    'Store the SrchAndUpdateInfo data type value selected by teh user in the . 
                    'array variable arrSrchDDIDCSV(siterate).sDataType 
                    'Set Index type value in array for the searched value to be fetxched
                    arrSrchDDIDCSV(siterate).Indextype = sQuartArr3(siterate)
                    'Set the Join Condition value in array for the searched value to be fetxched
                    arrSrchDDIDCSV(siterate).JoinCondition = "AND"

                    'Replace date format with the values selected by the user.
                    If arrSrchDDIDCSV(siterate).Indextype = "D" Then
                        'call the ConvertDateFormat function 
                        arrSrchDDIDCSV(siterate).Value = ConvertDateFormat(SearchFieldFromCsvArray(CInt(SearchquartetCSV(siterate))), SrchAndUpdateInfo.DateFormat)
                    Else
                        'Store the value against the DDIDid selected in teh arrSrchDDIDCSV(siterate).sValue 
                        'array variable
                        arrSrchDDIDCSV(siterate).Value = SearchFieldFromCsvArray(CInt(SearchquartetCSV(siterate)))
                    End If

                    'Store the condition to be searched for in the arrSrchDDIDCSV(siterate).sCondition field 
                    'of array variable by teh user
                    arrSrchDDIDCSV(siterate).Condition = "="


                Next
            End If

            indexcount = 0
            DocExists = True
            'search the documents or folders with the selected criteria
            If SearchCriteria = "Name" Then
                If SearchOn = "Document" Then
                    ' "N" marks a name-only search, and arrSrchDDIDCSV is still Nothing here
                    ' because it is filled only for field searches. In field searches ("Y"),
                    ' SrchString and SrchFolderName are never assigned.
                    ArrSrchDocs = becalls.SearchDocument(arrFolderIds, _
                                                    SrchAndUpdateInfo.ChkIncludeSubFolders, SrchString, _
                                                    "", "", "", "", "N", arrSrchDDIDCSV)
                Else
                    ArrSrchFolders = becalls.SearchFolder(arrFolderIds, _
                                            SrchAndUpdateInfo.ChkIncludeSubFolders, SrchFolderName, _
                                            "", "", "", "", "", "", "N", arrSrchDDIDCSV, _
                                            0, 500, 0, 2)
                End If
            Else
                ' Call to searchfolder or document based on the selected option
                If SearchOn = "Document" Then
                    ArrSrchDocs = becalls.SearchDocument(arrFolderIds, _
                                                    SrchAndUpdateInfo.ChkIncludeSubFolders, SrchString, _
                                                    "", "", "", "", "Y", arrSrchDDIDCSV)
                    
                Else
                    
                    ArrSrchFolders = becalls.SearchFolder(arrFolderIds, _
                                                SrchAndUpdateInfo.ChkIncludeSubFolders, SrchFolderName, _
                                                "", "", "", "", "", "", "Y", arrSrchDDIDCSV, _
                                                0, 500, 0, 2)
                End If
            End If


            'if there are any search results
            If Not (ArrSrchDocs Is Nothing) Or Not (ArrSrchFolders Is Nothing) Then

                'if there are more than 1 data field associated with the source data class then get each of these values in separate array
                If SrchAndUpdateInfo.AssocCSV.Contains(",") Then 'if more than one SrchAndUpdateInfo field is needed
                    ' AssocCSV lists the CSV column for each associated field, in the same order
                    ' as AssocDataFieldsID.
                    sAssocFieldFromCsvArray = SrchAndUpdateInfo.AssocCSV.Split(","c)

                Else

                    ReDim Preserve sAssocFieldFromCsvArray(0)
                    sAssocFieldFromCsvArray(0) = SrchAndUpdateInfo.AssocCSV

                End If

                'if there are more than 1 data field associated with the source data class then get each of these values in separate array
                If SrchAndUpdateInfo.AssocDataFieldsName.Contains(",") Then 'if more than one SrchAndUpdateInfo field is needed
                    ' sQuartArr2 and sQuartArr3 are reused for the association names and IDs. This
                    ' is possible only because the search that needed their earlier contents has
                    ' already run.
                    sQuartArr2 = SrchAndUpdateInfo.AssocDataFieldsName.Split(","c)

                Else

                    ReDim Preserve sQuartArr2(0)
                    sQuartArr2(0) = SrchAndUpdateInfo.AssocDataFieldsName

                End If

                'if there are more than 1 data field associated with the source data class then get each of these values in separate array
                If SrchAndUpdateInfo.AssocDataFieldsID.Contains(",") Then 'if more than one Assoc field is needed
                    sQuartArr3 = SrchAndUpdateInfo.AssocDataFieldsID.Split(","c)

                Else

                    ReDim Preserve sQuartArr3(0)
                    sQuartArr3(0) = SrchAndUpdateInfo.AssocDataFieldsID

                End If

                'get the value of the associated data class id and data field name
                AssocDDataClassID = SrchAndUpdateInfo.AssociatedDataClassID
                ' AssocObjectName is a 1-based column number, with 0 meaning no object name. For
                ' example, 3 reads SearchFieldFromCsvArray(2).
                If SrchAndUpdateInfo.AssocObjectName = 0 Then
                    AssocObjName = ""
                Else
                    AssocObjName = SearchFieldFromCsvArray(CInt(SrchAndUpdateInfo.AssocObjectName) - 1)
                End If

                'if the assoc class id is empty and no data field is associated with the selected data class then don not call this function.
                If AssocDDataClassID <> "-1" Then
                    'Get dataclass field information from associated data class 
                    DataClassProp = becalls.GetDataDefProp(CInt(AssocDDataClassID))

                    'for each of the dataclass fields 
                    'There will be two for loops - one is for the dataclass properties returned and other is for the
                    'dataclass data field to be associated with the selected dataclass.)

                    'Initialise iCount2 with value Zero as it counts the fields to be associated
                    iCount2 = 0

                    'for each of the dataclass fields in teh selected AssocDDataClassID
                    For indexcount1 = 0 To (UBound(DataClassProp))
                        'for each of the field that is chosen for association with the dataclass
                        For indexcount = 0 To UBound(sQuartArr2)

                            'check if the selected dataclass field id matches the Dataclass field id
                            If (DataClassProp(indexcount1).IndexId = sQuartArr3(indexcount)) Then

                                ' Entries are added in the data class's own field order, not the
                                ' CSV order. Selected IDs that the class does not have are
                                ' dropped. If nothing matches, saDataDefFieldInfoCSV stays
                                ' Nothing.
                                ReDim Preserve saDataDefFieldInfoCSV(iCount2)
                                saDataDefFieldInfoCSV(iCount2).lIndexId = DataClassProp(indexcount1).IndexId
                                saDataDefFieldInfoCSV(iCount2).sIndexName = DataClassProp(indexcount1).Name
                                saDataDefFieldInfoCSV(iCount2).iIndexLength = DataClassProp(indexcount1).Length
                                saDataDefFieldInfoCSV(iCount2).sClassType = DataClassProp(indexcount1).type

                                'Replace date format with the values selected by the user.
                                If saDataDefFieldInfoCSV(iCount2).sClassType = "D" Then
                                    'call the ConvertDateFormat function 
                                    saDataDefFieldInfoCSV(iCount2).sIndexValue = ConvertDateFormat(SearchFieldFromCsvArray(CInt(sAssocFieldFromCsvArray(indexcount))), SrchAndUpdateInfo.DateFormat)
                                Else
                                    'Store the value against the DDIDid selected in teh saDataDefFieldInfoCSV(iCount2).sIndexValue
                                    'array variable
                                    saDataDefFieldInfoCSV(iCount2).sIndexValue = SearchFieldFromCsvArray(CInt(sAssocFieldFromCsvArray(indexcount)))
                                End If

                                ' Stopping at the first match adds each class field at most once,
                                ' even if it was selected twice.
                                iCount2 = iCount2 + 1
                                Exit For
                            End If
                        Next

                    Next
                End If


                'if the Search criteria selected is document.
                If SearchOn = "Document" Then

                    'Call the AssociateDDWithFoldDoc function for each of the documents returned through the above search
                    For indexcount = 0 To UBound(ArrSrchDocs)
                        ' When the object already carries the target class, its current field
                        ' values are fetched and only the mapped fields are overwritten, so the
                        ' full field set is sent and unmapped fields keep their values.
                        saAssocFields = saDataDefFieldInfoCSV
                        If AssocDDataClassID = ArrSrchDocs(indexcount).DataDefId Then
                            DocProperty = becalls.GetDocumentProp(sErrdescription, ArrSrchDocs(indexcount).DocumentId, iRetVal)
                            For indexcount1 = 0 To UBound(DocProperty.DataFields)
                                For indexcount2 = 0 To If(saDataDefFieldInfoCSV Is Nothing, -1, UBound(saDataDefFieldInfoCSV))
                                    If DocProperty.DataFields(indexcount1).lIndexId = saDataDefFieldInfoCSV(indexcount2).lIndexId Then
                                        DocProperty.DataFields(indexcount1).sIndexValue = saDataDefFieldInfoCSV(indexcount2).sIndexValue
                                        Exit For
                                    End If
                                Next
                            Next
                            saAssocFields = DocProperty.DataFields

                        End If
                        ' The association is sent for every match, including objects that do not
                        ' already carry the class. "D" marks the id as a document id.
                        iRetVal = becalls.AssociateDDWithFoldDoc(ArrSrchDocs(indexcount).DocumentId, "D", AssocDDataClassID, sErrdescription, _
                                                          saAssocFields, AssocObjName)



                        ' A result of 0 means success; any other value is logged together with
                        ' sErrdescription to the _UpdError file.
                        If iRetVal = 0 Then
                            CSVImportUtility.CSVLog.WriteCSVLog("Line No " & linenumber & " Document " & ArrSrchDocs(indexcount).DocName & " Updated with dataclass " & SrchAndUpdateInfo.AssociatedDataClassName, DataCSVFileName & "_UpdStatus")
                        Else
                            CSVImportUtility.CSVLog.WriteCSVLog("Line No " & linenumber & " Document " & ArrSrchDocs(indexcount).DocName & " could not be updated.", DataCSVFileName & "_UpdStatus")
                            CSVImportUtility.CSVLog.WriteCSVLog("Line No " & linenumber & " Document " & ArrSrchDocs(indexcount).DocName & " could not be updated due to  " & sErrdescription, DataCSVFileName & "_UpdError")
                        End If
                    Next

                    ' After a completed For loop, indexcount is one past the last index. With 3
                    ' documents found it logs 3, which counts every attempted update, failed ones
                    ' included.
                    CSVImportUtility.CSVLog.WriteCSVLog("Line No " & linenumber & " Number of Documents modified = " & indexcount, DataCSVFileName & "_UpdStatus")

                Else

                    'Call the AssociateDDWithFoldDoc function for each of the folders
                    For indexcount = 0 To UBound(ArrSrchFolders)
                        saAssocFields = saDataDefFieldInfoCSV
                        If AssocDDataClassID = ArrSrchFolders(indexcount).lDataDefIndex Then
                            ' "F" in the association call below marks the id as a folder. The
                            ' merge of existing field values works the same way as for documents.
                            FolderProperty = becalls.GetFolderProp(sErrdescription, ArrSrchFolders(indexcount).FolderId, iRetVal, "Y")
                            For indexcount1 = 0 To UBound(FolderProperty.DataFields)
                                For indexcount2 = 0 To If(saDataDefFieldInfoCSV Is Nothing, -1, UBound(saDataDefFieldInfoCSV))
                                    If FolderProperty.DataFields(indexcount1).lIndexId = saDataDefFieldInfoCSV(indexcount2).lIndexId Then
                                        FolderProperty.DataFields(indexcount1).sIndexValue = saDataDefFieldInfoCSV(indexcount2).sIndexValue
                                        Exit For
                                    End If
                                Next
                            Next
                            saAssocFields = FolderProperty.DataFields
                        End If

                        iRetVal = becalls.AssociateDDWithFoldDoc(ArrSrchFolders(indexcount).FolderId, "F", AssocDDataClassID, sErrdescription, _
                                                          saAssocFields, AssocObjName)

                        If iRetVal = 0 Then
                            CSVImportUtility.CSVLog.WriteCSVLog("Line No " & linenumber & " Folder " & ArrSrchFolders(indexcount).FolderName & " Updated with dataclass " & SrchAndUpdateInfo.AssociatedDataClassName, DataCSVFileName & "_UpdStatus")
                        Else
                            CSVImportUtility.CSVLog.WriteCSVLog("Line No " & linenumber & " Folder " & ArrSrchFolders(indexcount).FolderName & " could not be updated.", DataCSVFileName & "_UpdStatus")
                            CSVImportUtility.CSVLog.WriteCSVLog("Line No " & linenumber & " Folder " & ArrSrchFolders(indexcount).FolderName & " could not be updated due to  " & sErrdescription, DataCSVFileName & "_UpdError")
                        End If
                    Next
                    CSVImportUtility.CSVLog.WriteCSVLog("Line No " & linenumber & " Number of Folders modified = " & indexcount, DataCSVFileName & "_UpdStatus")
                End If

                ' Only the last item's result is returned; failures on earlier items appear only
                ' in the logs.
                SearchDocAndAssociateValues = iRetVal
            Else

                'if the search criteria selected is document.
                If SearchOn = "Document" Then
                    CSVImportUtility.CSVLog.WriteCSVLog("Line No " & linenumber & " : No Document found with specified criteria.", DataCSVFileName & "_UpdStatus")
                Else                    
                    CSVImportUtility.CSVLog.WriteCSVLog("No Folder found with specified criteria.", DataCSVFileName & "_UpdStatus")
                End If
            End If

        Catch ex As Exception
            ' Bad column indexes, non-numeric ids and backend exceptions all end here. The row
            ' returns -1 and is written to the general log, not the per-file logs.
            CSVImportUtility.CSVLog.WriteLog(ex.StackTrace)
            CSVImportUtility.CSVLog.WriteLog(ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Handles one CSV row in upload mode: uploads the file named in the row into the root path
    ''' plus the row's folder name, with the folder and document field values. Returns 0 on success,
    ''' the BulkUpload result on a backend failure, and -1 when the upload is not attempted or an
    ''' exception occurs.
    ''' </summary>
    Public Function CreateDocandAssociateValues(ByVal strInput As String, ByVal sRootFolPath As String, ByVal DataCSVFileName As String, ByVal linenumber As Integer) As Integer

        Dim arrIndexVal() As Mirario.mdlDataStructure.TagIndex
        Dim sDocDataClassId As String
        Dim NewDoc As Mirario.mdlDataStructure.TagDocument
        Dim arrIndexFolVal() As Mirario.mdlDataStructure.TagIndex
        Dim sFolderPath As String
        Dim lErrcode As Integer
        Dim lIndexId As Integer
        Dim sDocFilepath As String
        Dim sChkFoldChk As String
        Dim sChkDupDoc As String
        Dim sFoldName As String
        Dim sFolDataClassId As String
        Dim retVal As Integer = -1

        Dim arrFolderfieldNameFromCSV() As String
        Dim arrFolderfieldIDFromCSV() As String
        Dim arrFolderfieldTypeFromCSV() As String
        Dim arrFolderfieldLengthFromCSV() As String
        Dim arrFolderdfValueTypeFromCSV() As String

        Dim arrDocfieldNameFromCSV() As String
        Dim arrDocfieldIDFromCSV() As String
        Dim arrDocfieldTypeFromCSV() As String
        Dim arrDocfieldLengthFromCSV() As String
        Dim arrDocdfValueTypeFromCSV() As String

        Dim arrAssocdfIdFromCSV() As String
        Dim VolumeId As Integer
        Try

            ' msFieldFromCSVFile is shared state, and each row overwrites it before any column is
            ' read.
            GetCSVValuesInArray(strInput, msFieldFromCSVFile, "")

            sDocFilepath = msFieldFromCSVFile(linkinfoValues.FileNameFrom)
            If linkinfoValues.bCheckFoldExistence = True Then sChkFoldChk = "Y" Else sChkFoldChk = "N"

            sFoldName = msFieldFromCSVFile(linkinfoValues.FolNameFrom)

            'Get the dDclass id form linkinfo
            sDocDataClassId = linkinfoValues.DocDataClassId
            sFolDataClassId = linkinfoValues.FolDataClassId

            'If lvFolderDataFields is not selected then do not proess 
            If sFolDataClassId <> -1 And linkinfoValues.FolDCFieldId <> "" Then
                ' Folder field values are built only when a folder data class and at least one
                ' folder field are chosen; otherwise arrIndexFolVal stays Nothing and is passed on
                ' as such.
                If linkinfoValues.FolDCFieldId.Contains(",") Then 'if more than one field is selected
                    arrFolderfieldIDFromCSV = linkinfoValues.FolDCFieldId.Split(","c)
                Else
                    ReDim Preserve arrFolderfieldIDFromCSV(0)
                    arrFolderfieldIDFromCSV(0) = linkinfoValues.FolDCFieldId
                End If

                If linkinfoValues.FolDCFieldType.Contains(",") Then 'if more than one field is selected
                    arrFolderfieldTypeFromCSV = linkinfoValues.FolDCFieldType.Split(","c)
                Else
                    ReDim Preserve arrFolderfieldTypeFromCSV(0)
                    arrFolderfieldTypeFromCSV(0) = linkinfoValues.FolDCFieldType
                End If

                If linkinfoValues.FolDCFieldValueType.Contains(",") Then 'if more than one field is selected
                    arrFolderdfValueTypeFromCSV = linkinfoValues.FolDCFieldValueType.Split(","c)
                Else
                    ReDim Preserve arrFolderdfValueTypeFromCSV(0)
                    arrFolderdfValueTypeFromCSV(0) = linkinfoValues.FolDCFieldValueType
                End If

                If linkinfoValues.FolDCFieldLength.Contains(",") Then 'if more than one field is selected
                    arrFolderfieldLengthFromCSV = linkinfoValues.FolDCFieldLength.Split(","c)
                Else
                    ReDim Preserve arrFolderfieldLengthFromCSV(0)
                    arrFolderfieldLengthFromCSV(0) = linkinfoValues.FolDCFieldLength
                End If

                If linkinfoValues.FolDCFieldName.Contains(",") Then 'if more than one field is selected
                    arrFolderfieldNameFromCSV = linkinfoValues.FolDCFieldName.Split(","c)
                Else
                    ReDim Preserve arrFolderfieldNameFromCSV(0)
                    arrFolderfieldNameFromCSV(0) = linkinfoValues.FolDCFieldName
                End If

                ' arrAssocdfIdFromCSV is also used by the document branch. The folder mapping must
                ' be built from it before that branch overwrites it.
                If linkinfoValues.CSVFolAssocFieldId.Contains(",") Then 'if more than one field is selected
                    arrAssocdfIdFromCSV = linkinfoValues.CSVFolAssocFieldId.Split(","c)
                Else
                    ReDim Preserve arrAssocdfIdFromCSV(0)
                    arrAssocdfIdFromCSV(0) = linkinfoValues.CSVFolAssocFieldId
                End If
                ' The ID, type, value-type, length, name and column lists are parallel, and
                ' position n in each describes the same field.
                arrIndexFolVal = getCSVDataFldMappingforValidation(arrFolderfieldIDFromCSV, arrFolderfieldTypeFromCSV, arrFolderdfValueTypeFromCSV, arrFolderfieldLengthFromCSV, arrFolderfieldNameFromCSV, arrAssocdfIdFromCSV, msFieldFromCSVFile, linkinfoValues.DateFormat)
            End If


            'If lvDocumentDataFields is not selected then do not proess 
            If linkinfoValues.DocDCFieldId <> "" Then
                If linkinfoValues.DocDCFieldId.Contains(",") Then 'if more than one field is selected
                    arrDocfieldIDFromCSV = linkinfoValues.DocDCFieldId.Split(","c)
                Else
                    ReDim Preserve arrDocfieldIDFromCSV(0)
                    arrDocfieldIDFromCSV(0) = linkinfoValues.DocDCFieldId
                End If

                If linkinfoValues.DocDCFieldName.Contains(",") Then 'if more than one field is selected
                    arrDocfieldNameFromCSV = linkinfoValues.DocDCFieldName.Split(","c)
                Else
                    ReDim Preserve arrDocfieldNameFromCSV(0)
                    arrDocfieldNameFromCSV(0) = linkinfoValues.DocDCFieldName
                End If

                If linkinfoValues.DocDCFieldType.Contains(",") Then 'if more than one field is selected
                    arrDocfieldTypeFromCSV = linkinfoValues.DocDCFieldType.Split(","c)
                Else
                    ReDim Preserve arrDocfieldTypeFromCSV(0)
                    arrDocfieldTypeFromCSV(0) = linkinfoValues.DocDCFieldType
                End If

                If linkinfoValues.DocDCFieldValueType.Contains(",") Then 'if more than one field is selected
                    arrDocdfValueTypeFromCSV = linkinfoValues.DocDCFieldValueType.Split(","c)
                Else
                    ReDim Preserve arrDocdfValueTypeFromCSV(0)
                    arrDocdfValueTypeFromCSV(0) = linkinfoValues.DocDCFieldValueType
                End If

                If linkinfoValues.DocDCFieldLength.Contains(",") Then 'if more than one field is selected
                    arrDocfieldLengthFromCSV = linkinfoValues.DocDCFieldLength.Split(","c)
                Else
                    ReDim Preserve arrDocfieldLengthFromCSV(0)
                    arrDocfieldLengthFromCSV(0) = linkinfoValues.DocDCFieldLength
                End If

                If linkinfoValues.CSVDocAssocFieldId.Contains(",") Then 'if more than one field is selected
                    arrAssocdfIdFromCSV = linkinfoValues.CSVDocAssocFieldId.Split(","c)
                Else
                    ReDim Preserve arrAssocdfIdFromCSV(0)
                    arrAssocdfIdFromCSV(0) = linkinfoValues.CSVDocAssocFieldId
                End If

                arrIndexVal = getCSVDataFldMappingforValidation(arrDocfieldIDFromCSV, arrDocfieldTypeFromCSV, arrDocdfValueTypeFromCSV, arrDocfieldLengthFromCSV, arrDocfieldNameFromCSV, arrAssocdfIdFromCSV, msFieldFromCSVFile, linkinfoValues.DateFormat)
            End If

            ' No separator is inserted. For example, "\Root\" & "Invoices" gives "\Root\Invoices",
            ' but "\Root" & "Invoices" gives "\RootInvoices".
            sFolderPath = sRootFolPath & sFoldName

            'call GetVolumeIDForFolderPath function to get the volume id 

            If sFolderPath = glbFolPathforVolID And Not (glbVolumeId = 0) Then
                ' Consecutive rows with the same folder path reuse the cached volume id and skip
                ' the backend lookup. A cached 0 is never reused, so a failed lookup is retried on
                ' the next row.
                VolumeId = glbVolumeId
            Else
                becalls.GetVolumeIDForFolderPath(sFolderPath, VolumeId, sErrdescription)
                'if no volume is found for the folder path then take the volume id from the cabinet properties
                If VolumeId = 0 Then
                    ' A folder path with no volume falls back to the cabinet's volume.
                    VolumeId = becalls.GetCabinetprop(sErrdescription)
                End If
                glbVolumeId = VolumeId

            End If
            ' The cached path is updated on every row, including rows that fetched a new id.
            glbFolPathforVolID = sFolderPath

            'Call AddDocandFetchProperty to store the document
            If VolumeId > 0 Then
                ' When no volume id above 0 is found, NewDoc keeps its default values, the upload
                ' below is skipped and the row returns -1.
                NewDoc = AddDocandFetchProperty(sDocFilepath, VolumeId)
            End If


            ' The checkbox state is read for every row, so changing it during an import affects
            ' the rows that follow.
            If ChkForDuplicateDoc.Checked Then
                sChkDupDoc = "Y"
            Else
                sChkDupDoc = "N"
            End If

            'if the NewDoc ISIndex is the default values then do not upload this document
            If Not (NewDoc.ISIndex Is Nothing) And NewDoc.ISIndex <> "-1" Then

                'Call function BulkUpload to upload the document with its data field values
                retVal = becalls.BulkUpload(NewDoc, sFolderPath, arrIndexFolVal, arrIndexVal, sErrdescription, lErrcode, linkinfoValues.FolDataClassName, linkinfoValues.DocDataClassName, sChkFoldChk, sChkDupDoc, lIndexId)
            Else
                ' A document without an ISIndex, or with "-1", is never sent to BulkUpload.
                retVal = -1
            End If

            If retVal = 0 Then
                ' The source file is deleted only after a successful upload.
                If linkinfoValues.DeleteFileAfterImport Then
                    File.Delete(sDocFilepath)
                End If
                CSVLog.WriteCSVLog("Line No " & linenumber & " : Document " & NewDoc.DocName & " is uploaded at folder path " & sFolderPath, DataCSVFileName & "_UplStatus")
            Else
                'If the returned value from the upload is -50124 than increments the duplicate
                'file handling doc count
                If retVal = -50124 Or sErrdescription = "Object with this name already exists." Then
                    glbDuplicateDocCount = glbDuplicateDocCount + 1
                End If
                CSVLog.WriteCSVLog("Line No " & linenumber & " : Document " & NewDoc.DocName & "  cannot be uploaded.", DataCSVFileName & "_UplStatus")
                CSVLog.WriteCSVLog("Line No " & linenumber & " : Document " & NewDoc.DocName & " cannot be uploaded  at folder path " & sFolderPath & "  due to following error :  " & sErrdescription, DataCSVFileName & "_UplError")
            End If

            CreateDocandAssociateValues = retVal
        Catch ex As Exception
            ' Exceptions are written to the general log without the line number and return -1.
            CSVLog.WriteLog(ex.Message)
            CreateDocandAssociateValues = -1
        End Try
    End Function

End Class
