<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
 Partial Class frmFolderView
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFolderView))
        Me.lblSearch = New System.Windows.Forms.Label
        Me.LblLookInFolder = New System.Windows.Forms.Label
        Me.TxtSearchFoldName = New System.Windows.Forms.TextBox
        Me.lblFolderName = New System.Windows.Forms.Label
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.lvwFolders = New System.Windows.Forms.ListView
        Me.CsvImgList = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lnklblPrevious = New System.Windows.Forms.LinkLabel
        Me.lnklblNext = New System.Windows.Forms.LinkLabel
        Me.lnkRootFolder = New System.Windows.Forms.LinkLabel
        Me.cmdclose = New System.Windows.Forms.Button
        Me.cmdCreateNewFolder = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Location = New System.Drawing.Point(2, 44)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(107, 17)
        Me.lblSearch.TabIndex = 3
        Me.lblSearch.Text = "&Current Folder :"
        '
        'LblLookInFolder
        '
        Me.LblLookInFolder.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LblLookInFolder.AutoSize = True
        Me.LblLookInFolder.Location = New System.Drawing.Point(106, 44)
        Me.LblLookInFolder.Name = "LblLookInFolder"
        Me.LblLookInFolder.Size = New System.Drawing.Size(51, 17)
        Me.LblLookInFolder.TabIndex = 4
        Me.LblLookInFolder.Text = "Label1"
        '
        'TxtSearchFoldName
        '
        Me.TxtSearchFoldName.Location = New System.Drawing.Point(109, 9)
        Me.TxtSearchFoldName.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TxtSearchFoldName.Name = "TxtSearchFoldName"
        Me.TxtSearchFoldName.Size = New System.Drawing.Size(279, 22)
        Me.TxtSearchFoldName.TabIndex = 1
        '
        'lblFolderName
        '
        Me.lblFolderName.AutoSize = True
        Me.lblFolderName.Location = New System.Drawing.Point(2, 12)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(89, 17)
        Me.lblFolderName.TabIndex = 0
        Me.lblFolderName.Text = "&Folder Name"
        '
        'cmdSearch
        '
        Me.cmdSearch.Location = New System.Drawing.Point(394, 6)
        Me.cmdSearch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(93, 28)
        Me.cmdSearch.TabIndex = 2
        Me.cmdSearch.Text = "&Search"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'lvwFolders
        '
        Me.lvwFolders.FullRowSelect = True
        Me.lvwFolders.Location = New System.Drawing.Point(5, 63)
        Me.lvwFolders.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lvwFolders.MultiSelect = False
        Me.lvwFolders.Name = "lvwFolders"
        Me.lvwFolders.Size = New System.Drawing.Size(482, 182)
        Me.lvwFolders.SmallImageList = Me.CsvImgList
        Me.lvwFolders.TabIndex = 5
        Me.lvwFolders.UseCompatibleStateImageBehavior = False
        Me.lvwFolders.View = System.Windows.Forms.View.List
        '
        'CsvImgList
        '
        Me.CsvImgList.ImageStream = CType(resources.GetObject("CsvImgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.CsvImgList.TransparentColor = System.Drawing.Color.Transparent
        Me.CsvImgList.Images.SetKeyName(0, "")
        Me.CsvImgList.Images.SetKeyName(1, "")
        Me.CsvImgList.Images.SetKeyName(2, "folder.bmp")
        Me.CsvImgList.Images.SetKeyName(3, "images.jpeg")
        Me.CsvImgList.Images.SetKeyName(4, "vfolmages.jpeg")
        '
        'cmdOK
        '
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(295, 276)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(93, 28)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "&Open"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lnklblPrevious
        '
        Me.lnklblPrevious.AutoSize = True
        Me.lnklblPrevious.Enabled = False
        Me.lnklblPrevious.Location = New System.Drawing.Point(372, 247)
        Me.lnklblPrevious.Name = "lnklblPrevious"
        Me.lnklblPrevious.Size = New System.Drawing.Size(63, 17)
        Me.lnklblPrevious.TabIndex = 7
        Me.lnklblPrevious.TabStop = True
        Me.lnklblPrevious.Text = "&Previous"
        '
        'lnklblNext
        '
        Me.lnklblNext.AutoSize = True
        Me.lnklblNext.Enabled = False
        Me.lnklblNext.Location = New System.Drawing.Point(451, 247)
        Me.lnklblNext.Name = "lnklblNext"
        Me.lnklblNext.Size = New System.Drawing.Size(36, 17)
        Me.lnklblNext.TabIndex = 8
        Me.lnklblNext.TabStop = True
        Me.lnklblNext.Text = "&Next"
        '
        'lnkRootFolder
        '
        Me.lnkRootFolder.AutoSize = True
        Me.lnkRootFolder.Location = New System.Drawing.Point(2, 247)
        Me.lnkRootFolder.Name = "lnkRootFolder"
        Me.lnkRootFolder.Size = New System.Drawing.Size(116, 17)
        Me.lnkRootFolder.TabIndex = 6
        Me.lnkRootFolder.TabStop = True
        Me.lnkRootFolder.Text = "&Go to root folder."
        '
        'cmdclose
        '
        Me.cmdclose.Location = New System.Drawing.Point(394, 276)
        Me.cmdclose.Name = "cmdclose"
        Me.cmdclose.Size = New System.Drawing.Size(93, 28)
        Me.cmdclose.TabIndex = 11
        Me.cmdclose.Text = "&Close"
        Me.cmdclose.UseVisualStyleBackColor = True
        '
        'cmdCreateNewFolder
        '
        Me.cmdCreateNewFolder.Location = New System.Drawing.Point(5, 276)
        Me.cmdCreateNewFolder.Name = "cmdCreateNewFolder"
        Me.cmdCreateNewFolder.Size = New System.Drawing.Size(137, 28)
        Me.cmdCreateNewFolder.TabIndex = 9
        Me.cmdCreateNewFolder.Text = "Make &New Folder"
        Me.cmdCreateNewFolder.UseVisualStyleBackColor = True
        '
        'frmFolderView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(488, 306)
        Me.Controls.Add(Me.cmdCreateNewFolder)
        Me.Controls.Add(Me.cmdclose)
        Me.Controls.Add(Me.lnkRootFolder)
        Me.Controls.Add(Me.lnklblNext)
        Me.Controls.Add(Me.lnklblPrevious)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lvwFolders)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.lblFolderName)
        Me.Controls.Add(Me.TxtSearchFoldName)
        Me.Controls.Add(Me.LblLookInFolder)
        Me.Controls.Add(Me.lblSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFolderView"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Browse Folder"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents LblLookInFolder As System.Windows.Forms.Label
    Friend WithEvents TxtSearchFoldName As System.Windows.Forms.TextBox
    Friend WithEvents lblFolderName As System.Windows.Forms.Label
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents lvwFolders As System.Windows.Forms.ListView
    Friend WithEvents CsvImgList As System.Windows.Forms.ImageList
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lnklblPrevious As System.Windows.Forms.LinkLabel
    Friend WithEvents lnklblNext As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkRootFolder As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdclose As System.Windows.Forms.Button
    Friend WithEvents cmdCreateNewFolder As System.Windows.Forms.Button
End Class
