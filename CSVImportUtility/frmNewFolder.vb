''' <summary>
''' Dialog that collects a folder name. The OK button is enabled only while the box holds text. OK,
''' or Enter with a non-empty name, copies the text into the shared glbnewfolName and closes the
''' form. Cancel closes without setting it, so the caller sees whatever glbnewfolName held before.
''' </summary>
Public Class frmNewFolder
    Private Sub txtFolderName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolderName.TextChanged
        ' An empty box disables OK, so the OK click never stores an empty name.
        If txtFolderName.Text = "" Then
            BtnfolOK.Enabled = False
        Else
            BtnfolOK.Enabled = True

        End If
    End Sub
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
    Private Sub frmNewFolder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtFolderName.Clear()
    End Sub
    Private Sub BtnfolOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnfolOK.Click
        Try
            ' glbnewfolName is the only result handed back; closing alone says nothing about OK
            ' versus Cancel.
            glbnewfolName = txtFolderName.Text
            Me.Close()
        Catch ex As Exception
            ' The form closes even on failure, and the error is logged only after closing.
            Me.Close()
            'show error log.
            Call WriteLog(ex.Message)
            Call WriteLog(ex.StackTrace)
        End Try
    End Sub
    Private Sub txtFolderName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFolderName.KeyPress
        ' Enter arrives as carriage return, code 13, which equals Keys.Enter, so Enter acts like
        ' OK, and like OK it needs a name.
        If Asc(e.KeyChar) = Keys.Enter And txtFolderName.Text <> "" Then
            Try
                ' Same store-and-close path as the OK click.
                glbnewfolName = txtFolderName.Text
                Me.Close()
            Catch ex As Exception
                Me.Close()
                'show error log.
                Call WriteLog(ex.Message)
                Call WriteLog(ex.StackTrace)
            End Try
        End If
    End Sub
End Class
