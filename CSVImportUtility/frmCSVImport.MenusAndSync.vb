' Handles the import screen's menu and button events. Closing disconnects every connected cabinet
' through becalls, and the FormClosed handler runs the same loop, so closes not started by these
' handlers still release the sessions. Other handlers open modal dialogs and switch the Done and
' Validate buttons from the chosen mapping or export option. Synchronizing rewrites the chosen CSV
' in place. It keeps the header when marked, the data lines whose paired line in the "_Sync.CSV"
' file reads "Failure", and any lines past the end of the sync file. Errors are written to CSVLog
' instead of being raised.
Option Strict Off
Option Explicit On


Imports Mirario
Imports System.Drawing.Drawing2D
Imports System.Resources
Imports System.IO


Partial Public Class frmCSVImport
    Inherits System.Windows.Forms.Form

#Region "Privatre variable that is passed as arguments to frmConnect screen for displaying Cabinet and for storing relevant infomation "
    ''' <summary>
    ''' Created when the form is built, so one frmConnect instance lives as long as this form.
    ''' </summary>
    Private frmCon As New frmConnect

#End Region
#Region "CLose Event disconnects the users"

    ''' <summary>
    ''' Serves both the Exit menu and the Close button. In the catch, the form is closed as well, so
    ''' a failed disconnect never leaves the window open.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click, BtnClose.Click
        Try

            Dim intIndex As Short

            ' With no cabinet list loaded, no disconnect calls are made and the form just closes.
            If Not cablist Is Nothing Then
                'for all the nodes, disconnect the user which is connected
                For intIndex = 0 To UBound(cablist)

                    ' Only cabinets marked as connected are disconnected; the others are passed
                    ' over.
                    If cablist(intIndex).Isconnected Then
                        becalls.DisconnectCabinet(sErrdescription, cablist(intIndex).Name, cablist(intIndex).userDbid)
                        cablist(intIndex).userDbid = ""
                        ' Both the cabinet's own user id and the shared UserDBID are cleared after
                        ' each disconnect.
                        UserDBID = ""
                    End If
                Next

            End If

            Me.Close()

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs after every close, including the Me.Close above, and repeats the disconnect loop. The
    ''' catch only logs, because the form is already closing.
    ''' </summary>
    Private Sub frmCSVImport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try

            Dim intIndex As Short
            If Not cablist Is Nothing Then
                'for all the cabinets, disconnect the user 
                For intIndex = 0 To UBound(cablist)
                    If cablist(intIndex).Isconnected Then
                        becalls.DisconnectCabinet(sErrdescription, cablist(intIndex).Name, cablist(intIndex).userDbid)
                        cablist(intIndex).userDbid = ""
                        UserDBID = ""
                    End If
                Next

            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

#End Region
#Region "MEnu branding for showing About form"

    Private Sub AboutHlpMnu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutHlpMnu.Click
        Dim AboutFrm As New FrmAbout
        AboutFrm.ShowDialog()

    End Sub

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Button View mapping for Importing the Document and updating document as well as bulkuser creation"

    ''' <summary>
    ''' Opens exactly one modal dialog, chosen by the checked radio button. If none is checked, only
    ''' the cursor changes.
    ''' </summary>
    Private Sub cmdViewMapping_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdViewMapping.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            If RBtnImport.Checked Then
                Dim ImportDocFrm As New frmImportDocument
                ImportDocFrm.ShowDialog()
            ElseIf RBtnUpdate.Checked Then
                Dim updateDoc As New frmUpdateDocument
                updateDoc.ShowDialog()
            ElseIf RBtnBulkUser.Checked Then
                Dim bulkUserCreation As New frmBulkUserCreation
                bulkUserCreation.ShowDialog()

            End If
            ' Runs after the dialog is dismissed, since ShowDialog blocks until then. The catch
            ' also resets the cursor so it is not left as a wait cursor.
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

#End Region
#Region "Browse CSV path from where records need to be imported or updated"

    Private Sub CmdBrowsefolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdBrowsefolder.Click
        Dim folderFrm As New frmFolderView
        folderFrm.ShowDialog()
    End Sub

#End Region

