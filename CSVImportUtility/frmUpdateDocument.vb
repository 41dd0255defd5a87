' Builds a mapping that tells the import how to find existing documents or folders from CSV rows
' and which data class fields to fill from CSV columns, and saves it as XML. Picking a CSV file
' fills the column combos with its field names, kept in msUpdateDocCSVFile. Choosing data classes
' loads their fields into srchdataFieldList and assocdataFieldList. The Add buttons pair a field
' with a CSV column as list view rows, holding the field ID and column index in item tags. On
' load, an existing XML file for the mapping selected on frmCSVImport is read back into the same
' controls. On OK the rows are joined into comma lists, each field's type and length is looked up
' in the cached field lists, and everything is written under appPath\UpdateDocument.
Imports System.IO
Imports System.Xml
Imports Mirario.mdlGlobal
Imports Mirario.mdlDataStructure
Imports CSVImportUtility.DataStructureModule
Public Class frmUpdateDocument

    ''' <summary>
    ''' Fields of the class chosen in cmbSrchDataClass, reloaded on every selection change.
    ''' cmdOK_Click looks up each search row's type and length here, so it must describe the same
    ''' class as the rows in lvwSrchDataFldValue.
    ''' </summary>
    Dim srchdataFieldList() As TagDataDefField
    ''' <summary>
    ''' Fields of the class chosen in cmbAssDataClass. Choosing "None" does not reload it, so it
    ''' keeps the last real class's fields.
    ''' </summary>
    Dim assocdataFieldList() As TagDataDefField

    ''' <summary>
    ''' The CSV file is read in OpnFilDlgHDRCSVPath_FileOk, which runs before ShowDialog returns. By
    ''' the time the name is copied to the text box, the combos are already filled.
    ''' </summary>
    Private Sub BtnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowse.Click
        Try
            ' Clearing the name stops the dialog from opening on the previously chosen file.
            OpnFilDlgHDRCSVPath.FileName = ""
            OpnFilDlgHDRCSVPath.Filter = My.Resources.str035
            OpnFilDlgHDRCSVPath.DefaultExt = My.Resources.str036
            OpnFilDlgHDRCSVPath.ShowDialog()
            If OpnFilDlgHDRCSVPath.FileName <> "" Then
                txtCSVFilePath.Text = OpnFilDlgHDRCSVPath.FileName
            End If

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Reading the file here rather than after ShowDialog lets an unreadable file be refused while
    ''' the dialog is still open. The form is disabled during the read and re-enabled on every path,
    ''' including an exception, which is swallowed without logging.
    ''' </summary>
    Private Sub OpnFilDlgHDRCSVPath_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpnFilDlgHDRCSVPath.FileOk
        Try
            Me.Enabled = False
            Dim FilePath As String = Trim(OpnFilDlgHDRCSVPath.FileName)
            ' The array returned here is kept as the current CSV header. Later it fills the
            ' combos, and cmdOK_Click saves it as CSVFieldName.
            msUpdateDocCSVFile = ReadValuesFromFile(FilePath)

            If Not msUpdateDocCSVFile Is Nothing Then
                FillValuesInComboBoxes(msUpdateDocCSVFile)
                BtnAssAdd.Enabled = True
            Else
                MessageBox.Show(My.Resources.str001, My.Resources.str023, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' The OK is cancelled, so the unreadable file is not taken.
                e.Cancel = True
                OpnFilDlgHDRCSVPath.FileName = ""
                ' The dialog reopens from inside this handler with an empty name. Its own FileOk
                ' runs this same handler for the new pick.
                OpnFilDlgHDRCSVPath.ShowDialog()
            End If
            Me.Enabled = True
        Catch ex As Exception
            Me.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' Fills three combos with the CSV field names in the same order, so a SelectedIndex in
    ''' cmbAssCSVFld or CmbCSVFld is the column index into the array. cboObjectName has "None" at
    ''' index 0, so its index is the column index plus one. For fields {"Name","Date","Amount"},
    ''' "Date" is index 1 in CmbCSVFld and index 2 in cboObjectName. No value is assigned to the
    ''' function, so it returns 0, and both callers ignore it. With an empty array, SelectedIndex =
    ''' 0 on the empty combos throws, and the exception is logged.
    ''' </summary>
    Private Function FillValuesInComboBoxes(ByVal msFieldFromCSVFile() As String) As Integer
        Dim iLoop As Integer
        Try

            cmbAssCSVFld.Items.Clear()
            CmbCSVFld.Items.Clear()
            cboObjectName.Items.Clear()
            ' Index 0 of cboObjectName means no object name, and cmdOK_Click saves that index as
            ' AssocObjectName.
            cboObjectName.Items.Add("None")
            For iLoop = 0 To UBound(msFieldFromCSVFile)
                cmbAssCSVFld.Items.Add(msFieldFromCSVFile(iLoop))
                CmbCSVFld.Items.Add(msFieldFromCSVFile(iLoop))
                cboObjectName.Items.Add(msFieldFromCSVFile(iLoop))
            Next
            cboObjectName.SelectedIndex = 0
            cmbAssCSVFld.SelectedIndex = 0
            CmbCSVFld.SelectedIndex = 0
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try


    End Function


    ''' <summary>
    ''' Fills the date formats and both class combos first, because restoring a saved mapping
    ''' selects entries by name and must find them. Selecting a class raises the combo's
    ''' SelectedIndexChanged handler, which reloads fields and clears that combo's list view. For
    ''' that reason each class is selected before its saved rows are added.
    ''' </summary>
    Private Sub frmUpdateDocument_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


            BtnRemove.Enabled = False
            cmbDateFormat.Items.Clear()
            ' These strings are saved verbatim as DateFormat and restored through SelectedItem.
            ' Changing their text would stop existing mapping files from restoring the format.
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


            ChkIncludeSubFolders.Checked = True

            ' Nothing means no class list came back. An empty sErrdescription is treated as "no
            ' classes" and shows str024; otherwise the stored error text is shown. Either way the
            ' form closes before any control is filled.
            dataClassList = becalls.GetDataDefList(0, 500, "Y")
            If dataClassList Is Nothing Then
                If Mirario.mdlGlobal.sErrdescription = "" Then
                    MessageBox.Show(My.Resources.str024, My.Resources.str025, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Close()
                    Exit Sub
                Else
                    MessageBox.Show(Mirario.mdlGlobal.sErrdescription, My.Resources.str025, MessageBoxButtons.OK)
                    Me.Close()
                    Exit Sub
                End If
            End If

            Dim iLoop As Int16
            cmbAssDataClass.AutoCompleteCustomSource.Clear()
            cmbSrchDataClass.AutoCompleteCustomSource.Clear()
            ' The association list starts with "None" (ID "-1") before the classes.
            cmbAssDataClass.Items.Add("None")
            cmbAssDataClass.AutoCompleteCustomSource.Add("-1")
            For iLoop = 0 To UBound(dataClassList)
                cmbAssDataClass.Items.Add(dataClassList(iLoop).Name)
                cmbAssDataClass.AutoCompleteCustomSource.Add(dataClassList(iLoop).DataDefId)
                cmbSrchDataClass.Items.Add(dataClassList(iLoop).Name)
                cmbSrchDataClass.AutoCompleteCustomSource.Add(dataClassList(iLoop).DataDefId)
            Next iLoop
            ' Index 1 is the first real class, so association starts enabled. Both assignments
            ' raise the SelectedIndexChanged handlers, which load the field lists.
            cmbAssDataClass.SelectedIndex = 1
            cmbSrchDataClass.SelectedIndex = 0
            RbtnUpdateDoc.Checked = True
            RbtnName.Checked = True
            txtUpdateMap.ReadOnly = False


            ' The selected mapping is read from the frmCSVImport default instance. Its name
            ' becomes the file name below.
            If Not frmCSVImport.cboMappingList.SelectedItem = Nothing Then
                txtUpdateMap.Text = frmCSVImport.cboMappingList.SelectedItem.ToString
            Else : txtUpdateMap.Text = ""
            End If

            UpdatDocORFolXMLPath = appPath & "/UpdateDocument/" & frmCSVImport.cboMappingList.SelectedItem & ".xml"



            ' When the str033 entry is selected (cmdOK_Click keeps it last in the mapping list),
            ' the name box is cleared for a new name. Otherwise a saved file, if present, is
            ' loaded.
            If Not txtUpdateMap.Text = My.Resources.str033 Then

                If File.Exists(UpdatDocORFolXMLPath) Then
                    Dim UpdateDetail As TagUpdateDocInfo
                    ' Called only after UpdatDocORFolXMLPath is set to this mapping's file.
                    UpdateDetail = FetchUpdateLinkXML()

                    ''Update Document 

                    If UpdateDetail.ChkIncludeSubFolders = "Y" Then
                        ChkIncludeSubFolders.Checked = True
                    Else
                        ChkIncludeSubFolders.Checked = False
                    End If


                    ' The name is locked, so OK writes back to the same file it came from.
                    txtUpdateMap.ReadOnly = True
                    Dim sSrchDataFldArr() As String
                    Dim sSrchCSV() As String
                    Dim sSrchDataFldIdxArr() As String
                    Dim sSrchDataFldVAlueTypeArr() As String

                    ' Controls are restored only for a mapping made in the current cabinet.
                    ' Otherwise they keep their defaults, though the name stays locked.
                    If UpdateDetail.CabinetName = glbCabinetName Then
                        ' The saved header replaces the CSV file, so the stored column indexes
                        ' point at the same names without reopening the CSV.
                        msUpdateDocCSVFile = UpdateDetail.CSVFieldName
                        FillValuesInComboBoxes(msUpdateDocCSVFile)
                        cmbDateFormat.SelectedItem = UpdateDetail.DateFormat
                        If UpdateDetail.SearchOn = My.Resources.str040 Then
                            RbtnUpdatFolder.Checked = True
                        Else
                            RbtnUpdateDoc.Checked = True
                        End If

                        If UpdateDetail.SearchCriteria = "Name" Then
                            RbtnName.Checked = True
                            ' Namefrom is a column index into CSVFieldName, matching CmbCSVFld
                            ' positions.
                            CmbCSVFld.SelectedIndex = UpdateDetail.Namefrom
                        Else
                            RbtnDCField.Checked = True
                            ' This raises cmbSrchDataClass_SelectedIndexChanged, which reloads
                            ' srchdataFieldList and clears the list view, so it must come before
                            ' the rows are added.
                            cmbSrchDataClass.SelectedItem = UpdateDetail.SearchDataClassName

                            ' The four lists are parallel: position n in each describes row n, and
                            ' the loop runs over the SrchCSV count. For example, SrchCSV "2,0",
                            ' names "Invoice,Customer", IDs "5,7" and value types "True,False"
                            ' give two rows. Invoice (ID 5) maps to column 2 and is checked;
                            ' Customer (ID 7) maps to column 0 and is unchecked.
                            sSrchCSV = UpdateDetail.SrchCSV.Split(New Char() {","c})
                            sSrchDataFldArr = UpdateDetail.SrchDataFieldsName.Split(New Char() {","c})
                            sSrchDataFldIdxArr = UpdateDetail.SrchDataFieldsID.Split(New Char() {","c})
                            sSrchDataFldVAlueTypeArr = UpdateDetail.SrchDataFieldsValueType.Split(New Char() {","c})

                            For iLoop = 0 To UBound(sSrchCSV)
                                Dim lvwSrchDataFldsValues As ListViewItem
                                lvwSrchDataFldsValues = lvwSrchDataFldValue.Items.Add(sSrchDataFldArr(iLoop))
                                ' Tag layout read by cmdOK_Click: SubItems(0).Tag holds the field
                                ' ID and SubItems(1).Tag holds the CSV column index. Here both are
                                ' strings, while BtnAdd_Click stores the column as an Integer;
                                ' ToString gives the same text.
                                lvwSrchDataFldsValues.SubItems(0).Tag = sSrchDataFldIdxArr(iLoop)
                                lvwSrchDataFldsValues.SubItems.Add(UpdateDetail.CSVFieldName(CType(sSrchCSV(iLoop), Integer)))
                                lvwSrchDataFldsValues.SubItems(1).Tag = sSrchCSV(iLoop)
                                ' The row's check state is saved as "True"/"False" in
                                ' SrchDataFieldsValueType, which Boolean.Parse reads back.
                                lvwSrchDataFldValue.Items(iLoop).Checked = Boolean.Parse(sSrchDataFldVAlueTypeArr(iLoop))
                            Next
                        End If
                        ' The saved string index is converted to Integer here. 0 selects "None".
                        cboObjectName.SelectedIndex = UpdateDetail.AssocObjectName
                        ' This raises cmbAssDataClass_SelectedIndexChanged, which clears the
                        ' association rows and enables or disables the controls, so it must run
                        ' before the rows are added.
                        cmbAssDataClass.SelectedItem = UpdateDetail.AssociatedDataClassName
                        ' The split arrays are reset for reuse on the association lists.
                        sSrchCSV = Nothing
                        sSrchDataFldArr = Nothing
                        sSrchDataFldIdxArr = Nothing
                        sSrchDataFldVAlueTypeArr = Nothing
                        ' An empty ID list means no association rows were saved, as with "None",
                        ' so nothing is added.
                        If Not UpdateDetail.AssocDataFieldsID = "" Then
                            sSrchCSV = UpdateDetail.AssocCSV.Split(New Char() {","c})
                            sSrchDataFldArr = UpdateDetail.AssocDataFieldsName.Split(New Char() {","c})
                            sSrchDataFldIdxArr = UpdateDetail.AssocDataFieldsID.Split(New Char() {","c})
                            sSrchDataFldVAlueTypeArr = UpdateDetail.AssocDataFieldsValueType.Split(New Char() {","c})

                            For iLoop = 0 To UBound(sSrchCSV)
                                Dim lvwAssocDataFldsValues As ListViewItem
                                lvwAssocDataFldsValues = lvwAssociateDataFldValue.Items.Add(sSrchDataFldArr(iLoop))
                                lvwAssocDataFldsValues.SubItems(0).Tag = sSrchDataFldIdxArr(iLoop)
                                lvwAssocDataFldsValues.SubItems.Add(UpdateDetail.CSVFieldName(CType(sSrchCSV(iLoop), Integer)))
                                lvwAssocDataFldsValues.SubItems(1).Tag = sSrchCSV(iLoop)
                                lvwAssociateDataFldValue.Items(iLoop).Checked = Boolean.Parse(sSrchDataFldVAlueTypeArr(iLoop))
                            Next
                        End If

                    End If

                    Exit Sub
                End If
            Else
                ' A new mapping starts with an empty name for the user to type.
                txtUpdateMap.Clear()
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Reloads the fields of the newly chosen search class. The ID is taken from the custom source
    ''' at the same index, with no "None" offset here. CmbDataField's items and IDs are rebuilt in
    ''' step, so BtnAdd_Click can read a field's ID by its SelectedIndex. If the class has no
    ''' fields, SelectedIndex = 0 throws and is logged.
    ''' </summary>
    Private Sub cmbSrchDataClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSrchDataClass.SelectedIndexChanged
        Try

            Dim iLoop As Integer
            Dim searchDataClassName As String
            Dim searchDataClassId As String
            searchDataClassName = cmbSrchDataClass.SelectedItem.ToString()
            ' For example, SelectedIndex 2 reads the third ID added at load, which belongs to
            ' dataClassList(2).
            searchDataClassId = cmbSrchDataClass.AutoCompleteCustomSource(cmbSrchDataClass.SelectedIndex)

            srchdataFieldList = becalls.GetDataDefProp(CInt(searchDataClassId))
            ' Rows mapped to the fields of the class chosen before do not belong to this one.
            lvwSrchDataFldValue.Items.Clear()

            CmbDataField.Items.Clear()

            CmbDataField.AutoCompleteCustomSource.Clear()

            For iLoop = 0 To UBound(srchdataFieldList)
                CmbDataField.Items.Add(srchdataFieldList(iLoop).Name)
                CmbDataField.AutoCompleteCustomSource.Add(CStr(srchdataFieldList(iLoop).IndexId))
            Next iLoop
            CmbDataField.SelectedIndex = 0

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' Turns association on or off and reloads the class's fields. lvwAssociateDataFldValue.Enabled
    ''' is the switch that cmdOK_Click uses to decide whether association rows are saved.
    ''' </summary>
    Private Sub cmbAssDataClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAssDataClass.SelectedIndexChanged
        Try

            Dim iLoop As Integer
            Dim assocDataClassName As String
            Dim assocDataClassId As String
            assocDataClassName = cmbAssDataClass.SelectedItem.ToString()
            assocDataClassId = cmbAssDataClass.AutoCompleteCustomSource(cmbAssDataClass.SelectedIndex)
            ' Rows are cleared before the "None" check, so switching to "None" also drops any rows
            ' already mapped.
            lvwAssociateDataFldValue.Items.Clear()

            ' The "None" ID "-1" never reaches GetDataDefProp because of this early exit.
            If assocDataClassName = "None" Then
                lblAssCSVFld.Enabled = False
                lblAssDataFld.Enabled = False
                CmbAssDataFld.Enabled = False
                lvwAssociateDataFldValue.Enabled = False
                cmbAssCSVFld.Enabled = False
                BtnAssAdd.Enabled = False
                BtnAssRem.Enabled = False
                Exit Sub
            End If
            lblAssCSVFld.Enabled = True
            lblAssDataFld.Enabled = True
            CmbAssDataFld.Enabled = True
            cmbAssCSVFld.Enabled = True
            lvwAssociateDataFldValue.Enabled = True
            BtnAssAdd.Enabled = True
            BtnAssRem.Enabled = True
            assocdataFieldList = becalls.GetDataDefProp(CInt(assocDataClassId))

            CmbAssDataFld.Items.Clear()


            CmbAssDataFld.AutoCompleteCustomSource.Clear()

            For iLoop = 0 To UBound(assocdataFieldList)
                CmbAssDataFld.Items.Add(assocdataFieldList(iLoop).Name)
                CmbAssDataFld.AutoCompleteCustomSource.Add(CStr(assocdataFieldList(iLoop).IndexId))
            Next iLoop
            CmbAssDataFld.SelectedIndex = 0

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' Search by name uses only CmbCSVFld, so the data-class search controls are disabled. They are
    ''' re-enabled whenever this button is unchecked.
    ''' </summary>
    Private Sub RbtnName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtnName.CheckedChanged
        Try
            If RbtnName.Checked Then
                cmbSrchDataClass.Enabled = False
                CmbDataField.Enabled = False
                BtnAdd.Enabled = False
                BtnRemove.Enabled = False
                lvwSrchDataFldValue.Enabled = False
            Else
                cmbSrchDataClass.Enabled = True
                CmbDataField.Enabled = True
                BtnAdd.Enabled = True
                BtnRemove.Enabled = True
                lvwSrchDataFldValue.Enabled = True
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Pairs the selected data field with the selected CSV column as a new row. A field already
    ''' listed, matched by display name, is refused with str026. New rows start unchecked, and their
    ''' check state is later saved as the value type.
    ''' </summary>
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        Try
            If Not IsSrchDataFieldInList(CmbDataField.SelectedItem.ToString()) Then
                Dim lvwSrchDataFldsValues As ListViewItem
                lvwSrchDataFldsValues = lvwSrchDataFldValue.Items.Add(CmbDataField.SelectedItem.ToString())
                ' Field ID taken from the parallel custom source filled in
                ' cmbSrchDataClass_SelectedIndexChanged.
                lvwSrchDataFldsValues.SubItems(0).Tag = CmbDataField.AutoCompleteCustomSource(CmbDataField.SelectedIndex)
                lvwSrchDataFldsValues.SubItems.Add(CmbCSVFld.SelectedItem.ToString())
                lvwSrchDataFldsValues.SubItems(1).Tag = CmbCSVFld.SelectedIndex
            Else
                MessageBox.Show(My.Resources.str026, My.Resources.str025, MessageBoxButtons.OK)
            End If

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Linear scan comparing row text with the field name. The function variable starts False, so
    ''' it returns False when nothing matches and True when any row does.
    ''' </summary>
    Private Function IsAsaocDataFieldInList(ByVal SelectedFld As String) As Boolean
        Try
            Dim iLoop As Integer
            For iLoop = 0 To (lvwAssociateDataFldValue.Items.Count - 1)
                If lvwAssociateDataFldValue.Items(iLoop).Text = SelectedFld Then
                    IsAsaocDataFieldInList = True
                End If
            Next
            Return IsAsaocDataFieldInList
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Function


    ''' <summary>
    ''' Same check as IsAsaocDataFieldInList, over the search rows.
    ''' </summary>
    Private Function IsSrchDataFieldInList(ByVal SelectedFld As String) As Boolean
        Try
            Dim iLoop As Integer
            For iLoop = 0 To (lvwSrchDataFldValue.Items.Count - 1)
                If lvwSrchDataFldValue.Items(iLoop).Text = SelectedFld Then
                    IsSrchDataFieldInList = True
                End If
            Next

            Return IsSrchDataFieldInList
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Function



    Private Sub lvwSrchDataFldValue_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSrchDataFldValue.Enter
        Try
            ' Remove is enabled once the list has had focus while holding rows.
            If lvwSrchDataFldValue.Items.Count <> 0 Then
                BtnRemove.Enabled = True
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Only relabels the group and caption. cmdOK_Click reads the radio state itself to set
    ''' SearchOn.
    ''' </summary>
    Private Sub RbtnUpdateDoc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtnUpdateDoc.CheckedChanged
        Try
            If RbtnUpdateDoc.Checked Then
                GpbxSrchFolDoc.Text = "Document Search"
                lblNewDocName.Text = "&Document Name:"
            Else
                GpbxSrchFolDoc.Text = "Folder Search"
                lblNewDocName.Text = "&Folder Name:"
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub

    Private Sub BtnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRemove.Click
        Try
            ' Removes only the first selected row. With no selection, SelectedItems(0) throws, the
            ' exception is logged and nothing is removed.
            lvwSrchDataFldValue.SelectedItems(0).Remove()
            ' Focus moves back to the field combo so the next pair can be chosen.
            Me.ActiveControl = CmbDataField
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Same as BtnAdd_Click for association rows, using CmbAssDataFld's parallel IDs and
    ''' cmbAssCSVFld's column index.
    ''' </summary>
    Private Sub BtnAssAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAssAdd.Click
        Try
            If Not IsAsaocDataFieldInList(CmbAssDataFld.SelectedItem.ToString()) Then
                Dim lvwAssociateDataFldsValues As ListViewItem
                lvwAssociateDataFldsValues = lvwAssociateDataFldValue.Items.Add(CmbAssDataFld.SelectedItem.ToString())
                lvwAssociateDataFldsValues.SubItems(0).Tag = CmbAssDataFld.AutoCompleteCustomSource(CmbAssDataFld.SelectedIndex)
                lvwAssociateDataFldsValues.SubItems.Add(cmbAssCSVFld.SelectedItem.ToString())
                lvwAssociateDataFldsValues.SubItems(1).Tag = cmbAssCSVFld.SelectedIndex
            Else
                MessageBox.Show(My.Resources.str026, My.Resources.str025, MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Checks, in order, the mapping name, the search rows when searching by field, and the
    ''' association rows when association is on. Each failure restores the cursor and returns
    ''' without saving. Rows are joined by appending each value plus "," and then cutting at the
    ''' last comma, so IDs 5 and 7 give "5,7," and then "5,7".
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try

            Me.Cursor = Cursors.WaitCursor
            Dim iLoop As Integer
            Dim SrchDataFieldIdxList, SrchCSVIdxList, SrchDataFieldNameList As String
            SrchDataFieldIdxList = ""
            SrchCSVIdxList = ""
            SrchDataFieldNameList = ""

            Dim srchDataFieldTypeList As String
            Dim SrchDataFieldValueList As String

            SrchDataFieldValueList = ""

            Dim SrchDataFieldLengthList As String
            Dim FieldLength As Integer
            Dim FieldType As String
            srchDataFieldTypeList = ""
            SrchDataFieldLengthList = ""

            Dim UpdateInfo As New TagUpdateDocInfo

            UpdateInfo.CabinetName = glbCabinetName

            If txtUpdateMap.Text = "" Then
                MessageBox.Show("Please specify mapping name.", "Update Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Cursor = Cursors.Default
                Exit Sub
            Else
                UpdateInfo.MappingName = txtUpdateMap.Text
            End If

            If RbtnUpdateDoc.Checked Then
                UpdateInfo.SearchOn = "Document"
            Else
                UpdateInfo.SearchOn = My.Resources.str040
            End If

            If RbtnName.Checked Then
                UpdateInfo.SearchCriteria = "Name"
                UpdateInfo.Namefrom = CmbCSVFld.SelectedIndex
            Else
                UpdateInfo.SearchCriteria = "DataClassField"
                If lvwSrchDataFldValue.Items.Count = 0 Then
                    MessageBox.Show("Please define mapping of dataclass fields for the search.")
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                For iLoop = 0 To (lvwSrchDataFldValue.Items.Count - 1)
                    SrchDataFieldIdxList = SrchDataFieldIdxList & lvwSrchDataFldValue.Items(iLoop).SubItems(0).Tag.ToString() & ","
                    SrchCSVIdxList = SrchCSVIdxList & lvwSrchDataFldValue.Items(iLoop).SubItems(1).Tag.ToString() & ","
                    SrchDataFieldNameList = SrchDataFieldNameList & lvwSrchDataFldValue.Items(iLoop).SubItems(0).Text & ","
                    ' Looks up the row's field ID in srchdataFieldList for its length and, through
                    ' ByRef, its type. FieldType is written only when the ID is found.
                    FieldLength = getDocOrFolfldType(srchdataFieldList, lvwSrchDataFldValue.Items(iLoop).SubItems(0).Tag.ToString(), FieldType)
                    srchDataFieldTypeList = srchDataFieldTypeList & FieldType & ","
                    SrchDataFieldLengthList = SrchDataFieldLengthList & FieldLength.ToString() & ","
                    ' Check state serialized as "True"/"False", matching Boolean.Parse in the load
                    ' code.
                    SrchDataFieldValueList = SrchDataFieldValueList & lvwSrchDataFldValue.Items(iLoop).Checked.ToString() & ","
                Next
                ' Cuts the trailing comma. Count is known to be at least 1, so LastIndexOf never
                ' returns -1 here.
                UpdateInfo.SrchDataFieldsName = SrchDataFieldNameList.Substring(0, SrchDataFieldNameList.LastIndexOf(","))
                UpdateInfo.SrchCSV = SrchCSVIdxList.Substring(0, SrchCSVIdxList.LastIndexOf(","))
                UpdateInfo.SrchDataFieldsID = SrchDataFieldIdxList.Substring(0, SrchDataFieldIdxList.LastIndexOf(","))
                UpdateInfo.SrchDataFieldsType = srchDataFieldTypeList.Substring(0, srchDataFieldTypeList.LastIndexOf(","))
                UpdateInfo.SrchDataFieldsLength = SrchDataFieldLengthList.Substring(0, SrchDataFieldLengthList.LastIndexOf(","))
                UpdateInfo.SrchDataFieldsValueType = SrchDataFieldValueList.Substring(0, SrchDataFieldValueList.LastIndexOf(","))

            End If
            If ChkIncludeSubFolders.Checked = True Then
                UpdateInfo.ChkIncludeSubFolders = "Y"
            Else : UpdateInfo.ChkIncludeSubFolders = "N"
            End If

            ' The search class name and ID are stored whatever the criterion, but
            ' SaveUpdateInformationInXML writes them only for "DataClassField".
            UpdateInfo.SearchDataClassName = CStr(cmbSrchDataClass.SelectedItem)
            UpdateInfo.SearchDataClassID = cmbSrchDataClass.AutoCompleteCustomSource(cmbSrchDataClass.SelectedIndex)
            ' Stored as a string index: 0 is "None", and n is CSV column n-1.
            UpdateInfo.AssocObjectName = CStr(cboObjectName.SelectedIndex)
            ' Enabled is cleared by cmbAssDataClass_SelectedIndexChanged when "None" is chosen. In
            ' that case the Assoc* lists stay unset.
            If lvwAssociateDataFldValue.Enabled = True Then
                If lvwAssociateDataFldValue.Items.Count = 0 Then
                    MessageBox.Show("Please define mapping of dataclass fields for the association..")
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                ' The search lists were already copied into UpdateInfo, so the same variables are
                ' reset and reused for the association rows.
                SrchDataFieldIdxList = ""
                SrchCSVIdxList = ""
                SrchDataFieldNameList = ""
                srchDataFieldTypeList = ""
                SrchDataFieldLengthList = ""
                SrchDataFieldValueList = ""

                For iLoop = 0 To (lvwAssociateDataFldValue.Items.Count - 1)
                    SrchDataFieldIdxList = SrchDataFieldIdxList & lvwAssociateDataFldValue.Items(iLoop).SubItems(0).Tag.ToString() & ","
                    SrchCSVIdxList = SrchCSVIdxList & lvwAssociateDataFldValue.Items(iLoop).SubItems(1).Tag.ToString() & ","
                    SrchDataFieldNameList = SrchDataFieldNameList & lvwAssociateDataFldValue.Items(iLoop).SubItems(0).Text & ","
                    ' Uses assocdataFieldList, the fields of the class chosen for association.
                    FieldLength = getDocOrFolfldType(assocdataFieldList, lvwAssociateDataFldValue.Items(iLoop).SubItems(0).Tag.ToString(), FieldType)
                    srchDataFieldTypeList = srchDataFieldTypeList & FieldType & ","
                    SrchDataFieldLengthList = SrchDataFieldLengthList & FieldLength.ToString() & ","
                    SrchDataFieldValueList = SrchDataFieldValueList & lvwAssociateDataFldValue.Items(iLoop).Checked.ToString() & ","
                Next

                UpdateInfo.AssocDataFieldsName = SrchDataFieldNameList.Substring(0, SrchDataFieldNameList.LastIndexOf(","))
                UpdateInfo.AssocCSV = SrchCSVIdxList.Substring(0, SrchCSVIdxList.LastIndexOf(","))
                UpdateInfo.AssocDataFieldsID = SrchDataFieldIdxList.Substring(0, SrchDataFieldIdxList.LastIndexOf(","))
                UpdateInfo.AssocDataFieldsLength = SrchDataFieldLengthList.Substring(0, SrchDataFieldLengthList.LastIndexOf(","))
                UpdateInfo.AssocDataFieldsType = srchDataFieldTypeList.Substring(0, srchDataFieldTypeList.LastIndexOf(","))
                UpdateInfo.AssocDataFieldsValueType = SrchDataFieldValueList.Substring(0, SrchDataFieldValueList.LastIndexOf(","))
            End If
            ' Saved even for "None", whose ID is "-1".
            UpdateInfo.AssociatedDataClassName = CStr(cmbAssDataClass.SelectedItem)
            UpdateInfo.AssociatedDataClassID = cmbAssDataClass.AutoCompleteCustomSource(cmbAssDataClass.SelectedIndex)

            UpdateInfo.DateFormat = CStr(cmbDateFormat.SelectedItem)
            ' The header is saved with the mapping, so restoring it needs no CSV file.
            UpdateInfo.CSVFieldName = msUpdateDocCSVFile

            Dim RValue As Int16

            RValue = SaveUpdateInformationInXML(UpdateInfo)

            ' Only a return of 1 updates the main mapping list. 13 is returned when an existing
            ' file is overwritten from a new mapping, 0 when overwriting is declined and -1 when
            ' the save fails; in those two cases the dialog stays open with its settings.
            If RValue = 0 Or RValue = -1 Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            If RValue = 1 Then
                ' A new mapping's name is inserted before str033 so that entry stays last, then
                ' the new name is selected.
                If frmCSVImport.cboMappingList.SelectedItem.ToString = My.Resources.str033 Then
                    frmCSVImport.cboMappingList.Items.Remove(My.Resources.str033)
                    frmCSVImport.cboMappingList.Items.Add(UpdateInfo.MappingName)
                    frmCSVImport.cboMappingList.Items.Add(My.Resources.str033)
                End If
                frmCSVImport.cboMappingList.SelectedItem = UpdateInfo.MappingName
            End If

            Me.Cursor = Cursors.Default
            Me.Close()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the mapping to UpdateDocument\&lt;MappingName&gt;.xml under appPath. Returns 1 when
    ''' saved, 13 when a new mapping overwrote a file, 0 when overwriting is declined, and -1 on
    ''' any exception.
    ''' </summary>
    Private Function SaveUpdateInformationInXML(ByVal UpdateInfo As TagUpdateDocInfo) As Int16
        ' Stays 0 unless an overwrite from a new mapping sets it to 13.
        Dim returnValue As Int16
        Dim textWriter As XmlTextWriter
        Dim msCSVFieldValue As String
        Dim iLoop As Int16
        Try
            ' Creates the folder if missing; does nothing if it exists.
            Directory.CreateDirectory(appPath & "\UpdateDocument")
            ' The path is rebuilt from the typed name, which may differ from the one used at load.
            UpdatDocORFolXMLPath = appPath & "\UpdateDocument\" & UpdateInfo.MappingName & ".xml"

            If File.Exists(UpdatDocORFolXMLPath) Then

                ' With "New Mapping..." selected, an existing file means the new name clashes with
                ' another mapping. Otherwise the mapping being edited is about to be replaced.
                ' Either Yes clears glbMapping and disables frmCSVImport.cmdDone.
                If frmCSVImport.cboMappingList.SelectedItem = "New Mapping..." Then
                    Dim result As DialogResult
                    result = MessageBox.Show("A mapping by this name already exists. Do you want to overwrite ?", My.Resources.str010, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.Yes Then
                        returnValue = 13
                        frmCSVImport.cmdDone.Enabled = False
                        glbMapping = ""
                    Else
                        Return 0
                    End If
                Else
                    Dim result As DialogResult = MessageBox.Show(My.Resources.str032, "Update Document", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.Yes Then
                        frmCSVImport.cmdDone.Enabled = False
                        glbMapping = ""
                    Else
                        Return 0
                    End If
                End If
            End If

            ' A Nothing encoding gives UTF-8. The constructor creates the file or truncates an
            ' existing one.
            textWriter = New XmlTextWriter(UpdatDocORFolXMLPath, Nothing)
            textWriter.WriteStartDocument()
            textWriter.WriteStartElement("UpdateDocument")
            textWriter.WriteElementString("CabinetName", UpdateInfo.CabinetName)
            textWriter.WriteElementString("SearchOn", UpdateInfo.SearchOn)
            textWriter.WriteElementString("SearchCriteria", UpdateInfo.SearchCriteria)
            ' A by-field search writes the class and its parallel lists; a by-name search writes
            ' only NameFrom.
            If UpdateInfo.SearchCriteria = "DataClassField" Then
                textWriter.WriteElementString("SearchDataClassName", UpdateInfo.SearchDataClassName)
                textWriter.WriteElementString("SearchDataClassID", UpdateInfo.SearchDataClassID)
                textWriter.WriteElementString("SearchDataFields", UpdateInfo.SrchDataFieldsName)
                textWriter.WriteElementString("SearchDataFieldIndexes", UpdateInfo.SrchDataFieldsID)
                textWriter.WriteElementString("SearchDataFieldType", UpdateInfo.SrchDataFieldsType)
                textWriter.WriteElementString("SearchDataFieldValueType", UpdateInfo.SrchDataFieldsValueType)
                textWriter.WriteElementString("SearchDataFieldLength", UpdateInfo.SrchDataFieldsLength)
                textWriter.WriteElementString("SearchCSVFields", UpdateInfo.SrchCSV)
            Else
                textWriter.WriteElementString("NameFrom", CStr(UpdateInfo.Namefrom))
            End If
            textWriter.WriteElementString("IncludeSufoldersWhileSearching", UpdateInfo.ChkIncludeSubFolders)
            ' Association elements are always written, as empty strings when no association rows
            ' were saved.
            textWriter.WriteElementString("AssociatedDataClassName", UpdateInfo.AssociatedDataClassName)
            textWriter.WriteElementString("AssociatedObjectName", UpdateInfo.AssocObjectName)
            textWriter.WriteElementString("AssociatedDataClassID", UpdateInfo.AssociatedDataClassID)
            textWriter.WriteElementString("AssociatedDataClassFields", UpdateInfo.AssocDataFieldsName)
            textWriter.WriteElementString("AssociatedDataClassFieldIndexes", UpdateInfo.AssocDataFieldsID)
            textWriter.WriteElementString("AssociatedDataClassFieldType", UpdateInfo.AssocDataFieldsType)
            textWriter.WriteElementString("AssociatedDataClassFieldValueType", UpdateInfo.AssocDataFieldsValueType)
            textWriter.WriteElementString("AssociatedDataClassFieldLength", UpdateInfo.AssocDataFieldsLength)
            textWriter.WriteElementString("AssocitedCSVFields", UpdateInfo.AssocCSV)
            textWriter.WriteElementString("DateFormat", UpdateInfo.DateFormat)

            ' The header is joined the same way. msCSVFieldValue starts as Nothing, which
            ' concatenation treats as empty, so {"Name","Date"} gives "Name,Date," and then
            ' "Name,Date".
            For iLoop = 0 To UBound(UpdateInfo.CSVFieldName)
                msCSVFieldValue = msCSVFieldValue & UpdateInfo.CSVFieldName(iLoop) & ","
            Next
            msCSVFieldValue = msCSVFieldValue.Substring(0, msCSVFieldValue.LastIndexOf(","))
            textWriter.WriteElementString("CSVFieldName", msCSVFieldValue)
            ' Closes the open UpdateDocument element and ends the document.
            textWriter.WriteEndDocument()
            textWriter.Flush()
            textWriter.Close()

            ' returnValue is only 0 or 13 at this point, so the result is 13 after a new-mapping
            ' overwrite and 1 for every other save.
            If returnValue <> 13 And returnValue <> 11 Then
                returnValue = 1
            End If
            Return returnValue

        Catch ex As Exception
            ' Closing releases the file handle even when writing fails partway.
            If textWriter IsNot Nothing Then
                textWriter.Close()
            End If
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            returnValue = -1
            Return returnValue
        End Try
    End Function

    Private Sub lvwAssociateDataFldValue_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwAssociateDataFldValue.Enter

        Try
            ' Remove is enabled once the list has had focus while holding rows.
            If Not lvwAssociateDataFldValue.Items.Count = 0 Then
                BtnAssRem.Enabled = True
            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub


    Private Sub BtnAssRem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAssRem.Click
        Try
            ' Only the first selected row is removed. With no selection the exception is logged
            ' and nothing changes.
            lvwAssociateDataFldValue.SelectedItems(0).Remove()
            Me.ActiveControl = CmbAssDataFld
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Linear search of DataFieldList for the entry whose IndexId equals the numeric value of
    ''' Indexid. On a match it returns that entry's Length and sets IndexType. For example, Indexid
    ''' "7" becomes 7.0 and matches IndexId 7. With no match it returns 0 and leaves IndexType as
    ''' passed in. A non-numeric Indexid makes CDbl throw, and 0 is returned.
    ''' </summary>
    Private Function getDocOrFolfldType(ByVal DataFieldList() As TagDataDefField, ByVal Indexid As String, ByRef IndexType As String) As Integer
        Dim fldlength As Integer
        Dim i As Integer
        Try
            For i = 0 To UBound(DataFieldList)
                If DataFieldList(i).IndexId = CDbl(Indexid) Then
                    IndexType = DataFieldList(i).type
                    fldlength = DataFieldList(i).Length
                    Exit For
                End If
            Next i

            Return fldlength
        Catch ex As Exception
            Return fldlength
        End Try
    End Function

End Class
