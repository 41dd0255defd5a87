' Reads a CSV file line by line and, depending on which of three radio buttons is checked, passes
' each non-blank line to a routine that imports a document, updates a document or creates a user.
' The mapping XML for the chosen mode is loaded before any row is read. For the import and update
' modes, that mapping must also belong to the currently selected cabinet. The file is read twice:
' once to count its lines for the progress bar, then again to process them. Each handled row adds
' a Success or Failure line to a _Sync.CSV file, start and end lines and totals go to a status
' log, and the source CSV can be rewritten to keep only the header and failed lines.
Imports System.IO
Imports System.DateTime
Partial Public Class frmCSVImport
    Inherits System.Windows.Forms.Form

#Region "ImportDocumentThroughCSV"

    'Purpose               : This method would be fetching the Document information from the CSV File sequentially and import. 
    'Parameters            : sRootFolderPath - This stores the path of the external Folder   
    '                      : sRootFolderId - selected folder id and path string    
    '                      : DataCSVFileName - This stores the Data CSV's name
    'Returns               : It returns a short
    '-----------------------------------------------------------------------------------------------------------------------------

    Public Function ImportDocumentThroughCSV(ByVal sRootFolderPath As String, ByVal sRootFolderId As String, ByVal DataCSVFileName As String) As Short
        ' Declared outside Try so the Catch block can close the files. Every Exit Function below
        ' leaves the return value at 0, the same as a completed run.
        Dim lngReturnType As Integer
        Dim txtReader As StreamReader
        Dim txtWriter As StreamWriter
        ' Stays 0 until FreeFile assigns a number, which is how the Catch block knows whether the
        ' result file was opened.
        Dim lngFileNum As Integer
        Try
            ' VB initialises these Integer counters to 0; each counts only rows whose handler
            ' returned 0.
            Dim lngSuccessCount As Integer

            ' ===================================================================================================================
            Dim strTextLine As String

            Dim SuccessFilePath As String
            Dim lngUpdateDocCount As Integer
            Dim lngAddUserCount As Integer

            ' Counts physical lines, including the header and blank lines, so the number passed to
            ' each handler matches the row's position in the file.
            Dim lngLineNumber As Integer
            Dim lngBlankLines As Integer

            Dim strFilePath As String
            Dim strFileExt As String

            strFilePath = Trim(TxtCSVPath.Text)
            strFileExt = strFilePath.Substring(strFilePath.LastIndexOf(".") + 1)

            If strFilePath = "" Then
                MessageBox.Show("Please select the CSV File.", "Import Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If

            ' Strips folder and extension: "C:\data\docs.csv" gives "docs" and the result file
            ' is appPath\docs_Sync.CSV.
            SuccessFilePath = IO.Path.GetFileNameWithoutExtension(strFilePath)
            SuccessFilePath = appPath & "\" & SuccessFilePath & "_Sync.CSV"

            ' With none of the three buttons checked, no mapping is loaded, and later rows are
            ' counted but given to no handler.
            If RBtnImport.Checked = True Then
                CSVLog.WriteCSVLog("STARTED UPLOADING DOCUMENTS AT : " & System.DateTime.Now.ToLongTimeString & " : " & Now.ToLongDateString(), DataCSVFileName & "_UplStatus")
                CSVLog.WriteCSVLog("Root Folder's path is " & sRootFolderPath, DataCSVFileName & "_UplStatus")
                ' The mapping file is named after the item selected in the combo box, under
                ' appPath\ImportDocument.
                UploadDocXMLPath = appPath & "/" & "ImportDocument/" & cboMappingList.SelectedItem & ".xml"
                If IO.File.Exists(UploadDocXMLPath) Then
                    linkinfoValues = FetchLinkInformationInXML()
                    ' A loaded value equal to its default is treated as a failed load, and the run
                    ' stops before the CSV is opened.
                    If linkinfoValues.Equals(Nothing) Then
                        MessageBox.Show(My.Resources.str022, My.Resources.str023, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Function
                    Else
                        ' A mapping made for another cabinet is refused, since its fields would
                        ' not fit the selected cabinet.
                        If linkinfoValues.CabinetName <> Mirario.mdlGlobal.glbCabinetName Then
                            MessageBox.Show("The mapping " & cboMappingList.SelectedItem & " is not valid for selected cabinet. Please define another mapping.", My.Resources.str023, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Function
                        End If
                    End If
                Else
                    MessageBox.Show(My.Resources.str022, My.Resources.str023, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                End If
            ElseIf RBtnUpdate.Checked = True Then
                CSVLog.WriteCSVLog("STARTED UPDATING DOCUMENTS AT : " & System.DateTime.Now.ToLongTimeString & " : " & Now.ToLongDateString(), DataCSVFileName & "_UpdStatus")
                CSVLog.WriteCSVLog("Root Folder's path is " & sRootFolderPath, DataCSVFileName & "_UpdStatus")
                ' Unlike the other two modes, this path is not built here, so it must already be
                ' set before this method is called.
                If IO.File.Exists(UpdatDocORFolXMLPath) Then
                    SrchAndUpdateInfo = FetchUpdateLinkXML()
                    If SrchAndUpdateInfo.Equals(Nothing) Then
                        MessageBox.Show(My.Resources.str022, "Update Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Function
                    Else
                        If SrchAndUpdateInfo.CabinetName <> Mirario.mdlGlobal.glbCabinetName Then
                            MessageBox.Show("The mapping " & cboMappingList.SelectedItem & " is not valid for selected cabinet. Please define another mapping.", My.Resources.str023, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Function
                        End If
                    End If
                Else
                    MessageBox.Show(My.Resources.str022, "Update Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                End If
            ElseIf RBtnBulkUser.Checked = True Then
                CSVLog.WriteCSVLog("STARTED CREATING USERS AT : " & System.DateTime.Now.ToLongTimeString & " : " & Now.ToLongDateString(), DataCSVFileName & "_UsrStatus")
                CSVLog.WriteCSVLog("Root Folder's path is " & sRootFolderPath, DataCSVFileName & "_UsrStatus")
                UploadBulkUserXMLPath = appPath & "/" & "BulkUserCreation/" & cboMappingList.SelectedItem & ".xml"

                If IO.File.Exists(UploadBulkUserXMLPath) Then
                    ' The bulk-user mapping gets no empty-value or cabinet check after loading.
                    BulkUserInfo = FetchBulkUserInformationInXML()
                Else
                    MessageBox.Show(My.Resources.str022, "Import User", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                End If
            End If

            ' First pass only counts lines. For example, a header, three data rows and one blank
            ' line give a Maximum of 5.
            txtReader = File.OpenText(strFilePath)
            CSVProgressBar.Minimum = 0
            'the code will load the total no of records from text file
            lngLineNumber = 0
            While (Not txtReader.EndOfStream)
                txtReader.ReadLine()
                lngLineNumber = lngLineNumber + 1
            End While

            If lngLineNumber = 0 Then
                MessageBox.Show("Csv file is empty. Please select another file.", "Document Import", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtReader.Close()
                Exit Function
            End If
            CSVProgressBar.Maximum = lngLineNumber
            ' The counter is reset, and the file is reopened so the second pass starts again from
            ' the first line.
            lngLineNumber = 0
            txtReader.Close()
            txtReader = File.OpenText(strFilePath)

            If (ChkdelLine.Checked = True) Then
                ' temp.txt collects the header and every failed line, and later replaces the
                ' source file.
                txtWriter = File.CreateText(appPath & "\" & "temp.txt")
            End If

            '**********************************************************************************

            If ChkMrkFrstRowasHdr.Checked = True Then
                ' The log suffix follows the mode, in the same order as the checks above:
                ' _UpdStatus, then _UsrStatus, otherwise _UplStatus.
                CSVLog.WriteCSVLog("Line 1 is being  considered as header.", DataCSVFileName & IIf(RBtnUpdate.Checked, "_UpdStatus", IIf(RBtnBulkUser.Checked, "_UsrStatus", "_UplStatus")))
                strTextLine = txtReader.ReadLine()
                If ((ChkdelLine.Checked) = True) Then
                    txtWriter.WriteLine(strTextLine)
                End If
                lngLineNumber = lngLineNumber + 1

            End If


            lngFileNum = FreeFile()

            ' OpenMode.Output creates the result file, or empties it if it already exists, so each
            ' run starts a fresh Sync file.
            FileOpen(lngFileNum, SuccessFilePath, OpenMode.Output)

            While Not txtReader.EndOfStream

                '**********************************************************************************

                strTextLine = txtReader.ReadLine()

                lngLineNumber = lngLineNumber + 1

                ' The second pass reads as many lines as the first counted, which keeps Value
                ' within Maximum.
                CSVProgressBar.Value = lngLineNumber

                ' Blank lines get no Success or Failure entry and are not copied to temp.txt, so
                ' rewriting the source drops them.
                If strTextLine = "" Then
                    lngBlankLines = lngBlankLines + 1
                    Continue While
                End If

                ' ===================================================================================================================

                If RBtnImport.Checked = True Then
                    'imports the document's data defined in the CSV according to the Upload Mapping XML file.
                    lngReturnType = CreateDocandAssociateValues(strTextLine, sRootFolderPath, DataCSVFileName, lngLineNumber)
                    ' Each handler signals success with 0; any other value is recorded as Failure.
                    If lngReturnType = 0 Then
                        lngSuccessCount = lngSuccessCount + 1
                        lblProgress.Text = " Number of documents imported  = " & lngSuccessCount

                        PrintLine(lngFileNum, "Success")
                    Else
                        PrintLine(lngFileNum, "Failure")

                    End If

                ElseIf RBtnUpdate.Checked = True Then
                    'Searchs Document and Associates Document   
                    lngReturnType = SearchDocAndAssociateValues(strTextLine, sRootFolderId, DataCSVFileName, lngLineNumber)
                    If lngReturnType = 0 Then
                        lngUpdateDocCount = lngUpdateDocCount + 1
                        lblProgress.Text = " Number of documents updated  = " & lngUpdateDocCount
                        PrintLine(lngFileNum, "Success")

                    Else
                        PrintLine(lngFileNum, "Failure")
                    End If

                ElseIf RBtnBulkUser.Checked = True Then
                    'Bulk user creator
                    lngReturnType = AddBulkUsers(strTextLine, DataCSVFileName, lngLineNumber)
                    If lngReturnType = 0 Then
                        lngAddUserCount = lngAddUserCount + 1
                        lblProgress.Text = " Number of users created  = " & lngAddUserCount
                        PrintLine(lngFileNum, "Success")
                    Else
                        PrintLine(lngFileNum, "Failure")
                    End If
                End If

                'Line copied if there is an error
                If lngReturnType <> 0 And ChkdelLine.Checked = True Then
                    txtWriter.WriteLine(strTextLine)

                End If

            End While
            ' Both the reader and the result file are closed before the source is deleted, since a
            ' file still held open cannot be replaced.
            txtReader.Close()

            FileClose(lngFileNum)
            CSVProgressBar.Value = CSVProgressBar.Maximum

            If (ChkdelLine.Checked = True) Then
                txtWriter.Close()

                ' After this step the source CSV holds only the header, if one was marked, and the
                ' failed lines.
                File.Delete(strFilePath)
                File.Copy(appPath & "\" & "temp.txt", strFilePath)
                File.Delete(appPath & "\" & "temp.txt")
            End If
            If RBtnImport.Checked = True Then
                CSVLog.WriteCSVLog(" Number of documents successfully imported = " & lngSuccessCount, DataCSVFileName & "_UplStatus")
                If ChkMrkFrstRowasHdr.Checked = True Then
                    ' Removes the header from the totals.
                    lngLineNumber = lngLineNumber - 1
                End If
                ' Blank lines are no documents: they leave the totals too.
                lngLineNumber = lngLineNumber - lngBlankLines

                If lngSuccessCount < lngLineNumber Then
                    ' The & operator binds more loosely than -, so the difference is computed
                    ' first; with 2 of 3 imported, this logs 1.
                    CSVLog.WriteCSVLog("Number of documents not imported = " & lngLineNumber - lngSuccessCount, DataCSVFileName & "_UplStatus")
                End If

                ' glbDuplicateDocCount is not changed in this method; it is reset after logging so
                ' a later run does not add onto this run's count.
                If glbDuplicateDocCount > 0 Then
                    CSVLog.WriteCSVLog("Number of duplicate documents = " & glbDuplicateDocCount, DataCSVFileName & "_UplStatus")
                    glbDuplicateDocCount = 0
                End If

                CSVLog.WriteCSVLog("Total number of documents = " & lngLineNumber, DataCSVFileName & "_UplStatus")
                CSVLog.WriteCSVLog("END UPLOADING DOCUMENTS AT : " & System.DateTime.Now.ToLongTimeString & " : " & Now.ToLongDateString(), DataCSVFileName & "_UplStatus")

            ElseIf RBtnUpdate.Checked = True Then
                ' For updates, only the number of successful updates is logged, with no failed or
                ' total count.
                CSVLog.WriteCSVLog(" Number of documents searched  = " & lngUpdateDocCount, DataCSVFileName & "_UpdStatus")
                CSVLog.WriteCSVLog("END UPDATINGING DOCUMENTS AT : " & System.DateTime.Now.ToLongTimeString & " : " & Now.ToLongDateString(), DataCSVFileName & "_UpdStatus")

            ElseIf RBtnBulkUser.Checked = True Then
                CSVLog.WriteCSVLog(" Number of users created  = " & lngAddUserCount, DataCSVFileName & "_UsrStatus")
                CSVLog.WriteCSVLog("END CREATING USERS AT : " & System.DateTime.Now.ToLongTimeString & " : " & Now.ToLongDateString(), DataCSVFileName & "_UsrStatus")
            End If
            ImportDocumentThroughCSV = 0
        Catch ex As Exception
            ' A run that raises is a failed run: the files are closed and -1 is returned.
            CSVLog.WriteLog(ex.Message)
            If txtReader IsNot Nothing Then txtReader.Close()
            If txtWriter IsNot Nothing Then txtWriter.Close()
            ' The file number is non-zero only once FreeFile has run, so a failure before the
            ' result file was opened skips FileClose.
            If lngFileNum > 0 Then FileClose(lngFileNum)
            ImportDocumentThroughCSV = -1
        End Try

    End Function

#End Region

End Class
