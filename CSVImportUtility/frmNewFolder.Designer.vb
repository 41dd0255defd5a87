<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewFolder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewFolder))
        Me.LblNewFolderName = New System.Windows.Forms.Label
        Me.txtFolderName = New System.Windows.Forms.TextBox
        Me.BtnfolOK = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.GpBxNewFolder = New System.Windows.Forms.GroupBox
        Me.GpBxNewFolder.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblNewFolderName
        '
        Me.LblNewFolderName.AutoSize = True
        Me.LblNewFolderName.Location = New System.Drawing.Point(12, 31)
        Me.LblNewFolderName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblNewFolderName.Name = "LblNewFolderName"
        Me.LblNewFolderName.Size = New System.Drawing.Size(93, 17)
        Me.LblNewFolderName.TabIndex = 0
        Me.LblNewFolderName.Text = "&FolderName :"
        '
        'txtFolderName
        '
        Me.txtFolderName.Location = New System.Drawing.Point(136, 27)
        Me.txtFolderName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFolderName.Name = "txtFolderName"
        Me.txtFolderName.Size = New System.Drawing.Size(295, 22)
        Me.txtFolderName.TabIndex = 1
        '
        'BtnfolOK
        '
        Me.BtnfolOK.Enabled = False
        Me.BtnfolOK.Location = New System.Drawing.Point(237, 56)
        Me.BtnfolOK.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnfolOK.Name = "BtnfolOK"
        Me.BtnfolOK.Size = New System.Drawing.Size(93, 28)
        Me.BtnfolOK.TabIndex = 2
        Me.BtnfolOK.Text = "&OK"
        Me.BtnfolOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(338, 56)
        Me.BtnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(93, 28)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "&Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'GpBxNewFolder
        '
        Me.GpBxNewFolder.Controls.Add(Me.LblNewFolderName)
        Me.GpBxNewFolder.Controls.Add(Me.BtnCancel)
        Me.GpBxNewFolder.Controls.Add(Me.txtFolderName)
        Me.GpBxNewFolder.Controls.Add(Me.BtnfolOK)
        Me.GpBxNewFolder.Location = New System.Drawing.Point(3, 5)
        Me.GpBxNewFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.GpBxNewFolder.Name = "GpBxNewFolder"
        Me.GpBxNewFolder.Padding = New System.Windows.Forms.Padding(4)
        Me.GpBxNewFolder.Size = New System.Drawing.Size(438, 93)
        Me.GpBxNewFolder.TabIndex = 4
        Me.GpBxNewFolder.TabStop = False
        Me.GpBxNewFolder.Text = "Create NewFolder"
        '
        'frmNewFolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(443, 100)
        Me.Controls.Add(Me.GpBxNewFolder)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "frmNewFolder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "NewFolder"
        Me.GpBxNewFolder.ResumeLayout(False)
        Me.GpBxNewFolder.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblNewFolderName As System.Windows.Forms.Label
    Friend WithEvents txtFolderName As System.Windows.Forms.TextBox
    Friend WithEvents BtnfolOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents GpBxNewFolder As System.Windows.Forms.GroupBox
End Class
