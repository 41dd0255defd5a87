' Sets up the task-selection side of the CSV import form, where radio buttons pick import, update
' or bulk user creation and the matching controls and mapping files are shown. Each task handler
' fills cboMappingList from the .xml files in its own folder under appPath, then appends the
' str033 entry. Load first shows the connection dialog, then checks RBtnImport, which raises that
' handler so the mapping list is filled before the combo is disabled. The other handlers browse
' for the CSV or .exp input, switch between those two inputs, and remove the current cabinet from
' the shared cablist array.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class frmCSVImport
    Inherits System.Windows.Forms.Form

    Public WithEvents OpnFilDlgCSVPath As System.Windows.Forms.OpenFileDialog
    Public WithEvents OpnFilDlgEXP As System.Windows.Forms.OpenFileDialog

#Region "Global Declaration"
#End Region

#Region "Initialisation"

    ''' <summary>
    ''' Runs whenever the Import option changes state, including when Load checks it. Hiding on
    ''' uncheck covers only the .exp and duplicate-check controls; BtnExppath and the root folder
    ''' controls are left to the other task handlers.
    ''' </summary>
    Private Sub RBtnImport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtnImport.CheckedChanged
        Try
            Me.Cursor = Cursors.WaitCursor
            If RBtnImport.Checked = True Then
                GpBXImport.Text = My.Resources.str006
                RBtnImportExp.Visible = True
                BtnExppath.Visible = True
                txtbxExp.Visible = True
                txtRootFolderPath.Text = Mirario.mdlGlobal.glbCabinetName
                ' The root folder box is reset to the connected cabinet's name with its Tag set
                ' back to 0 each time a task is chosen.
                txtRootFolderPath.Tag = 0
                ChkForDuplicateDoc.Visible = True
                Dim mapfileNames() As String
                Dim m As Integer
                cboMappingList.Items.Clear()
                ' A missing folder is not an error: the list then holds only the str033 entry.
                If (Directory.Exists(appPath + "\ImportDocument")) Then
                    mapfileNames = Directory.GetFileSystemEntries(appPath + "\ImportDocument")
                    If (Not mapfileNames Is Nothing) Then
                        For m = 0 To UBound(mapfileNames)
                            ' String.EndsWith is case-sensitive here, so a file ending in ".XML"
                            ' is not listed.
                            If mapfileNames(m).EndsWith(".xml") Then
                                ' The file name without folder or extension, so
                                ' "C:\App\ImportDocument\Invoices.xml" gives "Invoices".
                                cboMappingList.Items.Add(IO.Path.GetFileNameWithoutExtension(mapfileNames(m)))
                            End If
                        Next
                    End If
                End If

                ' The str033 entry always goes last, so selecting index 0 picks the first mapping
                ' file, or str033 when no mapping file was found.
                cboMappingList.Items.Add(My.Resources.str033)
                cboMappingList.SelectedIndex = 0
            Else
                RBtnImportExp.Visible = False
                ChkForDuplicateDoc.Visible = False
                txtbxExp.Visible = False
            End If
            ' The cursor is reset on both the normal and the exception path so a failure does not
            ' leave the wait cursor showing.
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same list-filling pattern as Import, but reads the UpdateDocument folder and hides all
    ''' import-only controls.
    ''' </summary>
    Private Sub RBtnUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtnUpdate.CheckedChanged
        Try
            If RBtnUpdate.Checked = True Then
                Me.Cursor = Cursors.WaitCursor
                txtRootFolderPath.Text = Mirario.mdlGlobal.glbCabinetName
                txtRootFolderPath.Tag = 0
                GpBXImport.Text = My.Resources.str007
                RBtnImportExp.Visible = False
                ChkForDuplicateDoc.Visible = False
                BtnExppath.Visible = False
                txtbxExp.Visible = False
                Dim mapfileNames() As String
                Dim m As Integer
                cboMappingList.Items.Clear()
                If (Directory.Exists(appPath + "\UpdateDocument")) Then
                    mapfileNames = Directory.GetFileSystemEntries(appPath + "\UpdateDocument")
                    If (Not mapfileNames Is Nothing) Then
                        For m = 0 To UBound(mapfileNames)
                            If mapfileNames(m).EndsWith(".xml") Then
                                cboMappingList.Items.Add(IO.Path.GetFileNameWithoutExtension(mapfileNames(m)))
                            End If
                        Next
                    End If
                End If
                cboMappingList.Items.Add(My.Resources.str033)
                cboMappingList.SelectedIndex = 0
                Me.Cursor = Cursors.Default
            Else
                ' When Update is unchecked because Import was chosen, the duplicate-document check
                ' box is shown again.
                If RBtnImport.Checked = True Then
                    ChkForDuplicateDoc.Visible = True
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Bulk user creation hides the root folder label, text box and browse button; unchecking this
    ''' option is the only place they are made visible again.
    ''' </summary>
    Private Sub RBtnBulkUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtnBulkUser.CheckedChanged
        Try
            If RBtnBulkUser.Checked = True Then
                Dim mapfileNames() As String
                Dim m As Integer
                Me.Cursor = Cursors.WaitCursor
                txtRootFolderPath.Text = Mirario.mdlGlobal.glbCabinetName
                txtRootFolderPath.Tag = 0
                lblRootFolderPath.Visible = False
                txtRootFolderPath.Visible = False
                CmdBrowsefolder.Visible = False
                txtRootFolderPath.Text = Mirario.mdlGlobal.glbCabinetName
                txtRootFolderPath.Tag = 0
                RBtnImportExp.Visible = False

                GpBXImport.Text = My.Resources.str010
                ChkForDuplicateDoc.Visible = False
                txtbxExp.Visible = False
                BtnExppath.Visible = False
                cboMappingList.Items.Clear()
                If (Directory.Exists(appPath + "\BulkUserCreation")) Then
                    mapfileNames = Directory.GetFileSystemEntries(appPath + "\BulkUserCreation")
                    If (Not mapfileNames Is Nothing) Then
                        For m = 0 To UBound(mapfileNames)
                            If mapfileNames(m).EndsWith(".xml") Then
                                cboMappingList.Items.Add(IO.Path.GetFileNameWithoutExtension(mapfileNames(m)))
                            End If
                        Next
                    End If
                End If
                cboMappingList.Items.Add(My.Resources.str033)
                cboMappingList.SelectedIndex = 0
            Else
                lblRootFolderPath.Visible = True
                txtRootFolderPath.Visible = True
                CmdBrowsefolder.Visible = True
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' The connection dialog is modal, so the rest of the setup waits until it closes.
    ''' </summary>
    Private Sub frmCSVImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            frmCon.ShowDialog()
            ' The batch size is stored globally as a string.
            glbBatchSize = CStr(GetBatchSize())
            Me.Cursor = Cursors.WaitCursor
            ' Checking Import here raises RBtnImport_CheckedChanged, which fills cboMappingList
            ' before the combo is disabled below.
            Me.RBtnImport.Checked = True
            ' Raises RBtnImpCSV_CheckedChanged, enabling the CSV path input and disabling the .exp
            ' input.
            RBtnImpCSV.Checked = True
            cmdDone.Enabled = False
            Me.cmdValidate.Enabled = False
            Me.ChkValdateCSV.Checked = False
            cboMappingList.Enabled = False
            cmdViewMapping.Enabled = False
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lets the user reopen the connection dialog after startup.
    ''' </summary>
    Private Sub mnuConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConnect.Click
        frmCon.ShowDialog()
    End Sub
#End Region

    ''' <summary>
    ''' Removes the current cabinet from cablist only if it is registered and not connected. The
    ''' name is matched exactly against glbCabinetName.
    ''' </summary>
    Private Sub mnuUnregister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnregister.Click
        Try
            Dim m As Integer
            Dim ans As DialogResult
            Dim i, indextoremove, index As Integer
            ans = MessageBox.Show("Do you want to unregister cabinet?", My.Resources.str012, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If ans = DialogResult.No Then
                Exit Sub
            End If
            indextoremove = -1
            ' The first entry with the current name and Isconnected False is taken. If the name is
            ' absent, the same "disconnect" message is shown as when the cabinet is still
            ' connected.
            If Not (cablist Is Nothing) Then
                For i = 0 To UBound(cablist)
                    If (cablist(i).Name = Mirario.mdlGlobal.glbCabinetName) And (cablist(i).Isconnected = False) Then
                        indextoremove = i
                        Exit For
                    End If
                Next
            Else
                MessageBox.Show("No registered cabinet exists. Please register a cabinet.", "Unregister Cabinet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If indextoremove = -1 Then
                MessageBox.Show("Please disconnect the cabinet before unregistering. ", "Unregister Cabinet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The cabinet is removed by name before cablist itself is compacted below.
            index = RemoveCabinet(Mirario.mdlGlobal.glbCabinetName)
            ' Later entries shift down one slot each. Because Exit For leaves i equal to
            ' indextoremove, the copy starts just after the removed entry. Example: with A, B, C
            ' and B at index 1, C's fields are copied into slot 1, leaving the last slot as a copy
            ' of C.
            If (Not indextoremove = UBound(cablist)) Then
                For m = i + 1 To UBound(cablist)
                    cablist(indextoremove).Name = cablist(m).Name
                    cablist(indextoremove).Isconnected = cablist(m).Isconnected
                    cablist(indextoremove).PortId = cablist(m).PortId
                    cablist(indextoremove).ServerAddress = cablist(m).ServerAddress
                    cablist(indextoremove).userDbid = cablist(m).userDbid
                    cablist(indextoremove).DBPath = cablist(m).DBPath
                    cablist(indextoremove).Type = cablist(m).Type
                    cablist(indextoremove).SiteId = cablist(m).SiteId
                    indextoremove = indextoremove + 1
                Next
            End If
            ' Runs after the shift, whose final slot holds a copy of the previous entry.
            DropLastCabinet()

        Catch ex As Exception
            ' On any error the whole form is closed, then the error is logged.
            Me.Close()
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

#Region "Event Handlers"
    ''' <summary>
    ''' FileName is cleared before the dialog opens, so a cancelled dialog leaves it empty and
    ''' TxtCSVPath keeps its old value.
    ''' </summary>
    Private Sub BtnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowse.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            OpnFilDlgCSVPath.FileName = ""
            ' The filter is set on every browse because BtnExppath_Click reuses this same dialog
            ' with an .exp filter.
            OpnFilDlgCSVPath.Filter = My.Resources.str035
            OpnFilDlgCSVPath.DefaultExt = My.Resources.str036
            OpnFilDlgCSVPath.ShowDialog()
            If OpnFilDlgCSVPath.FileName <> "" Then
                TxtCSVPath.Text = OpnFilDlgCSVPath.FileName
            End If

            ' Picking a file, or cancelling, disables cmdDone again.
            cmdDone.Enabled = False
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses OpnFilDlgCSVPath, replacing its filter with .exp files; BtnBrowse_Click restores its
    ''' own filter before the next CSV browse.
    ''' </summary>
    Private Sub BtnExppath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExppath.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            OpnFilDlgCSVPath.FileName = ""
            OpnFilDlgCSVPath.Filter = "Exp Files(*.exp)|*.exp"
            OpnFilDlgCSVPath.ShowDialog()
            If OpnFilDlgCSVPath.FileName <> "" Then
                txtbxExp.Text = OpnFilDlgCSVPath.FileName
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the new folder dialog modally, with the wait cursor shown until it closes.
    ''' </summary>
    Private Sub CtxtMnuNewFol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim frmNewFldr As New frmNewFolder
            frmNewFldr.ShowDialog()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the CSV path and .exp path inputs mutually exclusive: the input being switched away
    ''' from is cleared and disabled, and the other is enabled.
    ''' </summary>
    Private Sub RBtnImpCSV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBtnImpCSV.CheckedChanged
        Try
            Me.Cursor = Cursors.WaitCursor
            If RBtnImpCSV.Checked = True Then
                TxtCSVPath.Enabled = True
                BtnBrowse.Enabled = True
                txtbxExp.Clear()
                txtbxExp.Enabled = False
                BtnExppath.Enabled = False
            Else
                TxtCSVPath.Clear()
                TxtCSVPath.Enabled = False
                BtnBrowse.Enabled = False
                txtbxExp.Enabled = True
                BtnExppath.Enabled = True
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

#End Region

End Class