#Region "ListBox to select the mapping for importing document,Bulk User Creation and updating document"

    ''' <summary>
    ''' Done is enabled only when the selected mapping equals glbMapping. Validate is disabled only
    ''' for the str033 resource entry. With Option Strict Off, these object-to-string comparisons
    ''' are late bound.
    ''' </summary>
    Private Sub cboMappingList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMappingList.SelectedIndexChanged

        Try
            If cboMappingList.SelectedItem = glbMapping Then
                cmdDone.Enabled = True
            Else
                cmdDone.Enabled = False
            End If

            If cboMappingList.SelectedItem = My.Resources.str033 Then
                cmdValidate.Enabled = False
            Else
                cmdValidate.Enabled = True
            End If

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub

#End Region

#Region "If RadiobtnExport is selected ,the Done button is enabled"

    ''' <summary>
    ''' Done follows the export radio button. The mapping list handler also sets Done, so whichever
    ''' event fires last decides its state.
    ''' </summary>
    Private Sub RBtnImportExp_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RBtnImportExp.CheckedChanged
        If RBtnImportExp.Checked Then
            cmdDone.Enabled = True

        Else
            cmdDone.Enabled = False
        End If
    End Sub
#End Region

#Region "Synchronize CSV file by keeping only the unsuccessful records, comparing it line by line with the sync file"
    Private Sub cmdSyncCSVFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSyncCSVFile.Click
        Dim inputFilepath As String
        Dim csvFileName As String
        Dim SyncFile As String
        Dim Extension As String
        Dim FileLineStr As String
        Dim countinputFileLine As Integer
        Dim countsyncFileLine As Integer
        Dim progbarCnt As Integer

        Try

            inputFilepath = Trim(TxtCSVPath.Text)
            ' With no dot in the path, LastIndexOf gives -1 and Substring(0) returns the whole
            ' path, so an empty path reaches the check below without error.
            Extension = inputFilepath.Substring(inputFilepath.LastIndexOf(".") + 1)
            If (inputFilepath) = "" Then
                MessageBox.Show("Please select the CSV File.", "Synchronize CSV File", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Takes the file name without folder or extension: "C:\data\records.csv" gives
            ' "records".
            csvFileName = IO.Path.GetFileNameWithoutExtension(inputFilepath)
            ' The sync file must sit in appPath and be named after the CSV, so "records" gives
            ' appPath\records_Sync.CSV.
            SyncFile = appPath & "\" & csvFileName & "_Sync.CSV"

            If File.Exists(SyncFile) Then
                MessageBox.Show("Sync file found. Starting synchronizing  process.", "Synchronize CSV File", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Mismatch between CSV and Synch File. Please check <CSV Home\bin> to load correct CSV File.", "Synchronize CSV File", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim csvfileStream As StreamReader = File.OpenText(inputFilepath)

            CSVProgressBar.Minimum = 0

            countinputFileLine = 0

            ' This first pass counts every line, header and blank lines included, to set the
            ' progress bar maximum.
            While csvfileStream.EndOfStream = False
                csvfileStream.ReadLine()
                countinputFileLine = countinputFileLine + 1
            End While

            If countinputFileLine = 0 Then
                csvfileStream.Close()
                MessageBox.Show("Csv file is empty. Please select another file.", "Document Import", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim syncFileStream As StreamReader = File.OpenText(SyncFile)

            'if sync file is already modfired like unsuccessful records are already deleted
            While syncFileStream.EndOfStream = False
                FileLineStr = syncFileStream.ReadLine()
                countsyncFileLine = countsyncFileLine + 1
            End While

            syncFileStream.Close()

            ' If the sync file has more lines than the CSV, the CSV is taken as already trimmed.
            ' For example, 4 CSV lines against 10 sync lines stops here.
            If countinputFileLine < countsyncFileLine Then
                csvfileStream.Close()
                MsgBox("The Selected CSV file was already modified with deleted opton")
                Exit Sub
            End If

            CSVProgressBar.Maximum = countinputFileLine

            csvfileStream.Close()

            ' Both files are reopened because the counting passes consumed the earlier readers.
            ' The line-by-line pairing must start from the top.
            csvfileStream = File.OpenText(inputFilepath)
            syncFileStream = File.OpenText(SyncFile)

            Dim tempFileStream As StreamWriter = File.CreateText(appPath & "\" & "temp.txt")
            progbarCnt = 0

            If ChkMrkFrstRowasHdr.Checked = True Then
                'it is file header 
                FileLineStr = csvfileStream.ReadLine()
                tempFileStream.WriteLine(FileLineStr)
                progbarCnt = progbarCnt + 1
            End If

            While csvfileStream.EndOfStream = False

                FileLineStr = csvfileStream.ReadLine()

                ' Blank lines are dropped and consume no sync line, so they do not shift the
                ' pairing.
                If FileLineStr <> "" Then

                    If syncFileStream.EndOfStream = False Then

                        Dim syncline As String
                        syncline = syncFileStream.ReadLine()

                        'copy only UNSUCCESSFUL csv records from input file to temporary files
                        If syncline.Trim.Equals("Failure") Then
                            tempFileStream.WriteLine(FileLineStr)
                        End If
                        progbarCnt = progbarCnt + 1
                        CSVProgressBar.Value = progbarCnt
                    Else
                        'reamining record from input files to temporary files
                        tempFileStream.WriteLine(FileLineStr)
                    End If
                End If
            End While

            ' All three streams are closed before the delete and copy, so none of the files is
            ' still held open.
            csvfileStream.Close()
            tempFileStream.Close()
            syncFileStream.Close()
            'delete the inputfille
            File.Delete(inputFilepath)

            'copy temp file to input file path
            File.Copy(appPath & "\" & "temp.txt", inputFilepath)

            'delete temp file
            File.Delete(appPath & "\" & "temp.txt")
            ' After the input is replaced by the temp copy, the bar is filled. It is reset to zero
            ' once the sync file is deleted.
            CSVProgressBar.Value = CSVProgressBar.Maximum
            MessageBox.Show("CSV File synchronized successfully.")

            'Delete Sync file
            File.Delete(SyncFile)
            CSVProgressBar.Value = 0
        Catch ex As Exception
            ' Any failure is logged and shown in a message box, and the method ends without
            ' rethrowing.
            CSVLog.WriteLog(ex.StackTrace)
            CSVLog.WriteLog(ex.Message)
            MessageBox.Show(ex.Message, "Synchronize CSV File", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

#End Region

End Class
