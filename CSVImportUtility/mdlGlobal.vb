Option Strict Off
Option Explicit On
Imports System.IO
Imports Mirario.BackendCalls
Imports Mirario.mdlDataStructure
Imports System.Runtime.InteropServices
Imports System.Xml
Module mdlGlobal

#Region "Purpose of the Module"
    '****************************************************************************************************
    'Purpose : This module contains Dll declarations, function declarations and the global variables
    '****************************************************************************************************
#End Region

#Region "Declaraction of all Win API Functions used in this"

#Region "Windows functions"
    '____________________________________________________________________
    'File Constants and declaration of functions
    '____________________________________________________________________

    Public Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
    ''' <summary>
    ''' lpBuffer must be pre-filled (for example with 260 spaces) because the API writes into it.
    ''' The return value is the number of characters written, so cut the string to that length. A
    ''' return larger than nBufferLength means the buffer was too small and holds nothing usable.
    ''' </summary>
    Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    ''' <summary>
    ''' lpTempFileName must be pre-sized to at least 260 characters before the call. With wUnique 0
    ''' the system picks a unique name and creates the empty file on disk. Only the first three
    ''' characters of the prefix are used, and a return of 0 means failure.
    ''' </summary>
    Public Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFileName As String) As Integer

#End Region

#Region "External APIs"
    ' Routines using ansi character buffer
    Public Declare Function NGIMFLBM_LoadDIB Lib "imgfl32" _
        Alias "_NGIMFLBM_LoadDIB@8" (ByVal fname As String, ByRef lphdib As Integer) As Integer

    'Routine to Load Gif file 
    Public Declare Function NGIMFLGF_LoadGifIntoDIBEx Lib "imgfl32" Alias "_NGIMFLGF_LoadGifIntoDIBEx@12" (ByVal GifFileName As String, ByVal iFrameNo As Integer, ByRef lphdib As Integer) As Integer

    'Routine to load DCX file
    Public Declare Function NGIMFLDX_DcxToTif6 Lib "imgfl32" _
        Alias "_NGIMFLDX_DcxToTif6@16" _
        (ByVal dcxfname As String, ByVal tiffname As String, ByVal StripOrTile As Integer, ByRef lpcompstruct As TDCXCompInfo) As Integer

    ' Routines using ansi character buffer
    Public Declare Function NGIMFLDX_PcxNameToDIB Lib "imgfl32" _
        Alias "_NGIMFLDX_PcxNameToDIB@8" (ByVal fname As String, ByRef lphdib As Integer) As Integer

    'Routine to insert JPEG into TIFF 6
    Public Declare Function NGIMFLT6_InsertJpegIntoTif6 Lib "imgfl32.dll" _
        Alias "_NGIMFLT6_InsertJpegIntoTif6@12" (ByVal sJpegFile As String, ByRef sTIFFileInfo As TifFileInfo, ByVal sTifFile As String) As Integer


    'Routine to load JPEG file into DIB
    Public Declare Function NGIMFLJF_LoadJFIFIntoDIB Lib "imgfl32" _
        Alias "_NGIMFLJF_LoadJFIFIntoDIB@12" (ByVal tifFileName As String, ByVal iScan As Integer, ByRef hdib As Integer) As Integer

    ' locks global memory
    Public Declare Function GlobalLock Lib "kernel32" (ByVal hMem As Integer) As Integer
    ' unlocks global memory
    Public Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As Integer) As Integer
    ' frees global memory
    Public Declare Function GlobalFree Lib "kernel32" (ByVal hMem As Integer) As Integer
    'Used in frmBrowseImage to check the type of the image
    Public Declare Function NGIMAPDB_CheckImageType Lib "ImgAP32.Dll" Alias "_NGIMAPDB_CheckImageType@8" (ByVal hdib As Integer, ByRef lType As Integer) As Integer

    'Stores the Tiff 6 in to the disk
    Public Declare Function NGIMFLT6_StoreTif6 Lib "imgfl32" Alias "_NGIMFLT6_StoreTif6@20" (ByVal hdib As Integer, ByVal fname As String, ByVal pgno As Integer, ByVal StripOrTile As Integer, ByRef pcompinfo As tagCompInfo) As Integer
    'Checks whether the image is BW,Gray or Color Image
    Public Declare Function NGIMFLGL_GetFileFormat Lib "imgfl32.dll" _
                                                    Alias "_NGIMFLGL_GetFileFormat@8" _
                                                    (ByVal FileName As String, ByRef FileType As Integer) As Integer

    'Gets the Sites For the Volume Id and the Cabiet Name
    Public Declare Function NGISJTSGetSitesForVolume Lib "IMGSRV.DLL" _
                                            Alias "?NGISGetSitesForVolume@@YGHPADFPAHPAPAUtagGetSitesForVolume@@@Z" _
                                            (ByVal CabinetName As String, ByVal VolumeId As Integer, _
                                            ByRef NoOfSites As Integer, ByRef hSiteInfoList As Integer) As IntPtr

    'Parses the XML File and retrieves the Specified Tag Name details
    Public Declare Function ParseImageXML Lib "XMLParse.Dll" _
                                            (ByVal xmlstr As String, ByVal StartTagName As String, _
                                            ByVal XMLLen As Integer, ByVal NoOfOccurences As Integer, _
                                            ByVal pMem As Integer) As Integer

    'To check the Tif6 taken as color or Bw/Gray
    Public Declare Function NGIMFLT6_CheckTif6ForColor Lib "IMGFL32.DLL" _
                                        Alias "_NGIMFLT6_CheckTif6ForColor@8" _
                                        (ByVal FileName As String, ByRef ImageType As Integer) As Integer
    'To get the tif6 properties 
    Public Declare Function NGIMFLT6_GetTif6Properties Lib "IMGFL32.DLL" _
                                    Alias "_NGIMFLT6_GetTif6Properties@16" _
                                    (ByVal hTif As Integer, ByVal MemoryFlag As Integer, ByVal PageNo As Integer, _
                                     ByRef strctTif6Properties As Tif6Properties) As Integer

    'To retrieve a page of the Tif6 file
    Public Declare Function NGIMFLT6_RetrievePageTif6 Lib "Imgfl32.Dll" Alias "_NGIMFLT6_RetrievePageTif6@12" (ByVal hFile As Integer, ByVal PageNo As Integer, ByRef lhTif As Integer) As Integer

    'kernel based API function
    Public Declare Function lclose Lib "kernel32" _
        Alias "_lclose" _
        (ByVal hFile As Integer) As Integer

    'To convert the Memory based TIF6 to DIB, can be useful for storage purposes
    Public Declare Function NGIMFLT6_MemTif6ToDIB Lib "Imgfl32.Dll" Alias "_NGIMFLT6_MemTif6ToDIB@8" (ByVal lTiffHndl As Integer, ByRef lhImage As Integer) As Integer

    'To get dib info
    Public Declare Function NGIMAPDB_GetDIBInfo Lib "Imgap32.dll" Alias "_NGIMAPDB_GetDIBInfo@8" (ByVal hdib As Integer, ByRef BiInfo As BITMAPINFOHEADER) As Integer


    ' Needed for resizing images.
    Public Declare Function NGIMAPIA_IAResize Lib "Imgap32.dll" Alias "_NGIMAPIA_IAResize@20" (ByVal hdib As Integer, ByVal iSegmentLength As Integer, ByVal fRsX As Single, ByVal fRsY As Single, ByRef phOutputDIB As Integer) As Integer

    'TO convert the DIB of any type to BW(1bit/pixel)
    Public Declare Function NGIMAPEN_ConvertDIBToBW Lib "imgap32" Alias "_NGIMAPEN_ConvertDIBToBW@8" (ByVal hInDib As Integer, ByRef hOutDib As Integer) As Integer

    'To convert the DIB of any type to 16 level gray(4bits/pixel) depth.
    Public Declare Function NGIMAPEP_ConvertDIBToGray4 Lib "imgap32.dll" Alias "_NGIMAPEP_ConvertDIBToGray4@8" (ByVal hInDib As Integer, ByRef hOutDib As Integer) As Integer

    'To convert DIB of any type to Gray 256 level(8 bits/pixel) depth.
    Public Declare Function NGIMAPEN_ConvertDIBToGray8 Lib "imgap32" Alias "_NGIMAPEN_ConvertDIBToGray8@8" (ByVal hInDib As Integer, ByRef hOutDib As Integer) As Integer

    'TO convert any to Color 8 gray(8bits/pixel) depth
    Public Declare Function NGIMAPEN_ConvertDIBToColor8 Lib "imgap32" Alias "_NGIMAPEN_ConvertDIBToColor8@8" (ByVal hInDib As Integer, ByRef hOutDib As Integer) As Integer

    'To convert any to Annotation color (4bits/pixel) depth.
    Public Declare Function NGIMAPEP_AnyToAnnotColor4 Lib "imgap32" Alias "_NGIMAPEP_AnyToAnnotColor4@8" (ByVal hInDib As Integer, ByRef hOutDib As Integer) As Integer

    'To convert any to Annot color 8 (8bits/pixel) depth
    Public Declare Function NGIMAPEP_ConvertAnyToAnnotColor8 Lib "imgap32" Alias "_NGIMAPEP_ConvertAnyToAnnotColor8@8" (ByVal hInputDIB As Integer, ByRef hOutDib As Integer) As Integer

    'Resize DIB.
    Public Declare Function NGIMAPRS_ResizeDIB Lib "Imgap32.dll" Alias "_NGIMAPRS_ResizeDIB@20" (ByVal hdib As Integer, ByVal fRsX As Single, ByVal fRsY As Single, ByVal ltype As Integer, ByRef phOutputDIB As Integer) As Integer

    'Closes the Handle
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer

    'Gives the error numbers for thaat last call.
    Public Declare Function GetLastError Lib "kernel32" () As Integer

    'To convert the DIB to 24 Bits / Pixel
    Public Declare Function NGIMAPEN_ConvertDIBToColor24 Lib "imgap32" Alias "_NGIMAPEN_ConvertDIBToColor24@8" (ByVal hInDib As Integer, ByRef hOutDib As Integer) As Integer

