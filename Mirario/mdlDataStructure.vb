Imports System.Runtime.InteropServices

''' <summary>
''' The structures the server requests and replies are built from and read into.
''' </summary>
Public Module mdlDataStructure

    ''' <summary>
    ''' Port and SiteId are held as String and Short here, the same types as Port and glbSiteId in
    ''' the session module, so values move between them without conversion, and Isconnected starts
    ''' False in a new or cleared entry.
    ''' </summary>
    Public Structure TagCabinetList
        Dim Name As String
        Dim ServerAddress As String
        Dim PortId As String
        Dim Type As String
        Dim DBPath As String
        Dim SiteId As Short
        Dim userDbid As String
        Dim Isconnected As Boolean
    End Structure

    Public Structure TagSites
        Dim SiteId As Short
        Dim SiteName As String
        Dim SiteAddress As String
    End Structure

    Public Structure TagCabinet
        Dim CabinetName As String
    End Structure

    Public Structure TagUserList
        Dim UserIndex As Integer
        Dim Name As String
        Dim Password As String
        Dim PersonalName As String
        Dim FamilyName As String
        Dim EmailId As String
        Dim FaxNo As String
        Dim Comment As String
        Dim Account As String
        Dim ParentGroup As String
        ''' <summary>
        ''' These expiry and domain settings are kept as text, so whatever form a caller supplies is
        ''' stored unchecked, and any numeric or flag meaning must be parsed where they are used.
        ''' </summary>
        Dim PasswordExpiresIn As String
        Dim PasswordNeverExpires As String
        Dim AccountExpiresIn As String
        Dim ISDomainUser As String
    End Structure

    Public Structure TagGroupAccess
        Dim GroupIndex As Integer
    End Structure

    Public Structure TagDataDef
        Dim DataDefId As Integer
        Dim Name As String
    End Structure

    Public Structure TagDataDefField
        Dim IndexId As Integer
        Dim Name As String
        Dim type As String
        Dim iIndextype As String
        Dim Length As Integer
        Dim Value As String
        Dim Attribute As String
        Dim UsefulInfoSize As String
        Dim UsefulInfoFlag As String
        Dim IndexFlag As String
    End Structure

    Public Structure TagIndex
        Dim lIndexId As Integer
        Dim sIndexName As String
        Dim sClassType As String
        Dim sIndexValue As String
        Dim iIndexLength As Integer
        Dim sClassValueType As String
    End Structure

    Public Structure TAGDDSEARCHEX
        Dim DDId As Integer
        Dim IndexId As Integer
        Dim Value As String
        Dim Condition As String
        Dim JoinCondition As String
        Dim Indextype As String
    End Structure

    Public Structure TagFolder
        Dim FolderId As Integer
        Dim ParentId As Integer
        Dim FolderName As String
        Dim ImageVolIndex As Integer
        Dim UserRights As String
        Dim foldertype As String
        Dim iNoOfDocs As Integer
        Dim iNoOfSubFolders As Integer
        Dim OwnerID As Integer
        Dim OwnerName As String
        Dim CreationDateTime As String
        Dim RevisedDateTime As String
        Dim AccessedDateTime As String
        Dim ExpiryDateTime As String
        Dim FinalizedDateTime As String
        Dim sAccessType As String
        Dim sLockStatus As String
        Dim lLockedByUser As Integer
        Dim sLocation As String
        Dim sVersioningFlag As String
        Dim sComment As String
        Dim lDataDefIndex As Integer
        ''' <summary>
        ''' DataFields is an array and so a reference type: it stays Nothing until it is sized, and
        ''' copying a TagFolder copies only the reference, so both copies share and change the same
        ''' TagIndex elements.
        ''' </summary>
        Dim DataFields() As TagIndex
    End Structure

    Public Structure TagDocument
        Dim DocumentId As Integer
        Dim DocName As String
        Dim Doctype As String
        Dim ISIndex As String
        Dim FolderId As Integer
        Dim DocumentSize As Integer
        Dim NoOfPages As Integer
        Dim Owner As Integer
        Dim OwnerName As String
        Dim Comment As String
        Dim CreationDateTime As String
        Dim RevisedDateTime As String
        Dim AccessedDateTime As String
        Dim Accesstype As String
        ''' <summary>
        ''' VersionNo is a Single, so a version such as 1.1 is stored as the nearest binary value
        ''' and may not compare exactly equal after arithmetic.
        ''' </summary>
        Dim VersionNo As Single
        Dim VersioningFlag As String
        Dim DataDefId As Integer
        Dim DataDefName As String
        ''' <summary>
        ''' As in TagFolder, this array is Nothing until sized and is shared, not duplicated, when a
        ''' TagDocument is copied.
        ''' </summary>
        Dim DataFields() As TagIndex
    End Structure

    ''' <summary>
    ''' This is passed ByRef to NGISAddDocument_MT, and the sequential layout keeps its single
    ''' Integer at offset 0, 4 bytes in all, where the native call finds it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure TagDocDBData
        Dim DocumentIndex As Integer
    End Structure

    ''' <summary>
    ''' Pack 1 removes the padding after the 2-byte VolumeId, so DocumentId sits at offset 2 and the
    ''' structure is 6 bytes; default packing would put DocumentId at offset 4 and make it 8 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure TagJTSISIndex
        Dim VolumeId As Short
        Dim DocumentId As Integer
    End Structure

End Module
