<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateDocument
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdateDocument))
        Me.GpBXUPdatedocfolprop = New System.Windows.Forms.GroupBox
        Me.ChkIncludeSubFolders = New System.Windows.Forms.CheckBox
        Me.txtUpdateMap = New System.Windows.Forms.TextBox
        Me.lblUpdateMap = New System.Windows.Forms.Label
        Me.lblfoldocchoice = New System.Windows.Forms.Label
        Me.GpbxSrchFolDoc = New System.Windows.Forms.GroupBox
        Me.lblSearchOn = New System.Windows.Forms.Label
        Me.lvwSrchDataFldValue = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.CmbDataField = New System.Windows.Forms.ComboBox
        Me.BtnRemove = New System.Windows.Forms.Button
        Me.lblCSVField = New System.Windows.Forms.Label
        Me.lblsrchdataclass = New System.Windows.Forms.Label
        Me.lblDataField = New System.Windows.Forms.Label
        Me.BtnAdd = New System.Windows.Forms.Button
        Me.RbtnName = New System.Windows.Forms.RadioButton
        Me.CmbCSVFld = New System.Windows.Forms.ComboBox
        Me.RbtnDCField = New System.Windows.Forms.RadioButton
        Me.cmbSrchDataClass = New System.Windows.Forms.ComboBox
        Me.RbtnUpdatFolder = New System.Windows.Forms.RadioButton
        Me.GpBxAssocWith = New System.Windows.Forms.GroupBox
        Me.lblNewDocName = New System.Windows.Forms.Label
        Me.cboObjectName = New System.Windows.Forms.ComboBox
        Me.lvwAssociateDataFldValue = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.cmbAssCSVFld = New System.Windows.Forms.ComboBox
        Me.BtnAssRem = New System.Windows.Forms.Button
        Me.lblAssCSVFld = New System.Windows.Forms.Label
        Me.BtnAssAdd = New System.Windows.Forms.Button
        Me.lblAssDataFld = New System.Windows.Forms.Label
        Me.cmbAssDataClass = New System.Windows.Forms.ComboBox
        Me.lblDataClass = New System.Windows.Forms.Label
        Me.CmbAssDataFld = New System.Windows.Forms.ComboBox
        Me.RbtnUpdateDoc = New System.Windows.Forms.RadioButton
        Me.txtCSVFilePath = New System.Windows.Forms.TextBox
        Me.BtnBrowse = New System.Windows.Forms.Button
        Me.lblCSVFileName = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmbDateFormat = New System.Windows.Forms.ComboBox
        Me.lblDateFormat = New System.Windows.Forms.Label
        Me.OpnFilDlgHDRCSVPath = New System.Windows.Forms.OpenFileDialog
        Me.GpBXUPdatedocfolprop.SuspendLayout()
        Me.GpbxSrchFolDoc.SuspendLayout()
        Me.GpBxAssocWith.SuspendLayout()
        Me.SuspendLayout()
        '
        'GpBXUPdatedocfolprop
        '
        Me.GpBXUPdatedocfolprop.Controls.Add(Me.ChkIncludeSubFolders)
        Me.GpBXUPdatedocfolprop.Controls.Add(Me.txtUpdateMap)
        Me.GpBXUPdatedocfolprop.Controls.Add(Me.lblUpdateMap)
        Me.GpBXUPdatedocfolprop.Controls.Add(Me.lblfoldocchoice)
        Me.GpBXUPdatedocfolprop.Controls.Add(Me.GpbxSrchFolDoc)
        Me.GpBXUPdatedocfolprop.Controls.Add(Me.RbtnUpdatFolder)
        Me.GpBXUPdatedocfolprop.Controls.Add(Me.GpBxAssocWith)
        Me.GpBXUPdatedocfolprop.Controls.Add(Me.RbtnUpdateDoc)
        Me.GpBXUPdatedocfolprop.Controls.Add(Me.txtCSVFilePath)
        Me.GpBXUPdatedocfolprop.Controls.Add(Me.BtnBrowse)
        Me.GpBXUPdatedocfolprop.Controls.Add(Me.lblCSVFileName)
        Me.GpBXUPdatedocfolprop.Location = New System.Drawing.Point(1, 1)
        Me.GpBXUPdatedocfolprop.Margin = New System.Windows.Forms.Padding(4)
        Me.GpBXUPdatedocfolprop.Name = "GpBXUPdatedocfolprop"
        Me.GpBXUPdatedocfolprop.Padding = New System.Windows.Forms.Padding(4)
        Me.GpBXUPdatedocfolprop.Size = New System.Drawing.Size(820, 468)
        Me.GpBXUPdatedocfolprop.TabIndex = 0
        Me.GpBXUPdatedocfolprop.TabStop = False
        Me.GpBXUPdatedocfolprop.Text = "Update document or folder properties"
        '
        'ChkIncludeSubFolders
        '
        Me.ChkIncludeSubFolders.AutoSize = True
        Me.ChkIncludeSubFolders.Location = New System.Drawing.Point(423, 57)
        Me.ChkIncludeSubFolders.Name = "ChkIncludeSubFolders"
        Me.ChkIncludeSubFolders.Size = New System.Drawing.Size(381, 21)
        Me.ChkIncludeSubFolders.TabIndex = 25
        Me.ChkIncludeSubFolders.Text = "Include subfolders while searching  document  or folder."
        Me.ChkIncludeSubFolders.UseVisualStyleBackColor = True
        '
        'txtUpdateMap
        '
        Me.txtUpdateMap.Location = New System.Drawing.Point(132, 25)
        Me.txtUpdateMap.Name = "txtUpdateMap"
        Me.txtUpdateMap.Size = New System.Drawing.Size(267, 22)
        Me.txtUpdateMap.TabIndex = 24
        '
        'lblUpdateMap
        '
        Me.lblUpdateMap.AutoSize = True
        Me.lblUpdateMap.Location = New System.Drawing.Point(11, 28)
        Me.lblUpdateMap.Name = "lblUpdateMap"
        Me.lblUpdateMap.Size = New System.Drawing.Size(107, 17)
        Me.lblUpdateMap.TabIndex = 23
        Me.lblUpdateMap.Text = "Mapping Name:"
        '
        'lblfoldocchoice
        '
        Me.lblfoldocchoice.AutoSize = True
        Me.lblfoldocchoice.Location = New System.Drawing.Point(11, 55)
        Me.lblfoldocchoice.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblfoldocchoice.Name = "lblfoldocchoice"
        Me.lblfoldocchoice.Size = New System.Drawing.Size(192, 17)
        Me.lblfoldocchoice.TabIndex = 22
        Me.lblfoldocchoice.Text = "Search and update value for:"
        '
        'GpbxSrchFolDoc
        '
        Me.GpbxSrchFolDoc.Controls.Add(Me.lblSearchOn)
        Me.GpbxSrchFolDoc.Controls.Add(Me.lvwSrchDataFldValue)
        Me.GpbxSrchFolDoc.Controls.Add(Me.CmbDataField)
        Me.GpbxSrchFolDoc.Controls.Add(Me.BtnRemove)
        Me.GpbxSrchFolDoc.Controls.Add(Me.lblCSVField)
        Me.GpbxSrchFolDoc.Controls.Add(Me.lblsrchdataclass)
        Me.GpbxSrchFolDoc.Controls.Add(Me.lblDataField)
        Me.GpbxSrchFolDoc.Controls.Add(Me.BtnAdd)
        Me.GpbxSrchFolDoc.Controls.Add(Me.RbtnName)
        Me.GpbxSrchFolDoc.Controls.Add(Me.CmbCSVFld)
        Me.GpbxSrchFolDoc.Controls.Add(Me.RbtnDCField)
        Me.GpbxSrchFolDoc.Controls.Add(Me.cmbSrchDataClass)
        Me.GpbxSrchFolDoc.Location = New System.Drawing.Point(8, 84)
        Me.GpbxSrchFolDoc.Margin = New System.Windows.Forms.Padding(4)
        Me.GpbxSrchFolDoc.Name = "GpbxSrchFolDoc"
        Me.GpbxSrchFolDoc.Padding = New System.Windows.Forms.Padding(4)
        Me.GpbxSrchFolDoc.Size = New System.Drawing.Size(399, 377)
        Me.GpbxSrchFolDoc.TabIndex = 10
        Me.GpbxSrchFolDoc.TabStop = False
        Me.GpbxSrchFolDoc.Text = "Search Document "
        '
        'lblSearchOn
        '
        Me.lblSearchOn.AutoSize = True
        Me.lblSearchOn.Location = New System.Drawing.Point(3, 26)
        Me.lblSearchOn.Name = "lblSearchOn"
        Me.lblSearchOn.Size = New System.Drawing.Size(80, 17)
        Me.lblSearchOn.TabIndex = 19
        Me.lblSearchOn.Text = "&Search On:"
        '
        'lvwSrchDataFldValue
        '
        Me.lvwSrchDataFldValue.CheckBoxes = True
        Me.lvwSrchDataFldValue.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvwSrchDataFldValue.FullRowSelect = True
        Me.lvwSrchDataFldValue.Location = New System.Drawing.Point(8, 185)
        Me.lvwSrchDataFldValue.Margin = New System.Windows.Forms.Padding(4)
        Me.lvwSrchDataFldValue.Name = "lvwSrchDataFldValue"
        Me.lvwSrchDataFldValue.Size = New System.Drawing.Size(383, 185)
        Me.lvwSrchDataFldValue.TabIndex = 18
        Me.lvwSrchDataFldValue.UseCompatibleStateImageBehavior = False
        Me.lvwSrchDataFldValue.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Data Field"
        Me.ColumnHeader1.Width = 193
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Data Value"
        Me.ColumnHeader2.Width = 186
        '
        'CmbDataField
        '
        Me.CmbDataField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDataField.FormattingEnabled = True
        Me.CmbDataField.Location = New System.Drawing.Point(125, 87)
        Me.CmbDataField.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbDataField.Name = "CmbDataField"
        Me.CmbDataField.Size = New System.Drawing.Size(266, 24)
        Me.CmbDataField.TabIndex = 13
        '
        'BtnRemove
        '
        Me.BtnRemove.Enabled = False
        Me.BtnRemove.Location = New System.Drawing.Point(298, 149)
        Me.BtnRemove.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnRemove.Name = "BtnRemove"
        Me.BtnRemove.Size = New System.Drawing.Size(93, 28)
        Me.BtnRemove.TabIndex = 17
        Me.BtnRemove.Text = "&Remove"
        Me.BtnRemove.UseVisualStyleBackColor = True
        '
        'lblCSVField
        '
        Me.lblCSVField.AutoSize = True
        Me.lblCSVField.Location = New System.Drawing.Point(4, 122)
        Me.lblCSVField.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCSVField.Name = "lblCSVField"
        Me.lblCSVField.Size = New System.Drawing.Size(73, 17)
        Me.lblCSVField.TabIndex = 14
        Me.lblCSVField.Text = "&CSV Feild:"
        '
        'lblsrchdataclass
        '
        Me.lblsrchdataclass.AutoSize = True
        Me.lblsrchdataclass.Location = New System.Drawing.Point(4, 56)
        Me.lblsrchdataclass.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblsrchdataclass.Name = "lblsrchdataclass"
        Me.lblsrchdataclass.Size = New System.Drawing.Size(80, 17)
        Me.lblsrchdataclass.TabIndex = 10
        Me.lblsrchdataclass.Text = "&Data Class:"
        '
        'lblDataField
        '
        Me.lblDataField.AutoSize = True
        Me.lblDataField.Location = New System.Drawing.Point(4, 90)
        Me.lblDataField.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDataField.Name = "lblDataField"
        Me.lblDataField.Size = New System.Drawing.Size(76, 17)
        Me.lblDataField.TabIndex = 12
        Me.lblDataField.Text = "Data &Field:"
        '
        'BtnAdd
        '
        Me.BtnAdd.Location = New System.Drawing.Point(197, 149)
        Me.BtnAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(93, 28)
        Me.BtnAdd.TabIndex = 16
        Me.BtnAdd.Text = "&Add"
        Me.BtnAdd.UseVisualStyleBackColor = True
        '
        'RbtnName
        '
        Me.RbtnName.BackColor = System.Drawing.SystemColors.Control
        Me.RbtnName.Cursor = System.Windows.Forms.Cursors.Default
        Me.RbtnName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RbtnName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RbtnName.Location = New System.Drawing.Point(124, 24)
        Me.RbtnName.Margin = New System.Windows.Forms.Padding(4)
        Me.RbtnName.Name = "RbtnName"
        Me.RbtnName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RbtnName.Size = New System.Drawing.Size(74, 20)
        Me.RbtnName.TabIndex = 8
        Me.RbtnName.Text = "&Name"
        Me.RbtnName.UseVisualStyleBackColor = False
        '
        'CmbCSVFld
        '
        Me.CmbCSVFld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCSVFld.FormattingEnabled = True
        Me.CmbCSVFld.Location = New System.Drawing.Point(125, 119)
        Me.CmbCSVFld.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbCSVFld.Name = "CmbCSVFld"
        Me.CmbCSVFld.Size = New System.Drawing.Size(266, 24)
        Me.CmbCSVFld.TabIndex = 15
        '
        'RbtnDCField
        '
        Me.RbtnDCField.BackColor = System.Drawing.SystemColors.Control
        Me.RbtnDCField.Cursor = System.Windows.Forms.Cursors.Default
        Me.RbtnDCField.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RbtnDCField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RbtnDCField.Location = New System.Drawing.Point(239, 21)
        Me.RbtnDCField.Margin = New System.Windows.Forms.Padding(4)
        Me.RbtnDCField.Name = "RbtnDCField"
        Me.RbtnDCField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RbtnDCField.Size = New System.Drawing.Size(135, 22)
        Me.RbtnDCField.TabIndex = 9
        Me.RbtnDCField.Text = "Data Cla&ss Field"
        Me.RbtnDCField.UseVisualStyleBackColor = False
        '
        'cmbSrchDataClass
        '
        Me.cmbSrchDataClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSrchDataClass.FormattingEnabled = True
        Me.cmbSrchDataClass.Location = New System.Drawing.Point(124, 53)
        Me.cmbSrchDataClass.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSrchDataClass.Name = "cmbSrchDataClass"
        Me.cmbSrchDataClass.Size = New System.Drawing.Size(267, 24)
        Me.cmbSrchDataClass.TabIndex = 11
        '
        'RbtnUpdatFolder
        '
        Me.RbtnUpdatFolder.BackColor = System.Drawing.SystemColors.Control
        Me.RbtnUpdatFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.RbtnUpdatFolder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RbtnUpdatFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RbtnUpdatFolder.Location = New System.Drawing.Point(334, 54)
        Me.RbtnUpdatFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.RbtnUpdatFolder.Name = "RbtnUpdatFolder"
        Me.RbtnUpdatFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RbtnUpdatFolder.Size = New System.Drawing.Size(73, 25)
        Me.RbtnUpdatFolder.TabIndex = 6
        Me.RbtnUpdatFolder.TabStop = True
        Me.RbtnUpdatFolder.Text = "&Folder"
        Me.RbtnUpdatFolder.UseVisualStyleBackColor = False
        '
        'GpBxAssocWith
        '
        Me.GpBxAssocWith.Controls.Add(Me.lblNewDocName)
        Me.GpBxAssocWith.Controls.Add(Me.cboObjectName)
        Me.GpBxAssocWith.Controls.Add(Me.lvwAssociateDataFldValue)
        Me.GpBxAssocWith.Controls.Add(Me.cmbAssCSVFld)
        Me.GpBxAssocWith.Controls.Add(Me.BtnAssRem)
        Me.GpBxAssocWith.Controls.Add(Me.lblAssCSVFld)
        Me.GpBxAssocWith.Controls.Add(Me.BtnAssAdd)
        Me.GpBxAssocWith.Controls.Add(Me.lblAssDataFld)
        Me.GpBxAssocWith.Controls.Add(Me.cmbAssDataClass)
        Me.GpBxAssocWith.Controls.Add(Me.lblDataClass)
        Me.GpBxAssocWith.Controls.Add(Me.CmbAssDataFld)
        Me.GpBxAssocWith.Location = New System.Drawing.Point(415, 84)
        Me.GpBxAssocWith.Margin = New System.Windows.Forms.Padding(4)
        Me.GpBxAssocWith.Name = "GpBxAssocWith"
        Me.GpBxAssocWith.Padding = New System.Windows.Forms.Padding(4)
        Me.GpBxAssocWith.Size = New System.Drawing.Size(399, 377)
        Me.GpBxAssocWith.TabIndex = 21
        Me.GpBxAssocWith.TabStop = False
        Me.GpBxAssocWith.Text = "&Associate Values"
        '
        'lblNewDocName
        '
        Me.lblNewDocName.AutoSize = True
        Me.lblNewDocName.Location = New System.Drawing.Point(5, 24)
        Me.lblNewDocName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNewDocName.Name = "lblNewDocName"
        Me.lblNewDocName.Size = New System.Drawing.Size(117, 17)
        Me.lblNewDocName.TabIndex = 33
        Me.lblNewDocName.Text = "Document Name:"
        '
        'cboObjectName
        '
        Me.cboObjectName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObjectName.FormattingEnabled = True
        Me.cboObjectName.Location = New System.Drawing.Point(124, 21)
        Me.cboObjectName.Margin = New System.Windows.Forms.Padding(4)
        Me.cboObjectName.Name = "cboObjectName"
        Me.cboObjectName.Size = New System.Drawing.Size(266, 24)
        Me.cboObjectName.TabIndex = 32
        '
        'lvwAssociateDataFldValue
        '
        Me.lvwAssociateDataFldValue.CheckBoxes = True
        Me.lvwAssociateDataFldValue.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvwAssociateDataFldValue.FullRowSelect = True
        Me.lvwAssociateDataFldValue.Location = New System.Drawing.Point(8, 185)
        Me.lvwAssociateDataFldValue.Margin = New System.Windows.Forms.Padding(4)
        Me.lvwAssociateDataFldValue.Name = "lvwAssociateDataFldValue"
        Me.lvwAssociateDataFldValue.Size = New System.Drawing.Size(383, 185)
        Me.lvwAssociateDataFldValue.TabIndex = 29
        Me.lvwAssociateDataFldValue.UseCompatibleStateImageBehavior = False
        Me.lvwAssociateDataFldValue.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Data Field"
        Me.ColumnHeader3.Width = 189
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Data Value"
        Me.ColumnHeader4.Width = 190
        '
        'cmbAssCSVFld
        '
        Me.cmbAssCSVFld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAssCSVFld.FormattingEnabled = True
        Me.cmbAssCSVFld.Location = New System.Drawing.Point(124, 119)
        Me.cmbAssCSVFld.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbAssCSVFld.Name = "cmbAssCSVFld"
        Me.cmbAssCSVFld.Size = New System.Drawing.Size(267, 24)
        Me.cmbAssCSVFld.TabIndex = 26
        '
        'BtnAssRem
        '
        Me.BtnAssRem.Enabled = False
        Me.BtnAssRem.Location = New System.Drawing.Point(298, 151)
        Me.BtnAssRem.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnAssRem.Name = "BtnAssRem"
        Me.BtnAssRem.Size = New System.Drawing.Size(93, 28)
        Me.BtnAssRem.TabIndex = 28
        Me.BtnAssRem.Text = "Remove"
        Me.BtnAssRem.UseVisualStyleBackColor = True
        '
        'lblAssCSVFld
        '
        Me.lblAssCSVFld.AutoSize = True
        Me.lblAssCSVFld.Location = New System.Drawing.Point(5, 122)
        Me.lblAssCSVFld.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAssCSVFld.Name = "lblAssCSVFld"
        Me.lblAssCSVFld.Size = New System.Drawing.Size(73, 17)
        Me.lblAssCSVFld.TabIndex = 25
        Me.lblAssCSVFld.Text = "&CSV Feild:"
        '
        'BtnAssAdd
        '
        Me.BtnAssAdd.Location = New System.Drawing.Point(197, 149)
        Me.BtnAssAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnAssAdd.Name = "BtnAssAdd"
        Me.BtnAssAdd.Size = New System.Drawing.Size(93, 28)
        Me.BtnAssAdd.TabIndex = 27
        Me.BtnAssAdd.Text = "Add"
        Me.BtnAssAdd.UseVisualStyleBackColor = True
        '
        'lblAssDataFld
        '
        Me.lblAssDataFld.AutoSize = True
        Me.lblAssDataFld.Location = New System.Drawing.Point(5, 87)
        Me.lblAssDataFld.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAssDataFld.Name = "lblAssDataFld"
        Me.lblAssDataFld.Size = New System.Drawing.Size(76, 17)
        Me.lblAssDataFld.TabIndex = 23
        Me.lblAssDataFld.Text = "Data &Field:"
        '
        'cmbAssDataClass
        '
        Me.cmbAssDataClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAssDataClass.FormattingEnabled = True
        Me.cmbAssDataClass.Location = New System.Drawing.Point(124, 53)
        Me.cmbAssDataClass.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbAssDataClass.Name = "cmbAssDataClass"
        Me.cmbAssDataClass.Size = New System.Drawing.Size(267, 24)
        Me.cmbAssDataClass.TabIndex = 22
        '
        'lblDataClass
        '
        Me.lblDataClass.AutoSize = True
        Me.lblDataClass.Location = New System.Drawing.Point(5, 56)
        Me.lblDataClass.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDataClass.Name = "lblDataClass"
        Me.lblDataClass.Size = New System.Drawing.Size(80, 17)
        Me.lblDataClass.TabIndex = 21
        Me.lblDataClass.Text = "&Data Class:"
        '
        'CmbAssDataFld
        '
        Me.CmbAssDataFld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAssDataFld.FormattingEnabled = True
        Me.CmbAssDataFld.Location = New System.Drawing.Point(124, 87)
        Me.CmbAssDataFld.Margin = New System.Windows.Forms.Padding(4)
        Me.CmbAssDataFld.Name = "CmbAssDataFld"
        Me.CmbAssDataFld.Size = New System.Drawing.Size(267, 24)
        Me.CmbAssDataFld.TabIndex = 24
        '
        'RbtnUpdateDoc
        '
        Me.RbtnUpdateDoc.BackColor = System.Drawing.SystemColors.Control
        Me.RbtnUpdateDoc.Cursor = System.Windows.Forms.Cursors.Default
        Me.RbtnUpdateDoc.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RbtnUpdateDoc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RbtnUpdateDoc.Location = New System.Drawing.Point(214, 54)
        Me.RbtnUpdateDoc.Margin = New System.Windows.Forms.Padding(4)
        Me.RbtnUpdateDoc.Name = "RbtnUpdateDoc"
        Me.RbtnUpdateDoc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RbtnUpdateDoc.Size = New System.Drawing.Size(99, 25)
        Me.RbtnUpdateDoc.TabIndex = 5
        Me.RbtnUpdateDoc.TabStop = True
        Me.RbtnUpdateDoc.Text = "Doc&ument"
        Me.RbtnUpdateDoc.UseVisualStyleBackColor = False
        '
        'txtCSVFilePath
        '
        Me.txtCSVFilePath.AcceptsReturn = True
        Me.txtCSVFilePath.BackColor = System.Drawing.SystemColors.Window
        Me.txtCSVFilePath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCSVFilePath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCSVFilePath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCSVFilePath.Location = New System.Drawing.Point(539, 24)
        Me.txtCSVFilePath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCSVFilePath.MaxLength = 255
        Me.txtCSVFilePath.Name = "txtCSVFilePath"
        Me.txtCSVFilePath.ReadOnly = True
        Me.txtCSVFilePath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCSVFilePath.Size = New System.Drawing.Size(230, 23)
        Me.txtCSVFilePath.TabIndex = 2
        '
        'BtnBrowse
        '
        Me.BtnBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.BtnBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnBrowse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnBrowse.Location = New System.Drawing.Point(777, 24)
        Me.BtnBrowse.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnBrowse.Name = "BtnBrowse"
        Me.BtnBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnBrowse.Size = New System.Drawing.Size(28, 22)
        Me.BtnBrowse.TabIndex = 3
        Me.BtnBrowse.Text = "..."
        Me.BtnBrowse.UseVisualStyleBackColor = True
        '
        'lblCSVFileName
        '
        Me.lblCSVFileName.AutoSize = True
        Me.lblCSVFileName.BackColor = System.Drawing.SystemColors.Control
        Me.lblCSVFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCSVFileName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSVFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCSVFileName.Location = New System.Drawing.Point(420, 28)
        Me.lblCSVFileName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCSVFileName.Name = "lblCSVFileName"
        Me.lblCSVFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCSVFileName.Size = New System.Drawing.Size(117, 16)
        Me.lblCSVFileName.TabIndex = 1
        Me.lblCSVFileName.Text = "&Header CSV File:"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(729, 475)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(93, 28)
        Me.cmdCancel.TabIndex = 33
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(628, 475)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(93, 28)
        Me.cmdOK.TabIndex = 32
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmbDateFormat
        '
        Me.cmbDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDateFormat.FormattingEnabled = True
        Me.cmbDateFormat.Location = New System.Drawing.Point(133, 477)
        Me.cmbDateFormat.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDateFormat.Name = "cmbDateFormat"
        Me.cmbDateFormat.Size = New System.Drawing.Size(125, 24)
        Me.cmbDateFormat.TabIndex = 31
        '
        'lblDateFormat
        '
        Me.lblDateFormat.AutoSize = True
        Me.lblDateFormat.Location = New System.Drawing.Point(14, 481)
        Me.lblDateFormat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.Size = New System.Drawing.Size(90, 17)
        Me.lblDateFormat.TabIndex = 30
        Me.lblDateFormat.Text = "&Date Format:"
        '
        'frmUpdateDocument
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(823, 506)
        Me.Controls.Add(Me.cmbDateFormat)
        Me.Controls.Add(Me.lblDateFormat)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GpBXUPdatedocfolprop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "frmUpdateDocument"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Update Document"
        Me.GpBXUPdatedocfolprop.ResumeLayout(False)
        Me.GpBXUPdatedocfolprop.PerformLayout()
        Me.GpbxSrchFolDoc.ResumeLayout(False)
        Me.GpbxSrchFolDoc.PerformLayout()
        Me.GpBxAssocWith.ResumeLayout(False)
        Me.GpBxAssocWith.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GpBXUPdatedocfolprop As System.Windows.Forms.GroupBox
    Friend WithEvents lblAssCSVFld As System.Windows.Forms.Label
    Friend WithEvents lblDataClass As System.Windows.Forms.Label
    Friend WithEvents BtnAssRem As System.Windows.Forms.Button
    Friend WithEvents BtnAssAdd As System.Windows.Forms.Button
    Friend WithEvents CmbAssDataFld As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAssDataClass As System.Windows.Forms.ComboBox
    Friend WithEvents lblCSVField As System.Windows.Forms.Label
    Friend WithEvents lblDataField As System.Windows.Forms.Label
    Friend WithEvents CmbCSVFld As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSrchDataClass As System.Windows.Forms.ComboBox
    Friend WithEvents BtnRemove As System.Windows.Forms.Button
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Public WithEvents RbtnDCField As System.Windows.Forms.RadioButton
    Public WithEvents RbtnName As System.Windows.Forms.RadioButton
    Public WithEvents txtCSVFilePath As System.Windows.Forms.TextBox
    Public WithEvents BtnBrowse As System.Windows.Forms.Button
    Public WithEvents lblCSVFileName As System.Windows.Forms.Label
    Public WithEvents RbtnUpdateDoc As System.Windows.Forms.RadioButton
    Public WithEvents RbtnUpdatFolder As System.Windows.Forms.RadioButton
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lvwAssociateDataFldValue As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwSrchDataFldValue As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblsrchdataclass As System.Windows.Forms.Label
    Friend WithEvents CmbDataField As System.Windows.Forms.ComboBox
    Friend WithEvents lblAssDataFld As System.Windows.Forms.Label
    Friend WithEvents cmbAssCSVFld As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents GpbxSrchFolDoc As System.Windows.Forms.GroupBox
    Friend WithEvents GpBxAssocWith As System.Windows.Forms.GroupBox
    Friend WithEvents lblfoldocchoice As System.Windows.Forms.Label
    Public WithEvents OpnFilDlgHDRCSVPath As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtUpdateMap As System.Windows.Forms.TextBox
    Friend WithEvents lblUpdateMap As System.Windows.Forms.Label
    Friend WithEvents lblSearchOn As System.Windows.Forms.Label
    Friend WithEvents lblNewDocName As System.Windows.Forms.Label
    Friend WithEvents cboObjectName As System.Windows.Forms.ComboBox
    Friend WithEvents ChkIncludeSubFolders As System.Windows.Forms.CheckBox
End Class
