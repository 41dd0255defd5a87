Option Strict Off
Option Explicit On
Imports Mirario.mdlDataStructure
Imports System.Runtime.InteropServices

#Region "Purpose of the Module"
'****************************************************************************************************
'Purpose       : holds the DataStructures Used in this project
'****************************************************************************************************
#End Region

Public Module DataStructureModule

#Region "Structure Declarations"

    ''' <summary>
    ''' Ids, types and lengths are kept as text here, so callers must convert them and handle empty
    ''' values.
    ''' </summary>
    Public Structure TagUpdateDocInfo
        Dim CabinetName As String
        Dim SearchOn As String
        Dim SearchCriteria As String
        ''' <summary>
        ''' An unset value reads as 0.
        ''' </summary>
        Dim Namefrom As Integer
        Dim SearchDataClassName As String
        Dim SearchDataClassID As String
        ''' <summary>
        ''' Arrays are reference types, so copying this structure still shares one CSVFieldName
        ''' array. Changing an element through one copy changes it for all copies.
        ''' </summary>
        Dim CSVFieldName() As String
        Dim ChkIncludeSubFolders As String
        Dim SrchDataFieldsID As String
        Dim SrchDataFieldsName As String
        Dim SrchDataFieldsType As String
        Dim SrchDataFieldsValueType As String
        Dim SrchDataFieldsLength As String
        Dim SrchCSV As String
        Dim AssociatedDataClassName As String
        Dim AssociatedDataClassID As String
        Dim AssocObjectName As String
        Dim AssocDataFieldsID As String
        Dim AssocDataFieldsName As String
        Dim AssocDataFieldsType As String
        Dim AssocDataFieldsValueType As String
        Dim AssocDataFieldsLength As String
        Dim AssocCSV As String
        Dim DateFormat As String
        Dim MappingName As String
    End Structure

#Region "Documents Info"
    Public Structure TagLinkInformation
        Dim CabinetName As String 'Name of the cabinet
        Dim CSVDocAssocFieldId As String  'Documents CSV file field id mapped with the DataClass
        Dim DocDCFieldId As String 'Documents Document DataClass fieldid
        Dim DocDCFieldType As String 'Document DataClass fieldtype
        Dim DocDCFieldValueType As String 'Document DataClass Fieldvalue is given or not
        Dim DocDCFieldLength As String 'lenght of the fieldvalue
        ''' <summary>
        ''' This array is shared between copies of the structure in the same way. Clone it if a copy
        ''' must change on its own.
        ''' </summary>
        Dim CSVFieldName() As String 'Holds the Fieldnames of CSV file
        Dim CSVFolAssocFieldId As String  'Folder CSV file field id mapped with the DataClass
        Dim FolDCFieldId As String 'Folder DataClass fieldid
        Dim FolDCFieldType As String 'Folder DataClass fieldtype
        Dim FolDCFieldValueType As String 'Folder DataClass Fieldvalue is given or not
        Dim FolDCFieldLength As String 'lenght of the fieldvalue
        Dim DocDataClassId As String  'Data class id for the specified Data class
        Dim DocDataClassName As String 'Data class name 
        Dim DateFormat As String 'Date Format selected for the DataClass
        Dim DeleteFileAfterImport As Boolean 'To Delete the RawImage
        Dim DocNameFrom As Integer 'Holds the index to iterate and get name from FolderId
        Dim FolNameFrom As Integer
        Dim FileNameFrom As Integer 'Hold the starting index to iterate and get filename from fileid
        Dim FolDataClassId As String  'Data class id for the specified Data class for folder association
        Dim FolDataClassName As String 'Data class name for the specified Data class for folder association

        '' Image Import Or Association( True == Import / False == Association ) 
        Dim ImportOrAssociate As Boolean
        ''' <summary>
        ''' Size, colour and compression choices are stored as text, not numbers or enums.
        ''' </summary>
        Dim ImageSize As String
        Dim ImageColor As String
        Dim DelRawImage As Boolean
        Dim DocDCFieldName As String 'Document DataClass FieldName
        Dim FolDCFieldName As String 'Folder DataClass FieldName
        Dim MappingName As String 'Holds the selected mapping template name
        Dim CompressImage As String
        Dim bCheckFoldExistence As Boolean
    End Structure
