''' <summary>
''' Holds the named values the program compares against and builds text from: status codes,
''' separator and bracket characters, image type names, export key names, single-letter field type
''' codes, date format patterns and Win32-style file-open values. All members are compile-time
''' constants except one public Boolean, which is the only state the module shares.
''' </summary>
Module mdlConstants
    'Purpose:Return value for DLL functions
    Public Const NG_FAIL As Short = -1
    ''' <summary>
    ''' CONST_COMMA is a String while hash, space and dot below are Char, so only the Char forms can
    ''' be passed where a Char separator is required.
    ''' </summary>
    Public Const CONST_COMMA As String = ","
    Public Const hash As Char = "#"c
    Public Const space As Char = " "c
    ''' <summary>
    ''' dot holds the same character as CONST_DOT, but as a Char rather than a String.
    ''' </summary>
    Public Const dot As Char = "."c

    ''' <summary>
    ''' Inside a VB literal a doubled quote stands for one quote, so this value is a
    ''' single-character string.
    ''' </summary>
    Public Const CONST_DOUBLE_QUOTE As String = """"

    Public Const CONST_LITERAL_Y As String = "Y"
    Public Const CONST_LITERAL_N As String = "N"

    ''' <summary>
    ''' NG_SUCCESS is Integer while NG_FAIL above is Short, so a variable holding either result
    ''' needs to be at least Integer.
    ''' </summary>
    Public Const NG_SUCCESS As Integer = 1
    Public Const CONST_NONE As String = "None"
    Public Const CONST_TIF As String = "TIF"
    Public Const CONST_GIF As String = "GIF"
    Public Const CONST_BMP As String = "BMP"
    Public Const CONST_PCX As String = "PCX"
    Public Const CONST_DCX As String = "DCX"
    Public Const CONST_JPEG As String = "JPEG"
    Public Const CONST_JBIG As String = "JBIG"
    Public Const CONST_JPG As String = "JPG"
    Public Const CONST_PNG As String = "PNG"
    Public Const CONST_DOT As String = "."
    Public Const CONST_BACKSLASH As String = "\"

    'TaldeVo Office import export constants.
    Public Const CONST_TALDEVO_OFFICE_EXPORT As String = "TALDEVO OFFICE EXPORT"
    Public Const CONST_INI_EXPORT As String = "Export"
    Public Const CONST_ExportMode As String = "ExportMode"
    Public Const CONST_Documents As String = "Documents"
    Public Const CONST_NoOfDocuments As String = "NoOfDocuments"
    ''' <summary>
    ''' CONST_Document is a prefix of CONST_DocumentName, CONST_DocumentPath and
    ''' CONST_DocumentComment, so a StartsWith test against it also matches those keys.
    ''' </summary>
    Public Const CONST_Document As String = "Document"
    Public Const CONST_Title As String = "Title"
    Public Const CONST_Keywords As String = "Keywords"
    Public Const CONST_DocumentName As String = "DocumentName"
    Public Const CONST_DocumentPath As String = "DocumentPath"
    Public Const CONST_PageCount As String = "PageCount"
    Public Const CONST_NoOfGlobalIndexes As String = "NoOfGlobalIndexes"
    Public Const CONST_DocumentComment As String = "DocumentComment"
    Public Const CONST_AliasKeyWords As String = "AliasKeyWords"
    Public Const CONST_Annotation As String = "Annotation"
    Public Const CONST_Type As String = "Type"
    Public Const CONST_Field As String = "Field"
    Public Const CONST_FieldSize As String = "FieldSize"
    Public Const CONST_Fielddata As String = "Fielddata"
    Public Const CONST_FOLDER As String = "FOLDER"
    Public Const CONST_FolderName As String = "FolderName"
    Public Const CONST_NoFields As String = "NoFields"
    Public Const CONST_DataDefName As String = "DataDefName"
    Public Const mdlImpExp_NGImportPreviousVersionDataFolder_NewFolder As String = "New Folder"
    Public Const CONST_FieldLength As String = "FieldLength"
    Public Const CONST_FieldType As String = "FieldType"
    Public Const CONST_FieldName As String = "FieldName"
    Public Const CONST_FieldValue As String = "FieldValue"
    Public Const CONST_NoOfFields As String = "NoOfFields"
    Public Const CONST_FieldInfoFlag As String = "FieldInfoFlag"
    Public Const CONST_FieldInfoSize As String = "FieldInfoSize"
    Public Const CONST_FieldFlagType As String = "FieldFlagType"
    Public Const CONST_SubFolders As String = "SubFolders"
    Public Const CONST_Header As String = "Header"
    Public Const CONST_INI_FOLDER_FIELD As String = "FolderField"
    Public Const CONST_FolderComment As String = "FolderComment"

    Public Const CONST_EQUAL As String = "="
    Public Const CONSTANT_LESSTHAN As String = "<"
    Public Const CONSTANT_GREATERTHAN As String = ">"
    Public Const CONSTANT_FORWARDSLASH As String = "/"

    ''' <summary>
    ''' DATETIME_TYPE and DOCID_TYPE below share the value "D", so comparing a type letter with
    ''' either constant matches the same input.
    ''' </summary>
    Public Const DATETIME_TYPE As String = "D"
    Public Const STRING_TYPE As String = "S"
    Public Const TEXTIMAGE_TYPE As String = "T"

    ''' <summary>
    ''' The %s token is not a String.Format placeholder, so callers must substitute it themselves,
    ''' for example with Replace.
    ''' </summary>
    Public Const mdlImpExp_NGImportFolder_Msg_1 As String = "While importing following error occured for %s."
    Public Const DOCID_TYPE As String = "D"
    Public Const AUTO_TYPE As String = "A"
    Public Const INTEGER_TYPE As String = "I"
    Public Const LONG_TYPE As String = "L"
    Public Const FLOAT_TYPE As String = "F"

    Public Const ASC_CONST_FOR_NULL_IN_JTS_XML As Integer = 22

    Public Const CONST_DATE_FORMAT_11 As String = "d m yyyy"
    Public Const CONST_DATE_FORMAT_12 As String = "m d yyyy"
    Public Const CONST_DATE_FORMAT_13 As String = "yyyy m d"
    Public Const CONST_DATE_FORMAT_2 As String = "d-m-yyyy"
    Public Const CONST_DATE_FORMAT_3 As String = "m-d-yyyy"
    Public Const CONST_DATE_FORMAT_4 As String = "yyyy-m-d"
    Public Const CONST_DATE_FORMAT_7 As String = "dd/mm/yyyy"

    Public Const CONST_DATE_FORMAT_16 As String = "dd-mm-yyyy"

    Public Const CONST_DATE_FORMAT_1 As String = "mm/dd/yyyy"
    Public Const CONST_DATE_FORMAT_15 As String = "yyyy/mm/dd"

    ''' <summary>
    ''' This is the module's only mutable member: it is public, shared program-wide, and starts as
    ''' False until some code assigns it.
    ''' </summary>
    Public mbMapError As Boolean


    ''' <summary>
    ''' Both maximum name lengths are 255 characters.
    ''' </summary>
    Public Const MAX_DOCNAME_LENGTH As Integer = 255
    Public Const MAX_FOLDNAME_LENGTH As Integer = 255

    ''' <summary>
    ''' In VB the literal &amp;H80000000 is an Integer, so this holds -2147483648, which has only
    ''' the high bit set. These three values match the Win32 CreateFile access, creation and
    ''' attribute constants.
    ''' </summary>
    Public Const GENERIC_READ As Integer = &H80000000
    Public Const OPEN_EXISTING As Integer = 3
    Public Const FILE_ATTRIBUTE_NORMAL As Integer = &H80

    ''' <summary>
    ''' This has the same value as CONST_EQUAL, and CONST_Y below has the same value as
    ''' CONST_LITERAL_Y.
    ''' </summary>
    Public Const CONST_SYMBOL_EQUAL_TO As String = "="
    Public Const CONST_G As String = "G"
    Public Const CONST_Y As String = "Y"
    Public Const CONST_OPEN_BRACKET As String = "["
    Public Const CONST_CLOSE_BRACKET As String = "]"
    Public Const CONST_FieldAttr As String = "FieldAttr"

End Module