#End Region

#End Region

#Region "Global Varibles used in this Project"

    '____________________________________________________________________
    'Global Varibles  and Constants
    '____________________________________________________________________
    'NGISAddDocument_MT API Call
    <DllImport("IMGSRV.DLL", EntryPoint:="NGISAddDocument_MT")> _
    Public Function NGISAddDocument_MT(ByVal m_pSock As Integer, ByVal SiteAddress As String, ByVal PortId As Integer, ByVal CabinetName As String, ByVal m_sVolumeId As Integer, ByVal FileName As String, ByRef ByvalDocDBData As TagDocDBData, ByVal UserIndex As String, ByVal hISIndex As IntPtr) As IntPtr
    End Function

    'Gets the page count of the Tif6 file
    <DllImport("IMGFL32.DLL", EntryPoint:="NGIMFLT6_GetPageCountTif6")> _
    Public Function NGIMFLT6_GetPageCountTif6(ByVal fname As String, ByRef pgcount As Integer) As Integer
    End Function

    'Mapping Template Name
    Public glbMapping As String = ""
    ''' <summary>
    ''' No CharSet is given, so both paths are passed as ANSI. Characters outside the current code
    ''' page will not survive the call.
    ''' </summary>
    <DllImport("PANCOMP.DLL", EntryPoint:="NGAP_CompressAny")> _
    Public Function NGAP_CompressAny(ByVal sInputFileName As String, ByVal OutputFile As String) As Integer
    End Function

    <DllImport("kernel32.dll", EntryPoint:="RtlMoveMemory", CharSet:=CharSet.Unicode)> _
    Public Function CopyMemory(ByVal hpvDest As IntPtr, _
    ByVal hpvSource As IntPtr, ByVal cbCopy As Integer) As Integer
    End Function
    'This Variable is used for hold the field names of The FromCSV File
    Public msFieldFromCSVFile() As String
    ''' <summary>
    ''' This stays Nothing until it is filled. Calling UBound on it before then throws.
    ''' </summary>
    Public msDocImportCSVFile() As String
    Public msUpdateDocCSVFile() As String

    'Contains all the ForderIndex and SearchFieldId
    Public cablist() As Mirario.mdlDataStructure.TagCabinetList

    'Contains ObjectIndex and SearchFieldid
    Public dataClassList() As TagDataDef


    ''' <summary>
    ''' This single instance is shared by every caller, so any state it holds carries over from one
    ''' import to the next.
    ''' </summary>
    Public becalls As New BackendCalls
    ''' <summary>
    ''' Because this is held as Object, it converts late-bound wherever it is passed, which Option
    ''' Strict Off permits.
    ''' </summary>
    Public DISK_FILE As Object = 1

    'Holds the Parent folder Id
    Public glbParentFolderId As Integer
    'contains the xml path for uploading the documents
    Public UploadDocXMLPath As String
    ''' <summary>
    ''' This is read once, when the module is first used, from the working directory at that moment.
    ''' If a file dialog has already changed the working directory, the XML goes there and not
    ''' beside the executable.
    ''' </summary>
    Public UploadBulkUserXMLPath As String = IO.Directory.GetCurrentDirectory + "\BulkUserLinkInformation.xml"
    Public UpdatDocORFolXMLPath As String


    Public prevNode As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' This is captured once from the working directory, not from the executable's folder. Later
    ''' directory changes are not reflected here.
    ''' </summary>
    Public appPath As String = System.IO.Directory.GetCurrentDirectory()

    Public gbConvertImage As Boolean = False

    ''' <summary>
    ''' This stays Nothing until assigned, so check it before indexing.
    ''' </summary>
    Public Smap As String()  'to pass the external DB connected data

    ''' <summary>
    ''' The batch size is kept as text, so each user must convert it and handle non-numeric input.
    ''' </summary>
    Public glbBatchSize As String
    Public straxs As String
    ''' <summary>
    ''' These counters start at zero only once per process. Nothing in this module resets them
    ''' between imports.
    ''' </summary>
    Public lImportedSucessDocs As Integer
    Public lImportedFailedDocs As Integer
    Public lImportedDocs As Integer
    Public glbnewfolName As String
    Public glbDuplicateDocCount As Integer
#End Region
End Module