#End Region

#Region "Users Info"
    ''' <summary>
    ''' An unset index field reads as 0, the same value as a mapping to position 0.
    ''' </summary>
    Public Structure TagBulkUser
        Dim UserId As Integer
        Dim UserNameFrom As Integer 'Holds the index to iterate and get name from Userid
        Dim PersonalNameFrom As Integer 'Holds the index to iterate and get name from PersonalNameid        
        Dim passwordFrom As Integer
        Dim AccountFrom As Integer 'Holds the index to iterate and get Accountid        
        Dim ParentGroupFrom As Integer 'Holds the index to iterate and get ParentGroupid
        Dim CommentFrom As Integer 'Holds the index to iterate and get the Comments
        Dim PasswordNeverExpiresFrom As Integer
        Dim PasswordExpiresInFrom As Integer
        Dim AccountExpiresInFrom As Integer
        Dim FamilyNameFrom As Integer
        Dim FaxNoFrom As Integer
        ''' <summary>
        ''' Copies of this structure share this array, as with the other CSVFieldName fields.
        ''' </summary>
        Dim CSVFieldName() As String 'Holds the Fieldnames of CSV file
        Dim EmailIdFrom As Integer
        ''' <summary>
        ''' This is a String rather than a Boolean, so callers compare text.
        ''' </summary>
        Dim ISDomainUser As String
    End Structure
#End Region

    'This Structure Contains the Offset and length    Of the tag that is being searched
    Public Structure TagParseXML
        Dim Offset As Integer
        Dim Length As Integer
    End Structure

#Region "Image Info"
    'Bitmap header information of a DIB
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Public Structure BITMAPINFOHEADER
        Dim biSize As Integer
        Dim BiWidth As Integer
        ''' <summary>
        ''' A positive height means a bottom-up DIB and a negative height means top-down.
        ''' </summary>
        Dim BiHeight As Integer
        Dim biPlanes As Short
        Dim biBitCount As Short
        Dim biCompression As Integer
        Dim biSizeImage As Integer
        Dim biXPelsPerMeter As Integer
        Dim biYPelsPerMeter As Integer
        Dim biClrUsed As Integer
        Dim biClrImportant As Integer
    End Structure

    'Compression information used for DCX to TIFF conversion
    Public Structure TDCXCompInfo
        Dim Flag As Integer
        Dim Bilevel As Integer
        Dim BitCount4 As Integer
        Dim BitCount8 As Integer
        Dim BitCount24 As Integer
        Dim JPEGFormat As Integer
        Dim ycbcrSubSample As Integer
        Dim LQuality As Integer
        Dim CQuality As Integer
    End Structure

    'Properties of a Tif6 page
    Public Structure Tif6Properties
        Dim ImageWidth As Integer
        Dim ImageHeight As Integer
        Dim XResolutionInches As Integer
        Dim YResolutionInches As Integer
        Dim BitCount As Integer
        Dim CompressionScheme As Integer
        Dim PhotometricInterpretation As Integer
        Dim SamplingRatio As Integer
        Dim StripType As Integer
    End Structure

    'Tiff file information used while inserting JPEG into TIFF 6
    Public Structure TifFileInfo
        Dim OpMode As Integer
        Dim PageNo As Integer
    End Structure

    'Compression information used while storing Tiff 6
    Public Structure tagCompInfo
        Dim CompScheme As Integer
        Dim JPEGFormat As Integer
        Dim YCbCrSubSample As Integer
        Dim lQuality As Integer
        Dim cQuality As Integer
    End Structure
#End Region

#End Region


End Module
