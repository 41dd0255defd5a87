' Lets the user browse a folder tree one level at a time and pick a folder, which is handed back
' to frmCSVImport when the form closes. lblLookInFolder holds the state: its Text is the
' backslash-separated path and its Tag is the current folder id, with 0 as the top level. Each
' handler also copies that id into glbParentFolderId. Listing goes through becalls.SearchFolder
' one page of glbBatchSize records at a time, and startfrmnext and startfrmprev carry the 1-based
' start offsets between the Next and Previous links. Opening the form, drilling in, going up and
' searching each restart at the first page, and exceptions are written to CSVLog rather than
' shown.
Imports Mirario.mdlDataStructure
Imports Mirario.mdlGlobal

Public Class frmFolderView
    ''' <summary>
    ''' 1-based record offset that the Next link fetches from; it is reset to 1 + glbBatchSize
    ''' whenever a listing restarts at the first page.
    ''' </summary>
    Public startfrmnext As Integer = 1
    ''' <summary>
    ''' 1-based record offset that the Previous link fetches from, the start of the page before the
    ''' one currently shown.
    ''' </summary>
    Public startfrmprev As Integer = 1
    Private Sub frmFolderView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Starts at the top level: the path begins with the cabinet name, and Tag 0 marks the
            ' root, which also disables the up link in the search below.
            lblLookInFolder.Text = glbCabinetName
            lblLookInFolder.Tag = 0
            ' Loads the first page right away.
            cmdSearch_Click(sender, e)


        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)

        End Try
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Try
            ' SearchFolder takes the parent ids as an array, so the current folder id is wrapped
            ' in a one-element array.
            Dim lngParentFoldId(0) As Integer
            lngParentFoldId(0) = lblLookInFolder.Tag
            glbParentFolderId = lblLookInFolder.Tag
            Dim strSearchString As String

            Dim IResults As TagFolder()
            Dim TotalSearchResults As Integer
            Dim i As Integer
            ' The up link only makes sense below the root, so it is disabled while the current id
            ' is 0.
            If (lblLookInFolder.Tag = 0) Then
                lnkRootFolder.Enabled = False
            Else
                lnkRootFolder.Enabled = True
            End If
            ' An empty box becomes the wildcard * so that a blank search lists every child folder,
            ' and the box keeps the * afterwards.
            If txtSearchFoldName.Text = "" Then
                txtSearchFoldName.Text = "*"
            End If
            strSearchString = txtSearchFoldName.Text

            ' Asks for the first page (start 1, glbBatchSize rows); TotalSearchResults is read
            ' afterwards as the count of all matches, not just this page.
            IResults = becalls.SearchFolder(lngParentFoldId, "N", strSearchString, "", "", "", "", "", "", "N", Nothing, 1, glbBatchSize, TotalSearchResults, 2)


            ' The list is cleared before the Nothing check, so a search with no matches leaves it
            ' empty.
            lvwFolders.Items.Clear()
            If Not IResults Is Nothing Then
                ' The list was just cleared, so item i corresponds to IResults(i), and the folder
                ' id can be stored in that item's Tag for later navigation.
                For i = 0 To UBound(IResults)
                    lvwFolders.Items.Add(IResults(i).FolderName, 2)
                    lvwFolders.Items(i).ImageIndex = 2
                    lvwFolders.Items(i).StateImageIndex = 2
                    lvwFolders.Items(i).Tag = IResults(i).FolderId
                Next
                lvwFolders.Items(0).Selected = True
                lvwFolders.Items(0).Focused = True
                ' If there are more matches than fit on this page, Next is enabled and points at
                ' the record right after this page; for example, a batch of 50 gives startfrmnext
                ' 51.
                If TotalSearchResults > IResults.Length Then

                    lnklblNext.Enabled = True
                    lnklblPrevious.Enabled = False

                    startfrmnext = 1 + glbBatchSize

                Else
                    lnklblNext.Enabled = False
                    lnklblPrevious.Enabled = False
                End If

            Else
                lnklblNext.Enabled = False
                lnklblPrevious.Enabled = False
                MessageBox.Show("No document found by the specified name.", "Search Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub


    Private Sub lnklblNext_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklblNext.LinkClicked
        Try
            Dim IResults As TagFolder()
            Dim lngParentFoldId(0) As Integer


            Dim i As Integer
            Dim TotalSearchResults As Integer
            lngParentFoldId(0) = lblLookInFolder.Tag
            glbParentFolderId = lblLookInFolder.Tag
            Dim strSearchString As String
            strSearchString = txtSearchFoldName.Text
            If (lblLookInFolder.Tag = 0) Then
                lnkRootFolder.Enabled = False
            Else
                lnkRootFolder.Enabled = True
            End If
            ' Fetches the page starting at startfrmnext with the same parent and filter as the
            ' last search.
            IResults = becalls.SearchFolder(lngParentFoldId, "N", strSearchString, "", "", "", "", "", "", "N", Nothing, startfrmnext, glbBatchSize, TotalSearchResults, 2)

            ' When this page comes back Nothing, the current list and the link states are left
            ' unchanged.
            If Not IResults Is Nothing Then
                lvwFolders.Items.Clear()
                For i = 0 To UBound(IResults)
                    lvwFolders.Items.Add(IResults(i).FolderName, 2)

                    lvwFolders.Items(i).ImageIndex = 2
                    lvwFolders.Items(i).StateImageIndex = 2
                    lvwFolders.Items(i).Tag = IResults(i).FolderId

                Next
                lvwFolders.Items(0).Selected = True
                lvwFolders.Items(0).Focused = True

                ' More pages follow while the total is beyond the last record of this page.
                If TotalSearchResults > startfrmnext - 1 + IResults.Length Then

                    ' Worked example with a batch of 50 and 120 matches: the search shows 1–50 and
                    ' sets next to 51; here 120 > 50 + 50, so prev becomes 1 and next becomes 101.
                    lnklblNext.Enabled = True
                    lnklblPrevious.Enabled = True
                    startfrmprev = startfrmnext - glbBatchSize
                    startfrmnext = startfrmnext + glbBatchSize

                Else
                    ' Last page: from start 101 only 20 rows return, and 120 is not above 100 +
                    ' 20, so prev becomes 51 and Next is disabled; startfrmnext is not read again
                    ' until Previous or a new listing resets it.
                    startfrmprev = startfrmnext - glbBatchSize
                    startfrmnext = TotalSearchResults
                    lnklblNext.Enabled = False
                    lnklblPrevious.Enabled = True
                End If

            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    Private Sub lnklblPrevious_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklblPrevious.LinkClicked
        Try


            Dim lngParentFoldId(0) As Integer
            lngParentFoldId(0) = lblLookInFolder.Tag
            glbParentFolderId = lblLookInFolder.Tag
            Dim strSearchString As String

            Dim IResults As TagFolder()
            Dim TotalSearchResults As Integer
            Dim i As Integer
            strSearchString = txtSearchFoldName.Text


            ' Fetches the page starting at startfrmprev; the up link is updated after the call
            ' rather than before.
            IResults = becalls.SearchFolder(lngParentFoldId, "N", strSearchString, "", "", "", "", "", "", "N", Nothing, startfrmprev, glbBatchSize, TotalSearchResults, 2)

            If (lblLookInFolder.Tag = 0) Then
                lnkRootFolder.Enabled = False
            Else
                lnkRootFolder.Enabled = True
            End If
            If Not IResults Is Nothing Then

                lvwFolders.Items.Clear()
                For i = 0 To UBound(IResults)
                    lvwFolders.Items.Add(IResults(i).FolderName, 2)

                    lvwFolders.Items(i).ImageIndex = 2
                    lvwFolders.Items(i).StateImageIndex = 2
                    lvwFolders.Items(i).Tag = IResults(i).FolderId

                Next

                lvwFolders.Items(0).Selected = True
                lvwFolders.Items(0).Focused = True

                ' Continuing the example: from start 51 with 50 rows, 120 > 50 and startfrmprev is
                ' not 1, so next becomes 101 and prev steps back to 1; the following Previous
                ' fetches from 1 and takes the other branch.
                If TotalSearchResults > IResults.Length And startfrmprev <> 1 Then
                    lnklblNext.Enabled = True
                    startfrmnext = startfrmprev + glbBatchSize
                    startfrmprev = startfrmprev - glbBatchSize
                Else
                    ' The first page has been reached, so Previous is disabled and Next resumes at
                    ' the record after the first batch.
                    lnklblPrevious.Enabled = False
                    lnklblNext.Enabled = True
                    startfrmnext = 1 + glbBatchSize
                End If

            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts the selected folder, if any, as the chosen one; with nothing selected, the folder
    ''' currently being viewed is kept.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try

            Dim lngParentFoldId(0) As Integer
            ' lnkRootFolder.Tag keeps the id of the folder being left.
            lnkRootFolder.Tag = LblLookInFolder.Tag
            If lvwFolders.SelectedItems.Count <> 0 Then
                lngParentFoldId(0) = lvwFolders.SelectedItems(0).Tag
                ' Descends into the selection; for example, path Cabinet\A with item B becomes
                ' Cabinet\A\B, and B's id becomes the current one.
                lblLookInFolder.Text = lblLookInFolder.Text & "\" & lvwFolders.SelectedItems(0).Text
                lblLookInFolder.Tag = lvwFolders.SelectedItems(0).Tag
                glbParentFolderId = lblLookInFolder.Tag
            End If
            If lblLookInFolder.Tag = 0 Then
                lnkRootFolder.Enabled = False
            Else
                lnkRootFolder.Enabled = True
            End If
            If txtSearchFoldName.Text = "" Then
                txtSearchFoldName.Text = "*"
            End If
            ' Closing raises FormClosing, which hands the path and id to frmCSVImport.
            Me.Close()

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)

        End Try
        ' Closing again after the Try means the form also closes when the body threw and the error
        ' was only logged.
        Me.Close()
    End Sub

    Private Sub txtSearchFoldName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSearchFoldName.KeyPress
        Try
            ' Character 13 is Enter, so pressing it in the name box runs the same search as the
            ' button.
            If Asc(e.KeyChar) = 13 Then
                cmdSearch_Click(sender, e)
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)

        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a folder opens it: the selected item becomes the current folder and its
    ''' children are listed from the first page.
    ''' </summary>
    Private Sub lvwFolders_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwFolders.MouseDoubleClick
        Try
            Dim lngParentFoldId(0) As Integer

            Dim strSearchString As String

            Dim IResults As TagFolder()
            Dim TotalSearchResults As Integer
            Dim i As Integer
            lnkRootFolder.Tag = LblLookInFolder.Tag
            ' The id comes from the item's Tag, which was set when the list was filled.
            lngParentFoldId(0) = lvwFolders.SelectedItems(0).Tag
            lblLookInFolder.Text = lblLookInFolder.Text & "\" & lvwFolders.SelectedItems(0).Text
            lblLookInFolder.Tag = lvwFolders.SelectedItems(0).Tag
            glbParentFolderId = lblLookInFolder.Tag
            If (lblLookInFolder.Tag = 0) Then
                lnkRootFolder.Enabled = False
            Else
                lnkRootFolder.Enabled = True
            End If
            If txtSearchFoldName.Text = "" Then
                txtSearchFoldName.Text = "*"
            End If
            ' The filter is forced to * whatever the earlier check did, so the opened folder's
            ' children are all listed rather than filtered by the previous name.
            txtSearchFoldName.Text = "*"
            strSearchString = txtSearchFoldName.Text


            IResults = becalls.SearchFolder(lngParentFoldId, "N", strSearchString, "", "", "", "", "", "", "N", Nothing, 1, glbBatchSize, TotalSearchResults, 2)


            lvwFolders.Items.Clear()
            If Not IResults Is Nothing Then


                For i = 0 To UBound(IResults)
                    lvwFolders.Items.Add(IResults(i).FolderName, 2)

                    lvwFolders.Items(i).ImageIndex = 2
                    lvwFolders.Items(i).StateImageIndex = 2
                    lvwFolders.Items(i).Tag = IResults(i).FolderId

                Next
                lvwFolders.Items(0).Selected = True
                lvwFolders.Items(0).Focused = True

                If TotalSearchResults > IResults.Length Then

                    lnklblNext.Enabled = True
                    lnklblPrevious.Enabled = False

                    startfrmnext = 1 + glbBatchSize

                Else
                    lnklblNext.Enabled = False

                End If
            Else

                lnklblNext.Enabled = False
                lnklblPrevious.Enabled = False
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)

        End Try
    End Sub

    ''' <summary>
    ''' Moves up one level to the parent of the current folder and lists that parent's children.
    ''' </summary>
    Private Sub lnkRootFolder_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRootFolder.LinkClicked
        Try
            Dim lngParentFoldId(0) As Integer
            Dim strsearchstring As String
            Dim udtCurrentFolder As TagFolder
            Dim lngFlag As Integer
            Dim IResults As TagFolder()
            Dim TotalSearchResults As Integer
            Dim i As Integer
            lngParentFoldId(0) = lblLookInFolder.Tag
            ' GetFolderProp is asked for the current folder's properties; its ParentId becomes the
            ' new current id, and lnkRootFolder.Tag holds it on the way to lblLookInFolder.Tag.
            udtCurrentFolder = becalls.GetFolderProp(sErrdescription, lngParentFoldId(0), lngFlag, "N")
            lngParentFoldId(0) = udtCurrentFolder.ParentId
            lnkRootFolder.Tag = lngParentFoldId(0)
            ' Drops the last path segment; for example, Cabinet\A\B becomes Cabinet\A. The link is
            ' disabled at the root, where the text is just the cabinet name.
            lblLookInFolder.Text = lblLookInFolder.Text.Substring(0, lblLookInFolder.Text.LastIndexOf("\"))
            lblLookInFolder.Tag = lnkRootFolder.Tag
            glbParentFolderId = lblLookInFolder.Tag

            ' Reaching id 0 means the root, so the link disables itself.
            If lngParentFoldId(0) = 0 Then
                lnkRootFolder.Enabled = False
            Else
                lnkRootFolder.Enabled = True
            End If
            If txtSearchFoldName.Text = "" Then
                txtSearchFoldName.Text = "*"
            End If
            strsearchstring = txtSearchFoldName.Text
            IResults = becalls.SearchFolder(lngParentFoldId, "N", strSearchString, "", "", "", "", "", "", "N", Nothing, 1, glbBatchSize, TotalSearchResults, 2)
            lvwFolders.Items.Clear()
            If Not IResults Is Nothing Then


                For i = 0 To UBound(IResults)
                    lvwFolders.Items.Add(IResults(i).FolderName, 2)
                    lvwFolders.Items(i).ImageIndex = 2
                    lvwFolders.Items(i).StateImageIndex = 2
                    lvwFolders.Items(i).Tag = IResults(i).FolderId

                Next
                lvwFolders.Items(0).Selected = True
                lvwFolders.Items(0).Focused = True
                If TotalSearchResults > IResults.Length Then

                    lnklblNext.Enabled = True
                    lnklblPrevious.Enabled = False
                    startfrmnext = 1 + glbBatchSize
                Else
                    lnklblNext.Enabled = False
                End If
            Else
                lnklblNext.Enabled = False
                lnklblPrevious.Enabled = False
                MessageBox.Show("No folder found by the specified name.", "Search Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)

        End Try
    End Sub

    ''' <summary>
    ''' Every close, whether through OK, Close or the window frame, copies the current path and
    ''' folder id into frmCSVImport.txtRootFolderPath.
    ''' </summary>
    Private Sub frmFolderView_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        frmCSVImport.txtRootFolderPath.Text = LblLookInFolder.Text
        frmCSVImport.txtRootFolderPath.Tag = LblLookInFolder.Tag
    End Sub


    ''' <summary>
    ''' Shows frmNewFolder modally; the new name is read from glbnewfolName after the dialog closes,
    ''' and an empty name ends the handler without adding anything.
    ''' </summary>
    Private Sub cmdCreateNewFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateNewFolder.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim nfolder As New frmNewFolder
            nfolder.ShowDialog()

            Me.Cursor = Cursors.Default
            Dim itmIndex As Integer
            Dim iImageVolumeIndex As Integer, iParentid As Integer
            ' The new folder goes under glbParentFolderId, which every navigation handler keeps
            ' equal to the current folder id.
            iParentid = glbParentFolderId
            Dim NewFolderId As Integer
            Dim lngResult As Integer
            If glbnewfolName <> "" Then
                lngResult = becalls.AddFolder(glbnewfolName, sErrdescription, NewFolderId, iImageVolumeIndex, iParentid, "Y")
            Else
                Exit Sub
            End If
            ' A result of 0 is treated as success: the new folder is appended to the end of the
            ' current page with its new id in Tag and is selected; otherwise the sErrdescription
            ' filled by AddFolder is shown.
            If lngResult = 0 Then
                lvwFolders.Items.Add(glbnewfolName, 2)
                itmIndex = lvwFolders.Items.Count - 1
                lvwFolders.Items.Item(itmIndex).StateImageIndex = 2
                lvwFolders.Items.Item(itmIndex).Tag = NewFolderId
                lvwFolders.Items.Item(itmIndex).Selected = True
            Else
                MessageBox.Show(sErrdescription, "New Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Clearing the name means a later dialog that sets no name is not taken as a repeat of
            ' this one.
            glbnewfolName = ""
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)

        End Try
    End Sub

   
    ''' <summary>
    ''' Closing here also goes through FormClosing, so the folder being viewed is returned as well.
    ''' </summary>
    Private Sub cmdclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdclose.Click
        Me.Close()
    End Sub
End Class
