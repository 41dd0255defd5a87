Imports Mirario.mdlDataStructure
Imports Mirario.mdlGlobal
Imports System.IO
Imports System.Security

Partial Public Class frmCSVImport
    Inherits System.Windows.Forms.Form

#Region "Declaration for Add Document , Convert and check If tif "
    ''' <summary>
    ''' Validates the path, derives name and type, optionally takes the name from a CSV column,
    ''' converts to TIF, counts pages, compresses and uploads; most failures return an empty
    ''' TagDocument.
    ''' </summary>
    Private Function AddDocandFetchProperty(ByVal sfileName As String, ByVal VolumeIndex As Integer) As TagDocument
        Dim isreturnvalue As Integer
        Dim fhd As FileStream
        Dim docTifToDelete As String
        Dim sDocType As String
        Dim sdocFilename As String
        Dim recDocument As New TagDocument
        Dim fileValid As Boolean
        Dim retcode As Integer
        Dim isIndex As String
        Try
            sErrdescription = ""
            Dim valid As Boolean = documentFilePathValidation(sfileName)
            If valid Then
                sDocType = sfileName.Substring(sfileName.LastIndexOf(".") + 1)
                ' The file name without folder or extension: "C:\in\scan.tif" gives "scan".
                sdocFilename = IO.Path.GetFileNameWithoutExtension(sfileName)
                recDocument.DocName = sdocFilename
                recDocument.Doctype = sDocType

            Else
                sErrdescription = sfileName + " is an invalid document file path."
                CSVLog.WriteLog(sErrdescription)
                Return New TagDocument
            End If
            'select the average for document name   

            If (RBtnImpCSV.Checked = True And Not (linkinfoValues.FileNameFrom = linkinfoValues.DocNameFrom)) Then

                sdocFilename = msFieldFromCSVFile(linkinfoValues.DocNameFrom)
                recDocument.DocName = sdocFilename
                fileValid = DocNameValidation(sdocFilename)
                If fileValid = False Then
                    sErrdescription = sfileName + " is an invalid document name."
                    CSVLog.WriteLog(sErrdescription)
                    Return New TagDocument
                End If
            End If

            'to check document valid type or not if yes the take number of page and size of document 
            If (Not (sDocType.ToUpper.Equals("TIF") Or sDocType.ToUpper.Equals("TIFF")) And ((sDocType.ToUpper.Equals("GIF") Or sDocType.ToUpper.Equals("BMP") _
                Or sDocType.ToUpper.Equals("PCX") Or sDocType.ToUpper.Equals("DCX") _
                 Or sDocType.ToUpper.Equals("JPG") Or sDocType.ToUpper.Equals("JPEG"))) And (gbConvertImage = True)) Then

                ' sDocType is passed ByRef and becomes "TIF" on success, so the TIF block below
                ' also counts pages of the converted file; sfileName is switched to the temp TIF
                ' only when the result is exactly 1.
                retcode = ConvertImageDocToTIF(sfileName, docTifToDelete, sDocType, , sErrdescription)
                If retcode = 1 Then
                    sfileName = docTifToDelete
                    recDocument.Doctype = "TIF"
                End If

            End If

            If (sDocType.ToUpper.Equals("TIF") Or sDocType.ToUpper.Equals("TIFF")) Then
                'get the page count and document size 
                retcode = NGIMFLT6_GetPageCountTif6(sfileName, recDocument.NoOfPages)
                If retcode = 1 Then
                    'compress the image if compression value is true and document type is tif
                    If (RBtnImpCSV.Checked = True And linkinfoValues.CompressImage = "True") Then

                        ' ImageCompression rewrites the file in place, and with the cut-off option
                        ' it can delete it, in which case the File.Exists check below skips the
                        ' upload and the record returns without size or ISIndex.
                        ImageCompression(sfileName, recDocument.NoOfPages, recDocument.Doctype)
                    End If
                Else
                    recDocument.ISIndex = ""
                    sErrdescription = "Invalid tif File"
                    Return New TagDocument
                End If

            End If

            If File.Exists(sfileName) Then

                ' The stream is used only to read the length and is closed before the upload; the
                ' Catch also closes it if an exception occurs in between.
                fhd = File.OpenRead(sfileName)

                recDocument.DocumentSize = fhd.Length
                'if the page count is not calculated and document is not tif then set the page count is 1 
                If recDocument.NoOfPages <= 0 Then

                    recDocument.NoOfPages = 1

                End If

                fhd.Close()

                ' Zero-byte files are rejected before any upload.
                If recDocument.DocumentSize > 0 Then

                    'add document to sms server
                    isreturnvalue = becalls.AddDocumentToSMSforThinClient(ServerAddress, Port, _
                                                                        glbCabinetName, sfileName, _
                                                                           glbSiteId, VolumeIndex, isIndex, sErrdescription)
                    'store image server index in document structure
                    recDocument.ISIndex = isIndex
                Else
                    sErrdescription = "Empty document " + sfileName + " cannot be uploaded."
                    CSVLog.WriteLog("Empty document " + sfileName + " cannot be uploaded.")

                    Return New TagDocument
                End If

            ElseIf sErrdescription = "" Then
                sErrdescription = sfileName + " does not exist."
            End If
            ' delete temp file 
            If File.Exists(docTifToDelete) Then

                File.Delete(docTifToDelete)

            End If

            Return recDocument

        Catch ex As Exception
            If fhd IsNot Nothing Then
                fhd.Close()
            End If
            CSVLog.WriteLog(ex.StackTrace)
            CSVLog.WriteLog(ex.Message)
        End Try

    End Function

    '---------------------------------------------------------------------------------------------------------
    '  Function    : ImageCompression
    '  Input       :ByVal sFileName As String,ByVal docNoOFpages As Integer, ByVal docType As String
    '  Output      : long
    '  Description : This function resizes and compresses the pages of the tif document
    '--------------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------------
    Private Function ImageCompression(ByVal sFileName As String, ByVal docNoOFpages As Integer, ByVal docType As String) As Long

        Dim retCode As Integer
        Dim lRetResize As Integer
        Dim nResType As Integer
        Dim nTifColor As Short
        Dim lhTmpDIB As Integer
        Dim lhDIB As Integer
        Dim lhDIB1 As Integer
        Dim lhMemTifHandle As Integer
        Dim lhTIF As Integer
        Dim lngRetVal As Integer
        Dim i As Integer
        Dim lFileHandle As Integer
        Dim udtTifProps As Tif6Properties
        Dim udtBITMAPINFOHEADER As BITMAPINFOHEADER
        Dim xres_tiff As Single
        Dim xres_bmp As Single
        Dim yres_bmp As Single
        Dim lResRatio As Single
        Dim lDecreasePercent As Single
        Dim nImageColor As Integer
        Dim udtTifCompInfo As tagCompInfo
        Dim sTempFile As String
        Dim sCutOffValue As String
        Dim sTempPath As String
        Dim lRetVal As Integer
        Dim imageColor As String
        Dim strOriginalFileName As String
        Dim strFileName As String
        Dim compressImageSize As String

        Try
            'Get the values from the link

            compressImageSize = linkinfoValues.ImageSize
            'CompressImageSize and translate it to 

            sCutOffValue = linkinfoValues.DelRawImage
            ' ImageSize holds text like "300*300"; only the part before the last "*" is parsed,
            ' and that one value is the target for both axes.
            xres_tiff = Single.Parse((compressImageSize.Substring(0, compressImageSize.LastIndexOf("*"))))

            ' To get the color of tiff file
            nResType = NGIMFLT6_CheckTif6ForColor(sFileName, nTifColor)
            If nResType < 1 Then
                MsgBox(" error in getting Tif Color" & nResType)
                Call CSVLog.WriteLog("Errorcode in getting Tif Color=" & nResType)
                ImageCompression = -1
                Exit Function
            End If

            'Get the colors

            imageColor = linkinfoValues.ImageColor

            ' Levels rise from black-and-white (1) to 24-bit colour (6) and are compared with the
            ' file's own colour level; text not listed here leaves the level at 0.
            If imageColor = "BWIMAGE" Then
                nImageColor = 1
            ElseIf imageColor = "GRAY4" Then
                nImageColor = 2
            ElseIf imageColor = "COLOR4" Then
                nImageColor = 3
            ElseIf imageColor = "GRAY8" Then
                nImageColor = 4
            ElseIf imageColor = "COLOR8" Then
                nImageColor = 5
            ElseIf imageColor = "COLOR24" Then
                nImageColor = 6
            End If

            'To check the properties of tiff
            'Open tif file
            lFileHandle = CreateFile(sFileName, GENERIC_READ, 0, 0, OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL, 0)
            'Get properties of the tif file
            nResType = NGIMFLT6_GetTif6Properties(lFileHandle, DISK_FILE, 1, udtTifProps)
            If nResType < 1 Then
                MsgBox(" Error in getting properties of the Tif file" & nResType)
                Call CSVLog.WriteLog("Errorcode in getting properties of the Tif file=" & nResType)
                retCode = CloseHandle(lFileHandle)
                Exit Function

            End If
            retCode = CloseHandle(lFileHandle)

            'if resolution is higher then decrease it 

            If (udtTifProps.XResolutionInches > xres_tiff) Then

                'copy the Tiff file into Temp directory
                sTempFile = appPath & "/Compress_" & IO.Path.GetFileName(sFileName)
                ' A copy that an earlier run left behind when it stopped on an error is replaced.
                File.Copy(sFileName, sTempFile, True)
                'Convert pages of single tif to DIB then resize it and compress
                'Open tif file
                lFileHandle = CreateFile(sFileName, GENERIC_READ, 0, 0, OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL, 0)

                For i = 1 To docNoOFpages
                    'retrieve the page from the file
                    nResType = NGIMFLT6_RetrievePageTif6(lFileHandle, i, lhMemTifHandle)
                    If nResType <> 1 Then
                        Call CSVLog.WriteLog("Error code  returned from NGIMFLT6_RetrievePageTif6=" & nResType)
                        lRetVal = lclose(lFileHandle)
                        lFileHandle = 0
                        'delete the temp copy
                        If File.Exists(sTempFile) Then
                            File.Delete(sTempFile)
                        End If
                        Exit Function
                    End If
                    'Convert the page of Tiff into DIB

                    nResType = NGIMFLT6_MemTif6ToDIB(lhMemTifHandle, lhTmpDIB)
                    If nResType <> 1 Then
                        Call CSVLog.WriteLog("Error code  returned from NGIMFLT6_MemTif6ToDIB=" & nResType)
                        lRetVal = lclose(lFileHandle)
                        lFileHandle = 0
                        'delete the temp file
                        If File.Exists(sTempFile) Then
                            File.Delete(sTempFile)
                        End If
                        Exit Function
                    End If

                    'Free it
                    FreeHandle(lhMemTifHandle)
                    lhMemTifHandle = 0

                    'Get the resolution 
                    retCode = NGIMAPDB_GetDIBInfo(lhTmpDIB, udtBITMAPINFOHEADER)
                    If retCode <> 1 Then
                        Call CSVLog.WriteLog("Error code  returned from NGIMAPDB_GetDIBInfo=" & retCode)
                        'deallocate the handle
                        FreeHandle(lhTmpDIB)
                        lhTmpDIB = 0
                        lRetVal = lclose(lFileHandle)
                        lFileHandle = 0
                        'delete the temp file 
                        If File.Exists(sTempFile) Then
                            File.Delete(sTempFile)
                        End If
                        Exit Function
                    End If

                    ' Converts pixels per metre to dots per inch, rounded to the nearest whole
                    ' number, e.g. 11811 / 39.4 + 0.5 = 300.27, so 300.
                    xres_bmp = CType(Int(udtBITMAPINFOHEADER.biXPelsPerMeter / 39.4 + 0.5), Single)
                    yres_bmp = CType(Int(udtBITMAPINFOHEADER.biYPelsPerMeter / 39.4 + 0.5), Single)

                    lResRatio = 0
                    lDecreasePercent = 0
                    If xres_bmp <> xres_tiff Then 'Resize 
                        lResRatio = (xres_tiff / xres_bmp)
                    End If
                    If yres_bmp <> xres_tiff Then 'Resize
                        lDecreasePercent = (xres_tiff / yres_bmp)
                    End If
                    ' These two values only act as flags; a resize runs when either axis differs
                    ' from the target.
                    If lResRatio > 0 Or lDecreasePercent > 0 Then
                        ' Both axes are resized to the single target value taken from ImageSize.
                        lRetResize = NGIMAPRS_ResizeDIB(lhTmpDIB, xres_tiff, xres_tiff, 0, lhDIB1)
                        If lRetResize <> 1 Then
                            Call CSVLog.WriteLog("Error code  returned from NGIMAPIA_IAResize=" & lRetResize)
                            FreeHandle(lhTmpDIB)
                            lhTmpDIB = 0
                            FreeHandle(lhDIB1)
                            lhDIB1 = 0
                            lRetVal = lclose(lFileHandle)
                            lFileHandle = 0
                            'delete the temp file 
                            If File.Exists(sTempFile) Then
                                File.Delete(sTempFile)
                            End If
                            Exit Function
                        End If
                    Else
                        ' The page already has the target resolution and is stored as it is.
                        lhDIB1 = lhTmpDIB
                        lhTmpDIB = 0
                    End If
                    ' The source DIB is released here; from now on lhDIB1 holds the page.
                    FreeHandle(lhTmpDIB)
                    lhTmpDIB = 0

                    'if the resized image has color other than original image file 
                    'color then convert that to original color

                    If (nImageColor < nTifColor) Then

                        If (nImageColor = 1) Then
                            lngRetVal = NGIMAPEN_ConvertDIBToBW(lhDIB1, lhDIB)
                            If lngRetVal <> 1 Then
                                Call CSVLog.WriteLog("Error code  returned from NGIMAPEN_ConvertDIBToBW=" & lngRetVal)
                                GlobalFree(lhDIB1)
                                lhDIB1 = 0
                                lRetVal = lclose(lFileHandle)
                                lFileHandle = 0
                                Exit Function
                            End If
                        End If


                        'added 4 bit color option for Windows NT.
                        If (nImageColor = 2) Then
                            lngRetVal = NGIMAPEP_ConvertDIBToGray4(lhDIB1, lhDIB)
                            If lngRetVal <> 1 Then
                                Call CSVLog.WriteLog("Error code  returned from NGIMAPEP_ConvertDIBToGray4 = " & lngRetVal)
                                GlobalFree(lhDIB1)
                                lhDIB1 = 0
                                lRetVal = lclose(lFileHandle)
                                lFileHandle = 0
                                Exit Function
                            End If
                        End If

                        If (nImageColor = 3) Then
                            lngRetVal = NGIMAPEP_AnyToAnnotColor4(lhDIB1, lhDIB)
                            If lngRetVal <> 1 Then
                                Call CSVLog.WriteLog("Error code  returned from NGIMAPEP_AnyToAnnotColor=4" & lngRetVal)
                                GlobalFree(lhDIB1)
                                lhDIB1 = 0
                                lRetVal = lclose(lFileHandle)
                                lFileHandle = 0
                                Exit Function
                            End If
                        End If

                        If (nImageColor = 4) Then
                            lngRetVal = NGIMAPEN_ConvertDIBToGray8(lhDIB1, lhDIB)
                            If lngRetVal <> 1 Then
                                Call CSVLog.WriteLog("Error code  returned from NGIMAPEN_ConvertDIBToGray8" & lngRetVal)
                                GlobalFree(lhDIB1)
                                lhDIB1 = 0
                                lRetVal = lclose(lFileHandle)
                                lFileHandle = 0
                                Exit Function
                            End If
                        End If

                        If (nImageColor = 5) Then
                            lngRetVal = NGIMAPEP_ConvertAnyToAnnotColor8(lhDIB1, lhDIB)
                            If lngRetVal <> 1 Then
                                Call CSVLog.WriteLog("Error code  returned from NGIMAPEP_ConvertAnyToAnnotColor8=" & lngRetVal)
                                GlobalFree(lhDIB1)
                                lhDIB1 = 0
                                lRetVal = lclose(lFileHandle)
                                lFileHandle = 0
                                Exit Function
                            End If
                        End If

                        If (nImageColor = 6) Then
                            lngRetVal = NGIMAPEN_ConvertDIBToColor24(lhDIB1, lhDIB)
                            If lngRetVal <> 1 Then
                                Call CSVLog.WriteLog("Error code  returned from NGIMAPEN_ConvertDIBToColor24=" & lngRetVal)
                                GlobalFree(lhDIB1)
                                lhDIB1 = 0
                                lRetVal = lclose(lFileHandle)
                                lFileHandle = 0
                                Exit Function
                            End If
                        End If
                        ' The converted page is in lhDIB; the resized one is no longer needed.
                        FreeHandle(lhDIB1)

                    End If

                    ' When no lower level is requested, the resized DIB is stored as is, and the
                    ' GlobalFree after storing releases it through lhDIB.
                    If (nImageColor >= nTifColor) Then
                        lhDIB = lhDIB1
                    End If

                    ' The compression scheme is kept from the file's first-page properties; only
                    ' the quality settings are fixed here.
                    udtTifCompInfo.cQuality = 1
                    udtTifCompInfo.JPEGFormat = 1 ' 1-jpeg
                    udtTifCompInfo.YCbCrSubSample = 2
                    udtTifCompInfo.CompScheme = udtTifProps.CompressionScheme
                    udtTifCompInfo.lQuality = -1
                    'added following code to store the image by getting proper compression scheme 

                    'store the page into the temp file
                    lngRetVal = NGIMFLT6_StoreTif6(lhDIB, sTempFile, i, 0, udtTifCompInfo)

                    If lngRetVal <> 1 Then
                        Call CSVLog.WriteLog("Error code  returned from NGIMFLT6_StoreTif6=" & lngRetVal)
                        GlobalFree(lhDIB1)
                        lhDIB1 = 0
                        lRetVal = lclose(lFileHandle)
                        lFileHandle = 0
                        If File.Exists(sTempFile) Then
                            File.Delete(sTempFile)
                        End If
                        MsgBox("Unable to do image conversion of document, please see log for details")
                        Exit Function
                    End If
                    GlobalFree(lhDIB)
                    lhDIB = 0

                Next i

                If lhTIF <> 0 Then
                    CloseHandle(lhTIF)
                    lhTIF = 0
                End If
                lRetVal = lclose(lFileHandle)
                lFileHandle = 0

                'Copy the resized Tif file from Temp directory to image folder(user settings)
                File.Delete(sFileName)
                File.Copy(sTempFile, sFileName)
                File.Delete(sTempFile)

            Else

                'if cut off value is true the delete the documents whose resoulution is less then the user settings 

                If (sCutOffValue) Then
                    sErrdescription = "Document size is less than user's requirement and user choose to delete such document."
                    'delete the file 
                    File.Delete(sFileName)

                    ' The return value is not set on this path, so the function returns 0 after
                    ' deleting the file.
                    Exit Function

                End If

            End If
            'Checking for the Document type (*.tar)file is compressed or not for microfilimeing
            If RTrimNull(docType).ToLower = My.Resources.Resources.str036 Then
                lRetVal = GetTempPath(255, sTempPath)
                lRetVal = GetTempFileName(sTempPath, "", 0, strFileName)
                'Compression is done only for "*.tar"files by calling the dll
                lRetVal = NGAP_CompressAny(sFileName, strFileName)
                strOriginalFileName = sFileName
                ' sFileName is ByVal, so this new name does not reach the caller.
                sFileName = strFileName
            End If
            sFileName = RTrimNull(sFileName)
            ImageCompression = 1
            Exit Function

        Catch ex As Exception

            ImageCompression = -1

        End Try

    End Function

    '---------------------------------------------------------------------------------------------------------
    '  Function    :ConvertImageDocToTIF
    '  Input       : string, String
    '  Output      : Integer
    '  Description : This function convert Doc to tif 
    '  Comments    : .
    '--------------------------------------------------------------------------------------------------------
    Private Function ConvertImageDocToTIF(ByVal sImageFile As String, ByRef sRetTIFFile As String, ByRef sDocType As String, Optional ByRef bDeleteOutputFile As Boolean = False, _
    Optional ByRef sErrorMsg As String = "") As Integer
        Dim sDocumentType As String
        Dim sFileName As String
        Dim nFormatRet As Integer
        Dim sFileExt As String
        Dim sLocTempPath As String
        Dim sTipPath As String
        Try

            'Checks the file type and if it is in Image Formats then
            'it gets converted to Tif and the filename 
            'Gets the document Type of the image file.
            'get the temparary path from global variable 
            sDocumentType = ""
            ' Output goes to appPath as base name plus ".TIF", so two sources with the same base
            ' name map to the same temp file; any existing one is deleted first.
            sLocTempPath = appPath

            If sLocTempPath(sLocTempPath.Length - 1) <> "\" Then
                sLocTempPath = Trim(sLocTempPath) & "\"
            End If

            sFileExt = sImageFile.Substring(sImageFile.LastIndexOf(".") + 1)
            sFileName = IO.Path.GetFileNameWithoutExtension(sImageFile)

            ' Gets the document Type of the image file.
            'Checks whether the Format is supported or not
            RTrimNull(sFileExt)
            ' sFileExt comes back as the detected format, or the extension when detection fails;
            ' sDocumentType is filled only in that failure case.
            nFormatRet = GetFileFormat(sImageFile, sFileExt)
            If nFormatRet <> 1 Then
                sDocumentType = sFileExt
            End If

            'If it is already a TIF document then Return the same document type
            If sDocumentType <> "" And sDocumentType.ToUpper = "TIF" Then
                'Assign the same document/file name 
                sDocType = "TIF"

                sRetTIFFile = sImageFile

                ConvertImageDocToTIF = 1

                Exit Function
            End If


            sDocumentType = RTrimNull(sFileExt)

            Select Case UCase(sDocumentType)
                Case "GIF", "BMP", "PCX", "DCX", "JPG", "JPEG"
                    'Kill the file in local temporary 
                    File.Delete(Trim(sLocTempPath) & Trim(sFileName) + ".TIF")

                    sTipPath = sLocTempPath & sFileName & ".TIF"
                    nFormatRet = ConvertAllFormatImages(sImageFile, UCase(sDocumentType), sTipPath)
                    'to check the result of conversion function
                    If nFormatRet <> 1 Then
                        sDocType = RTrimNull(sFileExt)
                        sRetTIFFile = ""
                        Return -1
                    Else
                        bDeleteOutputFile = True
                        sDocType = "TIF"
                    End If

                ' The return value is left at 0 here; callers treat only 1 as success.
                Case Else
                    'If image format is not "GIF","BMP","PCX","DCX","JPG","JPEG" then return incorrect format
                    sErrorMsg = "Either not supported image format or non-image file."
                    Exit Function

            End Select

            If nFormatRet = 1 Then
                sRetTIFFile = sTipPath
                sDocType = "TIF"
                ConvertImageDocToTIF = 1

            End If
            Exit Function

        Catch ex As Exception

            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Function


#End Region

#Region "TiffConvertor"

    Public Function ConvertAllFormatImages(ByVal sFileName As String, ByVal sActualDocType As String, ByRef sTifFile As String) As Integer
        Dim lDIBHandle As Integer
        Dim lErrCode As Integer
        Dim sSourceFile As String
        Dim lngRetVal As Integer
        Dim udtTDCXCompInfo As TDCXCompInfo
        Dim udtTifCompInfo As tagCompInfo
        Dim OpenTifstruct As TifFileInfo

        On Error GoTo L1

        ' sTifFile is the target path on input and is written back only after a successful store.
        sSourceFile = sTifFile
        On Error GoTo L1
        'Select Case gets the image type

        Select Case sActualDocType.ToUpper
            Case "BMP"
                lngRetVal = NGIMFLBM_LoadDIB(sFileName, lDIBHandle)

            Case "GIF"
                lngRetVal = NGIMFLGF_LoadGifIntoDIBEx(sFileName, 1, lDIBHandle)

            ' DCX is converted file to file with no DIB, so it returns before the shared store
            ' step.
            Case "DCX"

                udtTDCXCompInfo.Bilevel = 4
                udtTDCXCompInfo.BitCount24 = 5 ' also borrow for DCX
                udtTDCXCompInfo.BitCount4 = 5
                udtTDCXCompInfo.BitCount8 = 5
                udtTDCXCompInfo.CQuality = 100
                udtTDCXCompInfo.JPEGFormat = 1
                udtTDCXCompInfo.LQuality = 100
                udtTDCXCompInfo.ycbcrSubSample = 0

                ' Resume Next keeps a failed delete from jumping to L1; the handler is restored
                ' before the conversion call.
                On Error Resume Next
                If File.Exists(sSourceFile) Then
                    File.Delete(sSourceFile)
                End If

                On Error GoTo L1
                lngRetVal = NGIMFLDX_DcxToTif6(sFileName, sSourceFile, 0, udtTDCXCompInfo)

                If lngRetVal <> 1 Then
                    If Dir(Trim(sSourceFile)) <> vbNullString Then
                        Kill(Trim(sSourceFile))
                    End If

                    ConvertAllFormatImages = lngRetVal
                    Exit Function

                End If

                ConvertAllFormatImages = 1

                Exit Function
            Case "PCX"
                lngRetVal = NGIMFLDX_PcxNameToDIB(sFileName, lDIBHandle)

            Case "JPG", "JPEG"

                OpenTifstruct.OpMode = 1
                OpenTifstruct.PageNo = 1
                On Error Resume Next
                If File.Exists(sSourceFile) Then
                    File.Delete(sSourceFile)
                End If
                On Error GoTo L1

                ' JPEG is first inserted into a TIF without decoding; only if that fails is it
                ' decoded to a DIB, with one retry of the load.
                lngRetVal = NGIMFLT6_InsertJpegIntoTif6(sFileName, OpenTifstruct, sSourceFile)

                If lngRetVal = 1 Then
                    ConvertAllFormatImages = 1
                    Exit Function
                End If

                lngRetVal = NGIMFLJF_LoadJFIFIntoDIB(sFileName, 1, lDIBHandle)
                If lngRetVal <> 1 Then
                    lngRetVal = NGIMFLJF_LoadJFIFIntoDIB(sFileName, 1, lDIBHandle)
                End If

            Case Else

                ConvertAllFormatImages = -1
                Exit Function

        End Select

        ' On load failure the DIB is freed only if it can be locked, and the library code is
        ' returned.
        If lngRetVal <> 1 Then
            If lDIBHandle > 0 Then
                If GlobalLock(lDIBHandle) > 0 Then
                    lngRetVal = GlobalUnlock(lDIBHandle)
                    lngRetVal = GlobalFree(lDIBHandle)
                    lDIBHandle = 0

                End If
            End If

            ConvertAllFormatImages = lngRetVal
            Exit Function
        End If

        lngRetVal = GetCompressionSchemeForDib(lDIBHandle, udtTifCompInfo)

        If lngRetVal <> 1 Then
            lngRetVal = GlobalFree(lDIBHandle)
            ConvertAllFormatImages = lngRetVal
            Exit Function
        End If
        'convert the the raster image to tiff6
        lngRetVal = NGIMFLT6_StoreTif6(lDIBHandle, sSourceFile, 1, 0, udtTifCompInfo)
        If lngRetVal <> 1 Then
            ConvertAllFormatImages = lngRetVal
            lngRetVal = GlobalFree(lDIBHandle)
            If Dir(Trim(sSourceFile)) <> vbNullString Then
                Kill(Trim(sSourceFile))
            End If

            Exit Function
        End If


        sTifFile = sSourceFile
        lngRetVal = GlobalFree(lDIBHandle)
        ConvertAllFormatImages = 1
        Exit Function
        Resume

' Returns the VB error number, which callers treat as failure because it is not 1.
L1:
        lErrCode = Err.Number
        ConvertAllFormatImages = lErrCode

    End Function

    '---------------------------------------------------------------------------------------------------------
    '  Function    : GetFileFormat
    '  Input       : sFileName ,sFileFormat
    '  Output      : Integer (success/failure)
    '  Description : This function gets file format of the input file in form of TIF, BMP, GIF, JPG, JBIG, PCX or DCX
    '  Comments    : .
    '--------------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------------

    Public Function GetFileFormat(ByVal sFileName As String, ByRef sFileFormat As String) As Integer
        Dim nFileTypeCode As Integer
        On Error GoTo ErrHandler
        sFileName = Trim(sFileName)

        Dim retcode As Integer
        ' Codes 1 to 7 map to format names; on failure the extension is used and -1 returned.
        ' Either result goes back to the caller through sFileFormat.
        retcode = NGIMFLGL_GetFileFormat(sFileName, nFileTypeCode)

        If retcode = 1 Then
            'Success

            Select Case nFileTypeCode
                Case 1
                    sFileFormat = "TIF"

                Case 2
                    sFileFormat = "BMP"

                Case 3
                    sFileFormat = "GIF"

                Case 4
                    sFileFormat = "JPG"

                Case 5
                    sFileFormat = "JBIG"

                Case 6
                    sFileFormat = "PCX"

                Case 7
                    sFileFormat = "DCX"

            End Select

            GetFileFormat = 1

        Else

            'Failure
            'Get the file extension
            sFileFormat = sFileName.Substring(sFileName.LastIndexOf(".") + 1)
            GetFileFormat = -1

        End If


        Exit Function

        'Error handler
ErrHandler:
        GetFileFormat = Err.Number
        Exit Function


    End Function

    Public Function GetCompressionSchemeForDib(ByVal lhDib As Integer, ByRef udtTifCompInfo As tagCompInfo) As Integer
        Dim retcode As Integer
        Dim DIBBitcount As Integer

        On Error GoTo ErrHandler

        retcode = NGIMAPDB_CheckImageType(lhDib, DIBBitcount)
        If retcode <> 1 Then
            GetCompressionSchemeForDib = retcode
            Exit Function
        End If

        ' Bit-count code 1 gets TIFF compression 4 (CCITT G4), 2 to 5 get 5 (LZW), 6 and above get
        ' 6 (JPEG); codes below 1 leave udtTifCompInfo unchanged but still return 1.
        If (DIBBitcount = 1) Then

            ' Set the compression format(CompScheme)if Tif file
            'to G4 if DIB is bilevel.
            udtTifCompInfo.CompScheme = 4
            udtTifCompInfo.cQuality = 0
            udtTifCompInfo.JPEGFormat = 0
            udtTifCompInfo.lQuality = 0
            udtTifCompInfo.YCbCrSubSample = 0

        ElseIf (DIBBitcount = 2 Or DIBBitcount = 3 Or DIBBitcount = 4 Or DIBBitcount = 5) Then

            'set CompScheme to LZW if DIB is 4, 8 bit color or gray.
            'Added BitCount 2 & 3 on Dec 07, 2001 bug # 422
            udtTifCompInfo.CompScheme = 5
            udtTifCompInfo.cQuality = 0
            udtTifCompInfo.JPEGFormat = 0
            udtTifCompInfo.lQuality = 0
            udtTifCompInfo.YCbCrSubSample = 1

        ElseIf (DIBBitcount >= 6) Then

            'set CompScheme to JPEG if DIB is 24 bit color or gray.

            udtTifCompInfo.CompScheme = 6
            udtTifCompInfo.cQuality = 0
            udtTifCompInfo.JPEGFormat = 1
            udtTifCompInfo.lQuality = -1
            udtTifCompInfo.YCbCrSubSample = 1

        End If
        GetCompressionSchemeForDib = 1
        Exit Function

ErrHandler:

        GetCompressionSchemeForDib = Err.Number
        Exit Function
    End Function

#End Region


#Region "Validate Doc Name and Document "
    '---------------------------------------------------------------------------------------------------------------------
    '  Function    : DocNameValidation
    '  Input       : string
    '  Output      : Boolean
    '  Description : This function check the valid Document  name 
    '  Comments    : .
    '--------------------------------------------------------------------------------------------------------------------
    Public Function DocNameValidation(ByVal cabDocName As String) As Boolean

        ' A pending error number 9 (subscript out of range) makes this return False before any
        ' check.
        If Err.Number = 9 Then
            Exit Function
        End If

        If Trim(cabDocName) = "" Then
            Return False
        End If

        'Validate the document name
        'for invalid characters.
        Dim retvalue As Boolean
        retvalue = ValidateText(cabDocName)

        If retvalue = False Then
            Return False
        End If
        Return True
    End Function

    '---------------------------------------------------------------------------------------------------------------------
    '  Function    : documentFilePathValidation
    '  Input       : string
    '  Output      : Boolean
    '  Description : This function check the valid  document file path  
    '  Comments    : .
    '--------------------------------------------------------------------------------------------------------------------
    Public Function documentFilePathValidation(ByVal sFileName As String) As Boolean

        If Err.Number = 9 Then
            Exit Function
        End If

        ' Only blank paths are rejected; existence is checked later by the caller.
        If Trim(sFileName) = "" Then
            Return False
        End If

        Return True

    End Function

#End Region


#Region " Get value from PDB and set it to mirario.mdldatastructure.TagDataDefField"

    ''' <summary>
    ''' dcMapFields and mapCSV are parallel: mapCSV(j) is the CSV column index for field
    ''' dcMapFields(j). Results follow the data-definition order, and only the first match per field
    ''' is used.
    ''' </summary>
    Public Function getCSVDataClassFieldMapping(ByVal dataClassId As String, ByVal dcMapFields() As String, ByVal mapCSV() As String) As TagIndex()

        Dim dataDefField() As TagDataDefField
        Dim csvDataClassFields() As mirario.mdlDataStructure.TagIndex
        Dim dcFieldCount As Short = 0
        Dim i, j As Short
        Dim strdate As String

        Try
            dataDefField = becalls.GetDataDefProp(dataClassId)
            For i = 0 To UBound(dataDefField)

                For j = 0 To UBound(dcMapFields)

                    If (dataDefField(i).IndexId = dcMapFields(j)) Then
                        ' The array grows by one per matched field; with no match it stays Nothing
                        ' and Nothing is returned.
                        ReDim Preserve csvDataClassFields(dcFieldCount)
                        csvDataClassFields(dcFieldCount).lIndexId = dataDefField(i).IndexId
                        csvDataClassFields(dcFieldCount).sIndexName = dataDefField(i).Name
                        csvDataClassFields(dcFieldCount).sClassType = dataDefField(i).type
                        'condition if dataclass is "D" (Formatting Date field)
                        If csvDataClassFields(dcFieldCount).sClassType = "D" Then
                            ' Date fields are reformatted using the link's DateFormat; mapCSV
                            ' entries must be integer text or CInt throws and the error is logged.
                            strdate = ConvertDateFormat(msFieldFromCSVFile(CInt(mapCSV(j))), linkinfoValues.DateFormat)
                            csvDataClassFields(dcFieldCount).sIndexValue = strdate
                        Else
                            csvDataClassFields(dcFieldCount).sIndexValue = msFieldFromCSVFile(CInt(mapCSV(j)))
                        End If
                        csvDataClassFields(dcFieldCount).iIndexLength = dataDefField(i).Length
                        dcFieldCount = dcFieldCount + 1
                        Exit For
                    End If

                Next

            Next
            getCSVDataClassFieldMapping = csvDataClassFields

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Function


#End Region


End Class
