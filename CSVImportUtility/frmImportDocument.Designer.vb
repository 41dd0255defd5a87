<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportDocument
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportDocument))
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label15 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        Me.cboFDataClass = New System.Windows.Forms.ComboBox
        Me.btnAddFoldDDFeilds = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.cboFolderName = New System.Windows.Forms.ComboBox
        Me.lblFolderName = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label16 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.cboDataClass = New System.Windows.Forms.ComboBox
        Me.lblDocDDFeildName = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblSelDataClass = New System.Windows.Forms.Label
        Me.btnAddDocDDFeilds = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.cboDocDDCSVFeild = New System.Windows.Forms.ComboBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.cboDocNameFrom_old = New System.Windows.Forms.ComboBox
        Me.lblDocNameFrom = New System.Windows.Forms.Label
        Me.chkDelImgFromMedia = New System.Windows.Forms.CheckBox
        Me.cboFileNameFrom = New System.Windows.Forms.ComboBox
        Me.lblFileNameFrom = New System.Windows.Forms.Label
        Me.GpbxmapCSVwthDocFolProp = New System.Windows.Forms.GroupBox
        Me.txtmapping = New System.Windows.Forms.TextBox
        Me.LblImpMapping = New System.Windows.Forms.Label
        Me.GpBxMapFolCSV = New System.Windows.Forms.GroupBox
        Me.GpBxFolMap = New System.Windows.Forms.GroupBox
        Me.lvwFolDataFldval = New System.Windows.Forms.ListView
        Me.ColHdrDataFld = New System.Windows.Forms.ColumnHeader
        Me.ColHdr = New System.Windows.Forms.ColumnHeader
        Me.ColHeaderFoldDCName = New System.Windows.Forms.ColumnHeader
        Me.btnfolDCRemove = New System.Windows.Forms.Button
        Me.lblCSVValue = New System.Windows.Forms.Label
        Me.btnfolDCAdd = New System.Windows.Forms.Button
        Me.cmbFolCSVValue = New System.Windows.Forms.ComboBox
        Me.lblFolDataClassField = New System.Windows.Forms.Label
        Me.cmbFolDataClassFld = New System.Windows.Forms.ComboBox
        Me.lblFolName = New System.Windows.Forms.Label
        Me.cmbFolName = New System.Windows.Forms.ComboBox
        Me.lblFolDatClass = New System.Windows.Forms.Label
        Me.cmbFolDataClass = New System.Windows.Forms.ComboBox
        Me.GpBxMapDocCSV = New System.Windows.Forms.GroupBox
        Me.GpBxDocMap = New System.Windows.Forms.GroupBox
        Me.lvwDocDataFldval = New System.Windows.Forms.ListView
        Me.ColHdrDataField = New System.Windows.Forms.ColumnHeader
        Me.ColHdrDataValue = New System.Windows.Forms.ColumnHeader
        Me.ColHdrDocDCName = New System.Windows.Forms.ColumnHeader
        Me.btnDocDCAdd = New System.Windows.Forms.Button
        Me.lblDocDataClassField = New System.Windows.Forms.Label
        Me.lblDocCSVValue = New System.Windows.Forms.Label
        Me.BtnDocRemove = New System.Windows.Forms.Button
        Me.cmbDocCSVValue = New System.Windows.Forms.ComboBox
        Me.cmbDocDataClassFld = New System.Windows.Forms.ComboBox
        Me.lblDocName = New System.Windows.Forms.Label
        Me.cmbDocDataClass = New System.Windows.Forms.ComboBox
        Me.cmbDocName = New System.Windows.Forms.ComboBox
        Me.lblDocDataClass = New System.Windows.Forms.Label
        Me.txtCSVPath = New System.Windows.Forms.TextBox
        Me.btnbrowse = New System.Windows.Forms.Button
        Me.lblCSVPath = New System.Windows.Forms.Label
        Me.chkboxdelElectronicFile = New System.Windows.Forms.CheckBox
        Me.cmbdocpath = New System.Windows.Forms.ComboBox
        Me.lblDocPath = New System.Windows.Forms.Label
        Me.GpbxImageCompression = New System.Windows.Forms.GroupBox
        Me.ChkBxImageCompression = New System.Windows.Forms.CheckBox
        Me.chkboxDelImage = New System.Windows.Forms.CheckBox
        Me.CmboImageColor = New System.Windows.Forms.ComboBox
        Me.CmboImgSize = New System.Windows.Forms.ComboBox
        Me.lblImageColor = New System.Windows.Forms.Label
        Me.lblImageSize = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblDateFormat = New System.Windows.Forms.Label
        Me.cmbDateFormat = New System.Windows.Forms.ComboBox
        Me.OpnFilDlgHDRCSVPath = New System.Windows.Forms.OpenFileDialog
        Me.ChkFolderExistence = New System.Windows.Forms.CheckBox
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.GpbxmapCSVwthDocFolProp.SuspendLayout()
        Me.GpBxMapFolCSV.SuspendLayout()
        Me.GpBxFolMap.SuspendLayout()
        Me.GpBxMapDocCSV.SuspendLayout()
        Me.GpBxDocMap.SuspendLayout()
        Me.GpbxImageCompression.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Location = New System.Drawing.Point(73, 34)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(499, 15)
        Me.Label17.TabIndex = 61
        Me.Label17.Text = "Map the CSV values read from the CSV file to document file path, document and fold" & _
            "er properties below."
        '
        'txtFileName
        '
        Me.txtFileName.AcceptsReturn = True
        Me.txtFileName.BackColor = System.Drawing.SystemColors.Window
        Me.txtFileName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileName.Location = New System.Drawing.Point(235, 5)
        Me.txtFileName.MaxLength = 255
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileName.Size = New System.Drawing.Size(216, 20)
        Me.txtFileName.TabIndex = 60
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBrowse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Location = New System.Drawing.Point(457, 5)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowse.Size = New System.Drawing.Size(25, 20)
        Me.cmdBrowse.TabIndex = 57
        Me.cmdBrowse.Text = "..."
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(157, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(72, 14)
        Me.Label5.TabIndex = 58
        Me.Label5.Text = "CSV File Path" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Controls.Add(Me.cboFolderName)
        Me.Panel2.Controls.Add(Me.lblFolderName)
        Me.Panel2.Location = New System.Drawing.Point(6, 110)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(310, 407)
        Me.Panel2.TabIndex = 56
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Location = New System.Drawing.Point(87, 3)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(134, 15)
        Me.Label15.TabIndex = 62
        Me.Label15.Text = "Folder Properties Mapping"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.ListBox1)
        Me.Panel5.Controls.Add(Me.Label10)
        Me.Panel5.Controls.Add(Me.Button5)
        Me.Panel5.Controls.Add(Me.cboFDataClass)
        Me.Panel5.Controls.Add(Me.btnAddFoldDDFeilds)
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Controls.Add(Me.ComboBox4)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.ComboBox3)
        Me.Panel5.Location = New System.Drawing.Point(6, 73)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(296, 325)
        Me.Panel5.TabIndex = 61
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(5, 180)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(281, 121)
        Me.ListBox1.TabIndex = 61
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(1, 126)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 13)
        Me.Label10.TabIndex = 60
        Me.Label10.Text = "CSV Value"
        '
        'Button5
        '
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button5.Location = New System.Drawing.Point(218, 149)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(68, 23)
        Me.Button5.TabIndex = 55
        Me.Button5.Text = "Remove"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'cboFDataClass
        '
        Me.cboFDataClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFDataClass.FormattingEnabled = True
        Me.cboFDataClass.Location = New System.Drawing.Point(81, 9)
        Me.cboFDataClass.Name = "cboFDataClass"
        Me.cboFDataClass.Size = New System.Drawing.Size(205, 21)
        Me.cboFDataClass.TabIndex = 2
        '
        'btnAddFoldDDFeilds
        '
        Me.btnAddFoldDDFeilds.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddFoldDDFeilds.Location = New System.Drawing.Point(120, 149)
        Me.btnAddFoldDDFeilds.Name = "btnAddFoldDDFeilds"
        Me.btnAddFoldDDFeilds.Size = New System.Drawing.Size(63, 23)
        Me.btnAddFoldDDFeilds.TabIndex = 54
        Me.btnAddFoldDDFeilds.Text = "Add"
        Me.btnAddFoldDDFeilds.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(0, 95)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 13)
        Me.Label9.TabIndex = 59
        Me.Label9.Text = "DataClass Field"
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(81, 119)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(205, 21)
        Me.ComboBox4.TabIndex = 57
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(271, 42)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "DataClass" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Select OmniDocs DataClass to be attached" & _
            " with folder." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(65, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(162, 16)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = " Folder DataClass Field Mapping"
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(81, 92)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(206, 21)
        Me.ComboBox3.TabIndex = 56
        '
        'cboFolderName
        '
        Me.cboFolderName.BackColor = System.Drawing.Color.White
        Me.cboFolderName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFolderName.FormattingEnabled = True
        Me.cboFolderName.Location = New System.Drawing.Point(89, 25)
        Me.cboFolderName.Name = "cboFolderName"
        Me.cboFolderName.Size = New System.Drawing.Size(205, 21)
        Me.cboFolderName.TabIndex = 49
        '
        'lblFolderName
        '
        Me.lblFolderName.AutoSize = True
        Me.lblFolderName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolderName.Location = New System.Drawing.Point(9, 25)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(292, 42)
        Me.lblFolderName.TabIndex = 50
        Me.lblFolderName.Text = "Folder Nam&e " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Select CSV values t" & _
            "o be used as folder name in OmniDocs." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.cboDocNameFrom_old)
        Me.Panel1.Controls.Add(Me.lblDocNameFrom)
        Me.Panel1.Location = New System.Drawing.Point(322, 110)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(323, 407)
        Me.Panel1.TabIndex = 55
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Location = New System.Drawing.Point(88, 3)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(152, 15)
        Me.Label16.TabIndex = 62
        Me.Label16.Text = "Document Properties Mapping"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.ListBox2)
        Me.Panel6.Controls.Add(Me.cboDataClass)
        Me.Panel6.Controls.Add(Me.lblDocDDFeildName)
        Me.Panel6.Controls.Add(Me.Label3)
        Me.Panel6.Controls.Add(Me.Label8)
        Me.Panel6.Controls.Add(Me.lblSelDataClass)
        Me.Panel6.Controls.Add(Me.btnAddDocDDFeilds)
        Me.Panel6.Controls.Add(Me.Button3)
        Me.Panel6.Controls.Add(Me.cboDocDDCSVFeild)
        Me.Panel6.Controls.Add(Me.ComboBox2)
        Me.Panel6.Location = New System.Drawing.Point(6, 73)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(310, 325)
        Me.Panel6.TabIndex = 61
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(9, 181)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(290, 121)
        Me.ListBox2.TabIndex = 59
        '
        'cboDataClass
        '
        Me.cboDataClass.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataClass.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDataClass.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataClass.Location = New System.Drawing.Point(87, 6)
        Me.cboDataClass.Name = "cboDataClass"
        Me.cboDataClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataClass.Size = New System.Drawing.Size(212, 22)
        Me.cboDataClass.TabIndex = 1
        '
        'lblDocDDFeildName
        '
        Me.lblDocDDFeildName.AutoSize = True
        Me.lblDocDDFeildName.Location = New System.Drawing.Point(3, 97)
        Me.lblDocDDFeildName.Name = "lblDocDDFeildName"
        Me.lblDocDDFeildName.Size = New System.Drawing.Size(80, 13)
        Me.lblDocDDFeildName.TabIndex = 57
        Me.lblDocDDFeildName.Text = "DataClass Field"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(67, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(180, 16)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = " Document DataClass Field Mapping"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 125)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 13)
        Me.Label8.TabIndex = 58
        Me.Label8.Text = "CSV Value"
        '
        'lblSelDataClass
        '
        Me.lblSelDataClass.AutoSize = True
        Me.lblSelDataClass.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lblSelDataClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelDataClass.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelDataClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelDataClass.Location = New System.Drawing.Point(2, 9)
        Me.lblSelDataClass.Name = "lblSelDataClass"
        Me.lblSelDataClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelDataClass.Size = New System.Drawing.Size(296, 42)
        Me.lblSelDataClass.TabIndex = 0
        Me.lblSelDataClass.Text = "DataClass" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Select OmniDocs DataClass to be attached" & _
            " with documents."
        '
        'btnAddDocDDFeilds
        '
        Me.btnAddDocDDFeilds.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddDocDDFeilds.Location = New System.Drawing.Point(134, 149)
        Me.btnAddDocDDFeilds.Name = "btnAddDocDDFeilds"
        Me.btnAddDocDDFeilds.Size = New System.Drawing.Size(64, 23)
        Me.btnAddDocDDFeilds.TabIndex = 52
        Me.btnAddDocDDFeilds.Text = "Add"
        Me.btnAddDocDDFeilds.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button3.Location = New System.Drawing.Point(231, 150)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(68, 22)
        Me.Button3.TabIndex = 53
        Me.Button3.Text = "Remove"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'cboDocDDCSVFeild
        '
        Me.cboDocDDCSVFeild.FormattingEnabled = True
        Me.cboDocDDCSVFeild.Location = New System.Drawing.Point(87, 92)
        Me.cboDocDDCSVFeild.Name = "cboDocDDCSVFeild"
        Me.cboDocDDCSVFeild.Size = New System.Drawing.Size(212, 21)
        Me.cboDocDDCSVFeild.TabIndex = 54
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(88, 121)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(212, 21)
        Me.ComboBox2.TabIndex = 55
        '
        'cboDocNameFrom_old
        '
        Me.cboDocNameFrom_old.BackColor = System.Drawing.SystemColors.Window
        Me.cboDocNameFrom_old.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDocNameFrom_old.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDocNameFrom_old.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDocNameFrom_old.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDocNameFrom_old.Location = New System.Drawing.Point(96, 25)
        Me.cboDocNameFrom_old.Name = "cboDocNameFrom_old"
        Me.cboDocNameFrom_old.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDocNameFrom_old.Size = New System.Drawing.Size(216, 22)
        Me.cboDocNameFrom_old.TabIndex = 47
        '
        'lblDocNameFrom
        '
        Me.lblDocNameFrom.AutoSize = True
        Me.lblDocNameFrom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lblDocNameFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDocNameFrom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocNameFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocNameFrom.Location = New System.Drawing.Point(5, 26)
        Me.lblDocNameFrom.Name = "lblDocNameFrom"
        Me.lblDocNameFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDocNameFrom.Size = New System.Drawing.Size(311, 42)
        Me.lblDocNameFrom.TabIndex = 46
        Me.lblDocNameFrom.Text = "Document Name" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Select CSV values to be use" & _
            "d as document name in OmniDocs."
        '
        'chkDelImgFromMedia
        '
        Me.chkDelImgFromMedia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.chkDelImgFromMedia.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDelImgFromMedia.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDelImgFromMedia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDelImgFromMedia.Location = New System.Drawing.Point(330, 50)
        Me.chkDelImgFromMedia.Name = "chkDelImgFromMedia"
        Me.chkDelImgFromMedia.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDelImgFromMedia.Size = New System.Drawing.Size(306, 46)
        Me.chkDelImgFromMedia.TabIndex = 48
        Me.chkDelImgFromMedia.Text = "D&elete uploaded electronic files from the file system after " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "uploading"
        Me.chkDelImgFromMedia.UseVisualStyleBackColor = False
        '
        'cboFileNameFrom
        '
        Me.cboFileNameFrom.BackColor = System.Drawing.SystemColors.Window
        Me.cboFileNameFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFileNameFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFileNameFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFileNameFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFileNameFrom.IntegralHeight = False
        Me.cboFileNameFrom.Location = New System.Drawing.Point(94, 61)
        Me.cboFileNameFrom.Name = "cboFileNameFrom"
        Me.cboFileNameFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboFileNameFrom.Size = New System.Drawing.Size(217, 22)
        Me.cboFileNameFrom.TabIndex = 45
        '
        'lblFileNameFrom
        '
        Me.lblFileNameFrom.AutoSize = True
        Me.lblFileNameFrom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lblFileNameFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFileNameFrom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileNameFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFileNameFrom.Location = New System.Drawing.Point(6, 61)
        Me.lblFileNameFrom.Name = "lblFileNameFrom"
        Me.lblFileNameFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFileNameFrom.Size = New System.Drawing.Size(248, 42)
        Me.lblFileNameFrom.TabIndex = 44
        Me.lblFileNameFrom.Text = "Document Path" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Complete Path of the document in the fil" & _
            "e system)"
        '
        'GpbxmapCSVwthDocFolProp
        '
        Me.GpbxmapCSVwthDocFolProp.Controls.Add(Me.txtmapping)
        Me.GpbxmapCSVwthDocFolProp.Controls.Add(Me.LblImpMapping)
        Me.GpbxmapCSVwthDocFolProp.Controls.Add(Me.GpBxMapFolCSV)
        Me.GpbxmapCSVwthDocFolProp.Controls.Add(Me.GpBxMapDocCSV)
        Me.GpbxmapCSVwthDocFolProp.Controls.Add(Me.txtCSVPath)
        Me.GpbxmapCSVwthDocFolProp.Controls.Add(Me.btnbrowse)
        Me.GpbxmapCSVwthDocFolProp.Controls.Add(Me.lblCSVPath)
        Me.GpbxmapCSVwthDocFolProp.Controls.Add(Me.chkboxdelElectronicFile)
        Me.GpbxmapCSVwthDocFolProp.Controls.Add(Me.cmbdocpath)
        Me.GpbxmapCSVwthDocFolProp.Controls.Add(Me.lblDocPath)
        Me.GpbxmapCSVwthDocFolProp.Location = New System.Drawing.Point(7, 9)
        Me.GpbxmapCSVwthDocFolProp.Name = "GpbxmapCSVwthDocFolProp"
        Me.GpbxmapCSVwthDocFolProp.Size = New System.Drawing.Size(625, 425)
        Me.GpbxmapCSVwthDocFolProp.TabIndex = 0
        Me.GpbxmapCSVwthDocFolProp.TabStop = False
        Me.GpbxmapCSVwthDocFolProp.Text = "&Define mapping for document and folder properties."
        '
        'txtmapping
        '
        Me.txtmapping.Location = New System.Drawing.Point(95, 20)
        Me.txtmapping.Margin = New System.Windows.Forms.Padding(2)
        Me.txtmapping.Name = "txtmapping"
        Me.txtmapping.Size = New System.Drawing.Size(201, 20)
        Me.txtmapping.TabIndex = 2
        '
        'LblImpMapping
        '
        Me.LblImpMapping.AutoSize = True
        Me.LblImpMapping.Location = New System.Drawing.Point(9, 22)
        Me.LblImpMapping.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblImpMapping.Name = "LblImpMapping"
        Me.LblImpMapping.Size = New System.Drawing.Size(81, 13)
        Me.LblImpMapping.TabIndex = 1
        Me.LblImpMapping.Text = "&Mapping Name:"
        '
        'GpBxMapFolCSV
        '
        Me.GpBxMapFolCSV.Controls.Add(Me.GpBxFolMap)
        Me.GpBxMapFolCSV.Controls.Add(Me.lblFolName)
        Me.GpBxMapFolCSV.Controls.Add(Me.cmbFolName)
        Me.GpBxMapFolCSV.Controls.Add(Me.lblFolDatClass)
        Me.GpBxMapFolCSV.Controls.Add(Me.cmbFolDataClass)
        Me.GpBxMapFolCSV.Location = New System.Drawing.Point(5, 73)
        Me.GpBxMapFolCSV.Name = "GpBxMapFolCSV"
        Me.GpBxMapFolCSV.Size = New System.Drawing.Size(305, 346)
        Me.GpBxMapFolCSV.TabIndex = 9
        Me.GpBxMapFolCSV.TabStop = False
        Me.GpBxMapFolCSV.Text = "Map Folder Properties With CSV Values"
        '
        'GpBxFolMap
        '
        Me.GpBxFolMap.Controls.Add(Me.lvwFolDataFldval)
        Me.GpBxFolMap.Controls.Add(Me.btnfolDCRemove)
        Me.GpBxFolMap.Controls.Add(Me.lblCSVValue)
        Me.GpBxFolMap.Controls.Add(Me.btnfolDCAdd)
        Me.GpBxFolMap.Controls.Add(Me.cmbFolCSVValue)
        Me.GpBxFolMap.Controls.Add(Me.lblFolDataClassField)
        Me.GpBxFolMap.Controls.Add(Me.cmbFolDataClassFld)
        Me.GpBxFolMap.Location = New System.Drawing.Point(4, 79)
        Me.GpBxFolMap.Name = "GpBxFolMap"
        Me.GpBxFolMap.Size = New System.Drawing.Size(297, 259)
        Me.GpBxFolMap.TabIndex = 21
        Me.GpBxFolMap.TabStop = False
        '
        'lvwFolDataFldval
        '
        Me.lvwFolDataFldval.CheckBoxes = True
        Me.lvwFolDataFldval.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColHdrDataFld, Me.ColHdr, Me.ColHeaderFoldDCName})
        Me.lvwFolDataFldval.FullRowSelect = True
        Me.lvwFolDataFldval.Location = New System.Drawing.Point(8, 100)
        Me.lvwFolDataFldval.MultiSelect = False
        Me.lvwFolDataFldval.Name = "lvwFolDataFldval"
        Me.lvwFolDataFldval.Size = New System.Drawing.Size(284, 151)
        Me.lvwFolDataFldval.TabIndex = 20
        Me.lvwFolDataFldval.UseCompatibleStateImageBehavior = False
        Me.lvwFolDataFldval.View = System.Windows.Forms.View.Details
        '
        'ColHdrDataFld
        '
        Me.ColHdrDataFld.Text = "Data Field"
        Me.ColHdrDataFld.Width = 100
        '
        'ColHdr
        '
        Me.ColHdr.Text = "Data Value"
        Me.ColHdr.Width = 100
        '
        'ColHeaderFoldDCName
        '
        Me.ColHeaderFoldDCName.Text = "DataClassName"
        Me.ColHeaderFoldDCName.Width = 100
        '
        'btnfolDCRemove
        '
        Me.btnfolDCRemove.Enabled = False
        Me.btnfolDCRemove.Location = New System.Drawing.Point(222, 70)
        Me.btnfolDCRemove.Name = "btnfolDCRemove"
        Me.btnfolDCRemove.Size = New System.Drawing.Size(70, 23)
        Me.btnfolDCRemove.TabIndex = 19
        Me.btnfolDCRemove.Text = " R&emove"
        Me.btnfolDCRemove.UseVisualStyleBackColor = True
        '
        'lblCSVValue
        '
        Me.lblCSVValue.AutoSize = True
        Me.lblCSVValue.Location = New System.Drawing.Point(2, 47)
        Me.lblCSVValue.Name = "lblCSVValue"
        Me.lblCSVValue.Size = New System.Drawing.Size(59, 13)
        Me.lblCSVValue.TabIndex = 16
        Me.lblCSVValue.Text = "&CSV Value:"
        '
        'btnfolDCAdd
        '
        Me.btnfolDCAdd.Enabled = False
        Me.btnfolDCAdd.Location = New System.Drawing.Point(148, 70)
        Me.btnfolDCAdd.Name = "btnfolDCAdd"
        Me.btnfolDCAdd.Size = New System.Drawing.Size(70, 23)
        Me.btnfolDCAdd.TabIndex = 18
        Me.btnfolDCAdd.Text = "&Add"
        Me.btnfolDCAdd.UseVisualStyleBackColor = True
        '
        'cmbFolCSVValue
        '
        Me.cmbFolCSVValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFolCSVValue.FormattingEnabled = True
        Me.cmbFolCSVValue.Location = New System.Drawing.Point(92, 44)
        Me.cmbFolCSVValue.Name = "cmbFolCSVValue"
        Me.cmbFolCSVValue.Size = New System.Drawing.Size(201, 21)
        Me.cmbFolCSVValue.TabIndex = 17
        '
        'lblFolDataClassField
        '
        Me.lblFolDataClassField.AutoSize = True
        Me.lblFolDataClassField.Location = New System.Drawing.Point(1, 15)
        Me.lblFolDataClassField.Name = "lblFolDataClassField"
        Me.lblFolDataClassField.Size = New System.Drawing.Size(59, 13)
        Me.lblFolDataClassField.TabIndex = 14
        Me.lblFolDataClassField.Text = "Data &Field:"
        '
        'cmbFolDataClassFld
        '
        Me.cmbFolDataClassFld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFolDataClassFld.FormattingEnabled = True
        Me.cmbFolDataClassFld.Location = New System.Drawing.Point(92, 13)
        Me.cmbFolDataClassFld.Name = "cmbFolDataClassFld"
        Me.cmbFolDataClassFld.Size = New System.Drawing.Size(201, 21)
        Me.cmbFolDataClassFld.TabIndex = 15
        '
        'lblFolName
        '
        Me.lblFolName.AutoSize = True
        Me.lblFolName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolName.Location = New System.Drawing.Point(4, 27)
        Me.lblFolName.Name = "lblFolName"
        Me.lblFolName.Size = New System.Drawing.Size(70, 14)
        Me.lblFolName.TabIndex = 10
        Me.lblFolName.Text = "&Folder Name:"
        '
        'cmbFolName
        '
        Me.cmbFolName.BackColor = System.Drawing.Color.White
        Me.cmbFolName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFolName.FormattingEnabled = True
        Me.cmbFolName.Location = New System.Drawing.Point(95, 24)
        Me.cmbFolName.Name = "cmbFolName"
        Me.cmbFolName.Size = New System.Drawing.Size(201, 21)
        Me.cmbFolName.TabIndex = 11
        '
        'lblFolDatClass
        '
        Me.lblFolDatClass.AutoSize = True
        Me.lblFolDatClass.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolDatClass.Location = New System.Drawing.Point(4, 55)
        Me.lblFolDatClass.Name = "lblFolDatClass"
        Me.lblFolDatClass.Size = New System.Drawing.Size(59, 14)
        Me.lblFolDatClass.TabIndex = 12
        Me.lblFolDatClass.Text = "&DataClass:"
        '
        'cmbFolDataClass
        '
        Me.cmbFolDataClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFolDataClass.FormattingEnabled = True
        Me.cmbFolDataClass.Location = New System.Drawing.Point(95, 52)
        Me.cmbFolDataClass.Name = "cmbFolDataClass"
        Me.cmbFolDataClass.Size = New System.Drawing.Size(201, 21)
        Me.cmbFolDataClass.TabIndex = 13
        '
        'GpBxMapDocCSV
        '
        Me.GpBxMapDocCSV.Controls.Add(Me.GpBxDocMap)
        Me.GpBxMapDocCSV.Controls.Add(Me.lblDocName)
        Me.GpBxMapDocCSV.Controls.Add(Me.cmbDocDataClass)
        Me.GpBxMapDocCSV.Controls.Add(Me.cmbDocName)
        Me.GpBxMapDocCSV.Controls.Add(Me.lblDocDataClass)
        Me.GpBxMapDocCSV.Location = New System.Drawing.Point(313, 73)
        Me.GpBxMapDocCSV.Name = "GpBxMapDocCSV"
        Me.GpBxMapDocCSV.Size = New System.Drawing.Size(305, 346)
        Me.GpBxMapDocCSV.TabIndex = 21
        Me.GpBxMapDocCSV.TabStop = False
        Me.GpBxMapDocCSV.Text = "Map Document Properties With CSV Values."
        '
        'GpBxDocMap
        '
        Me.GpBxDocMap.Controls.Add(Me.lvwDocDataFldval)
        Me.GpBxDocMap.Controls.Add(Me.btnDocDCAdd)
        Me.GpBxDocMap.Controls.Add(Me.lblDocDataClassField)
        Me.GpBxDocMap.Controls.Add(Me.lblDocCSVValue)
        Me.GpBxDocMap.Controls.Add(Me.BtnDocRemove)
        Me.GpBxDocMap.Controls.Add(Me.cmbDocCSVValue)
        Me.GpBxDocMap.Controls.Add(Me.cmbDocDataClassFld)
        Me.GpBxDocMap.Location = New System.Drawing.Point(4, 78)
        Me.GpBxDocMap.Name = "GpBxDocMap"
        Me.GpBxDocMap.Size = New System.Drawing.Size(297, 259)
        Me.GpBxDocMap.TabIndex = 36
        Me.GpBxDocMap.TabStop = False
        '
        'lvwDocDataFldval
        '
        Me.lvwDocDataFldval.CheckBoxes = True
        Me.lvwDocDataFldval.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColHdrDataField, Me.ColHdrDataValue, Me.ColHdrDocDCName})
        Me.lvwDocDataFldval.FullRowSelect = True
        Me.lvwDocDataFldval.Location = New System.Drawing.Point(8, 101)
        Me.lvwDocDataFldval.MultiSelect = False
        Me.lvwDocDataFldval.Name = "lvwDocDataFldval"
        Me.lvwDocDataFldval.Size = New System.Drawing.Size(284, 151)
        Me.lvwDocDataFldval.TabIndex = 32
        Me.lvwDocDataFldval.UseCompatibleStateImageBehavior = False
        Me.lvwDocDataFldval.View = System.Windows.Forms.View.Details
        '
        'ColHdrDataField
        '
        Me.ColHdrDataField.Text = "DataField"
        Me.ColHdrDataField.Width = 100
        '
        'ColHdrDataValue
        '
        Me.ColHdrDataValue.Text = "Data Value"
        Me.ColHdrDataValue.Width = 100
        '
        'ColHdrDocDCName
        '
        Me.ColHdrDocDCName.Text = "DataClassName"
        Me.ColHdrDocDCName.Width = 100
        '
        'btnDocDCAdd
        '
        Me.btnDocDCAdd.Enabled = False
        Me.btnDocDCAdd.Location = New System.Drawing.Point(146, 71)
        Me.btnDocDCAdd.Name = "btnDocDCAdd"
        Me.btnDocDCAdd.Size = New System.Drawing.Size(70, 23)
        Me.btnDocDCAdd.TabIndex = 30
        Me.btnDocDCAdd.Text = "&Add"
        Me.btnDocDCAdd.UseVisualStyleBackColor = True
        '
        'lblDocDataClassField
        '
        Me.lblDocDataClassField.AutoSize = True
        Me.lblDocDataClassField.Location = New System.Drawing.Point(2, 16)
        Me.lblDocDataClassField.Name = "lblDocDataClassField"
        Me.lblDocDataClassField.Size = New System.Drawing.Size(59, 13)
        Me.lblDocDataClassField.TabIndex = 26
        Me.lblDocDataClassField.Text = "Data &Field:"
        '
        'lblDocCSVValue
        '
        Me.lblDocCSVValue.AutoSize = True
        Me.lblDocCSVValue.Location = New System.Drawing.Point(2, 47)
        Me.lblDocCSVValue.Name = "lblDocCSVValue"
        Me.lblDocCSVValue.Size = New System.Drawing.Size(59, 13)
        Me.lblDocCSVValue.TabIndex = 28
        Me.lblDocCSVValue.Text = "&CSV Value:"
        '
        'BtnDocRemove
        '
        Me.BtnDocRemove.Enabled = False
        Me.BtnDocRemove.Location = New System.Drawing.Point(221, 71)
        Me.BtnDocRemove.Name = "BtnDocRemove"
        Me.BtnDocRemove.Size = New System.Drawing.Size(70, 23)
        Me.BtnDocRemove.TabIndex = 31
        Me.BtnDocRemove.Text = "&Remove"
        Me.BtnDocRemove.UseVisualStyleBackColor = True
        '
        'cmbDocCSVValue
        '
        Me.cmbDocCSVValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocCSVValue.FormattingEnabled = True
        Me.cmbDocCSVValue.Location = New System.Drawing.Point(92, 46)
        Me.cmbDocCSVValue.Name = "cmbDocCSVValue"
        Me.cmbDocCSVValue.Size = New System.Drawing.Size(201, 21)
        Me.cmbDocCSVValue.TabIndex = 29
        '
        'cmbDocDataClassFld
        '
        Me.cmbDocDataClassFld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocDataClassFld.FormattingEnabled = True
        Me.cmbDocDataClassFld.Location = New System.Drawing.Point(92, 14)
        Me.cmbDocDataClassFld.Name = "cmbDocDataClassFld"
        Me.cmbDocDataClassFld.Size = New System.Drawing.Size(201, 21)
        Me.cmbDocDataClassFld.TabIndex = 27
        '
        'lblDocName
        '
        Me.lblDocName.AutoSize = True
        Me.lblDocName.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lblDocName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDocName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocName.Location = New System.Drawing.Point(6, 27)
        Me.lblDocName.Name = "lblDocName"
        Me.lblDocName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDocName.Size = New System.Drawing.Size(88, 14)
        Me.lblDocName.TabIndex = 22
        Me.lblDocName.Text = "&Document Name:"
        '
        'cmbDocDataClass
        '
        Me.cmbDocDataClass.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDocDataClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDocDataClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocDataClass.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDocDataClass.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDocDataClass.Location = New System.Drawing.Point(95, 50)
        Me.cmbDocDataClass.Name = "cmbDocDataClass"
        Me.cmbDocDataClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDocDataClass.Size = New System.Drawing.Size(201, 22)
        Me.cmbDocDataClass.TabIndex = 25
        '
        'cmbDocName
        '
        Me.cmbDocName.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDocName.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDocName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDocName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDocName.Location = New System.Drawing.Point(95, 20)
        Me.cmbDocName.Name = "cmbDocName"
        Me.cmbDocName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDocName.Size = New System.Drawing.Size(201, 22)
        Me.cmbDocName.TabIndex = 23
        '
        'lblDocDataClass
        '
        Me.lblDocDataClass.AutoSize = True
        Me.lblDocDataClass.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lblDocDataClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDocDataClass.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocDataClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocDataClass.Location = New System.Drawing.Point(6, 52)
        Me.lblDocDataClass.Name = "lblDocDataClass"
        Me.lblDocDataClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDocDataClass.Size = New System.Drawing.Size(59, 14)
        Me.lblDocDataClass.TabIndex = 24
        Me.lblDocDataClass.Text = "&DataClass:"
        '
        'txtCSVPath
        '
        Me.txtCSVPath.AcceptsReturn = True
        Me.txtCSVPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtCSVPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCSVPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCSVPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCSVPath.Location = New System.Drawing.Point(412, 20)
        Me.txtCSVPath.MaxLength = 255
        Me.txtCSVPath.Name = "txtCSVPath"
        Me.txtCSVPath.ReadOnly = True
        Me.txtCSVPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCSVPath.Size = New System.Drawing.Size(174, 20)
        Me.txtCSVPath.TabIndex = 4
        '
        'btnbrowse
        '
        Me.btnbrowse.BackColor = System.Drawing.SystemColors.Control
        Me.btnbrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnbrowse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnbrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnbrowse.Location = New System.Drawing.Point(587, 20)
        Me.btnbrowse.Name = "btnbrowse"
        Me.btnbrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnbrowse.Size = New System.Drawing.Size(21, 18)
        Me.btnbrowse.TabIndex = 5
        Me.btnbrowse.Text = "..."
        Me.btnbrowse.UseVisualStyleBackColor = True
        '
        'lblCSVPath
        '
        Me.lblCSVPath.AutoSize = True
        Me.lblCSVPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblCSVPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCSVPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSVPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCSVPath.Location = New System.Drawing.Point(319, 22)
        Me.lblCSVPath.Name = "lblCSVPath"
        Me.lblCSVPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCSVPath.Size = New System.Drawing.Size(89, 14)
        Me.lblCSVPath.TabIndex = 3
        Me.lblCSVPath.Text = "&Header CSV File:"
        '
        'chkboxdelElectronicFile
        '
        Me.chkboxdelElectronicFile.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.chkboxdelElectronicFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkboxdelElectronicFile.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkboxdelElectronicFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkboxdelElectronicFile.Location = New System.Drawing.Point(321, 50)
        Me.chkboxdelElectronicFile.Name = "chkboxdelElectronicFile"
        Me.chkboxdelElectronicFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkboxdelElectronicFile.Size = New System.Drawing.Size(273, 17)
        Me.chkboxdelElectronicFile.TabIndex = 8
        Me.chkboxdelElectronicFile.Text = "D&elete uploaded images from machine."
        Me.chkboxdelElectronicFile.UseVisualStyleBackColor = False
        '
        'cmbdocpath
        '
        Me.cmbdocpath.BackColor = System.Drawing.SystemColors.Window
        Me.cmbdocpath.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbdocpath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbdocpath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbdocpath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbdocpath.IntegralHeight = False
        Me.cmbdocpath.Location = New System.Drawing.Point(95, 47)
        Me.cmbdocpath.Name = "cmbdocpath"
        Me.cmbdocpath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbdocpath.Size = New System.Drawing.Size(201, 22)
        Me.cmbdocpath.TabIndex = 7
        '
        'lblDocPath
        '
        Me.lblDocPath.AutoSize = True
        Me.lblDocPath.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lblDocPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDocPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocPath.Location = New System.Drawing.Point(10, 50)
        Me.lblDocPath.Name = "lblDocPath"
        Me.lblDocPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDocPath.Size = New System.Drawing.Size(82, 14)
        Me.lblDocPath.TabIndex = 6
        Me.lblDocPath.Text = "&Document Path:"
        '
        'GpbxImageCompression
        '
        Me.GpbxImageCompression.Controls.Add(Me.ChkBxImageCompression)
        Me.GpbxImageCompression.Controls.Add(Me.chkboxDelImage)
        Me.GpbxImageCompression.Controls.Add(Me.CmboImageColor)
        Me.GpbxImageCompression.Controls.Add(Me.CmboImgSize)
        Me.GpbxImageCompression.Controls.Add(Me.lblImageColor)
        Me.GpbxImageCompression.Controls.Add(Me.lblImageSize)
        Me.GpbxImageCompression.Location = New System.Drawing.Point(7, 435)
        Me.GpbxImageCompression.Name = "GpbxImageCompression"
        Me.GpbxImageCompression.Size = New System.Drawing.Size(625, 46)
        Me.GpbxImageCompression.TabIndex = 1
        Me.GpbxImageCompression.TabStop = False
        '
        'ChkBxImageCompression
        '
        Me.ChkBxImageCompression.AutoSize = True
        Me.ChkBxImageCompression.Location = New System.Drawing.Point(9, -1)
        Me.ChkBxImageCompression.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkBxImageCompression.Name = "ChkBxImageCompression"
        Me.ChkBxImageCompression.Size = New System.Drawing.Size(120, 17)
        Me.ChkBxImageCompression.TabIndex = 18
        Me.ChkBxImageCompression.Text = "Image Compression"
        Me.ChkBxImageCompression.UseVisualStyleBackColor = True
        '
        'chkboxDelImage
        '
        Me.chkboxDelImage.AutoSize = True
        Me.chkboxDelImage.Location = New System.Drawing.Point(373, 19)
        Me.chkboxDelImage.Name = "chkboxDelImage"
        Me.chkboxDelImage.Size = New System.Drawing.Size(246, 17)
        Me.chkboxDelImage.TabIndex = 16
        Me.chkboxDelImage.Text = "&Delete Images having size less than specified."
        Me.chkboxDelImage.UseVisualStyleBackColor = True
        '
        'CmboImageColor
        '
        Me.CmboImageColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmboImageColor.FormattingEnabled = True
        Me.CmboImageColor.ItemHeight = 13
        Me.CmboImageColor.Items.AddRange(New Object() {"BWIMAGE", "GRAY4", "COLOR4", "GRAY8", "COLOR8", "COLOR24"})
        Me.CmboImageColor.Location = New System.Drawing.Point(281, 17)
        Me.CmboImageColor.Name = "CmboImageColor"
        Me.CmboImageColor.Size = New System.Drawing.Size(79, 21)
        Me.CmboImageColor.TabIndex = 15
        '
        'CmboImgSize
        '
        Me.CmboImgSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmboImgSize.FormattingEnabled = True
        Me.CmboImgSize.Items.AddRange(New Object() {"25*25", "50*50", "100*100", "150*150", "200*200", "250*250", "300*300", "350*350", "400*400", "450*450", "500*500"})
        Me.CmboImgSize.Location = New System.Drawing.Point(116, 17)
        Me.CmboImgSize.Name = "CmboImgSize"
        Me.CmboImgSize.Size = New System.Drawing.Size(103, 21)
        Me.CmboImgSize.TabIndex = 13
        '
        'lblImageColor
        '
        Me.lblImageColor.AutoSize = True
        Me.lblImageColor.Location = New System.Drawing.Point(242, 20)
        Me.lblImageColor.Name = "lblImageColor"
        Me.lblImageColor.Size = New System.Drawing.Size(36, 13)
        Me.lblImageColor.TabIndex = 14
        Me.lblImageColor.Text = "&Color:"
        '
        'lblImageSize
        '
        Me.lblImageSize.AutoSize = True
        Me.lblImageSize.Location = New System.Drawing.Point(9, 20)
        Me.lblImageSize.Name = "lblImageSize"
        Me.lblImageSize.Size = New System.Drawing.Size(100, 13)
        Me.lblImageSize.TabIndex = 12
        Me.lblImageSize.Text = "&Image Size (in Dpi):"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(562, 488)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(70, 23)
        Me.cmdCancel.TabIndex = 39
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(486, 488)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(70, 23)
        Me.cmdOK.TabIndex = 38
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblDateFormat
        '
        Me.lblDateFormat.AutoSize = True
        Me.lblDateFormat.Location = New System.Drawing.Point(11, 490)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.Size = New System.Drawing.Size(70, 13)
        Me.lblDateFormat.TabIndex = 36
        Me.lblDateFormat.Text = "Date &Format "
        '
        'cmbDateFormat
        '
        Me.cmbDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDateFormat.FormattingEnabled = True
        Me.cmbDateFormat.Location = New System.Drawing.Point(83, 488)
        Me.cmbDateFormat.Name = "cmbDateFormat"
        Me.cmbDateFormat.Size = New System.Drawing.Size(103, 21)
        Me.cmbDateFormat.TabIndex = 37
        '
        'ChkFolderExistence
        '
        Me.ChkFolderExistence.AutoSize = True
        Me.ChkFolderExistence.Location = New System.Drawing.Point(214, 490)
        Me.ChkFolderExistence.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkFolderExistence.Name = "ChkFolderExistence"
        Me.ChkFolderExistence.Size = New System.Drawing.Size(235, 17)
        Me.ChkFolderExistence.TabIndex = 40
        Me.ChkFolderExistence.Text = "Check folder path  existence in the cabinet."
        Me.ChkFolderExistence.UseVisualStyleBackColor = True
        '
        'frmImportDocument
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(632, 513)
        Me.Controls.Add(Me.ChkFolderExistence)
        Me.Controls.Add(Me.cmbDateFormat)
        Me.Controls.Add(Me.lblDateFormat)
        Me.Controls.Add(Me.GpbxImageCompression)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GpbxmapCSVwthDocFolProp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmImportDocument"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Document"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.GpbxmapCSVwthDocFolProp.ResumeLayout(False)
        Me.GpbxmapCSVwthDocFolProp.PerformLayout()
        Me.GpBxMapFolCSV.ResumeLayout(False)
        Me.GpBxMapFolCSV.PerformLayout()
        Me.GpBxFolMap.ResumeLayout(False)
        Me.GpBxFolMap.PerformLayout()
        Me.GpBxMapDocCSV.ResumeLayout(False)
        Me.GpBxMapDocCSV.PerformLayout()
        Me.GpBxDocMap.ResumeLayout(False)
        Me.GpBxDocMap.PerformLayout()
        Me.GpbxImageCompression.ResumeLayout(False)
        Me.GpbxImageCompression.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents txtFileName As System.Windows.Forms.TextBox
    Public WithEvents cmdBrowse As System.Windows.Forms.Button
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Public WithEvents cboFDataClass As System.Windows.Forms.ComboBox
    Friend WithEvents btnAddFoldDDFeilds As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboFolderName As System.Windows.Forms.ComboBox
    Friend WithEvents lblFolderName As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Public WithEvents cboDataClass As System.Windows.Forms.ComboBox
    Friend WithEvents lblDocDDFeildName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents lblSelDataClass As System.Windows.Forms.Label
    Friend WithEvents btnAddDocDDFeilds As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents cboDocDDCSVFeild As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Public WithEvents cboDocNameFrom_old As System.Windows.Forms.ComboBox
    Public WithEvents lblDocNameFrom As System.Windows.Forms.Label
    Public WithEvents chkDelImgFromMedia As System.Windows.Forms.CheckBox
    Public WithEvents cboFileNameFrom As System.Windows.Forms.ComboBox
    Public WithEvents lblFileNameFrom As System.Windows.Forms.Label
    Friend WithEvents GpbxmapCSVwthDocFolProp As System.Windows.Forms.GroupBox
    Public WithEvents txtCSVPath As System.Windows.Forms.TextBox
    Public WithEvents btnbrowse As System.Windows.Forms.Button
    Public WithEvents lblCSVPath As System.Windows.Forms.Label
    Friend WithEvents lblCSVValue As System.Windows.Forms.Label
    Friend WithEvents btnfolDCRemove As System.Windows.Forms.Button
    Public WithEvents cmbFolDataClass As System.Windows.Forms.ComboBox
    Friend WithEvents btnfolDCAdd As System.Windows.Forms.Button
    Friend WithEvents lblFolDataClassField As System.Windows.Forms.Label
    Friend WithEvents cmbFolCSVValue As System.Windows.Forms.ComboBox
    Friend WithEvents lblFolDatClass As System.Windows.Forms.Label
    Friend WithEvents cmbFolDataClassFld As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFolName As System.Windows.Forms.ComboBox
    Friend WithEvents lblFolName As System.Windows.Forms.Label
    Public WithEvents chkboxdelElectronicFile As System.Windows.Forms.CheckBox
    Public WithEvents cmbdocpath As System.Windows.Forms.ComboBox
    Public WithEvents lblDocPath As System.Windows.Forms.Label
    Public WithEvents cmbDocDataClass As System.Windows.Forms.ComboBox
    Friend WithEvents lblDocDataClassField As System.Windows.Forms.Label
    Friend WithEvents lblDocCSVValue As System.Windows.Forms.Label
    Public WithEvents lblDocDataClass As System.Windows.Forms.Label
    Friend WithEvents btnDocDCAdd As System.Windows.Forms.Button
    Friend WithEvents BtnDocRemove As System.Windows.Forms.Button
    Friend WithEvents cmbDocDataClassFld As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDocCSVValue As System.Windows.Forms.ComboBox
    Public WithEvents cmbDocName As System.Windows.Forms.ComboBox
    Public WithEvents lblDocName As System.Windows.Forms.Label
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents cmbDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lvwDocDataFldval As System.Windows.Forms.ListView
    Friend WithEvents lvwFolDataFldval As System.Windows.Forms.ListView
    Friend WithEvents ColHdrDataFld As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColHdr As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColHdrDataField As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColHdrDataValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents GpbxImageCompression As System.Windows.Forms.GroupBox
    Friend WithEvents chkboxDelImage As System.Windows.Forms.CheckBox
    Friend WithEvents CmboImageColor As System.Windows.Forms.ComboBox
    Friend WithEvents CmboImgSize As System.Windows.Forms.ComboBox
    Friend WithEvents lblImageColor As System.Windows.Forms.Label
    Friend WithEvents lblImageSize As System.Windows.Forms.Label
    Public WithEvents OpnFilDlgHDRCSVPath As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GpBxMapDocCSV As System.Windows.Forms.GroupBox
    Friend WithEvents GpBxMapFolCSV As System.Windows.Forms.GroupBox
    Friend WithEvents GpBxFolMap As System.Windows.Forms.GroupBox
    Friend WithEvents GpBxDocMap As System.Windows.Forms.GroupBox
    Friend WithEvents LblImpMapping As System.Windows.Forms.Label
    Friend WithEvents txtmapping As System.Windows.Forms.TextBox
    Friend WithEvents ChkBxImageCompression As System.Windows.Forms.CheckBox
    Friend WithEvents ColHeaderFoldDCName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColHdrDocDCName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ChkFolderExistence As System.Windows.Forms.CheckBox
End Class
