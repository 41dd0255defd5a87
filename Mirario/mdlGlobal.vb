Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports Mirario.mdlDataStructure

''' <summary>
''' The session state shared by the client calls and the program that uses them.
''' </summary>
Public Module mdlGlobal

    Public ServerAddress As String
    Public Port As String
    Public UserDBID As String
    Public glbCabinetName As String
    Public glbSiteId As Short
    Public sErrdescription As String
    Public sc As Socket
    Public gbCloseSocket As Boolean
    Public sXMLPath As String

    'NGISAddDocument_MT API Call
    <DllImport("IMGSRV.DLL", EntryPoint:="NGISAddDocument_MT")> _
    Public Function NGISAddDocument_MT(ByVal m_pSock As Integer, ByVal SiteAddress As String, ByVal PortId As Integer, ByVal CabinetName As String, ByVal m_sVolumeId As Integer, ByVal FileName As String, ByRef ByvalDocDBData As TagDocDBData, ByVal UserIndex As String, ByVal hISIndex As IntPtr) As IntPtr
    End Function

End Module
