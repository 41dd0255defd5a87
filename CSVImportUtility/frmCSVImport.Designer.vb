Option Strict Off
Option Explicit On
Imports system.threading
Imports System.IO




Partial Public Class frmCSVImport
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCSVImport))
        Me.csvmnu = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuConnect = New System.Windows.Forms.MenuItem
        Me.mnuDisconnect = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuUnregister = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.AboutHlpMnu = New System.Windows.Forms.MenuItem
        Me.CsvImgList = New System.Windows.Forms.ImageList(Me.components)
        Me.GpBxTasks = New System.Windows.Forms.GroupBox
        Me.RBtnBulkUser = New System.Windows.Forms.RadioButton
        Me.RBtnUpdate = New System.Windows.Forms.RadioButton
        Me.RBtnImport = New System.Windows.Forms.RadioButton
        Me.GpBXImport = New System.Windows.Forms.GroupBox
        Me.ChkConvertImage = New System.Windows.Forms.CheckBox
        Me.cmdSyncCSVFile = New System.Windows.Forms.Button
        Me.CmdBrowsefolder = New System.Windows.Forms.Button
        Me.txtRootFolderPath = New System.Windows.Forms.TextBox
        Me.lblRootFolderPath = New System.Windows.Forms.Label
        Me.ChkForDuplicateDoc = New System.Windows.Forms.CheckBox
        Me.cmdViewMapping = New System.Windows.Forms.Button
        Me.ChkMrkFrstRowasHdr = New System.Windows.Forms.CheckBox
        Me.cboMappingList = New System.Windows.Forms.ComboBox
        Me.ChkValdateCSV = New System.Windows.Forms.CheckBox
        Me.ChkdelLine = New System.Windows.Forms.CheckBox
        Me.BtnBrowse = New System.Windows.Forms.Button
        Me.TxtCSVPath = New System.Windows.Forms.TextBox
        Me.cmdValidate = New System.Windows.Forms.Button
        Me.BtnExppath = New System.Windows.Forms.Button
        Me.txtbxExp = New System.Windows.Forms.TextBox
        Me.RBtnImportExp = New System.Windows.Forms.RadioButton
        Me.RBtnImpCSV = New System.Windows.Forms.RadioButton
        Me.cmdDone = New System.Windows.Forms.Button
        Me.BtnClose = New System.Windows.Forms.Button
        Me.OpnFilDlgCSVPath = New System.Windows.Forms.OpenFileDialog
        Me.OpnFilDlgEXP = New System.Windows.Forms.OpenFileDialog
        Me.CSVProgressBar = New System.Windows.Forms.ProgressBar
        Me.lblProgress = New System.Windows.Forms.Label
        Me.GpBxTasks.SuspendLayout()
        Me.GpBXImport.SuspendLayout()
        Me.SuspendLayout()
        '
        'csvmnu
        '
        Me.csvmnu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuOptions, Me.mnuHelp})
        Me.csvmnu.Tag = "0"
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConnect, Me.mnuDisconnect, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuConnect
        '
        Me.mnuConnect.Index = 0
        Me.mnuConnect.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuConnect.Text = "&Connect"
        '
        'mnuDisconnect
        '
        Me.mnuDisconnect.Index = 1
        Me.mnuDisconnect.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.mnuDisconnect.Text = "&Disconnect"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 2
        Me.mnuExit.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.mnuExit.Text = "&Exit"
        '
        'mnuOptions
        '
        Me.mnuOptions.Index = 1
        Me.mnuOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuUnregister})
        Me.mnuOptions.Text = "&Options"
        '
        'mnuUnregister
        '
        Me.mnuUnregister.Index = 0
        Me.mnuUnregister.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Me.mnuUnregister.Text = "&Unregister"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AboutHlpMnu})
        Me.mnuHelp.Text = "&Help"
        '
        'AboutHlpMnu
        '
        Me.AboutHlpMnu.Index = 0
        Me.AboutHlpMnu.Text = "A&bout CSV Import"
        '
        'CsvImgList
        '
        Me.CsvImgList.ImageStream = CType(resources.GetObject("CsvImgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.CsvImgList.TransparentColor = System.Drawing.Color.Transparent
        Me.CsvImgList.Images.SetKeyName(0, "")
        Me.CsvImgList.Images.SetKeyName(1, "")
        Me.CsvImgList.Images.SetKeyName(2, "folder.jpg")
        Me.CsvImgList.Images.SetKeyName(3, "subimages.JPG")
        '
        'GpBxTasks
        '
        Me.GpBxTasks.Controls.Add(Me.RBtnBulkUser)
        Me.GpBxTasks.Controls.Add(Me.RBtnUpdate)
        Me.GpBxTasks.Controls.Add(Me.RBtnImport)
        Me.GpBxTasks.Location = New System.Drawing.Point(2, 3)
        Me.GpBxTasks.Name = "GpBxTasks"
        Me.GpBxTasks.Size = New System.Drawing.Size(362, 46)
        Me.GpBxTasks.TabIndex = 2
        Me.GpBxTasks.TabStop = False
        Me.GpBxTasks.Text = "Tasks"
        '
        'RBtnBulkUser
        '
        Me.RBtnBulkUser.AutoSize = True
        Me.RBtnBulkUser.Location = New System.Drawing.Point(247, 19)
        Me.RBtnBulkUser.Name = "RBtnBulkUser"
        Me.RBtnBulkUser.Size = New System.Drawing.Size(113, 17)
        Me.RBtnBulkUser.TabIndex = 5
        Me.RBtnBulkUser.TabStop = True
        Me.RBtnBulkUser.Text = "&Bulk User Creation"
        Me.RBtnBulkUser.UseVisualStyleBackColor = True
        '
        'RBtnUpdate
        '
        Me.RBtnUpdate.AutoSize = True
        Me.RBtnUpdate.Location = New System.Drawing.Point(123, 19)
        Me.RBtnUpdate.Name = "RBtnUpdate"
        Me.RBtnUpdate.Size = New System.Drawing.Size(117, 17)
        Me.RBtnUpdate.TabIndex = 4
        Me.RBtnUpdate.TabStop = True
        Me.RBtnUpdate.Text = "&Update  Document "
        Me.RBtnUpdate.UseVisualStyleBackColor = True
        '
        'RBtnImport
        '
        Me.RBtnImport.AutoSize = True
        Me.RBtnImport.Location = New System.Drawing.Point(6, 19)
        Me.RBtnImport.Name = "RBtnImport"
        Me.RBtnImport.Size = New System.Drawing.Size(108, 17)
        Me.RBtnImport.TabIndex = 3
        Me.RBtnImport.TabStop = True
        Me.RBtnImport.Text = "&Import Document"
        Me.RBtnImport.UseVisualStyleBackColor = True
        '
        'GpBXImport
        '
        Me.GpBXImport.Controls.Add(Me.ChkConvertImage)
        Me.GpBXImport.Controls.Add(Me.cmdSyncCSVFile)
        Me.GpBXImport.Controls.Add(Me.CmdBrowsefolder)
        Me.GpBXImport.Controls.Add(Me.txtRootFolderPath)
        Me.GpBXImport.Controls.Add(Me.lblRootFolderPath)
        Me.GpBXImport.Controls.Add(Me.ChkForDuplicateDoc)
        Me.GpBXImport.Controls.Add(Me.cmdViewMapping)
        Me.GpBXImport.Controls.Add(Me.ChkMrkFrstRowasHdr)
        Me.GpBXImport.Controls.Add(Me.cboMappingList)
        Me.GpBXImport.Controls.Add(Me.ChkValdateCSV)
        Me.GpBXImport.Controls.Add(Me.ChkdelLine)
        Me.GpBXImport.Controls.Add(Me.BtnBrowse)
        Me.GpBXImport.Controls.Add(Me.TxtCSVPath)
        Me.GpBXImport.Controls.Add(Me.cmdValidate)
        Me.GpBXImport.Controls.Add(Me.BtnExppath)
        Me.GpBXImport.Controls.Add(Me.txtbxExp)
        Me.GpBXImport.Controls.Add(Me.RBtnImportExp)
        Me.GpBXImport.Controls.Add(Me.RBtnImpCSV)
        Me.GpBXImport.Location = New System.Drawing.Point(2, 56)
        Me.GpBXImport.Name = "GpBXImport"
        Me.GpBXImport.Size = New System.Drawing.Size(362, 208)
        Me.GpBXImport.TabIndex = 3
        Me.GpBXImport.TabStop = False
        Me.GpBXImport.Text = "Import"
        '
        'ChkConvertImage
        '
        Me.ChkConvertImage.AutoSize = True
        Me.ChkConvertImage.Location = New System.Drawing.Point(5, 165)
        Me.ChkConvertImage.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkConvertImage.Name = "ChkConvertImage"
        Me.ChkConvertImage.Size = New System.Drawing.Size(151, 17)
        Me.ChkConvertImage.TabIndex = 25
        Me.ChkConvertImage.Text = "&Convert Image Doc to Tif."
        Me.ChkConvertImage.UseVisualStyleBackColor = True
        '
        'cmdSyncCSVFile
        '
        Me.cmdSyncCSVFile.Location = New System.Drawing.Point(236, 113)
        Me.cmdSyncCSVFile.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdSyncCSVFile.Name = "cmdSyncCSVFile"
        Me.cmdSyncCSVFile.Size = New System.Drawing.Size(122, 23)
        Me.cmdSyncCSVFile.TabIndex = 24
        Me.cmdSyncCSVFile.Text = "Synchronize CSV File"
        Me.cmdSyncCSVFile.UseVisualStyleBackColor = True
        '
        'CmdBrowsefolder
        '
        Me.CmdBrowsefolder.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdBrowsefolder.Location = New System.Drawing.Point(337, 15)
        Me.CmdBrowsefolder.Name = "CmdBrowsefolder"
        Me.CmdBrowsefolder.Size = New System.Drawing.Size(21, 18)
        Me.CmdBrowsefolder.TabIndex = 23
        Me.CmdBrowsefolder.Text = "..."
        Me.CmdBrowsefolder.UseVisualStyleBackColor = True
        '
        'txtRootFolderPath
        '
        Me.txtRootFolderPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtRootFolderPath.Location = New System.Drawing.Point(178, 15)
        Me.txtRootFolderPath.Margin = New System.Windows.Forms.Padding(2)
        Me.txtRootFolderPath.Name = "txtRootFolderPath"
        Me.txtRootFolderPath.ReadOnly = True
        Me.txtRootFolderPath.Size = New System.Drawing.Size(155, 20)
        Me.txtRootFolderPath.TabIndex = 22
        '
        'lblRootFolderPath
        '
        Me.lblRootFolderPath.AutoSize = True
        Me.lblRootFolderPath.Location = New System.Drawing.Point(7, 17)
        Me.lblRootFolderPath.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblRootFolderPath.Name = "lblRootFolderPath"
        Me.lblRootFolderPath.Size = New System.Drawing.Size(141, 13)
        Me.lblRootFolderPath.TabIndex = 21
        Me.lblRootFolderPath.Text = "Select the root  folder Path:"
        '
        'ChkForDuplicateDoc
        '
        Me.ChkForDuplicateDoc.AutoSize = True
        Me.ChkForDuplicateDoc.Location = New System.Drawing.Point(5, 140)
        Me.ChkForDuplicateDoc.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkForDuplicateDoc.Name = "ChkForDuplicateDoc"
        Me.ChkForDuplicateDoc.Size = New System.Drawing.Size(164, 17)
        Me.ChkForDuplicateDoc.TabIndex = 20
        Me.ChkForDuplicateDoc.Text = "Create duplicate documents."
        Me.ChkForDuplicateDoc.UseVisualStyleBackColor = True
        '
        'cmdViewMapping
        '
        Me.cmdViewMapping.Location = New System.Drawing.Point(337, 62)
        Me.cmdViewMapping.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdViewMapping.Name = "cmdViewMapping"
        Me.cmdViewMapping.Size = New System.Drawing.Size(21, 20)
        Me.cmdViewMapping.TabIndex = 12
        Me.cmdViewMapping.Text = "..."
        Me.cmdViewMapping.UseVisualStyleBackColor = True
        '
        'ChkMrkFrstRowasHdr
        '
        Me.ChkMrkFrstRowasHdr.AutoSize = True
        Me.ChkMrkFrstRowasHdr.Location = New System.Drawing.Point(5, 91)
        Me.ChkMrkFrstRowasHdr.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkMrkFrstRowasHdr.Name = "ChkMrkFrstRowasHdr"
        Me.ChkMrkFrstRowasHdr.Size = New System.Drawing.Size(221, 17)
        Me.ChkMrkFrstRowasHdr.TabIndex = 13
        Me.ChkMrkFrstRowasHdr.Text = "Consider first row of CSV file  as header."
        Me.ChkMrkFrstRowasHdr.UseVisualStyleBackColor = True
        '
        'cboMappingList
        '
        Me.cboMappingList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMappingList.FormattingEnabled = True
        Me.cboMappingList.Items.AddRange(New Object() {"Mapping1"})
        Me.cboMappingList.Location = New System.Drawing.Point(178, 62)
        Me.cboMappingList.Margin = New System.Windows.Forms.Padding(2)
        Me.cboMappingList.Name = "cboMappingList"
        Me.cboMappingList.Size = New System.Drawing.Size(155, 21)
        Me.cboMappingList.TabIndex = 11
        '
        'ChkValdateCSV
        '
        Me.ChkValdateCSV.AutoSize = True
        Me.ChkValdateCSV.Location = New System.Drawing.Point(5, 64)
        Me.ChkValdateCSV.Margin = New System.Windows.Forms.Padding(2)
        Me.ChkValdateCSV.Name = "ChkValdateCSV"
        Me.ChkValdateCSV.Size = New System.Drawing.Size(181, 17)
        Me.ChkValdateCSV.TabIndex = 10
        Me.ChkValdateCSV.Text = "Validate CSV file using  mapping:"
        Me.ChkValdateCSV.UseVisualStyleBackColor = True
        '
        'ChkdelLine
        '
        Me.ChkdelLine.AutoSize = True
        Me.ChkdelLine.Location = New System.Drawing.Point(5, 117)
        Me.ChkdelLine.Name = "ChkdelLine"
        Me.ChkdelLine.Size = New System.Drawing.Size(221, 17)
        Me.ChkdelLine.TabIndex = 15
        Me.ChkdelLine.Text = "Delete Line from CSV file after importing."
        Me.ChkdelLine.UseVisualStyleBackColor = True
        '
        'BtnBrowse
        '
        Me.BtnBrowse.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnBrowse.Location = New System.Drawing.Point(337, 38)
        Me.BtnBrowse.Name = "BtnBrowse"
        Me.BtnBrowse.Size = New System.Drawing.Size(21, 18)
        Me.BtnBrowse.TabIndex = 9
        Me.BtnBrowse.Text = "..."
        Me.BtnBrowse.UseVisualStyleBackColor = True
        '
        'TxtCSVPath
        '
        Me.TxtCSVPath.BackColor = System.Drawing.SystemColors.Window
        Me.TxtCSVPath.Location = New System.Drawing.Point(178, 38)
        Me.TxtCSVPath.Name = "TxtCSVPath"
        Me.TxtCSVPath.ReadOnly = True
        Me.TxtCSVPath.Size = New System.Drawing.Size(155, 20)
        Me.TxtCSVPath.TabIndex = 8
        '
        'cmdValidate
        '
        Me.cmdValidate.Enabled = False
        Me.cmdValidate.Location = New System.Drawing.Point(288, 85)
        Me.cmdValidate.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdValidate.Name = "cmdValidate"
        Me.cmdValidate.Size = New System.Drawing.Size(70, 23)
        Me.cmdValidate.TabIndex = 14
        Me.cmdValidate.Text = "&Validate"
        Me.cmdValidate.UseVisualStyleBackColor = True
        '
        'BtnExppath
        '
        Me.BtnExppath.Location = New System.Drawing.Point(335, 188)
        Me.BtnExppath.Name = "BtnExppath"
        Me.BtnExppath.Size = New System.Drawing.Size(21, 19)
        Me.BtnExppath.TabIndex = 18
        Me.BtnExppath.Text = "..."
        Me.BtnExppath.UseVisualStyleBackColor = True
        '
        'txtbxExp
        '
        Me.txtbxExp.BackColor = System.Drawing.SystemColors.Window
        Me.txtbxExp.Location = New System.Drawing.Point(174, 187)
        Me.txtbxExp.Name = "txtbxExp"
        Me.txtbxExp.ReadOnly = True
        Me.txtbxExp.Size = New System.Drawing.Size(155, 20)
        Me.txtbxExp.TabIndex = 17
        '
        'RBtnImportExp
        '
        Me.RBtnImportExp.AutoSize = True
        Me.RBtnImportExp.Location = New System.Drawing.Point(5, 187)
        Me.RBtnImportExp.Name = "RBtnImportExp"
        Me.RBtnImportExp.Size = New System.Drawing.Size(162, 17)
        Me.RBtnImportExp.TabIndex = 16
        Me.RBtnImportExp.TabStop = True
        Me.RBtnImportExp.Text = "Import from &Exp file at path:"
        Me.RBtnImportExp.UseVisualStyleBackColor = True
        '
        'RBtnImpCSV
        '
        Me.RBtnImpCSV.AutoSize = True
        Me.RBtnImpCSV.Location = New System.Drawing.Point(6, 40)
        Me.RBtnImpCSV.Name = "RBtnImpCSV"
        Me.RBtnImpCSV.Size = New System.Drawing.Size(163, 17)
        Me.RBtnImpCSV.TabIndex = 7
        Me.RBtnImpCSV.TabStop = True
        Me.RBtnImpCSV.Text = "Import from &CSV file at path:"
        Me.RBtnImpCSV.UseVisualStyleBackColor = True
        '
        'cmdDone
        '
        Me.cmdDone.AutoEllipsis = True
        Me.cmdDone.Location = New System.Drawing.Point(219, 296)
        Me.cmdDone.Name = "cmdDone"
        Me.cmdDone.Size = New System.Drawing.Size(70, 23)
        Me.cmdDone.TabIndex = 20
        Me.cmdDone.Text = "&Done"
        Me.cmdDone.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(295, 296)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(70, 23)
        Me.BtnClose.TabIndex = 21
        Me.BtnClose.Text = "&Close"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'OpnFilDlgCSVPath
        '
        Me.OpnFilDlgCSVPath.FileName = "32"
        Me.OpnFilDlgCSVPath.RestoreDirectory = True
        '
        'OpnFilDlgEXP
        '
        Me.OpnFilDlgEXP.RestoreDirectory = True
        '
        'CSVProgressBar
        '
        Me.CSVProgressBar.Location = New System.Drawing.Point(2, 270)
        Me.CSVProgressBar.Margin = New System.Windows.Forms.Padding(2)
        Me.CSVProgressBar.Maximum = 2000
        Me.CSVProgressBar.Name = "CSVProgressBar"
        Me.CSVProgressBar.Size = New System.Drawing.Size(362, 20)
        Me.CSVProgressBar.Step = 1
        Me.CSVProgressBar.TabIndex = 19
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(6, 292)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(0, 13)
        Me.lblProgress.TabIndex = 23
        '
        'frmCSVImport
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = False
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(367, 323)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.CSVProgressBar)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.cmdDone)
        Me.Controls.Add(Me.GpBXImport)
        Me.Controls.Add(Me.GpBxTasks)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.csvmnu
        Me.Name = "frmCSVImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CSV Import Utility"
        Me.GpBxTasks.ResumeLayout(False)
        Me.GpBxTasks.PerformLayout()
        Me.GpBXImport.ResumeLayout(False)
        Me.GpBXImport.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region


End Class
