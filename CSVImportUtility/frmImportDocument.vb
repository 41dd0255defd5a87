' Builds and saves a named import mapping that ties columns of a CSV header file to the fields of
' a document data class and a folder data class, together with import options such as the date
' format, image settings and delete flags. On load the form lists the data classes from becalls.
' When a saved mapping is selected on frmCSVImport, the form reads that mapping's XML back and
' rebuilds both mapping lists; otherwise the user picks a header file, and its column names fill
' the CSV combo boxes. Choosing a data class fetches its fields into a field combo and into
' FolderdataFieldList or DocumentdataFieldList, which cmdOK later searches for each mapped field's
' type and length. Several combos keep a parallel list of ids in AutoCompleteCustomSource, so an
' item's index there gives its id; cmdOK packs every list into comma-joined strings,
' SaveLinkInformationInXML writes them to appPath\ImportDocument\<name>.xml, and the mapping list
' on frmCSVImport is then updated.
Imports Mirario
Imports System.IO
Imports System.Xml

Public Class frmImportDocument
    ''' <summary>
    ''' Fields of the selected folder data class. cmbFolDataClass_SelectedIndexChanged fills this
    ''' array, and cmdOK searches it through getDocOrFolfldType for the type and length of each
    ''' mapped folder field.
    ''' </summary>
    Dim FolderdataFieldList() As Mirario.mdlDataStructure.TagDataDefField
    ''' <summary>
    ''' Document counterpart of FolderdataFieldList. cmbDocDataClass_SelectedIndexChanged fills it,
    ''' and cmdOK reads it for document rows.
    ''' </summary>
    Dim DocumentdataFieldList() As Mirario.mdlDataStructure.TagDataDefField

    Private Sub btnbrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnbrowse.Click
        Try
            ' Clearing FileName first makes the check below see an empty name when the picker is
            ' cancelled, so txtCSVPath keeps its old text.
            OpnFilDlgHDRCSVPath.FileName = ""
            OpnFilDlgHDRCSVPath.Filter = My.Resources.str035
            OpnFilDlgHDRCSVPath.DefaultExt = My.Resources.str036
            ' The FileOk handler runs before ShowDialog returns, so by the time the name is copied
            ' below, the header has already been read into msDocImportCSVFile and the combos
            ' filled.
            OpnFilDlgHDRCSVPath.ShowDialog()
            If (OpnFilDlgHDRCSVPath.FileName <> "") Then
                txtCSVPath.Text = OpnFilDlgHDRCSVPath.FileName
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the chosen header file when the picker's OK is pressed. The form is disabled during
    ''' the read and re-enabled on both the normal path and the error path.
    ''' </summary>
    Private Sub OpnFilDlgHDRCSVPath_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpnFilDlgHDRCSVPath.FileOk
        Try
            Me.Enabled = False
            Dim CSVDocFilePath As String
            CSVDocFilePath = Trim(OpnFilDlgHDRCSVPath.FileName)

            ' msDocImportCSVFile is the shared header array that FillValuesInComboBoxes lists and
            ' cmdOK stores as CSVFieldName. Every later CSV association is a position in this
            ' array.
            msDocImportCSVFile = ReadValuesFromFile(CSVDocFilePath)

            If msDocImportCSVFile Is Nothing = False Then 'if file is empty display the error msg
                ' The Add buttons are only enabled once header columns exist to map against.
                FillValuesInComboBoxes(msDocImportCSVFile)
                btnfolDCAdd.Enabled = True
                btnDocDCAdd.Enabled = True
            Else
                MessageBox.Show(My.Resources.str001, My.Resources.str023, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The OK is cancelled, so the unreadable file is not taken, and the picker is
                ' reopened so another header file can be chosen.
                e.Cancel = True
                OpnFilDlgHDRCSVPath.FileName = ""
                ' The reopened picker is the same dialog, so pressing its OK raises this handler
                ' again for the new file.
                OpnFilDlgHDRCSVPath.ShowDialog()
            End If
            Me.Enabled = True
        Catch ex As Exception
            Me.Enabled = True
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Prepares the combos, loads the data class list and, for a saved mapping, restores every
    ''' setting and mapping row from its XML file.
    ''' </summary>
    Private Sub frmImportDocument_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            cmbFolDataClass.Items.Clear()
            cmbDocDataClass.Items.Clear()
            cmbDateFormat.Items.Clear()

            ' Date formats are kept as text; cmdOK saves SelectedItem and a restore selects the
            ' same text again.
            cmbDateFormat.Items.Add("dd/mm/yyyy")
            cmbDateFormat.Items.Add("mm/dd/yyyy")
            cmbDateFormat.Items.Add("d m yyyy")
            cmbDateFormat.Items.Add("m d yyyy")
            cmbDateFormat.Items.Add("yyyy m d")
            cmbDateFormat.Items.Add("yyyy/mm/dd")
            cmbDateFormat.Items.Add("d-m-yyyy")
            cmbDateFormat.Items.Add("m-d-yyyy")
            cmbDateFormat.Items.Add("yyyy-m-d")
            cmbDateFormat.SelectedIndex = 0

            ' "None" sits at index 0 with id "-1" at index 0 of the id list, so each class at
            ' combo index k has its DataDefId at index k of AutoCompleteCustomSource. The
            ' class-change handlers and cmdOK read ids by SelectedIndex and rely on this pairing.
            cmbFolDataClass.Items.Add("None")
            cmbFolDataClass.AutoCompleteCustomSource.Add("-1")

            cmbDocDataClass.Items.Add("None")
            cmbDocDataClass.AutoCompleteCustomSource.Add("-1")

            ChkBxImageCompression.Checked = False
            ' On a Nothing result the form shows sErrdescription if it is set, or a resource
            ' message otherwise, and then closes.
            dataClassList = becalls.GetDataDefList(0, 500, "Y")

            If dataClassList Is Nothing Then
                If sErrdescription = "" Then
                    MessageBox.Show(My.Resources.str024, My.Resources.str025, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Me.Close()
                    Return
                Else
                    MessageBox.Show(sErrdescription, My.Resources.str025, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Me.Close()
                    Return
                End If
            Else
                Dim i As Int16
                For i = 0 To UBound(dataClassList)
                    cmbFolDataClass.Items.Add(dataClassList(i).Name)
                    cmbFolDataClass.AutoCompleteCustomSource.Add(dataClassList(i).DataDefId)

                    cmbDocDataClass.Items.Add(dataClassList(i).Name)
                    cmbDocDataClass.AutoCompleteCustomSource.Add(dataClassList(i).DataDefId)
                Next
            End If

            ' Setting index 0 raises both class-change handlers with "None", which clear the field
            ' combos and rows; both mapping groups are then disabled.
            cmbFolDataClass.SelectedIndex = 0
            cmbDocDataClass.SelectedIndex = 0
            CmboImageColor.SelectedIndex = 0
            CmboImgSize.SelectedIndex = 0
            GpBxFolMap.Enabled = False
            GpBxDocMap.Enabled = False
            txtmapping.ReadOnly = False

            ' The mapping name comes from the current selection on frmCSVImport; with nothing
            ' selected the name starts empty.
            If Not frmCSVImport.cboMappingList.SelectedItem = Nothing Then

                txtmapping.Text = frmCSVImport.cboMappingList.SelectedItem.ToString()

            Else
                txtmapping.Text = ""
            End If
            ' Any name other than the str033 entry is treated as a saved mapping, so the name is
            ' locked and its file is read back.
            If Not txtmapping.Text = My.Resources.str033 Then
                txtmapping.ReadOnly = True
                Dim linkinfoValues As TagLinkInformation
                ' The path is stored in the shared UploadDocXMLPath before
                ' FetchLinkInformationInXML is called. If the file does not exist, the form keeps
                ' only the defaults set above.
                UploadDocXMLPath = appPath + "/ImportDocument/" & frmCSVImport.cboMappingList.SelectedItem & ".xml"


                If File.Exists(UploadDocXMLPath) Then
                    linkinfoValues = FetchLinkInformationInXML()
                    ' A mapping saved under a different cabinet is not restored; the Else branch
                    ' tells the user and closes the form.
                    If linkinfoValues.CabinetName = glbCabinetName Then
                        msDocImportCSVFile = linkinfoValues.CSVFieldName
                        ' The header combos must be refilled from the saved CSVFieldName first,
                        ' because the three SelectedIndex values below are positions in that list;
                        ' for example, FileNameFrom 2 selects the third column.
                        FillValuesInComboBoxes(msDocImportCSVFile)
                        cmbdocpath.SelectedIndex = linkinfoValues.FileNameFrom
                        cmbFolName.SelectedIndex = linkinfoValues.FolNameFrom
                        cmbDocName.SelectedIndex = linkinfoValues.DocNameFrom

                        ' Selecting a class raises its SelectedIndexChanged handler when the
                        ' selection changes. That handler enables the group and loads the field
                        ' list that cmdOK needs for types and lengths, before the saved rows are
                        ' added.
                        cmbFolDataClass.SelectedItem = linkinfoValues.FolDataClassName
                        cmbDocDataClass.SelectedItem = linkinfoValues.DocDataClassName
                        cmbDateFormat.SelectedItem = linkinfoValues.DateFormat
                        CmboImgSize.SelectedItem = linkinfoValues.ImageSize
                        CmboImageColor.SelectedItem = linkinfoValues.ImageColor

                        ' Boolean.Parse accepts only True or False text. Any other stored value
                        ' throws; the catch logs it, and the remaining restore steps are skipped.
                        ChkBxImageCompression.Checked = Boolean.Parse(linkinfoValues.CompressImage)
                        chkboxdelElectronicFile.Checked = Boolean.Parse(linkinfoValues.DeleteFileAfterImport)
                        ChkFolderExistence.Checked = Boolean.Parse(linkinfoValues.bCheckFoldExistence)
                        chkboxDelImage.Checked = Boolean.Parse(linkinfoValues.DelRawImage)

                        Dim CSVAssocFieldIds() As String
                        Dim DCFieldNames() As String
                        Dim DCFieldIds() As String
                        Dim sFDataValueType() As String
                        Dim i As Short

                        ' The saved lists are parallel comma-joined strings, so entry i of each
                        ' split array describes the same field. For example, CSVDocAssocFieldId
                        ' "3,,0" splits into "3", "" and "0".
                        If Not linkinfoValues.DocDataClassName = "None" Then
                            If Not linkinfoValues.CSVDocAssocFieldId = "" Then
                                CSVAssocFieldIds = linkinfoValues.CSVDocAssocFieldId.Split(",")
                                DCFieldNames = linkinfoValues.DocDCFieldName.Split(",")
                                DCFieldIds = linkinfoValues.DocDCFieldId.Split(",")
                                sFDataValueType = linkinfoValues.DocDCFieldValueType.Split(",")

                                Dim lvItem As ListViewItem
                                For i = 0 To UBound(CSVAssocFieldIds)
                                    ' Empty CSV ids come from mappings saved with all class fields
                                    ' and no columns; they are skipped, so only fields with an
                                    ' associated column become rows.
                                    If CSVAssocFieldIds(i) <> "" Then
                                        lvItem = lvwDocDataFldval.Items.Add(DCFieldNames(i))
                                        lvItem.SubItems(0).Tag = DCFieldIds(i)
                                        ' The id text is converted to an index into the saved
                                        ' header list; for example, "3" shows the fourth column
                                        ' name.
                                        lvItem.SubItems.Add(linkinfoValues.CSVFieldName(CSVAssocFieldIds(i)))
                                        lvItem.SubItems(1).Tag = CSVAssocFieldIds(i)
                                        ' Rows get the same layout as btnfolDCAdd and btnDocDCAdd
                                        ' build: field name tagged with its field id, column name
                                        ' tagged with its position, and the class name.
                                        lvItem.SubItems.Add(cmbDocDataClass.SelectedItem)
                                        lvItem.SubItems(2).Tag = cmbDocDataClass.SelectedItem.ToString
                                        ' The check state comes back from the value-type list,
                                        ' which cmdOK fills from each row's Checked flag.
                                        lvItem.Checked = Boolean.Parse(sFDataValueType(i))
                                    End If
                                Next

                            End If
                        End If

                        btnAddDocDDFeilds.Enabled = True
                        btnAddFoldDDFeilds.Enabled = True

                        CSVAssocFieldIds = Nothing
                        DCFieldNames = Nothing
                        DCFieldIds = Nothing
                        sFDataValueType = Nothing

                        ' The folder pass mirrors the document pass, using the Fol lists and
                        ' lvwFolDataFldval.
                        If Not linkinfoValues.FolDataClassName = "None" Then
                            If Not linkinfoValues.CSVFolAssocFieldId = "" Then
                                CSVAssocFieldIds = linkinfoValues.CSVFolAssocFieldId.Split(",")
                                DCFieldNames = linkinfoValues.FolDCFieldName.Split(",")
                                DCFieldIds = linkinfoValues.FolDCFieldId.Split(",")
                                sFDataValueType = linkinfoValues.FolDCFieldValueType.Split(",")

                                Dim lvItem As ListViewItem
                                For i = 0 To UBound(CSVAssocFieldIds)
                                    If CSVAssocFieldIds(i) <> "" Then
                                        lvItem = lvwFolDataFldval.Items.Add(DCFieldNames(i))
                                        lvItem.SubItems(0).Tag = DCFieldIds(i)
                                        lvItem.SubItems.Add(linkinfoValues.CSVFieldName(CSVAssocFieldIds(i)))
                                        lvItem.SubItems(1).Tag = CSVAssocFieldIds(i)
                                        lvItem.SubItems.Add(cmbFolDataClass.SelectedItem)
                                        lvItem.SubItems(2).Tag = cmbFolDataClass.SelectedItem.ToString
                                        lvItem.Checked = Boolean.Parse(sFDataValueType(i))
                                    End If
                                Next

                            End If
                        End If
                    Else
                        MessageBox.Show("The defined mapping is not valid for selected cabinet. Please define new mapping.", My.Resources.str023, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Close()
                        Exit Sub
                    End If
                End If

            Else
                txtmapping.Clear()
            End If

            ' Add buttons are enabled only when the CSV combos hold header columns to choose from.
            If Not cmbFolCSVValue.Items.Count = 0 Then
                btnfolDCAdd.Enabled = True
            End If
            If Not cmbDocCSVValue.Items.Count = 0 Then
                btnDocDCAdd.Enabled = True
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the same header list into all five CSV combos in the same order, so a column has the
    ''' same index in each. That index is what the Add handlers and cmdOK store. An empty array
    ''' leaves the combos empty, the SelectedIndex = 0 lines throw, and the error is only logged.
    ''' </summary>
    Private Function FillValuesInComboBoxes(ByVal msFieldFromCSVFile() As String) As Integer
        Try
            'Set the CSV values to the respective combo boxes from csv file.
            cmbdocpath.Items.Clear()
            cmbFolName.Items.Clear()
            cmbFolCSVValue.Items.Clear()
            cmbDocName.Items.Clear()
            cmbDocCSVValue.Items.Clear()

            Dim iLoop As Integer
            For iLoop = 0 To UBound(msFieldFromCSVFile)
                cmbdocpath.Items.Add(msFieldFromCSVFile(iLoop))
                cmbFolName.Items.Add(msFieldFromCSVFile(iLoop))
                cmbFolCSVValue.Items.Add(msFieldFromCSVFile(iLoop))
                cmbDocName.Items.Add(msFieldFromCSVFile(iLoop))
                cmbDocCSVValue.Items.Add(msFieldFromCSVFile(iLoop))
            Next

            cmbdocpath.SelectedIndex = 0
            cmbFolName.SelectedIndex = 0
            cmbFolCSVValue.SelectedIndex = 0
            cmbDocName.SelectedIndex = 0
            cmbDocCSVValue.SelectedIndex = 0
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' Linear search of dataClassList for the first class whose Name equals dclName; it returns
    ''' that class's DataDefId.
    ''' </summary>
    Private Function getDatClassID(ByVal dclName As String) As Integer
        Try
            'get the dataclass id corresponding to a dataclass name
            Dim i As Integer
            Dim DataClassId As String = Nothing
            For i = 0 To UBound(dataClassList)
                If dataClassList(i).Name = dclName Then
                    DataClassId = dataClassList(i).DataDefId
                    Exit For
                End If
            Next
            getDatClassID = DataClassId

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Keeps the folder field combo in step with the selected folder data class.
    ''' </summary>
    Private Sub cmbFolDataClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFolDataClass.SelectedIndexChanged
        Try
            'dataClassList is global array
            'get the selected item from the combo box
            Dim dataClassName As String = cmbFolDataClass.SelectedItem.ToString()

            ' "None" drops the field list and any existing rows, so no rows from another class
            ' remain, and it locks the folder mapping group.
            If dataClassName = "None" Then
                cmbFolDataClassFld.Items.Clear()
                lvwFolDataFldval.Items.Clear()
                GpBxFolMap.Enabled = False
                Exit Sub
            End If

            GpBxFolMap.Enabled = True
            ' The DataDefId is read from the id list at the same index as the selected name,
            ' following the pairing set up on load.
            Dim sdataClassId As String = cmbFolDataClass.AutoCompleteCustomSource.Item(cmbFolDataClass.SelectedIndex)

            'get the dataclass properties of the selected dataclass from de
            FolderdataFieldList = becalls.GetDataDefProp(sdataClassId)
            'display the list of property names in the combobox cmbFolDataClassFld
            'first clear the items in the combo box
            cmbFolDataClassFld.Items.Clear()
            cmbFolDataClassFld.AutoCompleteCustomSource.Clear()
            Dim g As Integer
            For g = 0 To UBound(FolderdataFieldList)
                cmbFolDataClassFld.Items.Add(FolderdataFieldList(g).Name)
                ' The field combo's id list likewise holds each field's IndexId at the name's
                ' index; btnfolDCAdd copies that id into the row tag.
                cmbFolDataClassFld.AutoCompleteCustomSource.Add(FolderdataFieldList(g).IndexId)
            Next

            'select the first item of the combo box
            cmbFolDataClassFld.SelectedIndex = 0
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the entry whose IndexId equals Indexid after CDbl conversion, returns its Length, and
    ''' passes its type back through IndexType. For example, Indexid "12" matches IndexId 12. With
    ''' no match, the result is 0 and IndexType stays as the caller set it, which cmdOK sets to "".
    ''' </summary>
    Private Function getDocOrFolfldType(ByVal DataFieldList() As Mirario.mdlDataStructure.TagDataDefField, ByVal Indexid As String, ByRef IndexType As String) As Integer
        Try
            Dim Ifldlength As Integer
            Dim g As Integer
            For g = 0 To UBound(DataFieldList)
                If DataFieldList(g).IndexId = CDbl(Indexid) Then
                    IndexType = DataFieldList(g).type
                    Ifldlength = DataFieldList(g).Length
                    Exit For
                End If
            Next
            getDocOrFolfldType = Ifldlength
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Document counterpart of the folder class handler; it fills DocumentdataFieldList and the
    ''' document field combo.
    ''' </summary>
    Private Sub cmbDocDataClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDocDataClass.SelectedIndexChanged
        Try
            'dataClassList is global array
            'get the selected item from the combo box
            Dim dataClassName As String = cmbDocDataClass.SelectedItem.ToString()

            If dataClassName = "None" Then
                cmbDocDataClassFld.Items.Clear()
                lvwDocDataFldval.Items.Clear()
                GpBxDocMap.Enabled = False
                Exit Sub
            End If

            GpBxDocMap.Enabled = True
            Dim sdataClassId As String = cmbDocDataClass.AutoCompleteCustomSource.Item(cmbDocDataClass.SelectedIndex)

            'get the dataclass properties of the selected dataclass from de
            DocumentdataFieldList = becalls.GetDataDefProp(sdataClassId)
            'display the list of property names in the combobox cmbDocDataClassFld
            'first clear the items in the combo box
            cmbDocDataClassFld.Items.Clear()
            cmbDocDataClassFld.AutoCompleteCustomSource.Clear()
            Dim g As Integer
            For g = 0 To UBound(DocumentdataFieldList)
                cmbDocDataClassFld.Items.Add(DocumentdataFieldList(g).Name)
                cmbDocDataClassFld.AutoCompleteCustomSource.Add(DocumentdataFieldList(g).IndexId)
            Next

            'select the first item of the combo box
            cmbDocDataClassFld.SelectedIndex = 0
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Adds one folder mapping row from the three current selections, unless the field already has
    ''' a row.
    ''' </summary>
    Private Sub btnfolDCAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnfolDCAdd.Click

        Try
            If Not IsFolDataFieldInList(cmbFolDataClassFld.SelectedItem.ToString) Then
                Dim iCount As Short

                ' If any row belongs to a class other than the one now selected, the user is
                ' prompted. OK clears the list and Cancel keeps it; in both cases nothing is added
                ' on this click, so Add must be pressed again after clearing.
                For iCount = 0 To lvwFolDataFldval.Items.Count - 1
                    If Not lvwFolDataFldval.Items.Item(iCount).SubItems(2).Text = cmbFolDataClass.SelectedItem.ToString Then

                        Dim result As DialogResult

                        result = MessageBox.Show("Do you want to clear the listview and associate another dataclass to the folder?", "Associate Dataclass to folder", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                        If result = DialogResult.OK Then
                            lvwFolDataFldval.Items.Clear()
                            Exit Sub
                        Else
                            Exit Sub
                        End If
                    End If
                Next

                Dim lvItem As ListViewItem
                lvItem = lvwFolDataFldval.Items.Add(cmbFolDataClassFld.SelectedItem.ToString)
                ' Row layout: column 0 shows the field name tagged with its IndexId, column 1 the
                ' CSV column tagged with its header position, and column 2 the class name tagged
                ' with the class combo index. cmdOK reads the tags of columns 0 and 1 and the
                ' row's Checked flag.
                lvItem.SubItems(0).Tag = cmbFolDataClassFld.AutoCompleteCustomSource.Item(cmbFolDataClassFld.SelectedIndex)
                lvItem.SubItems.Add(cmbFolCSVValue.SelectedItem.ToString)
                lvItem.SubItems(1).Tag = cmbFolCSVValue.SelectedIndex
                lvItem.SubItems.Add(cmbFolDataClass.SelectedItem.ToString)
                lvItem.SubItems(2).Tag = cmbFolDataClass.SelectedIndex

            Else
                MessageBox.Show(My.Resources.str026, My.Resources.str025, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Matches on the row's display text, the field name, so a field whose name equals an existing
    ''' row's name is refused. The loop scans every row even after a match.
    ''' </summary>
    Private Function IsFolDataFieldInList(ByVal SelectedFld As String) As Boolean
        Dim booflg As Boolean
        Try

            Dim i As Integer
            For i = 0 To lvwFolDataFldval.Items.Count - 1
                If lvwFolDataFldval.Items(i).Text = SelectedFld Then
                    booflg = True
                End If
            Next
            IsFolDataFieldInList = booflg
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' Document counterpart of IsFolDataFieldInList, also matching on the displayed field name.
    ''' </summary>
    Private Function IsDocDataFieldInList(ByVal SelectedFld As String) As Boolean
        Dim booflg As Boolean
        Try

            Dim i As Integer
            For i = 0 To lvwDocDataFldval.Items.Count - 1
                If lvwDocDataFldval.Items(i).Text = SelectedFld Then
                    booflg = True
                End If
            Next
            IsDocDataFieldInList = booflg
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Function
    Private Sub lvwFolDataFldval_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwFolDataFldval.Enter
        Try
            ' Remove is enabled once the list has had focus while holding rows.
            If Not lvwFolDataFldval.Items.Count = 0 Then
                btnfolDCRemove.Enabled = True
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the first selected row and returns focus to the field combo. With no row selected,
    ''' SelectedItems.Item(0) throws and the error is only logged.
    ''' </summary>
    Private Sub btnfolDCRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnfolDCRemove.Click
        Try
            lvwFolDataFldval.SelectedItems.Item(0).Remove()

            Me.ActiveControl = cmbFolDataClassFld
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    Private Sub btnDocDCAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocDCAdd.Click

        Try
            ' Mirrors btnfolDCAdd for the document list, including the class-mismatch prompt that
            ' adds nothing on that click.
            If Not IsDocDataFieldInList(cmbDocDataClassFld.SelectedItem.ToString) Then
                Dim iCount As Short

                For iCount = 0 To lvwDocDataFldval.Items.Count - 1
                    If Not lvwDocDataFldval.Items.Item(iCount).SubItems(2).Text = cmbDocDataClass.SelectedItem.ToString Then

                        Dim result As DialogResult

                        result = MessageBox.Show("Do you want to clear the listview and associate another dataclass to the document?", "Associate Dataclass to document", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                        If result = DialogResult.OK Then
                            lvwDocDataFldval.Items.Clear()
                            Exit Sub
                        Else
                            Exit Sub
                        End If
                    End If
                Next
                Dim lvItem As ListViewItem
                lvItem = lvwDocDataFldval.Items.Add(cmbDocDataClassFld.SelectedItem.ToString)
                lvItem.SubItems(0).Tag = cmbDocDataClassFld.AutoCompleteCustomSource.Item(cmbDocDataClassFld.SelectedIndex)
                lvItem.SubItems.Add(cmbDocCSVValue.SelectedItem.ToString)
                lvItem.SubItems(1).Tag = cmbDocCSVValue.SelectedIndex
                lvItem.SubItems.Add(cmbDocDataClass.SelectedItem.ToString)
                lvItem.SubItems(2).Tag = cmbDocDataClass.SelectedIndex
            Else
                MessageBox.Show(My.Resources.str026, My.Resources.str025, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    Private Sub BtnDocRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDocRemove.Click
        Try
            ' Removes the first selected document row by its index; with no selection the lookup
            ' throws and the error is logged.
            lvwDocDataFldval.Items.RemoveAt(lvwDocDataFldval.SelectedItems.Item(0).Index)
            Me.ActiveControl = cmbDocDataClassFld
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub
    Private Sub lvwDocDataFldval_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwDocDataFldval.Enter
        Try
            If Not lvwDocDataFldval.Items.Count = 0 Then
                BtnDocRemove.Enabled = True
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Gathers the form state into a TagLinkInformation, saves it through SaveLinkInformationInXML,
    ''' and updates the mapping list on frmCSVImport according to the result code.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim DocDataClassName As String
        Dim FolDataClassName As String
        Dim iDocDataClassId As Integer
        Dim DocDCFieldsList() As Mirario.mdlDataStructure.TagDataDefField
        Dim IfolDataClassId As Integer
        Dim folDCFieldsList() As Mirario.mdlDataStructure.TagDataDefField

        Dim i As Int16
        Dim linkinfoValues As TagLinkInformation
        Dim sDocErrDescription As String
        Dim resS As Short
        Dim sFolErrDescription As String
        Dim DocDCFldId As String = ""
        Dim DocCSVFldId As String = ""
        Dim DocDCFldLength As String = ""
        Dim DocDCFldType As String = ""
        Dim DocDCFldName As String = ""
        Dim DocDCDatatype As String = ""
        Dim FolDCFldId As String = ""
        Dim FolCSVFldId As String = ""
        Dim FolDCFldLength As String = ""
        Dim FolDCFldType As String = ""
        Dim FolDCFldName As String = ""
        Dim FolDCDatatype As String = ""
        Dim iFieldLength As Integer
        Dim sFolFieldType As String
        Dim sDocFieldType As String
        Try
            Me.Cursor = Cursors.WaitCursor
            ' An empty mapping name stops the save before anything is gathered.
            If txtmapping.Text = "" Then
                MessageBox.Show("Please specify the name of mapping.", "Import Document", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            linkinfoValues.MappingName = txtmapping.Text
            linkinfoValues.CabinetName = glbCabinetName

            linkinfoValues.DocDataClassName = cmbDocDataClass.SelectedItem
            ' For "None" this id is "-1", taken from the id list built on load.
            linkinfoValues.DocDataClassId = cmbDocDataClass.AutoCompleteCustomSource.Item(cmbDocDataClass.SelectedIndex)

            linkinfoValues.FolDataClassName = cmbFolDataClass.SelectedItem
            linkinfoValues.FolDataClassId = cmbFolDataClass.AutoCompleteCustomSource.Item(cmbFolDataClass.SelectedIndex)
            linkinfoValues.CSVFieldName = msDocImportCSVFile
            ' A disabled group means the class is "None"; in that case only the CSV id, field id
            ' and field name lists are set empty.
            If GpBxDocMap.Enabled Then

                ' With rows present, each row adds one entry to six comma-joined lists in row
                ' order. For example, field ids 4 and 9 give "4,9,", which Substring up to the
                ' last comma trims to "4,9".
                If (Not Me.lvwDocDataFldval.Items.Count = 0) Then
                    For i = 0 To lvwDocDataFldval.Items.Count - 1
                        sDocFieldType = ""
                        iFieldLength = 0
                        DocDCFldId += lvwDocDataFldval.Items.Item(i).SubItems(0).Tag.ToString() + ","
                        ' Type and length are looked up by the row's field id in
                        ' DocumentdataFieldList, the fields of the class selected in the combo.
                        iFieldLength = getDocOrFolfldType(DocumentdataFieldList, lvwDocDataFldval.Items.Item(i).SubItems(0).Tag.ToString(), sDocFieldType)
                        DocDCFldType += sDocFieldType & ","
                        DocDCFldLength += iFieldLength.ToString() + ","
                        DocCSVFldId += lvwDocDataFldval.Items.Item(i).SubItems(1).Tag.ToString() + ","
                        DocDCFldName += lvwDocDataFldval.Items.Item(i).SubItems(0).Text + ","
                        ' The Checked flag is saved as True or False text, and the load restores
                        ' it into each row.
                        DocDCDatatype += lvwDocDataFldval.Items.Item(i).Checked.ToString() + ","

                    Next
                    linkinfoValues.CSVDocAssocFieldId = DocCSVFldId.Substring(0, DocCSVFldId.LastIndexOf(","))
                    linkinfoValues.DocDCFieldId = DocDCFldId.Substring(0, DocDCFldId.LastIndexOf(","))
                    linkinfoValues.DocDCFieldName = DocDCFldName.Substring(0, DocDCFldName.LastIndexOf(","))
                    linkinfoValues.DocDCFieldLength = DocDCFldLength.Substring(0, DocDCFldLength.LastIndexOf(","))
                    linkinfoValues.DocDCFieldType = DocDCFldType.Substring(0, DocDCFldType.LastIndexOf(","))
                    linkinfoValues.DocDCFieldValueType = DocDCDatatype.Substring(0, DocDCDatatype.LastIndexOf(","))

                Else
                    ' With the group enabled but no rows, every field of the class is saved
                    ' without a CSV column. The class id is looked up by name, its fields are
                    ' fetched, and each CSV id is empty; for example, three fields give ",,,",
                    ' trimmed to ",,", which the load then skips.
                    DocDataClassName = cmbDocDataClass.SelectedItem

                    becalls.GetDataDefIDForName(DocDataClassName, iDocDataClassId, sDocErrDescription)

                    DocDCFieldsList = becalls.GetDataDefProp(iDocDataClassId)

                    For i = 0 To UBound(DocDCFieldsList)
                        DocDCFldId += DocDCFieldsList(i).IndexId & ","
                        ' In this branch the type comes from iIndextype and the value type from
                        ' each field's Value, rather than from the rows.
                        DocDCFldType += DocDCFieldsList(i).iIndextype & ","
                        DocDCFldLength += DocDCFieldsList(i).Length & ","
                        DocCSVFldId += "" + ","
                        DocDCFldName += DocDCFieldsList(i).Name & ","
                        DocDCDatatype += DocDCFieldsList(i).Value & ","
                    Next
                    linkinfoValues.CSVDocAssocFieldId = DocCSVFldId.Substring(0, DocCSVFldId.LastIndexOf(","))
                    linkinfoValues.DocDCFieldId = DocDCFldId.Substring(0, DocDCFldId.LastIndexOf(","))
                    linkinfoValues.DocDCFieldName = DocDCFldName.Substring(0, DocDCFldName.LastIndexOf(","))
                    linkinfoValues.DocDCFieldLength = DocDCFldLength.Substring(0, DocDCFldLength.LastIndexOf(","))
                    linkinfoValues.DocDCFieldType = DocDCFldType.Substring(0, DocDCFldType.LastIndexOf(","))
                    linkinfoValues.DocDCFieldValueType = DocDCDatatype.Substring(0, DocDCDatatype.LastIndexOf(","))

                End If
            Else

                linkinfoValues.CSVDocAssocFieldId = ""
                linkinfoValues.DocDCFieldId = ""
                linkinfoValues.DocDCFieldName = ""
            End If

            DocDCFldId = ""
            DocCSVFldId = ""
            DocDCFldName = ""
            DocDCFldLength = ""
            DocDCFldType = ""
            DocDCDatatype = ""
            ' Folder counterpart of the document block above, reading lvwFolDataFldval and
            ' FolderdataFieldList.
            If GpBxFolMap.Enabled Then
                If (Not Me.lvwFolDataFldval.Items.Count = 0) Then
                    For i = 0 To lvwFolDataFldval.Items.Count - 1
                        sFolFieldType = ""
                        iFieldLength = 0
                        FolDCFldId += lvwFolDataFldval.Items.Item(i).SubItems(0).Tag.ToString() + ","
                        iFieldLength = getDocOrFolfldType(FolderdataFieldList, lvwFolDataFldval.Items.Item(i).SubItems(0).Tag.ToString(), sFolFieldType)
                        FolDCFldType += sFolFieldType & ","
                        FolDCFldLength += iFieldLength.ToString() + ","
                        FolCSVFldId += lvwFolDataFldval.Items.Item(i).SubItems(1).Tag.ToString() + ","
                        FolDCFldName += lvwFolDataFldval.Items.Item(i).SubItems(0).Text + ","
                        FolDCDatatype += lvwFolDataFldval.Items.Item(i).Checked.ToString + ","
                    Next
                    linkinfoValues.FolDCFieldName = FolDCFldName.Substring(0, FolDCFldName.LastIndexOf(","))
                    linkinfoValues.CSVFolAssocFieldId = FolCSVFldId.Substring(0, FolCSVFldId.LastIndexOf(","))
                    linkinfoValues.FolDCFieldId = FolDCFldId.Substring(0, FolDCFldId.LastIndexOf(","))
                    linkinfoValues.FolDCFieldLength = FolDCFldLength.Substring(0, FolDCFldLength.LastIndexOf(","))
                    linkinfoValues.FolDCFieldType = FolDCFldType.Substring(0, FolDCFldType.LastIndexOf(","))
                    linkinfoValues.FolDCFieldValueType = FolDCDatatype.Substring(0, FolDCDatatype.LastIndexOf(","))

                Else
                    FolDataClassName = cmbFolDataClass.SelectedItem
                    becalls.GetDataDefIDForName(FolDataClassName, IfolDataClassId, sFolErrDescription)

                    folDCFieldsList = becalls.GetDataDefProp(IfolDataClassId)

                    For i = 0 To UBound(folDCFieldsList)
                        FolDCFldId += folDCFieldsList(i).IndexId & ","
                        FolDCFldType += folDCFieldsList(i).iIndextype & ","
                        FolDCFldLength += folDCFieldsList(i).Length & ","
                        FolCSVFldId += "" + ","
                        FolDCFldName += folDCFieldsList(i).Name & ","
                        FolDCDatatype += folDCFieldsList(i).Value & ","
                    Next
                    linkinfoValues.FolDCFieldName = FolDCFldName.Substring(0, FolDCFldName.LastIndexOf(","))
                    linkinfoValues.CSVFolAssocFieldId = FolCSVFldId.Substring(0, FolCSVFldId.LastIndexOf(","))
                    linkinfoValues.FolDCFieldId = FolDCFldId.Substring(0, FolDCFldId.LastIndexOf(","))
                    linkinfoValues.FolDCFieldLength = FolDCFldLength.Substring(0, FolDCFldLength.LastIndexOf(","))
                    linkinfoValues.FolDCFieldType = FolDCFldType.Substring(0, FolDCFldType.LastIndexOf(","))
                    linkinfoValues.FolDCFieldValueType = FolDCDatatype.Substring(0, FolDCDatatype.LastIndexOf(","))

                End If
            Else

                linkinfoValues.CSVFolAssocFieldId = ""
                linkinfoValues.FolDCFieldId = ""
                linkinfoValues.FolDCFieldName = ""
            End If
            ' Options are saved as text or flags. The three name sources below are indexes into
            ' the header list, which is why the load refills the combos before restoring them.
            linkinfoValues.DateFormat = cmbDateFormat.SelectedItem
            linkinfoValues.DeleteFileAfterImport = chkboxdelElectronicFile.Checked
            linkinfoValues.bCheckFoldExistence = ChkFolderExistence.Checked
            linkinfoValues.ImportOrAssociate = True
            linkinfoValues.FileNameFrom = cmbdocpath.SelectedIndex
            linkinfoValues.DocNameFrom = cmbDocName.SelectedIndex
            linkinfoValues.FolNameFrom = cmbFolName.SelectedIndex

            linkinfoValues.ImageSize = CmboImgSize.SelectedItem
            linkinfoValues.ImageColor = CmboImageColor.SelectedItem
            linkinfoValues.DelRawImage = chkboxDelImage.Checked
            linkinfoValues.CompressImage = ChkBxImageCompression.Checked.ToString

            ' Result codes: 1 for a new file, 13 or 11 for a confirmed overwrite, 0 when declined,
            ' and -1 on error.
            resS = SaveLinkInformationInXML(linkinfoValues)
            ' Declined (0) or failed (-1): nothing was saved, so the dialog stays open.
            If resS = 0 Or resS = -1 Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            ' Only a fresh write updates the list. When the selection is the str033 entry, that
            ' entry is removed and re-added after the new name so it stays last; for example, [A,
            ' str033] becomes [A, name, str033]. Codes 13 and 11 skip this step and just close.
            If resS = 1 Then
                If frmCSVImport.cboMappingList.SelectedItem.ToString = My.Resources.str033 Then
                    frmCSVImport.cboMappingList.Items.Remove(My.Resources.str033)
                    frmCSVImport.cboMappingList.Items.Add(linkinfoValues.MappingName)
                    frmCSVImport.cboMappingList.Items.Add(My.Resources.str033)
                End If
                frmCSVImport.cboMappingList.SelectedItem = linkinfoValues.MappingName
            End If
            Me.Cursor = Cursors.Default
            Me.Close()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
        ' Also reached after the catch, so the cursor is reset on the error path as well.
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Writes the mapping to appPath\ImportDocument\&lt;mapping name&gt;.xml. Returns 1 when a file
    ''' is written under a new name and -1 on error. When the file already existed it returns 13
    ''' (new mapping) or 11 (existing mapping) once the overwrite is confirmed and the file
    ''' written, and 0 when it is declined and nothing is written.
    ''' </summary>
    Private Function SaveLinkInformationInXML(ByVal linkinfoValues As TagLinkInformation) As Short
        ' resS stays 0 unless an overwrite is confirmed, and it becomes 1 after a write that was
        ' not an overwrite.
        Dim resS As Short
        Dim xmlWriter As XmlTextWriter
        Dim i As Short

        Try

            Dim CSVFieldsStr As String
            'Create the directory
            Directory.CreateDirectory(appPath & "\ImportDocument")

            UploadDocXMLPath = appPath & "\ImportDocument\" + linkinfoValues.MappingName + ".xml"
            If File.Exists(UploadDocXMLPath) Then
                ' The literal "New Mapping..." picks the code: a match gives 13, and any other
                ' selection gives 11.
                If frmCSVImport.cboMappingList.SelectedItem = "New Mapping..." Then
                    If MessageBox.Show("A mapping by this name already exists. Do you want to overwrite ?", My.Resources.str010, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        resS = 13
                        ' Both confirmed branches disable frmCSVImport.cmdDone and clear
                        ' glbMapping before the file is rewritten.
                        frmCSVImport.cmdDone.Enabled = False
                        glbMapping = ""
                    Else
                        SaveLinkInformationInXML = 0
                        Exit Function
                    End If
                Else
                    If MessageBox.Show(My.Resources.str032, "Import Document", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        frmCSVImport.cmdDone.Enabled = False
                        glbMapping = ""
                        resS = 11
                    Else
                        SaveLinkInformationInXML = 0
                        Exit Function
                    End If
                End If
            End If


            ' With a Nothing encoding, XmlTextWriter writes UTF-8 and omits the encoding
            ' attribute; an existing file at the path is replaced.
            xmlWriter = New XmlTextWriter(UploadDocXMLPath, Nothing)
            xmlWriter.WriteStartDocument()
            ' One root element holds one child per setting, and the comma-joined lists are stored
            ' as plain element text.
            xmlWriter.WriteStartElement("LinkInformation")
            xmlWriter.WriteElementString("CabinetName", linkinfoValues.CabinetName)
            xmlWriter.WriteElementString("DocumentDataClassName", linkinfoValues.DocDataClassName)
            xmlWriter.WriteElementString("DocumentDataClassId", linkinfoValues.DocDataClassId)
            xmlWriter.WriteElementString("FolderDataClassName", linkinfoValues.FolDataClassName)
            xmlWriter.WriteElementString("FolderDataClassId", linkinfoValues.FolDataClassId)
            xmlWriter.WriteElementString("CSVDocAssocFieldId", linkinfoValues.CSVDocAssocFieldId)
            xmlWriter.WriteElementString("DocDataClassFieldId", linkinfoValues.DocDCFieldId)
            xmlWriter.WriteElementString("DocDataClassFieldName", linkinfoValues.DocDCFieldName)
            xmlWriter.WriteElementString("DocDataClassFieldType", linkinfoValues.DocDCFieldType)
            xmlWriter.WriteElementString("DocDataClassFieldValueType", linkinfoValues.DocDCFieldValueType)
            xmlWriter.WriteElementString("DocDataClassFieldLength", linkinfoValues.DocDCFieldLength)
            xmlWriter.WriteElementString("CSVFolAssocFieldId", linkinfoValues.CSVFolAssocFieldId)
            xmlWriter.WriteElementString("FolDataClassFieldId", linkinfoValues.FolDCFieldId)
            xmlWriter.WriteElementString("FolDataClassFieldName", linkinfoValues.FolDCFieldName)
            xmlWriter.WriteElementString("FolDataClassFieldType", linkinfoValues.FolDCFieldType)
            xmlWriter.WriteElementString("FolDataClassFieldValueType", linkinfoValues.FolDCFieldValueType)
            xmlWriter.WriteElementString("FolDataClassFieldLength", linkinfoValues.FolDCFieldLength)
            xmlWriter.WriteElementString("DateFormat", linkinfoValues.DateFormat)
            xmlWriter.WriteElementString("CheckFolderExistence", linkinfoValues.bCheckFoldExistence)
            xmlWriter.WriteElementString("DeleteFileAfterImport", linkinfoValues.DeleteFileAfterImport)
            xmlWriter.WriteElementString("DocNameFrom", linkinfoValues.DocNameFrom)
            xmlWriter.WriteElementString("FileNameFrom", linkinfoValues.FileNameFrom)
            xmlWriter.WriteElementString("FolderNameFrom", linkinfoValues.FolNameFrom)
            xmlWriter.WriteElementString("ImageSize", linkinfoValues.ImageSize)
            xmlWriter.WriteElementString("ImageColor", linkinfoValues.ImageColor)
            xmlWriter.WriteElementString("DeleteRawImage", linkinfoValues.DelRawImage)
            xmlWriter.WriteElementString("CompressImage", linkinfoValues.CompressImage)
            ' CSVFieldsStr starts as Nothing, which VB string concatenation treats as empty. For
            ' example, headers Path and Name give "Path,Name,", and the next line trims it to
            ' "Path,Name". If no header is loaded, CSVFieldName is Nothing, UBound throws, and the
            ' catch returns -1.
            For i = 0 To UBound(linkinfoValues.CSVFieldName)
                CSVFieldsStr = CSVFieldsStr + linkinfoValues.CSVFieldName(i) + ","
            Next
            CSVFieldsStr = CSVFieldsStr.Substring(0, CSVFieldsStr.LastIndexOf(","))
            xmlWriter.WriteElementString("CSVFieldName", CSVFieldsStr)
            ' WriteEndDocument closes the still-open root element before the flush and close.
            xmlWriter.WriteEndDocument()
            xmlWriter.Flush()
            xmlWriter.Close()

            ' Comparison binds tighter than Not, so this reads as neither 13 nor 11; a write that
            ' was not an overwrite returns 1.
            If Not resS = 13 And Not resS = 11 Then
                resS = 1
            End If
            SaveLinkInformationInXML = resS
        Catch ex As Exception
            ' The writer is closed on error so the file handle is released before returning -1.
            If xmlWriter IsNot Nothing Then
                xmlWriter.Close()
            End If
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            resS = -1
            SaveLinkInformationInXML = resS
            Exit Function
        End Try
    End Function

    Private Sub lvwFolDataFldval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwFolDataFldval.SelectedIndexChanged

    End Sub

    Private Sub GpBxDocMap_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GpBxDocMap.Enter

    End Sub
End Class
