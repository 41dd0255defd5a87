' Collects a cabinet, user name and password, and connects to the chosen cabinet through
' becalls.ConnectToCabinet, then switches the main frmCSVImport form into its connected state. The
' OK button is enabled only while both text fields are non-empty, and Enter or Escape keypresses
' route to the same connect or close paths as the buttons. Load fills the cabinet combo from the
' shared cablist array. Connect success is written back into that array and into the globals
' glbCabinetName and UserDBID. Every handler logs exceptions to CSVLog instead of rethrowing them.
Imports Mirario
Public Class frmConnect

    ''' <summary>
    ''' Runs on OK clicks only, so a connect attempt never starts without the button being pressed.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOk.Click

        Dim sConnectError As String
        Dim lRet As Integer
        Dim Msg As Integer
        Dim uname As String
        Dim pwd As String
        Dim icnt As Integer
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The global cabinet name is set before the attempt, so it holds the selected name
            ' even when the connect fails.
            glbCabinetName = CStr(cboRegisteredCabinetList.SelectedItem)
            uname = txtUserName.Text
            pwd = TxtPassword.Text
            UserDBID = GetUsrDBID(glbCabinetName)
            ' Returns 0 on success. On failure the text later shown to the user is whatever
            ' sConnectError holds after the call. The retry below differs only in the sixth
            ' argument, which is True there.
            lRet = becalls.ConnectToCabinet(sConnectError, glbCabinetName, uname, pwd, UserDBID, False, True)
            If lRet <> 0 Then
                ' This one code asks a yes/no question. Yes retries the call and falls through to
                ' the success block if the retry returns 0. No closes the dialog without
                ' connecting.
                If lRet = -50167 Then
                    Msg = MessageBox.Show(My.Resources.str003, My.Resources.str004, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If Msg = Windows.Forms.DialogResult.Yes Then
                        lRet = becalls.ConnectToCabinet(sConnectError, glbCabinetName, uname, pwd, UserDBID, True, True)
                    ElseIf Msg = Windows.Forms.DialogResult.No Then
                        Me.Close()
                        Exit Sub
                    End If
                    ' A failed retry reports the server's error text (sConnectError) and leaves the dialog
                    ' open; for -1 the stored user DB id is also discarded.
                    If lRet <> 0 And lRet <> -1 Then
                        MessageBox.Show(sConnectError, My.Resources.str004, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf lRet = -1 Then
                        UserDBID = ""
                        MessageBox.Show(sConnectError, My.Resources.str004, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                ElseIf lRet = -50127 Or lRet = 101 Or lRet = -50003 Or lRet = -1 Or lRet = -50208 Or lRet = -50006 Or lRet = -50010 Or lRet = -50125 Or lRet = -50110 Or lRet = -50141 Then
                    MessageBox.Show(sConnectError, My.Resources.str004, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                ElseIf lRet = -1003 Then
                    MessageBox.Show("Database server is either stopped or not on network. Please check the database server.", My.Resources.str004, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If
            ' Reached with 0 either from the first call or from an accepted retry.
            If lRet = 0 Then
                ' Marks the first cablist entry whose name equals the selected combo text as
                ' connected and stores the user DB id on it.
                For icnt = LBound(cablist) To UBound(cablist)
                    If cablist(icnt).Name = CStr(cboRegisteredCabinetList.SelectedItem) Then
                        cablist(icnt).Isconnected = True
                        glbCabinetName = cablist(icnt).Name
                        cablist(icnt).userDbid = UserDBID
                        Exit For
                    End If
                Next
                ' Connected state on the main form: import and task groups are enabled, disconnect
                ' is allowed, and connect and unregister are disabled.
                frmCSVImport.mnuDisconnect.Enabled = True
                frmCSVImport.mnuConnect.Enabled = False
                frmCSVImport.GpBXImport.Enabled = True
                frmCSVImport.GpBxTasks.Enabled = True
                frmCSVImport.txtRootFolderPath.Text = glbCabinetName
                frmCSVImport.mnuUnregister.Enabled = False
                Me.Cursor = Cursors.Default
                ' Close does not end the handler, so the cursor reset after End If still runs.
                Me.Close()
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Cancel puts the main form into the disconnected state even if it was connected
            ' before.
            frmCSVImport.mnuDisconnect.Enabled = False
            frmCSVImport.mnuConnect.Enabled = True
            frmCSVImport.GpBXImport.Enabled = False
            frmCSVImport.GpBxTasks.Enabled = False
            Me.Close()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    Private Sub frmConnect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim icnt As Integer
        Try
            ' Replaces the shared cablist. A Nothing result is the only case that prompts the user
            ' to register a cabinet.
            cablist = GetRegisteredCabinetList()
            cboRegisteredCabinetList.Items.Clear()
            If Not cablist Is Nothing Then
                For icnt = LBound(cablist) To UBound(cablist)
                    cboRegisteredCabinetList.Items.Add(Trim(cablist(icnt).Name))
                Next
            Else
                MessageBox.Show("Please Register a cabinet by clicking on the link.", "Connet Cabinet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Selecting index 0 raises SelectedIndexChanged, which clears both text fields.
            If cboRegisteredCabinetList.Items.Count > 0 Then
                cboRegisteredCabinetList.SelectedIndex = 0
            End If
            TxtPassword.Clear()
            txtUserName.Clear()
            Me.ActiveControl = txtUserName
            ' OK starts disabled. Only the two TextChanged handlers turn it back on.
            CmdOk.Enabled = False
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' The password box is not in frmConnect_KeyPress's handler list, so its Enter (13) and Escape
    ''' (27) keys are handled here. Both are ignored while OK is disabled.
    ''' </summary>
    Private Sub TxtPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtPassword.KeyPress
        Try
            If CmdOk.Enabled = True Then
                If Asc(e.KeyChar) = 13 Then
                    CmdOk_Click(sender, e)
                ElseIf Asc(e.KeyChar) = 27 Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Escape (27) closes the form regardless of OK's state. Enter (13) connects only when OK is
    ''' enabled.
    ''' </summary>
    Private Sub frmConnect_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress, CmdOk.KeyPress, cmdCancel.KeyPress, txtUserName.KeyPress
        Try
            If Asc(e.KeyChar) = 27 Then
                Me.Close()
                Exit Sub
            End If
            If Asc(e.KeyChar) = 13 And CmdOk.Enabled = True Then
                CmdOk_Click(sender, e)
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    Private Sub Txtusrname_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged
        Try
            ' OK is enabled only when both fields are non-empty. An empty user name disables it
            ' whatever the password holds.
            If txtUserName.Text = "" Then
                CmdOk.Enabled = False
            ElseIf TxtPassword.Text <> "" Then
                CmdOk.Enabled = True
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    Private Sub TxtPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPassword.TextChanged
        Try
            ' Mirrors the user-name rule, with the roles of the two fields swapped.
            If TxtPassword.Text = "" Then
                CmdOk.Enabled = False
            ElseIf txtUserName.Text <> "" Then
                CmdOk.Enabled = True
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    Private Sub lnkLabelRegCabinet_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLabelRegCabinet.LinkClicked
        Dim frmReg As frmRegister
        Dim icnt As Integer
        Try
            Me.Cursor = Cursors.WaitCursor
            frmReg = New frmRegister()
            frmReg.ShowDialog()
            ' Rebuilds the combo from cablist as it stands after the register dialog closes. Names
            ' are added untrimmed here, unlike in Load.
            cboRegisteredCabinetList.Items.Clear()
            If Not cablist Is Nothing Then
                For icnt = LBound(cablist) To UBound(cablist)
                    cboRegisteredCabinetList.Items.Add(cablist(icnt).Name)
                    ' Each selection raises SelectedIndexChanged, so the last cabinet in cablist
                    ' ends up selected with both fields cleared.
                    cboRegisteredCabinetList.SelectedItem = cablist(icnt).Name
                Next
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Switching cabinets clears the credentials, which also disables OK through the TextChanged
    ''' handlers.
    ''' </summary>
    Private Sub cboRegisteredCabinetList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRegisteredCabinetList.SelectedIndexChanged
        txtUserName.Clear()
        TxtPassword.Clear()
    End Sub
End Class
