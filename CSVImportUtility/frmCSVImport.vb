' Declares the controls of a CSV import form and the state the form keeps between actions, and
' frees the form's component container when it is disposed. Menu items, task and import radio
' buttons, path boxes, option check boxes and progress controls are declared WithEvents, so
' handlers elsewhere in the class can attach through Handles clauses. The private fields hold
' link, bulk user and search-and-update structures, a data class name, a root folder path, a log
' file name and a volume id cached for one folder path, and the form's other methods share them.
' Option Strict Off allows late binding and implicit narrowing conversions in this file.
Option Strict Off

Imports Mirario

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCSVImport
    Inherits System.Windows.Forms.Form

#Region "Glabal  Declarations"
#Region "Global Component Deceleration"
    ''' <summary>
    ''' Holds designer-created components that are not controls, so Dispose can free all of them
    ''' through this one reference.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents csvmnu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDisconnect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnregister As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents AboutHlpMnu As System.Windows.Forms.MenuItem

    Friend WithEvents GpBxTasks As System.Windows.Forms.GroupBox
    Friend WithEvents RBtnBulkUser As System.Windows.Forms.RadioButton
    Friend WithEvents RBtnUpdate As System.Windows.Forms.RadioButton
    Friend WithEvents RBtnImport As System.Windows.Forms.RadioButton
    Friend WithEvents GpBXImport As System.Windows.Forms.GroupBox
    Friend WithEvents RBtnImportExp As System.Windows.Forms.RadioButton
    Friend WithEvents RBtnImpCSV As System.Windows.Forms.RadioButton
    Friend WithEvents BtnExppath As System.Windows.Forms.Button
    Friend WithEvents txtbxExp As System.Windows.Forms.TextBox
    Friend WithEvents BtnBrowse As System.Windows.Forms.Button
    Friend WithEvents TxtCSVPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdDone As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents CsvImgList As System.Windows.Forms.ImageList
    Friend WithEvents ChkdelLine As System.Windows.Forms.CheckBox
    Friend WithEvents cboMappingList As System.Windows.Forms.ComboBox
    Friend WithEvents ChkValdateCSV As System.Windows.Forms.CheckBox
    Friend WithEvents cmdValidate As System.Windows.Forms.Button
    Friend WithEvents CSVProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents ChkMrkFrstRowasHdr As System.Windows.Forms.CheckBox
    Friend WithEvents cmdViewMapping As System.Windows.Forms.Button
    Friend WithEvents ChkForDuplicateDoc As System.Windows.Forms.CheckBox
    Friend WithEvents txtRootFolderPath As System.Windows.Forms.TextBox
    Friend WithEvents lblRootFolderPath As System.Windows.Forms.Label
    Friend WithEvents mnuConnect As System.Windows.Forms.MenuItem
    Friend WithEvents CmdBrowsefolder As System.Windows.Forms.Button
    Friend WithEvents cmdSyncCSVFile As System.Windows.Forms.Button
    Friend WithEvents ChkConvertImage As System.Windows.Forms.CheckBox

#End Region

#Region "Variables Delcaration"

    ''' <summary>
    ''' These structures are fields, so their contents persist for the life of the form rather than
    ''' for a single call.
    ''' </summary>
    Private linkinfoValues As DataStructureModule.TagLinkInformation

    'To store the Bulk User Information
    Private BulkUserInfo As DataStructureModule.TagBulkUser

    'To store the dataclass name.
    Private msDataClassName As String

    Private sRootFolderPath As String

    'Create search and Update classification setup map structure
    Private SrchAndUpdateInfo As DataStructureModule.TagUpdateDocInfo

    Private logFileName As String

    'variable to store the folder path for which the volume id was fetched
    'this variable is used to store glbVolumeId 
    Private glbFolPathforVolID As String
    ''' <summary>
    ''' Read this together with glbFolPathforVolID, because the id holds only for the path stored
    ''' there.
    ''' </summary>
    Private glbVolumeId As Integer
#End Region

#End Region '---------------- component region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The finalizer calls this with disposing False, so managed components are released only
        ' on an explicit Dispose; the Nothing check covers a form that created no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases, so the window handle and the child controls are still
        ' released.
        MyBase.Dispose(disposing)
    End Sub

End Class
