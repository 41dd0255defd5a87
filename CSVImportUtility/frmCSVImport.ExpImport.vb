' Imports two or more levels of content into the document store from a CSV list or an EXP export
' file. The Done handler first builds a slash-joined destination path from the chosen root folder.
' It then passes control to either the CSV importer or the EXP importer, depending on the radio
' buttons. The EXP importer checks the file's first line for a marker and reads its Export
' section. In Documents mode it creates documents straight under the root folder. In Folder mode
' it calls NGImportFolder, which builds a data definition from FolderField sections, creates the
' folder, and then walks the SubFolders section through NGImportFolderSingle, which calls itself
' for deeper levels. Section names and counts come from the file, and errors surface as message
' boxes and log entries.
Imports System.IO
Imports Mirario.mdlDataStructure


Partial Public Class frmCSVImport

    Inherits System.Windows.Forms.Form

    Private Sub cmdDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDone.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The image-conversion choice goes into a shared flag before any import runs, so code
            ' called further down reads the checkbox state as it was at this moment.
            gbConvertImage = Me.ChkConvertImage.Checked
            Dim sIntSysName, Ext, sRootFolderId As String
            Dim RsTags() As TagFolder
            Dim iCount As Short
            Dim MsgResult As DialogResult


            Dim sFileName As String
            Dim sFileNameWoExt As String

            sIntSysName = txtRootFolderPath.Text
            ' The root folder id travels in the textbox Tag; if Tag is Nothing, ToString throws
            ' and the Catch below reports it.
            sRootFolderId = txtRootFolderPath.Tag.ToString()

            '**************RootFolder Path.....
            sRootFolderPath = ""
            ' Comparing the string id with 0 relies on VB's implicit numeric conversion, so "0"
            ' counts as the root case and a non-numeric Tag raises an exception that the Catch
            ' handles.
            If sRootFolderId = 0 Then
                ' For id 0 the path is the typed name plus a slash, so "Archive" becomes
                ' "Archive/".
                sRootFolderPath = sIntSysName + "/"
            Else
                ' For any other id, the ancestor names are joined in the order they are returned,
                ' each followed by a slash, so {"Root","Sub"} gives "Root/Sub/".
                RsTags = becalls.GetAncestorList(CInt(sRootFolderId))
                For iCount = 0 To UBound(RsTags)
                    sRootFolderPath = sRootFolderPath + RsTags(iCount).FolderName + "/"
                Next iCount
            End If


            If RBtnImpCSV.Checked = True Then
                sFileName = Trim(TxtCSVPath.Text)
                If sFileName = "" Then
                    MessageBox.Show("Please select the CSV File.", "Import Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                ' If the name contains no dot, LastIndexOf returns -1 and the whole name is taken
                ' as the extension.
                Ext = sFileName.Substring(sFileName.LastIndexOf(".") + 1)
                ' The file name without folder or extension: "C:\in\list.csv" gives "list".
                sFileNameWoExt = IO.Path.GetFileNameWithoutExtension(sFileName)
                ' The base name passed here is the same one the log viewer below uses to build the
                ' status-log file name.
                ImportDocumentThroughCSV(sRootFolderPath, sRootFolderId, sFileNameWoExt)
            ElseIf RBtnImportExp.Checked = True Then
                sFileName = Trim(txtbxExp.Text)
                If sFileName = "" Then
                    MessageBox.Show("Please select an exp File.", "Import Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                Ext = sFileName.Substring(sFileName.LastIndexOf(".") + 1)
                ' The EXP importer takes only the folder id and reads the file path from txtbxExp
                ' itself.
                ImportDocumentThroughEXP(sRootFolderId)
            End If
            Me.Cursor = Cursors.Default
            ' EXP imports offer their own log prompt, so this prompt and the progress reset happen
            ' only for the other modes.
            If RBtnImportExp.Checked <> True Then
                MsgResult = MessageBox.Show(My.Resources.str011, My.Resources.str012, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                CSVProgressBar.Value = 0
                lblProgress.Text = ""
                If MsgResult = System.Windows.Forms.DialogResult.Yes Then
                    Dim sCmd As String
                    ' The log suffix follows the mode buttons: list.csv imported with Import opens
                    ' LOGS\list_UplStatus.log, Update opens _UpdStatus and BulkUser opens
                    ' _UsrStatus; the quotes keep paths that contain spaces intact for notepad.
                    If RBtnImport.Checked And RBtnImpCSV.Checked Then
                        sCmd = "notepad.exe """ & appPath & "\LOGS\" & sFileNameWoExt & "_UplStatus.log"""
                        Shell(sCmd, AppWinStyle.MaximizedFocus)
                    ElseIf RBtnUpdate.Checked = True Then
                        sCmd = "notepad.exe """ & appPath & "\LOGS\" & sFileNameWoExt & "_UpdStatus.log"""
                        Shell(sCmd, AppWinStyle.MaximizedFocus)

                    ElseIf RBtnBulkUser.Checked = True Then
                        sCmd = "notepad.exe """ & appPath & "\LOGS\" & sFileNameWoExt & "_UsrStatus.log"""
                        Shell(sCmd, AppWinStyle.MaximizedFocus)

                    End If
                End If
            End If
        Catch ex As Exception
            ' The cursor is restored here because the Exit Sub paths above restore it themselves
            ' and an exception would skip them.
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            WriteLog(ex.Message)
            WriteLog(ex.StackTrace)
        End Try
    End Sub

    Public Function ImportDocumentThroughEXP(ByVal sRootFolderId As String) As Short


        Dim objStreamReader As StreamReader
        Dim inputfile, Ext As String
        Dim Data_Field() As String = Nothing
        Dim vMsg, vDocId As Integer
        Dim vExportMode, sFolderName As String
        Dim bIsFound As Boolean
        Dim bRetVal As Boolean
        Dim sTmp, sbuf, vSearch As String
        Dim vNoDocs As Integer
        Dim sFolderDataClass As String
        Dim NoFieldsFld, NoDocsFld As Integer
        Dim MyPath, sErrDesc As String
        Dim vDataField() As TagDataDefField


        sTmp = ""

        Try

            inputfile = Trim(txtbxExp.Text)
            Ext = inputfile.Substring(inputfile.LastIndexOf(".") + 1)
            ' Only the first line is read, to check for the marker; the reader is closed before
            ' the INI helpers reopen the file by name.
            objStreamReader = New StreamReader(inputfile)
            vSearch = objStreamReader.ReadLine()
            objStreamReader.Close()
            ' The log is named after the input, e.g. "C:\x\data.exp" logs to
            ' "LOGS\data_EXPSTATUS.log".
            WriteCSVLog("Started Importing Exp file", Path.GetFileNameWithoutExtension(inputfile) & "_EXPSTATUS")
            ' The marker can appear anywhere in the trimmed first line and is matched without
            ' regard to case; an empty file gives an empty line, so it falls through to the str019
            ' message.
            If InStr(1, Trim(vSearch), "TALDEVO OFFICE EXPORT", CompareMethod.Text) > 0 Then
                ' Only a result of 1 lets the import continue; Data_Field then holds the Export
                ' section's lines, which GetItem searches by key.
                If ReadINISection("Export", inputfile, Data_Field) = 1 Then
                    vExportMode = GetItem("ExportMode", Data_Field)
                    ' Upper-casing makes the mode match case-insensitive, so "documents" and
                    ' "Folder" both work.
                    vExportMode = UCase(vExportMode)
                    If vExportMode = UCase("Documents") Then
                        ' Documents mode needs a real destination folder; the root id 0 stops the
                        ' import with a warning.
                        If sRootFolderId = 0 Then
                            MessageBox.Show(My.Resources.str013, My.Resources.str015, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            bRetVal = False
                            Exit Function
                        End If
                        ' Val reads the leading number, so "12abc" gives 12 and an empty value
                        ' gives 0; a missing key or a count of zero or less stops the import.
                        vNoDocs = Val(GetItem("NoOfDocuments", Data_Field, bIsFound))
                        If Not bIsFound Or vNoDocs <= 0 Then
                            MsgBox("While importing following error occured for %s.")
                            Exit Function
                        End If
                        WriteLog(My.Resources.str014 & Now)
                        ' A result of 1 means success; any other value closes the form.
                        vMsg = NGCreateDocument(vNoDocs, sRootFolderId, inputfile, vDataField, "", "", sTmp, "")
                        sbuf = My.Resources.str016 & Now
                        WriteLog(sbuf)
                        If vMsg <> 1 Then
                            MessageBox.Show("While importing following error occured for %s.", My.Resources.str012, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.Close()
                            Exit Function
                        End If
                        ' vMsg is reused here to hold the Yes/No answer.
                        vMsg = MessageBox.Show(My.Resources.str017, My.Resources.str012, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If vMsg = DialogResult.Yes Then
                            Shell("notepad.exe """ & appPath & "\LOGS\" & Path.GetFileNameWithoutExtension(inputfile) & "_EXPSTATUS.log""", AppWinStyle.MaximizedFocus)
                        End If
                    ElseIf vExportMode = "FOLDER" Then
                        sErrDesc = ""
                        sFolderName = Trim(GetItem("FolderName", Data_Field))
                        If sFolderName = "" Then
                            sFolderName = "New Folder"
                        End If
                        WriteCSVLog("Exporting Folder " & sFolderName, Path.GetFileNameWithoutExtension(inputfile) & "_EXPSTATUS")
                        NoFieldsFld = Val(GetItem("NoFields", Data_Field))
                        WriteCSVLog("Number of Fields in Folder " & sFolderName & " = " & NoFieldsFld, Path.GetFileNameWithoutExtension(inputfile) & "_EXPSTATUS")
                        NoDocsFld = Val(GetItem("NoOfDocuments", Data_Field))
                        WriteCSVLog("Number of Documents in Folder " & sFolderName & " = " & NoDocsFld, Path.GetFileNameWithoutExtension(inputfile) & "_EXPSTATUS")
                        sFolderDataClass = GetItem("DataDefName", Data_Field)
                        WriteCSVLog("Name of dataclass for  Folder " & sFolderName & " = " & sFolderDataClass, Path.GetFileNameWithoutExtension(inputfile) & "_EXPSTATUS")
                        ' MyPath is only the drive root of the input, so "C:\x\data.exp" gives
                        ' "C:\".
                        MyPath = System.IO.Path.GetPathRoot(inputfile)
                        sbuf = ""
                        sbuf = My.Resources.str014 & Now
                        ' The shared imported-document counter is reset so that this run starts
                        ' from zero.
                        lImportedDocs = 0
                        ' sErrDesc comes back filled only when the top folder's document creation
                        ' fails.
                        vMsg = NGImportFolder(sFolderName, NoFieldsFld, NoDocsFld, inputfile, sFolderDataClass, vDocId, sRootFolderId, MyPath, sErrDesc)
                        If sErrDesc <> "" Then
                            sbuf = My.Resources.str018 & sErrDesc
                            MessageBox.Show(sbuf, My.Resources.str015, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                        ' NGImportFolder returns -1 only when the user answers No after a
                        ' subfolder fails; every other path leaves its default of 0.
                        If vMsg <> 0 Then
                            MsgBox("While importing following error occured for %s.")
                            Me.Close()
                            Exit Function
                        Else
                            Exit Function
                        End If
                    Else

                    End If

                Else
                    ' If the Export section is missing, vMsg is set to -1 and no message is shown.
                    vMsg = -1
                End If
            Else
                MsgBox(My.Resources.str019)
            End If 'InStr not found
        Catch ex As Exception
            ' Any exception is logged with its stack trace and shown, and the form stays open.
            WriteLog(ex.StackTrace)
            WriteLog(ex.Message)
            MessageBox.Show(My.Resources.str018 & ex.Message, My.Resources.str015, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try


    End Function

    Private Function NGImportFolder(ByVal sFolderName As String, ByVal iNoFields As Integer, ByVal lNoDocs As Integer, ByVal sFileName As String, ByVal sDataDefName As String, ByVal lNoDataDef As Integer, ByVal lInFolder As Integer, ByVal sdir As String, ByRef sErrDesc As String) As Integer
        Dim oDDef() As TagDataDefField
        Dim sTmp As String = ""
        Dim sOutErrDesc As String = ""
        Dim bflag As Boolean
        Dim iiStat As Integer
        Dim sSubFolderSection() As String
        Dim iRetVal As Integer
        Dim iIndex As Integer
        Dim iCount As Integer
        Dim sSectionTag As String
        Dim sSubFolderName As String
        Dim lNoDocs2, lNoFld2 As Integer
        Dim lFolderIndex As Integer
        Dim sDataDef As String
        Dim lDataDefId, lFolderId As Integer
        Dim sFolderComment As String
        Dim sFieldType As String
        Dim Data_Field() As String = Nothing
        Dim AryIndexes() As TagIndex
        Dim RsPropDDef() As TagDataDefField
        Dim iStatus As Integer

        sTmp = ""

        ' From here on, any runtime error jumps to lImportErr, which shows the error and closes
        ' the form.
        On Error GoTo lImportErr
        iRetVal = ReadINISection("Export", sFileName, Data_Field)
        If iRetVal = 1 Then
            sFolderComment = Trim(FetchDataFromArrayString(Data_Field, "FolderComment", iStatus))
            If Trim(sFolderComment) = "" Then
                ' A blank folder comment is replaced by the single character Chr(181).
                sFolderComment = Chr(181)
            End If
        End If
        If iNoFields > 0 Then
            Dim Index_Hashtable As New Hashtable
            ' The arrays hold one slot per field, filled from the FolderField sections numbered 1
            ' to iNoFields.
            ReDim oDDef(iNoFields - 1)
            ReDim AryIndexes(iNoFields - 1)
            For iCount = 0 To iNoFields - 1
                ' Addition binds tighter than concatenation, so iCount 0 reads section
                ' "FolderField1".
                iRetVal = ReadINISection("FolderField" & iCount + 1, sFileName, Data_Field)
                If iRetVal = 1 Then
                    bflag = True
                    ' CInt throws on a non-numeric length, and that error goes to lImportErr.
                    oDDef(iCount).Length = CInt(FetchDataFromArrayString(Data_Field, "FieldLength", iStatus))
                    ' The raw type code stays in iIndextype, while checkFieldType maps it into
                    ' sFieldType, which is stored in type.
                    oDDef(iCount).iIndextype = FetchDataFromArrayString(Data_Field, "FieldType", iStatus)
                    checkFieldType(oDDef(iCount).iIndextype, sFieldType)
                    oDDef(iCount).type = sFieldType
                    AryIndexes(iCount).sClassType = oDDef(iCount).iIndextype
                    oDDef(iCount).Name = FetchDataFromArrayString(Data_Field, "FieldName", iStatus)
                    AryIndexes(iCount).sIndexValue = FetchDataFromArrayString(Data_Field, "FieldValue", iStatus)
                    oDDef(iCount).Value = AryIndexes(iCount).sIndexValue
                    oDDef(iCount).IndexId = 0
                End If
                bflag = True
            Next

            ' The new definition's id arrives in lDataDefId, which GetDataDefProp reads next to
            ' get the stored fields and their IndexIds.
            iRetVal = becalls.AddDataDefinition(sDataDefName, "", sTmp, oDDef, lDataDefId)
            RsPropDDef = becalls.GetDataDefProp(lDataDefId)
            For iIndex = 0 To UBound(RsPropDDef)
                ' Hashtable.Add throws if two returned fields share a name, and that error jumps
                ' to lImportErr.
                Index_Hashtable.Add(RsPropDDef(iIndex).Name, RsPropDDef(iIndex).IndexId)
            Next iIndex
            ' During this mapping loop, an error skips the rest of the loop and continues at
            ' setindexid, so the folder is still created. For example, if more properties come
            ' back than iNoFields, the loop stops at the first index that is out of range.
            On Error GoTo setindexid
            For iIndex = 0 To UBound(RsPropDDef)
                ' IndexIds are matched to oDDef by field name, while AryIndexes copies from
                ' RsPropDDef by position. A name that is not found gives Nothing, and
                ' CInt(Nothing) gives 0.
                oDDef(iIndex).IndexId = CInt(Index_Hashtable(oDDef(iIndex).Name))
                AryIndexes(iIndex).lIndexId = RsPropDDef(iIndex).IndexId
                AryIndexes(iIndex).sClassType = RsPropDDef(iIndex).type
                AryIndexes(iIndex).sIndexName = RsPropDDef(iIndex).Name
                AryIndexes(iIndex).iIndexLength = RsPropDDef(iIndex).Length
                ' Values of date fields ("D") are reformatted to dd/mm/yyyy before the folder
                ' association.
                If AryIndexes(iIndex).sClassType = "D" Then
                    AryIndexes(iIndex).sIndexValue = ConvertDateFormat(AryIndexes(iIndex).sIndexValue, "dd/mm/yyyy")
                End If
            Next
setindexid:
            On Error GoTo lImportErr
        End If
        ' When the section lists documents, only documents are created; a folder record is created
        ' only when there are no documents but there are fields.
        If lNoDocs > 0 Then
            iRetVal = NGCreateDocument(lNoDocs, lFolderId, sFileName, oDDef, sDataDefName, sFolderName, sTmp, "")
            If iRetVal <> 1 Then
                sErrDesc = sTmp
                sOutErrDesc = My.Resources.str020 & sFolderName & " Error=" & sErrDesc
            End If
        Else
            If iNoFields > 0 Then
                'create folder
                iRetVal = becalls.AddFolder(sFolderName, sTmp, lFolderId, lFolderIndex, lInFolder, "N")
                iRetVal = becalls.AssociateDDWithFoldDoc(lFolderId, "F", lDataDefId, sTmp, AryIndexes, "")
            End If

        End If
        ' Each non-blank line in SubFolders has the form key=Tag. The text after the first "="
        ' becomes a section prefix, so "Sub1=F2" leads to reading "F2Export", "F2FolderField1",
        ' and so on.
        iRetVal = ReadINISection("SubFolders", sFileName, Data_Field)
        If iRetVal = 1 Then
            For iCount = 0 To UBound(Data_Field)
                If Trim(Data_Field(iCount)) <> "" Then
                    sSectionTag = Mid(Data_Field(iCount), InStr(1, Data_Field(iCount), "=", CompareMethod.Text) + 1)
                    iRetVal = ReadINISection(sSectionTag & "Export", sFileName, sSubFolderSection)
                    If iRetVal = 1 Then
                        sSubFolderName = FetchDataFromArrayString(sSubFolderSection, "FolderName", iStatus)
                        lNoDocs2 = Val(FetchDataFromArrayString(sSubFolderSection, "NoOfDocuments", iStatus))
                        lNoFld2 = Val(FetchDataFromArrayString(sSubFolderSection, "NoFields", iStatus))
                        sDataDef = FetchDataFromArrayString(sSubFolderSection, "DataDefName", iStatus)
                        ' The child is given the full slash path, for example "Reports/2020".
                        ' NGImportFolderSingle keeps only the last segment as the folder name, and
                        ' lNoFld2 is passed for both the field count and lNoDataDef.
                        iiStat = NGImportFolderSingle(sFolderName & "/" & sSubFolderName, lNoFld2, lNoDocs2, sFileName, sDataDef, lNoFld2, lFolderId, sdir, sSectionTag, sTmp)
                        If iiStat <> 1 Then
                            Dim yesNo As DialogResult
                            ' NGImportFolderSingle returns 1 unless its error handler ran. In that
                            ' case the user chooses whether to go on with the remaining
                            ' subfolders, and answering No returns -1 with the error text
                            ' collected so far.
                            yesNo = MessageBox.Show(My.Resources.str021, My.Resources.str015, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                            If yesNo = System.Windows.Forms.DialogResult.No Then
                                NGImportFolder = -1
                                sErrDesc = sOutErrDesc
                                Exit Function
                            End If
                        End If
                    End If
                End If
            Next iCount
            ' The completion message appears only when the file has a SubFolders section.
            MessageBox.Show("Exp Import Completed.", "Exp Import", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If
        Exit Function

' Errors routed here close the whole form, and the function returns its default of 0.
lImportErr:
        MsgBox(Err.Description, vbInformation Or vbOKOnly)
        Me.Close()
        Exit Function

    End Function


    Private Function NGImportFolderSingle(ByVal sFolderName As String, ByVal iNoFields As Integer, ByVal lNoDocs As Integer, ByVal sFileName As String, ByVal sDataDefName As String, ByVal lNoDataDef As Integer, ByVal lInFolder As Integer, ByVal sdir As String, ByVal sFileSectionTag As String, ByRef sErrDesc As String) As Integer
        Dim oDDef() As TagDataDefField
        Dim sTmp As String = ""
        Dim sOutErrDesc As String = ""
        Dim iiStat As Integer
        Dim iRetVal As Integer
        Dim iIndex As Integer
        Dim iCount As Integer
        Dim sSubFolderName As String
        Dim sSectionTag As String
        Dim lNoDocs2, lNoFld2 As Integer
        Dim lFolderIndex As Integer
        Dim sDataDef As String
        Dim lDataDefId, lFolderId As Integer
        Dim sFolderComment As String
        Dim sFieldType As String
        Dim Data_Field() As String = Nothing
        Dim AryIndexes() As TagIndex
        Dim RsPropDDef() As TagDataDefField
        Dim iStatus As Integer

        sTmp = ""

        On Error GoTo lImportErr
        ' The section tag prefixes every section name, so tag "F2" reads "F2Export" here and
        ' "F2FolderField1" in the field loop.
        iRetVal = ReadINISection(sFileSectionTag & "Export", sFileName, Data_Field)
        If iRetVal = 1 Then
            sFolderComment = FetchDataFromArrayString(Data_Field, "FolderComment", iStatus)
            If Trim(sFolderComment) = "" Then
                sFolderComment = Chr(181)
            End If
        End If
        If iNoFields > 0 Then
            Dim Index_Hashtable As New Hashtable
            ReDim oDDef(iNoFields - 1)
            ReDim AryIndexes(iNoFields - 1)
            For iCount = 0 To iNoFields - 1
                ' As in NGImportFolder, iCount + 1 is computed before concatenation, so the
                ' sections are numbered from 1.
                iRetVal = ReadINISection(sFileSectionTag & "FolderField" & iCount + 1, sFileName, Data_Field)
                If iRetVal = 1 Then
                    oDDef(iCount).Length = CInt(FetchDataFromArrayString(Data_Field, "FieldLength", iStatus))
                    ' The raw type code is written into type and then replaced by the value that
                    ' checkFieldType maps it to.
                    oDDef(iCount).type = FetchDataFromArrayString(Data_Field, "FieldType", iStatus)
                    checkFieldType(oDDef(iCount).type, sFieldType)
                    oDDef(iCount).type = sFieldType
                    oDDef(iCount).Name = FetchDataFromArrayString(Data_Field, "FieldName", iStatus)
                    AryIndexes(iCount).sIndexValue = FetchDataFromArrayString(Data_Field, "FieldValue", iStatus)
                    oDDef(iCount).Value = AryIndexes(iCount).sIndexValue
                    ' These attribute keys are read only at this nested level and are assigned to
                    ' the fields with VB's implicit conversion from String.
                    oDDef(iCount).Attribute = FetchDataFromArrayString(Data_Field, "FieldAttr", iStatus)
                    oDDef(iCount).UsefulInfoFlag = FetchDataFromArrayString(Data_Field, "FieldInfoFlag", iStatus)
                    oDDef(iCount).UsefulInfoSize = FetchDataFromArrayString(Data_Field, "FieldInfoSize", iStatus)
                    oDDef(iCount).IndexFlag = FetchDataFromArrayString(Data_Field, "FieldFlagType", iStatus)
                    oDDef(iCount).IndexId = 0
                End If
            Next
            iRetVal = becalls.AddDataDefinition(sDataDefName, "", sTmp, oDDef, lDataDefId)
            RsPropDDef = becalls.GetDataDefProp(lDataDefId)
            For iIndex = 0 To UBound(RsPropDDef)
                Index_Hashtable.Add(RsPropDDef(iIndex).Name, RsPropDDef(iIndex).IndexId)
            Next iIndex
            On Error GoTo setindexid
            For iIndex = 0 To UBound(RsPropDDef)
                oDDef(iIndex).IndexId = CInt(Index_Hashtable(oDDef(iIndex).Name))
                ' Unlike the top-level import, AryIndexes here is filled from oDDef after the name
                ' lookup, so the index data lines up with the field order in the file.
                AryIndexes(iIndex).lIndexId = oDDef(iIndex).IndexId
                AryIndexes(iIndex).sClassType = oDDef(iIndex).type
                AryIndexes(iIndex).sIndexName = oDDef(iIndex).Name
                AryIndexes(iIndex).iIndexLength = oDDef(iIndex).Length
                If AryIndexes(iIndex).sClassType = "D" Then
                    AryIndexes(iIndex).sIndexValue = ConvertDateFormat(AryIndexes(iIndex).sIndexValue, "dd/mm/yyyy")
                End If
            Next
setindexid:
            On Error GoTo lImportErr
        End If
        If lNoDocs > 0 Then
            ' Passing the section tag lets document creation read this folder's tagged sections
            ' rather than the top-level ones.
            iRetVal = NGCreateDocument(lNoDocs, lFolderId, sFileName, oDDef, sDataDefName, sFolderName, sTmp, sFileSectionTag)
            If iRetVal <> 1 Then
                sErrDesc = sTmp
                sOutErrDesc = "Error occured in folder =" & sFolderName & " Error=" & sErrDesc
            End If
        Else
            If iNoFields > 0 Then
                'create folder
                iRetVal = becalls.AddFolder(Mid(sFolderName, InStrRev(sFolderName, "/") + 1), sTmp, lFolderId, lFolderIndex, lInFolder, "Y")
                iRetVal = becalls.AssociateDDWithFoldDoc(lFolderId, "F", lDataDefId, sTmp, AryIndexes, "")
            End If

        End If
        ' Deeper levels call this function again with their own tags, and their results are not
        ' checked, so a failure below does not stop the remaining siblings.
        iRetVal = ReadINISection(sFileSectionTag & "SubFolders", sFileName, Data_Field)
        If iRetVal = 1 Then
            Dim sSubFolderSection() As String
            For iCount = 0 To UBound(Data_Field)
                If Trim(Data_Field(iCount)) <> "" Then
                    sSectionTag = Mid(Data_Field(iCount), InStr(1, Data_Field(iCount), "=", CompareMethod.Text) + 1)
                    iRetVal = ReadINISection(sSectionTag & "Export", sFileName, sSubFolderSection)
                    If iRetVal = 1 Then
                        sSubFolderName = FetchDataFromArrayString(sSubFolderSection, "FolderName", iStatus)
                        lNoDocs2 = Val(FetchDataFromArrayString(sSubFolderSection, "NoOfDocuments", iStatus))
                        lNoFld2 = Val(FetchDataFromArrayString(sSubFolderSection, "NoFields", iStatus))
                        sDataDef = FetchDataFromArrayString(sSubFolderSection, "DataDefName", iStatus)
                        ' Nested folders go under this folder's lFolderId. If this folder had
                        ' neither documents nor fields, lFolderId is still 0.
                        iiStat = NGImportFolderSingle(sFolderName & "/" & sSubFolderName, lNoFld2, lNoDocs2, sFileName, sDataDef, lNoFld2, lFolderId, sdir, sSectionTag, sTmp)
                    End If
                End If
            Next iCount
        End If

        ' A result of 1 tells the caller that this level finished without reaching the error
        ' handler.
        NGImportFolderSingle = 1
        Exit Function

' This handler only reports the error and returns 0, which makes NGImportFolder ask whether to
' continue.
lImportErr:
        MsgBox(Err.Description, vbInformation Or vbOKOnly)
        Exit Function

    End Function


End Class
