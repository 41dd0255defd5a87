' Validates one CSV row at a time before an update or import run, writing each problem to a
' per-file validation log and returning 1 for a valid row or -1 for an invalid one. Both row
' validators split the row with GetCSVValuesInArray, then turn comma-separated settings from
' SrchAndUpdateInfo or linkinfoValues into field descriptors through
' getCSVDataFldMappingforValidation, and check each descriptor with isValidDCFldValue. The
' settings lists for ids, types, value types, lengths, names and CSV columns are paired by
' position, so entry i of every list describes the same field. A failed check is logged but does
' not stop the row, so every problem on a line reaches the log. A checkbox handler switches the
' mapping and validation controls on and off.
Imports Mirario.mdlDataStructure
Imports System.IO

Partial Public Class frmCSVImport
    Inherits System.Windows.Forms.Form

#Region "Validate CSV"

    ''' <summary>
    ''' Validates a row for the update run. iRetVal starts at 1, and any failed check sets it to -1
    ''' without returning, so later checks still run and log. The document name is checked when the
    ''' search is by name; data-class field values are checked when the search is by field.
    ''' Associated data-class fields are checked in both cases when one is configured.
    ''' </summary>
    Private Function ValidateUpdateDocCSV(ByVal strInput As String, ByVal LineNumber As Integer, ByVal DataCSVFileName As String) As Integer
        Dim iRetVal As Integer = 1
        Try

            Dim DcFldMap() As TagIndex
            Dim AssocFldMap() As TagIndex
            Dim sAssocDCId As String
            Dim ValidateFlag As Boolean
            Dim EditFlag As Boolean
            ' The log name is derived from the CSV name, so "orders" logs to "orders_Error.log".
            ' The import validator below uses "_ValError.log" instead.
            Dim ValidateLogName As String = DataCSVFileName + "_Error.log"
            Dim sDocNameValue As String

            Dim sSrchDCId As String
            Dim DataCSV() As String
            Dim sCSVPath As String

            Dim arrAssocFieldName() As String
            Dim arrAssocFieldId() As String
            Dim arrSrchFieldId() As String
            Dim arrCSVColumn() As String
            Dim DCRecDCFieldType() As String
            Dim DCRecDCFieldLength() As String
            Dim DCRecDCFieldName() As String
            Dim RecDCFieldValueType() As String

            sCSVPath = TxtCSVPath.Text.Trim()

            'Get CSV value in DataCSV
            Call GetCSVValuesInArray(strInput, DataCSV, "")
            ' Validate Dc name Type and Value and also dc Field type 

            If SrchAndUpdateInfo.SearchCriteria = "Name" Then
                ' Namefrom is a zero-based column index into the split row. A row with fewer
                ' columns throws here, and the Catch below turns the row into -1.
                sDocNameValue = DataCSV(SrchAndUpdateInfo.Namefrom)
                ValidateFlag = DocNameValidation(sDocNameValue)
                If ValidateFlag = False Then
                    iRetVal = -1
                    CSVLog.WriteValidationLog("File Name : " + sDocNameValue + "  is invalid at line number  " & LineNumber, ValidateLogName)
                End If

                sSrchDCId = SrchAndUpdateInfo.SearchDataClassID
            ElseIf SrchAndUpdateInfo.SearchCriteria = "DataClassField" Then

                'Selected Search DC Fields
                If SrchAndUpdateInfo.SrchDataFieldsID.Contains(",") = True Then

                    ' A setting without a comma is a single field, so the Else branch builds a
                    ' one-element array. Either way, the lists built in this block must line up by
                    ' position with arrSrchFieldId.
                    arrSrchFieldId = SrchAndUpdateInfo.SrchDataFieldsID.Split(",")

                Else
                    ReDim Preserve arrSrchFieldId(0)
                    arrSrchFieldId(0) = SrchAndUpdateInfo.SrchDataFieldsID
                End If
                If SrchAndUpdateInfo.SrchDataFieldsType.Contains(",") = True Then
                    DCRecDCFieldType = SrchAndUpdateInfo.SrchDataFieldsType.Split(",")

                Else
                    ReDim Preserve DCRecDCFieldType(0)
                    DCRecDCFieldType(0) = SrchAndUpdateInfo.SrchDataFieldsType
                End If
                If SrchAndUpdateInfo.SrchDataFieldsValueType.Contains(",") = True Then
                    RecDCFieldValueType = SrchAndUpdateInfo.SrchDataFieldsValueType.Split(",")

                Else
                    ReDim Preserve RecDCFieldValueType(0)
                    RecDCFieldValueType(0) = SrchAndUpdateInfo.SrchDataFieldsValueType
                End If
                If SrchAndUpdateInfo.SrchDataFieldsLength.Contains(",") = True Then
                    DCRecDCFieldLength = SrchAndUpdateInfo.SrchDataFieldsLength.Split(",")

                Else
                    ReDim Preserve DCRecDCFieldLength(0)
                    DCRecDCFieldLength(0) = SrchAndUpdateInfo.SrchDataFieldsLength
                End If
                If SrchAndUpdateInfo.SrchDataFieldsName.Contains(",") = True Then
                    DCRecDCFieldName = SrchAndUpdateInfo.SrchDataFieldsName.Split(",")

                Else
                    ReDim Preserve DCRecDCFieldName(0)
                    DCRecDCFieldName(0) = SrchAndUpdateInfo.SrchDataFieldsName
                End If
                If SrchAndUpdateInfo.SrchCSV.Contains(",") = True Then

                    arrCSVColumn = SrchAndUpdateInfo.SrchCSV.Split(",")

                Else

                    ReDim Preserve arrCSVColumn(0)
                    arrCSVColumn(0) = SrchAndUpdateInfo.SrchCSV
                End If
                ' Each descriptor gets its value from the row column named in arrCSVColumn. Date
                ' fields are first passed through ConvertDateFormat with the configured date
                ' format. If the mapping fails it returns Nothing, UBound then throws, and the row
                ' is reported as -1 through the Catch.
                DcFldMap = getCSVDataFldMappingforValidation(arrSrchFieldId, DCRecDCFieldType, RecDCFieldValueType, DCRecDCFieldLength, DCRecDCFieldName, arrCSVColumn, DataCSV, SrchAndUpdateInfo.DateFormat)
                ' Every field is checked, and each bad value gets its own log line with its name,
                ' type and the line number.
                For i As Integer = 0 To UBound(DcFldMap)
                    EditFlag = isValidDCFldValue(DcFldMap(i).sClassType, DcFldMap(i).iIndexLength, DcFldMap(i).sIndexValue, DcFldMap(i).sClassValueType)

                    If EditFlag = False Then
                        iRetVal = -1
                        CSVLog.WriteValidationLog("Invalid value  " & DcFldMap(i).sIndexValue & " for FieldName " & DcFldMap(i).sIndexName & "and Field Type " & DcFldMap(i).sClassType & "  at line number :  " & LineNumber, ValidateLogName)
                    End If
                Next



            End If
            ' Erase clears the search column list before it is rebuilt for the associated fields.
            ' The other lists are overwritten by Split, or resized to one element and overwritten,
            ' so no search entries leak into the associated check.
            Erase arrCSVColumn


            sAssocDCId = SrchAndUpdateInfo.AssociatedDataClassID
            ' An empty id or "-1" means no associated data class is configured, and that whole
            ' block is skipped.
            If SrchAndUpdateInfo.AssociatedDataClassID <> "" And SrchAndUpdateInfo.AssociatedDataClassID <> "-1" Then
                If SrchAndUpdateInfo.AssocDataFieldsID.Contains(",") = True Then
                    arrAssocFieldId = SrchAndUpdateInfo.AssocDataFieldsID.Split(",")

                Else
                    ReDim Preserve arrAssocFieldId(0)
                    arrAssocFieldId(0) = SrchAndUpdateInfo.AssocDataFieldsID
                End If

                If SrchAndUpdateInfo.AssocDataFieldsName.Contains(",") = True Then
                    arrAssocFieldName = SrchAndUpdateInfo.AssocDataFieldsName.Split(",")
                Else
                    ReDim Preserve arrAssocFieldName(0)
                    arrAssocFieldName(0) = SrchAndUpdateInfo.AssocDataFieldsName
                End If


                If SrchAndUpdateInfo.AssocDataFieldsType.Contains(",") = True Then
                    DCRecDCFieldType = SrchAndUpdateInfo.AssocDataFieldsType.Split(",")
                Else
                    ReDim Preserve DCRecDCFieldType(0)
                    DCRecDCFieldType(0) = SrchAndUpdateInfo.AssocDataFieldsType
                End If
                If SrchAndUpdateInfo.AssocDataFieldsValueType.Contains(",") = True Then
                    RecDCFieldValueType = SrchAndUpdateInfo.AssocDataFieldsValueType.Split(",")
                Else
                    ReDim Preserve RecDCFieldValueType(0)
                    RecDCFieldValueType(0) = SrchAndUpdateInfo.AssocDataFieldsValueType
                End If
                If SrchAndUpdateInfo.AssocDataFieldsLength.Contains(",") = True Then
                    DCRecDCFieldLength = SrchAndUpdateInfo.AssocDataFieldsLength.Split(",")
                Else
                    ReDim Preserve DCRecDCFieldLength(0)
                    DCRecDCFieldLength(0) = SrchAndUpdateInfo.AssocDataFieldsLength
                End If
                If SrchAndUpdateInfo.AssocCSV.Contains(",") = True Then
                    arrCSVColumn = SrchAndUpdateInfo.AssocCSV.Split(",")
                Else
                    ReDim Preserve arrCSVColumn(0)
                    arrCSVColumn(0) = SrchAndUpdateInfo.AssocCSV
                End If

                ' Unlike the search branch, names come from arrAssocFieldName. The type,
                ' value-type and length lists were rebuilt from the associated settings just
                ' above.
                AssocFldMap = getCSVDataFldMappingforValidation(arrAssocFieldId, DCRecDCFieldType, RecDCFieldValueType, DCRecDCFieldLength, arrAssocFieldName, arrCSVColumn, DataCSV, SrchAndUpdateInfo.DateFormat)

                For i As Integer = 0 To UBound(AssocFldMap)
                    EditFlag = isValidDCFldValue(AssocFldMap(i).sClassType, AssocFldMap(i).iIndexLength, AssocFldMap(i).sIndexValue, AssocFldMap(i).sClassValueType)

                    If EditFlag = False Then
                        iRetVal = -1
                        CSVLog.WriteValidationLog("Invalid value  " & AssocFldMap(i).sIndexValue & " for FieldName " & AssocFldMap(i).sIndexName & "and Field Type " & AssocFldMap(i).sClassType & "  at line number :  " & LineNumber, ValidateLogName)
                    End If
                Next
            End If

            Return iRetVal
        Catch ex As Exception

            ' Exceptions go to the general log rather than the validation log. A short row, or a
            ' setting that cannot be converted, therefore shows up only there, and the row still
            ' counts as invalid.
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Validates a row for the import run. It checks, in order, that the file exists, that a .tif
    ''' file yields a page count, the document name, each folder-path segment, the folder data-class
    ''' fields and the document data-class fields. TiffPages and IsValidTiffFile are written only
    ''' for files with a TIF extension. Failures set -1 and logging continues; an exception returns
    ''' -1.
    ''' </summary>
    Private Function ValidateImportDocCSV(ByVal strInput As String, ByRef TiffPages As Integer, ByRef IsValidTiffFile As Boolean, ByVal LineNumber As Integer, ByVal DataCSVFileName As String) As Integer
        Dim iRetVal As Integer
        Try

            Dim arrDocFieldId() As String
            Dim arrFolFieldId() As String
            Dim arrCSVColumn() As String
            Dim arrDocFieldName() As String

            Dim FolDataClass As String
            Dim DocDataClass As String
            Dim Datacsv() As String
            Dim ValidateFlag As Boolean
            Dim EditFlag As Boolean
            Dim sFolNameValue As String
            Dim ValidateLogName As String
            Dim sDocFilePath As String
            Dim isValidPath As Boolean
            Dim TifFileName As String
            Dim Ext As String
            Dim FolderArr() As String
            Dim DCRecDCFieldType() As String
            Dim RecDCFieldValueType() As String
            Dim DCRecDCFieldLength() As String
            Dim DCRecDCFieldName() As String
            Dim FolAssocFld() As TagIndex
            Dim DocAssocFld() As TagIndex
            Dim retType As Integer


            iRetVal = 1
            Call GetCSVValuesInArray(strInput, Datacsv, "")
            ValidateLogName = DataCSVFileName + "_ValError.log"

            ' The FileNameFrom column holds the full path of the file to import.
            sDocFilePath = Datacsv(linkinfoValues.FileNameFrom)

            If System.IO.File.Exists(sDocFilePath) = True Then

                ' The extension is everything after the last dot, so "C:\scan\doc1.tif" gives
                ' "tif". A path with no dot makes LastIndexOf return -1, so the whole path becomes
                ' Ext.
                Ext = sDocFilePath.Substring(sDocFilePath.LastIndexOf(".") + 1)
                ' This takes the file name without its folder or extension: "C:\scan\doc1.tif"
                ' gives "doc1".
                TifFileName = IO.Path.GetFileNameWithoutExtension(sDocFilePath)
                ' The comparison is case-insensitive, so "tif" and "TIF" both qualify. "tiff" does
                ' not, and such files skip the page-count check.
                If Ext.ToUpper = "TIF" Then
                    ' Success is taken only from a return value of 1; TiffPages receives the page
                    ' count by reference.
                    retType = NGIMFLT6_GetPageCountTif6(sDocFilePath, TiffPages)
                    If retType = 1 Then
                        IsValidTiffFile = True
                    Else
                        CSVLog.WriteValidationLog("File at path : " & sDocFilePath & " is  invalid TIF File", ValidateLogName)
                        IsValidTiffFile = False
                        iRetVal = -1
                    End If
                End If

                isValidPath = True

            Else
                ' A missing file marks the row invalid, but the name and folder checks below still
                ' run, so all problems are logged together.
                CSVLog.WriteValidationLog("File does not exists at given path : " & sDocFilePath & " at line number :  " & LineNumber, ValidateLogName)
                iRetVal = -1
            End If
            ' When the document name has its own column, that value replaces the file-derived
            ' name. When both settings point to the same column, the file name without extension
            ' is validated.
            If linkinfoValues.FileNameFrom <> linkinfoValues.DocNameFrom Then

                TifFileName = Datacsv(linkinfoValues.DocNameFrom)
            End If

            ValidateFlag = DocNameValidation(TifFileName)

            If ValidateFlag = False Then
                CSVLog.WriteValidationLog("File Name  : " & TifFileName & "  is invalid at line number :  " & LineNumber, ValidateLogName)
                iRetVal = -1
            End If

            'Validate Folder Path field
            sFolNameValue = Datacsv(linkinfoValues.FolNameFrom)

            ' Backslashes become forward slashes so both separators split alike. For example,
            ' "Projects\Alpha/Scans" becomes "Projects/Alpha/Scans", and each of its three
            ' segments is checked by DocNameValidation.
            If sFolNameValue.Contains("\") Then
                sFolNameValue = sFolNameValue.Replace("\", "/")
            End If
            If (sFolNameValue.Contains("/")) Then
                FolderArr = sFolNameValue.Split("/")
                For i As Int16 = 0 To UBound(FolderArr)
                    ValidateFlag = DocNameValidation(FolderArr(i))
                    If ValidateFlag = False Then
                        CSVLog.WriteValidationLog("Invalid folder path :" & sFolNameValue & "  at line number :  " & LineNumber, ValidateLogName)
                        iRetVal = -1
                        ' Only the first bad segment is reported, so each bad path gives one log
                        ' line.
                        Exit For
                    End If
                Next

            Else
                ValidateFlag = DocNameValidation(sFolNameValue)
                If ValidateFlag = False Then
                    CSVLog.WriteValidationLog("Invalid folder path :" & sFolNameValue & "  at line number :  " & LineNumber, ValidateLogName)
                    iRetVal = -1
                End If
            End If

            DocDataClass = linkinfoValues.DocDataClassId
            FolDataClass = linkinfoValues.FolDataClassId

            ' Folder fields are checked only when a folder data class is set (not -1) and folder
            ' field ids are configured.
            If (FolDataClass <> -1) And (linkinfoValues.FolDCFieldId <> "") Then

                If linkinfoValues.FolDCFieldId.Contains(",") = True Then
                    arrFolFieldId = linkinfoValues.FolDCFieldId.Split(",")
                Else
                    ReDim Preserve arrFolFieldId(0)
                    arrFolFieldId(0) = linkinfoValues.FolDCFieldId
                End If

                If linkinfoValues.FolDCFieldType.Contains(",") = True Then
                    DCRecDCFieldType = linkinfoValues.FolDCFieldType.Split(",")
                Else
                    ReDim Preserve DCRecDCFieldType(0)
                    DCRecDCFieldType(0) = linkinfoValues.FolDCFieldType
                End If

                If linkinfoValues.FolDCFieldValueType.Contains(",") = True Then
                    RecDCFieldValueType = linkinfoValues.FolDCFieldValueType.Split(",")
                Else
                    ReDim Preserve RecDCFieldValueType(0)
                    RecDCFieldValueType(0) = linkinfoValues.FolDCFieldValueType
                End If

                If linkinfoValues.FolDCFieldLength.Contains(",") = True Then
                    DCRecDCFieldLength = linkinfoValues.FolDCFieldLength.Split(",")
                Else
                    ReDim Preserve DCRecDCFieldLength(0)
                    DCRecDCFieldLength(0) = linkinfoValues.FolDCFieldLength
                End If

                If linkinfoValues.FolDCFieldName.Contains(",") = True Then
                    DCRecDCFieldName = linkinfoValues.FolDCFieldName.Split(",")
                Else
                    ReDim Preserve DCRecDCFieldName(0)
                    DCRecDCFieldName(0) = linkinfoValues.FolDCFieldName
                End If

                If linkinfoValues.CSVFolAssocFieldId.Contains(",") = True Then
                    arrCSVColumn = linkinfoValues.CSVFolAssocFieldId.Split(",")
                Else
                    ReDim Preserve arrCSVColumn(0)
                    arrCSVColumn(0) = linkinfoValues.CSVFolAssocFieldId
                End If
                ' Values come from the row columns listed in CSVFolAssocFieldId, with dates
                ' converted using linkinfoValues.DateFormat.
                FolAssocFld = getCSVDataFldMappingforValidation(arrFolFieldId, DCRecDCFieldType, RecDCFieldValueType, DCRecDCFieldLength, DCRecDCFieldName, arrCSVColumn, Datacsv, linkinfoValues.DateFormat)

                For i As Integer = 0 To UBound(FolAssocFld)
                    EditFlag = isValidDCFldValue(FolAssocFld(i).sClassType, FolAssocFld(i).iIndexLength, FolAssocFld(i).sIndexValue, FolAssocFld(i).sClassValueType)
                    If EditFlag = False Then
                        iRetVal = -1
                        CSVLog.WriteValidationLog("Line No. " & LineNumber & " Invalid value  " & FolAssocFld(i).sIndexValue & " for Folder DataClas FieldName " & FolAssocFld(i).sIndexName, ValidateLogName)
                    End If
                Next
            End If
            ' The column list is cleared before the document fields rebuild it.
            Erase arrCSVColumn

            ' Unlike the folder block, this one depends only on field ids being configured, not on
            ' a data-class id.
            If linkinfoValues.DocDCFieldId <> "" Then

                If linkinfoValues.DocDCFieldId.Contains(",") = True Then
                    arrDocFieldId = linkinfoValues.DocDCFieldId.Split(",")
                Else
                    ReDim Preserve arrDocFieldId(0)
                    arrDocFieldId(0) = linkinfoValues.DocDCFieldId
                End If
                If linkinfoValues.DocDCFieldName.Contains(",") = True Then
                    arrDocFieldName = linkinfoValues.DocDCFieldName.Split(",")
                Else
                    ReDim Preserve arrDocFieldName(0)
                    arrDocFieldName(0) = linkinfoValues.DocDCFieldName
                End If
                If linkinfoValues.DocDCFieldType.Contains(",") = True Then
                    DCRecDCFieldType = linkinfoValues.DocDCFieldType.Split(",")
                Else
                    ReDim Preserve DCRecDCFieldType(0)
                    DCRecDCFieldType(0) = linkinfoValues.DocDCFieldType
                End If
                If linkinfoValues.DocDCFieldValueType.Contains(",") = True Then
                    RecDCFieldValueType = linkinfoValues.DocDCFieldValueType.Split(",")
                Else
                    ReDim Preserve RecDCFieldValueType(0)
                    RecDCFieldValueType(0) = linkinfoValues.DocDCFieldValueType
                End If
                If linkinfoValues.DocDCFieldLength.Contains(",") = True Then
                    DCRecDCFieldLength = linkinfoValues.DocDCFieldLength.Split(",")
                Else
                    ReDim Preserve DCRecDCFieldLength(0)
                    DCRecDCFieldLength(0) = linkinfoValues.DocDCFieldLength
                End If

                If linkinfoValues.CSVDocAssocFieldId.Contains(",") = True Then
                    arrCSVColumn = linkinfoValues.CSVDocAssocFieldId.Split(",")
                Else
                    ReDim Preserve arrCSVColumn(0)
                    arrCSVColumn(0) = linkinfoValues.CSVDocAssocFieldId
                End If
                DocAssocFld = getCSVDataFldMappingforValidation(arrDocFieldId, DCRecDCFieldType, RecDCFieldValueType, DCRecDCFieldLength, arrDocFieldName, arrCSVColumn, Datacsv, linkinfoValues.DateFormat)


                For i As Integer = 0 To UBound(DocAssocFld)
                    EditFlag = isValidDCFldValue(DocAssocFld(i).sClassType, DocAssocFld(i).iIndexLength, DocAssocFld(i).sIndexValue, DocAssocFld(i).sClassValueType)

                    If EditFlag = False Then
                        iRetVal = -1
                        CSVLog.WriteValidationLog("Line No. " & LineNumber & " Invalid value  " & DocAssocFld(i).sIndexValue & " for Document DataClass FieldName " & DocAssocFld(i).sIndexName, ValidateLogName)
                    End If
                Next
            End If
            ' 1 here means no check above failed.
            Return iRetVal

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            ' A row that raises an error is invalid.
            Return -1
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Builds one descriptor per id in dataClassFldId, taking the type, name, length, id and value
    ''' type at the same index from the parallel arrays. mapCSV(i) holds a column number as text,
    ''' and an empty entry leaves the field's value empty. Any exception, such as a short parallel
    ''' array, a non-numeric id or length, or a column past the row end, is logged, and the function
    ''' returns Nothing.
    ''' </summary>
    Public Function getCSVDataFldMappingforValidation(ByVal dataClassFldId() As String, ByVal dataClassFldType() As String, ByVal dataClassFldValueType() As String, ByVal dataClassFldlength() As String, ByVal dataClassFldName() As String, ByVal mapCSV() As String, ByVal CSVval() As String, ByVal sDateFormat As String) As TagIndex()
        Try
            Dim DcFldMap() As TagIndex
            Dim i As Int16
            Dim ValidateDate As String

            For i = 0 To UBound(dataClassFldId)
                ' The array grows by one element per field while keeping the descriptors already
                ' filled.
                ReDim Preserve DcFldMap(i)
                DcFldMap(i).sClassType = dataClassFldType(i)
                DcFldMap(i).sIndexName = dataClassFldName(i)
                ' CInt throws on a non-numeric length or id, such as "abc", so the whole mapping
                ' fails.
                DcFldMap(i).iIndexLength = CInt(dataClassFldlength(i))
                DcFldMap(i).lIndexId = CInt(dataClassFldId(i))
                DcFldMap(i).sClassValueType = dataClassFldValueType(i)
                If DcFldMap(i).sClassType = "D" Then
                    ' Only date values are trimmed before conversion, so " 5 " in a text field
                    ' keeps its spaces. The column text is converted to an index, so "3" reads the
                    ' fourth value of the row.
                    ValidateDate = ConvertDateFormat(Trim(If(mapCSV(i) <> "", CSVval(mapCSV(i)), "")), sDateFormat)
                    DcFldMap(i).sIndexValue = ValidateDate
                Else
                    If mapCSV(i) <> "" Then

                        DcFldMap(i).sIndexValue = CSVval(mapCSV(i))
                    Else
                        DcFldMap(i).sIndexValue = ""
                    End If
                End If


            Next
            Return DcFldMap
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Function


    ''' <summary>
    ''' Checks one value against its field type. fldValuetype is read with CBool; when true, the
    ''' field is required, and even an empty value is checked and rejected. When false, an empty
    ''' value skips the checks. Types other than I, D, T, S, L and F always pass. An exception, such
    ''' as an unparsable number or date part, is logged and yields False.
    ''' </summary>
    Public Function isValidDCFldValue(ByVal fldType As String, ByVal fldlength As String, ByVal fldValue As String, ByVal fldValuetype As String) As Boolean

        Try
            Dim isValidFlag As Boolean
            isValidFlag = False

            Select Case fldType
                ' Integer fields must be numeric, fit in 16 bits and contain no decimal point. For
                ' example, "123" passes, while "40000" fails the range and "12.0" fails the dot
                ' check.
                Case "I"
                    If CBool(fldValuetype) = True Or fldValue <> "" Then
                        If IsStrictlyNumeric(fldValue) = False Then
                            Return False
                        End If
                        If Val(fldValue) < -32768 Or Val(fldValue) > 32767 Then
                            Return False
                        End If

                        If InStr(1, fldValue, ".", CompareMethod.Text) <> 0 Then
                            Return False
                        End If
                    End If

                ' A required date that is empty fails at once. Any other date is expected in
                ' year-month-day order, split on hyphens.
                Case "D"
                    If CBool(fldValuetype) And fldValue = "" Then
                        Return False
                    End If
                    If CBool(fldValuetype) Or fldValue <> "" Then

                        If Not fldValue.Contains("-") Then
                            Return False
                        End If
                        Dim DateVal() As String = fldValue.Split("-")


                        ' The year must lie between 1000 and Date.MaxValue.Year, which is 9999. A
                        ' non-numeric part makes CInt throw, and a value with fewer than three
                        ' parts fails on indexing; both end as False through the Catch.
                        If CInt(DateVal(0)) > Date.MaxValue.Year Or CInt(DateVal(0)) < 1000 Then

                            Return False

                        End If
                        If CInt(DateVal(1)) > 12 Or CInt(DateVal(1)) < 1 Then
                            Return False
                        End If
                        ' Only the upper day limit depends on month and year. For example,
                        ' 2023-02-29 fails because February 2023 has 28 days, while 2024-02-29
                        ' passes. Day 0 or below fails as well.
                        If CInt(DateVal(2)) > DateTime.DaysInMonth(CInt(DateVal(0)), CInt(DateVal(1))) Or CInt(DateVal(2)) < 1 Then
                            Return False
                        End If

                    End If

                ' Text fields must hold between 1 and fldlength characters. With a length of 10,
                ' an 11-character value fails, and an empty required value fails through the
                ' zero-length test.
                Case "T", "S"
                    If CBool(fldValuetype) Or fldValue <> "" Then
                        If fldValue.Length > fldlength Or fldValue.Length = 0 Then
                            Return False
                        End If
                    End If

                ' Long fields must fit in 32 bits. For example, "3000000000" converts with CLng
                ' but fails the range test. A value too large even for CLng throws, which returns
                ' False.
                Case "L"
                    If CBool(fldValuetype) Or fldValue <> "" Then
                        If IsStrictlyNumeric(fldValue) = False Then
                            Return False
                        End If

                        If CLng(fldValue) < -2147483648 Or CLng(fldValue) > 2147483647 Then
                            Return False
                        End If

                        If InStr(1, fldValue, ".", CompareMethod.Text) <> 0 Then
                            Return False
                        End If
                    End If

                Case "F"
                    If CBool(fldValuetype) Or fldValue <> "" Then
                        If IsStrictlyNumeric(fldValue) = False Then
                            Return False
                        End If

                        If Val(fldValue) <= -3.402823E+38F Or Val(fldValue) > 3.402823E+38F Then
                            Return False
                        End If
                    End If

            End Select
            ' Reaching this line means no case rejected the value, including an unrecognised type.
            Return True
        Catch ex As Exception
            ' After logging, the function ends without a Return, so the Boolean result is False.
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Function

    ''' <summary>
    ''' Ticking the box enables the mapping list and the view button. The validate button is enabled
    ''' only when the selected mapping is not the item held in resource str033. Unticking disables
    ''' all three controls.
    ''' </summary>
    Private Sub ChkValdateCSV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkValdateCSV.CheckedChanged
        If ChkValdateCSV.Checked = True Then
            cboMappingList.Enabled = True
            cmdViewMapping.Enabled = True
            If Not (cboMappingList.SelectedItem = My.Resources.str033) Then
                cmdValidate.Enabled = True
            End If
        Else
            cboMappingList.Enabled = False
            cmdViewMapping.Enabled = False
            cmdValidate.Enabled = False
        End If
    End Sub

End Class
