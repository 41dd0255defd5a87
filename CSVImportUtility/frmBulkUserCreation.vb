' Lets the user build or edit a named mapping from CSV columns to user account properties, and
' saves it as an XML file under appPath\BulkUserCreation. On load the form collapses its advanced
' section. When an existing mapping is selected on frmCSVImport and its file exists, Load reads
' that file into linkuserinfo and restores each combo box selection. Picking a CSV file instead
' fills the combo boxes with its column names. Each property combo except the user name one starts
' with a "None" entry, so stored indexes shift by one between combo and file.
Imports System.ComponentModel
Public Class frmBulkUserCreation

    ''' <summary>
    ''' Holds the mapping read from the selected XML file in Load; it is only filled when that file
    ''' exists, otherwise it stays at its default.
    ''' </summary>
    Public linkuserinfo As TagBulkUser
    

    Private Sub frmBulkUserCreation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Me.Cursor = Cursors.WaitCursor

            Dim location As Point

            ' The form starts collapsed: the advanced group's height is taken off the mapping
            ' group and both buttons move up by the same amount, matching the collapse branch of
            ' lnklblAdvanced_LinkClicked so the two stay in step.
            GpBxMapUsrInfo.Height = GpBxMapUsrInfo.Height - GpBxAdvanced.Height

            location.Y = cmdClose.Location.Y - GpBxAdvanced.Height
            location.X = cmdClose.Location.X
            cmdClose.Location = location

            location.Y = cmdSubmit.Location.Y - GpBxAdvanced.Height
            location.X = cmdSubmit.Location.X
            cmdSubmit.Location = location


            ' The name is editable by default for a new mapping; it is made read-only below when
            ' an existing mapping is loaded, because the name is also the file name.
            txtUserMappingName.ReadOnly = False

            ' The mapping name chosen on frmCSVImport names the file, e.g. a selection of Staff
            ' gives appPath\BulkUserCreation\Staff.xml.
            UploadBulkUserXMLPath = appPath & "\BulkUserCreation\" & frmCSVImport.cboMappingList.SelectedItem & ".xml"

            ' Loading only happens when the selection is not the str033 entry and the file is on
            ' disk; otherwise the combos stay empty until a CSV file is picked.
            If frmCSVImport.cboMappingList.SelectedItem.ToString <> str033 Then
                If IO.File.Exists(UploadBulkUserXMLPath) Then

                    txtUserMappingName.ReadOnly = True

                    'Function to fetch the information of bulk user creation USER MAPPING from the XML file and populate it in the TagBulkUser structure. This information is then displayed on the UI.
                    linkuserinfo = FetchBulkUserInformationInXML()


                    'Populate the comboboxes with the CSV field names stored in the mapping.
                    FillUserPropValuesInComboBoxes(linkuserinfo.CSVFieldName)


                    txtUserMappingName.Text = frmCSVImport.cboMappingList.SelectedItem
                    ' User name has no None entry, so its stored index is used as is; the others
                    ' add one because index 0 is None and a stored -1 means None. E.g. a stored
                    ' Password of 2 selects combo index 3, the third CSV column.
                    CboUserName.SelectedIndex = linkuserinfo.UserNameFrom
                    cboPassword.SelectedIndex = linkuserinfo.passwordFrom + 1
                    cboComment.SelectedIndex = linkuserinfo.CommentFrom + 1
                    cboAccountExpiry.SelectedIndex = linkuserinfo.AccountExpiresInFrom + 1
                    cboFamilyName.SelectedIndex = linkuserinfo.FamilyNameFrom + 1
                    cbOEmailId.SelectedIndex = linkuserinfo.EmailIdFrom + 1
                    cboFaxNo.SelectedIndex = linkuserinfo.FaxNoFrom + 1
                    cboAccountExpiry.SelectedIndex = linkuserinfo.AccountExpiresInFrom + 1
                    cboPasswdExpiresIn.SelectedIndex = linkuserinfo.PasswordExpiresInFrom + 1
                    cboPasswordNverExpires.SelectedIndex = linkuserinfo.PasswordNeverExpiresFrom + 1
                    cboPersonalName.SelectedIndex = linkuserinfo.PersonalNameFrom + 1
                    ' This is set after FillUserPropValuesInComboBoxes, which clears the box; a
                    ' True here fires chkDomainUser_CheckedChanged and disables the password
                    ' combos.
                    chkDomainUser.Checked = (linkuserinfo.ISDomainUser = "True")


                End If

            End If


            Me.Cursor = Cursors.Default

        Catch ex As Exception

            WriteLog(ex.Message)
            WriteLog(ex.StackTrace)

            Me.Cursor = Cursors.Default

        End Try

    End Sub
    Private Sub lblAdvanced_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklblAdvanced.LinkClicked

        Dim location As Point

        Try

            Me.Cursor = Cursors.WaitCursor

            ' The link text doubles as state: str031 means collapsed and str034 expanded. Each
            ' branch adds or removes exactly GpBxAdvanced.Height, so repeated clicks return to the
            ' same layout.
            If lnklblAdvanced.Text = str031 Then

                GpBxAdvanced.Visible = True
                GpBxMapUsrInfo.Height = GpBxMapUsrInfo.Height + GpBxAdvanced.Height

                location.Y = cmdClose.Location.Y + GpBxAdvanced.Height
                location.X = cmdClose.Location.X
                cmdClose.Location = location

                location.Y = cmdSubmit.Location.Y + GpBxAdvanced.Height
                location.X = cmdSubmit.Location.X
                cmdSubmit.Location = location

                lnklblAdvanced.Text = str034

            Else

                lnklblAdvanced.Text = str031
                GpBxAdvanced.Visible = False
                GpBxMapUsrInfo.Height = GpBxMapUsrInfo.Height - GpBxAdvanced.Height

                location.Y = cmdClose.Location.Y - GpBxAdvanced.Height
                location.X = cmdClose.Location.X
                cmdClose.Location = location

                location.Y = cmdSubmit.Location.Y - GpBxAdvanced.Height
                location.X = cmdSubmit.Location.X
                cmdSubmit.Location = location

            End If

            Me.Cursor = Cursors.Default

        Catch ex As Exception

            WriteLog(ex.Message)
            WriteLog(ex.StackTrace)

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub cmdBulkUserBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBulkUserBrowse.Click

        Try
            Me.Cursor = Cursors.WaitCursor

            ' Cleared first so that an empty name after ShowDialog means the dialog was cancelled,
            ' and the text box keeps its old path.
            OpnFilDlgBulkUserPath.FileName = ""
            OpnFilDlgBulkUserPath.Filter = str035
            OpnFilDlgBulkUserPath.DefaultExt = str036
            ' Reading the CSV and filling the combos happens in the FileOk handler while this
            ' dialog is still open.
            OpnFilDlgBulkUserPath.ShowDialog()
            If OpnFilDlgBulkUserPath.FileName <> "" Then
                txtBulkUserCSVPath.Text = OpnFilDlgBulkUserPath.FileName
            End If

            Me.Cursor = Cursors.Default

        Catch ex As Exception

            Me.Cursor = Cursors.Default
            WriteLog(ex.Message)
            WriteLog(ex.StackTrace)

        End Try

    End Sub

    Private Sub OpnFilDlgBulkUserPath_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpnFilDlgBulkUserPath.FileOk

        Try

            Me.Cursor = Cursors.WaitCursor

            ' The form is disabled while the file is read so no control can be used mid-load; both
            ' exit paths enable it again.
            Me.Enabled = False

            Dim strLines() As String
            Dim strFile As String
            strFile = Trim(OpnFilDlgBulkUserPath.FileName)
            ' Only whether a value comes back matters here; the combo boxes are filled from the
            ' shared msFieldFromCSVFile array, not from strLines.
            strLines = ReadValuesFromFile(strFile)

            If strLines IsNot Nothing Then

                FillUserPropValuesInComboBoxes(msFieldFromCSVFile)

            ElseIf strLines Is Nothing Then

                MessageBox.Show(str001, str002, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The OK is cancelled, so the unreadable file is not taken, and the dialog is
                ' reopened so another file can be picked while this form stays disabled.
                e.Cancel = True
                OpnFilDlgBulkUserPath.FileName = ""
                OpnFilDlgBulkUserPath.ShowDialog()

            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default

        Catch ex As Exception

            WriteLog(ex.Message)
            WriteLog(ex.StackTrace)

            Me.Enabled = True
            Me.Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Resets every mapping combo to the given column names. It never sets its return value, so
    ''' callers get 0. Afterwards a CSV column at array index i sits at index i in CboUserName and
    ''' at i + 1 in the other combos.
    ''' </summary>
    Private Function FillUserPropValuesInComboBoxes(ByVal msFieldFromCSVFile() As String) As Integer

        Dim iJ As Integer
        Try

            Me.Cursor = Cursors.WaitCursor

            CboUserName.Items.Clear()

            ' Clearing the domain-user box fires its CheckedChanged handler if it was set, which
            ' enables the password combos again for the new list.
            chkDomainUser.Checked = False
            cboPassword.Items.Clear()
            cboPasswdExpiresIn.Items.Clear()
            cboPasswordNverExpires.Items.Clear()
            cbOEmailId.Items.Clear()
            cboFamilyName.Items.Clear()
            cboFaxNo.Items.Clear()
            cboPersonalName.Items.Clear()
            cboAccountExpiry.Items.Clear()
            cboComment.Items.Clear()

            cboPassword.Items.Add("None")
            cboPasswdExpiresIn.Items.Add("None")
            cboPasswordNverExpires.Items.Add("None")
            cboComment.Items.Add("None")
            cbOEmailId.Items.Add("None")
            cboFamilyName.Items.Add("None")
            cboFaxNo.Items.Add("None")
            cboPersonalName.Items.Add("None")
            cboAccountExpiry.Items.Add("None")

            ' An empty array gives UBound -1 and skips the loop; CboUserName then has no items,
            ' and selecting index 0 below throws, which the catch only logs.
            For iJ = 0 To UBound(msFieldFromCSVFile)

                CboUserName.Items.Add(msFieldFromCSVFile(iJ))
                cboPassword.Items.Add(msFieldFromCSVFile(iJ))
                cboPasswdExpiresIn.Items.Add(msFieldFromCSVFile(iJ))
                cboPasswordNverExpires.Items.Add(msFieldFromCSVFile(iJ))
                cboComment.Items.Add(msFieldFromCSVFile(iJ))
                cbOEmailId.Items.Add(msFieldFromCSVFile(iJ))
                cboFamilyName.Items.Add(msFieldFromCSVFile(iJ))
                cboFaxNo.Items.Add(msFieldFromCSVFile(iJ))
                cboPersonalName.Items.Add(msFieldFromCSVFile(iJ))
                cboAccountExpiry.Items.Add(msFieldFromCSVFile(iJ))

            Next


            ' Defaults: the user name takes the first CSV column and every other property takes
            ' None.
            CboUserName.SelectedIndex = 0
            cboPassword.SelectedIndex = 0
            cboPasswdExpiresIn.SelectedIndex = 0
            cboPasswordNverExpires.SelectedIndex = 0
            cboComment.SelectedIndex = 0
            cbOEmailId.SelectedIndex = 0
            cboFamilyName.SelectedIndex = 0
            cboFaxNo.SelectedIndex = 0
            cboPersonalName.SelectedIndex = 0
            cboAccountExpiry.SelectedIndex = 0

            Me.Cursor = Cursors.Default

        Catch ex As Exception

            Me.Cursor = Cursors.Default
            WriteLog(ex.Message)
            WriteLog(ex.StackTrace)

        End Try

    End Function

    Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click

        Try

            ' Checked before saving because the name becomes the XML file name.
            If txtUserMappingName.Text = "" Then
                MessageBox.Show("Please specify mapping name.", "BulkUser Creation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            Dim iSaveResult As Short

            ' 1 means a new file was written, 11 or 13 that an existing one was overwritten, 0
            ' that the overwrite was declined, and -1 that an exception occurred.
            iSaveResult = SaveBulkUserLinkInformationInXML()

            ' Only a brand-new mapping is added to frmCSVImport's list; str033 is removed and
            ' added again so it stays the last entry, and the new name becomes the selection.
            If iSaveResult = 1 Then
                frmCSVImport.cboMappingList.Items.Remove(str033)
                frmCSVImport.cboMappingList.Items.Add(txtUserMappingName.Text)
                frmCSVImport.cboMappingList.SelectedItem = txtUserMappingName.Text
                frmCSVImport.cboMappingList.Items.Add(str033)

            End If

            Me.Cursor = Cursors.Default

            ' A declined overwrite (0) or a failed save (-1) keeps the form open with its settings.
            If iSaveResult = 0 Or iSaveResult = -1 Then
                Exit Sub
            End If
            ' Reached for results 1, 11 and 13.
            Me.Close()

        Catch ex As Exception

            Me.Cursor = Cursors.Default
            WriteLog(ex.Message)
            WriteLog(ex.StackTrace)

        End Try

    End Sub

    ''' <summary>
    ''' Writes the combo selections to the mapping's XML file under appPath\BulkUserCreation and
    ''' returns a code that tells cmdSubmit_Click what happened.
    ''' </summary>
    Private Function SaveBulkUserLinkInformationInXML() As Short

        Dim xmlwritter As Xml.XmlTextWriter
        Dim iCounter As Integer
        Dim sCSVFieldName As String = ""
        Dim ret As Short
        Me.Cursor = Cursors.WaitCursor

        ' Creates the folder if it is missing; the call does nothing when the folder already
        ' exists.
        System.IO.Directory.CreateDirectory(appPath & "\BulkUserCreation")
        UploadBulkUserXMLPath = appPath & "\BulkUserCreation\" & txtUserMappingName.Text & ".xml"

        Try

            'if file with the same name exists, prompt the user about overwriting
            If IO.File.Exists(UploadBulkUserXMLPath) Then

                ' There are two prompts: one when saving from the literal "New Mapping..."
                ' selection onto a name already on disk, and one when saving an existing mapping
                ' again.
                If frmCSVImport.cboMappingList.SelectedItem = "New Mapping..." Then

                    If MessageBox.Show("A mapping by this name already exists. Do you want to overwrite?", str010, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                        ' ret is only a local, so this exit leaves the function's own return value
                        ' at its default 0, which cmdSubmit_Click treats as declined.
                        ret = 13
                        Exit Function
                    End If

                    ' Before an overwrite, frmCSVImport's Done button is disabled and glbMapping
                    ' is emptied.
                    frmCSVImport.cmdDone.Enabled = False

                    glbMapping = ""
                    ret = 13

                Else

                    If MessageBox.Show(str032, str010, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                        SaveBulkUserLinkInformationInXML = 0
                        Exit Function
                    End If

                    frmCSVImport.cmdDone.Enabled = False

                    glbMapping = ""
                    ret = 11

                End If


            End If

            ' A Nothing encoding makes XmlTextWriter write UTF-8, and opening the path replaces
            ' any existing file.
            xmlwritter = New Xml.XmlTextWriter(UploadBulkUserXMLPath, Nothing)
            xmlwritter.WriteStartDocument()
            xmlwritter.WriteStartElement("LinkBulkUserInformation")


            ' Each index is written as text; the user name stores its raw index, and the rest
            ' subtract one so that None is saved as -1 and Load adds one back.
            xmlwritter.WriteElementString("UserName", CboUserName.SelectedIndex)
            xmlwritter.WriteElementString("Password", cboPassword.SelectedIndex - 1)
            xmlwritter.WriteElementString("PasswordNeverExpires", cboPasswordNverExpires.SelectedIndex - 1)
            xmlwritter.WriteElementString("PasswordExpiresIn", cboPasswdExpiresIn.SelectedIndex - 1)
            xmlwritter.WriteElementString("PersonalName", cboPersonalName.SelectedIndex - 1)
            xmlwritter.WriteElementString("FamilyName", cboFamilyName.SelectedIndex - 1)
            xmlwritter.WriteElementString("Email", cbOEmailId.SelectedIndex - 1)
            xmlwritter.WriteElementString("Fax", cboFaxNo.SelectedIndex - 1)
            xmlwritter.WriteElementString("AccountExpiryDate", cboAccountExpiry.SelectedIndex - 1)
            xmlwritter.WriteElementString("Comment", cboComment.SelectedIndex - 1)
            xmlwritter.WriteElementString("ISDomainUser", chkDomainUser.Checked.ToString)

            ' After Fill, all combos hold the same column list, so cboComment's items after its
            ' None entry rebuild it; e.g. columns Name and Mail give "Name,Mail," which the next
            ' line trims to "Name,Mail".
            For iCounter = 1 To cboComment.Items.Count - 1
                sCSVFieldName = sCSVFieldName & cboComment.Items.Item(iCounter) & ","
            Next

            ' With no columns the string is empty, LastIndexOf returns -1 and Substring throws, so
            ' the save ends in the catch and returns -1.
            sCSVFieldName = sCSVFieldName.Substring(0, sCSVFieldName.LastIndexOf(","))

            xmlwritter.WriteElementString("CSVFieldName", sCSVFieldName)

            ' WriteEndDocument closes the still-open root element before the file is flushed and
            ' closed.
            xmlwritter.WriteEndDocument()
            xmlwritter.Flush()
            xmlwritter.Close()

            ' When no file existed before, ret is still 0 at this point and is reported as 1.
            If ret <> 13 And ret <> 11 Then
                ret = 1
            End If

            Me.Cursor = Cursors.Default

            SaveBulkUserLinkInformationInXML = ret

        Catch ex As Exception

            Me.Cursor = Cursors.Default
            ' The writer is Nothing if creating it failed, so Close is only called on a writer
            ' that was opened.
            If xmlwritter IsNot Nothing Then
                xmlwritter.Close()
            End If
            WriteLog(ex.Message)
            WriteLog(ex.StackTrace)
            ret = -1
            SaveBulkUserLinkInformationInXML = ret

        End Try

    End Function

    Private Sub chkDomainUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDomainUser.CheckedChanged

        Try

            Me.Cursor = Cursors.WaitCursor

            ' Checking disables only the three password combos; unchecking also enables cboComment
            ' and lnklblAdvanced, which this branch never disables.
            If chkDomainUser.Checked = True Then

                cboPasswdExpiresIn.Enabled = False
                cboPassword.Enabled = False
                cboPasswordNverExpires.Enabled = False

            Else

                cboComment.Enabled = True
                cboPasswdExpiresIn.Enabled = True
                cboPassword.Enabled = True
                cboPasswordNverExpires.Enabled = True
                lnklblAdvanced.Enabled = True

            End If

            Me.Cursor = Cursors.Default

        Catch ex As Exception

            Me.Cursor = Cursors.Default
            WriteLog(ex.Message)
            WriteLog(ex.StackTrace)

        End Try

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        Me.Cursor = Cursors.WaitCursor

        ' Closing does not save; the selections are only kept if Submit has already written them.
        Me.Close()

        Me.Cursor = Cursors.Default

    End Sub

    

End Class
