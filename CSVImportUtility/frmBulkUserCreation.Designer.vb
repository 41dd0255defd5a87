<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBulkUserCreation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBulkUserCreation))
        Me.cmdBulkUserBrowse = New System.Windows.Forms.Button
        Me.txtBulkUserCSVPath = New System.Windows.Forms.TextBox
        Me.lblCsVfilePath = New System.Windows.Forms.Label
        Me.cmdSubmit = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.GpBxMapUsrInfo = New System.Windows.Forms.GroupBox
        Me.cboComment = New System.Windows.Forms.ComboBox
        Me.lblComment = New System.Windows.Forms.Label
        Me.lblPasswordExpiresIn = New System.Windows.Forms.Label
        Me.cboPasswordNverExpires = New System.Windows.Forms.ComboBox
        Me.lblPasswordNeverExpires = New System.Windows.Forms.Label
        Me.chkDomainUser = New System.Windows.Forms.CheckBox
        Me.cboPasswdExpiresIn = New System.Windows.Forms.ComboBox
        Me.cboPassword = New System.Windows.Forms.ComboBox
        Me.CboUserName = New System.Windows.Forms.ComboBox
        Me.GpBxAdvanced = New System.Windows.Forms.GroupBox
        Me.cboFaxNo = New System.Windows.Forms.ComboBox
        Me.cboAccountExpiry = New System.Windows.Forms.ComboBox
        Me.cbOEmailId = New System.Windows.Forms.ComboBox
        Me.cboFamilyName = New System.Windows.Forms.ComboBox
        Me.lblAccountExpiryDate = New System.Windows.Forms.Label
        Me.cboPersonalName = New System.Windows.Forms.ComboBox
        Me.lblFax = New System.Windows.Forms.Label
        Me.lblEmailId = New System.Windows.Forms.Label
        Me.lblFamilyName = New System.Windows.Forms.Label
        Me.lblPersonalName = New System.Windows.Forms.Label
        Me.lnklblAdvanced = New System.Windows.Forms.LinkLabel
        Me.lblUserName = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.OpnFilDlgBulkUserPath = New System.Windows.Forms.OpenFileDialog
        Me.lblBulkUserMapping = New System.Windows.Forms.Label
        Me.txtUserMappingName = New System.Windows.Forms.TextBox
        Me.lblExpiryDays = New System.Windows.Forms.Label
        Me.GpBxMapUsrInfo.SuspendLayout()
        Me.GpBxAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdBulkUserBrowse
        '
        Me.cmdBulkUserBrowse.Location = New System.Drawing.Point(358, 35)
        Me.cmdBulkUserBrowse.Name = "cmdBulkUserBrowse"
        Me.cmdBulkUserBrowse.Size = New System.Drawing.Size(21, 18)
        Me.cmdBulkUserBrowse.TabIndex = 2
        Me.cmdBulkUserBrowse.Text = "..."
        Me.cmdBulkUserBrowse.UseVisualStyleBackColor = True
        '
        'txtBulkUserCSVPath
        '
        Me.txtBulkUserCSVPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtBulkUserCSVPath.Location = New System.Drawing.Point(154, 35)
        Me.txtBulkUserCSVPath.Name = "txtBulkUserCSVPath"
        Me.txtBulkUserCSVPath.ReadOnly = True
        Me.txtBulkUserCSVPath.Size = New System.Drawing.Size(202, 20)
        Me.txtBulkUserCSVPath.TabIndex = 1
        '
        'lblCsVfilePath
        '
        Me.lblCsVfilePath.AutoSize = True
        Me.lblCsVfilePath.Location = New System.Drawing.Point(26, 37)
        Me.lblCsVfilePath.Name = "lblCsVfilePath"
        Me.lblCsVfilePath.Size = New System.Drawing.Size(112, 13)
        Me.lblCsVfilePath.TabIndex = 0
        Me.lblCsVfilePath.Text = "&Header CSV File Path:"
        '
        'cmdSubmit
        '
        Me.cmdSubmit.Location = New System.Drawing.Point(242, 402)
        Me.cmdSubmit.Name = "cmdSubmit"
        Me.cmdSubmit.Size = New System.Drawing.Size(70, 23)
        Me.cmdSubmit.TabIndex = 30
        Me.cmdSubmit.Text = "&Submit"
        Me.cmdSubmit.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(317, 402)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(70, 23)
        Me.cmdClose.TabIndex = 31
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'GpBxMapUsrInfo
        '
        Me.GpBxMapUsrInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GpBxMapUsrInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.GpBxMapUsrInfo.Controls.Add(Me.cboComment)
        Me.GpBxMapUsrInfo.Controls.Add(Me.lblComment)
        Me.GpBxMapUsrInfo.Controls.Add(Me.lblPasswordExpiresIn)
        Me.GpBxMapUsrInfo.Controls.Add(Me.cboPasswordNverExpires)
        Me.GpBxMapUsrInfo.Controls.Add(Me.lblPasswordNeverExpires)
        Me.GpBxMapUsrInfo.Controls.Add(Me.chkDomainUser)
        Me.GpBxMapUsrInfo.Controls.Add(Me.lblExpiryDays)
        Me.GpBxMapUsrInfo.Controls.Add(Me.cboPasswdExpiresIn)
        Me.GpBxMapUsrInfo.Controls.Add(Me.cboPassword)
        Me.GpBxMapUsrInfo.Controls.Add(Me.CboUserName)
        Me.GpBxMapUsrInfo.Controls.Add(Me.GpBxAdvanced)
        Me.GpBxMapUsrInfo.Controls.Add(Me.lnklblAdvanced)
        Me.GpBxMapUsrInfo.Controls.Add(Me.lblUserName)
        Me.GpBxMapUsrInfo.Controls.Add(Me.lblPassword)
        Me.GpBxMapUsrInfo.Location = New System.Drawing.Point(4, 62)
        Me.GpBxMapUsrInfo.Name = "GpBxMapUsrInfo"
        Me.GpBxMapUsrInfo.Size = New System.Drawing.Size(383, 338)
        Me.GpBxMapUsrInfo.TabIndex = 4
        Me.GpBxMapUsrInfo.TabStop = False
        Me.GpBxMapUsrInfo.Text = "&Map User Information"
        '
        'cboComment
        '
        Me.cboComment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboComment.FormattingEnabled = True
        Me.cboComment.Location = New System.Drawing.Point(150, 144)
        Me.cboComment.Name = "cboComment"
        Me.cboComment.Size = New System.Drawing.Size(228, 21)
        Me.cboComment.TabIndex = 25
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.Location = New System.Drawing.Point(22, 142)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(52, 13)
        Me.lblComment.TabIndex = 24
        Me.lblComment.Text = "&Comment"
        '
        'lblPasswordExpiresIn
        '
        Me.lblPasswordExpiresIn.AutoSize = True
        Me.lblPasswordExpiresIn.Location = New System.Drawing.Point(22, 117)
        Me.lblPasswordExpiresIn.Name = "lblPasswordExpiresIn"
        Me.lblPasswordExpiresIn.Size = New System.Drawing.Size(111, 13)
        Me.lblPasswordExpiresIn.TabIndex = 23
        Me.lblPasswordExpiresIn.Text = "&Password & Expires In:"
        '
        'cboPasswordNverExpires
        '
        Me.cboPasswordNverExpires.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPasswordNverExpires.FormattingEnabled = True
        Me.cboPasswordNverExpires.Location = New System.Drawing.Point(150, 90)
        Me.cboPasswordNverExpires.Name = "cboPasswordNverExpires"
        Me.cboPasswordNverExpires.Size = New System.Drawing.Size(227, 21)
        Me.cboPasswordNverExpires.TabIndex = 22
        '
        'lblPasswordNeverExpires
        '
        Me.lblPasswordNeverExpires.AutoSize = True
        Me.lblPasswordNeverExpires.Location = New System.Drawing.Point(22, 89)
        Me.lblPasswordNeverExpires.Name = "lblPasswordNeverExpires"
        Me.lblPasswordNeverExpires.Size = New System.Drawing.Size(123, 13)
        Me.lblPasswordNeverExpires.TabIndex = 21
        Me.lblPasswordNeverExpires.Text = "Password &Never Expires"
        '
        'chkDomainUser
        '
        Me.chkDomainUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDomainUser.AutoSize = True
        Me.chkDomainUser.Location = New System.Drawing.Point(24, 44)
        Me.chkDomainUser.Name = "chkDomainUser"
        Me.chkDomainUser.Size = New System.Drawing.Size(86, 17)
        Me.chkDomainUser.TabIndex = 20
        Me.chkDomainUser.Text = "&Domain User"
        Me.chkDomainUser.UseVisualStyleBackColor = True
        '
        'cboPasswdExpiresIn
        '
        Me.cboPasswdExpiresIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPasswdExpiresIn.FormattingEnabled = True
        Me.cboPasswdExpiresIn.Location = New System.Drawing.Point(150, 117)
        Me.cboPasswdExpiresIn.Name = "cboPasswdExpiresIn"
        Me.cboPasswdExpiresIn.Size = New System.Drawing.Size(199, 21)
        Me.cboPasswdExpiresIn.TabIndex = 14
        '
        'cboPassword
        '
        Me.cboPassword.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPassword.FormattingEnabled = True
        Me.cboPassword.Location = New System.Drawing.Point(150, 63)
        Me.cboPassword.Name = "cboPassword"
        Me.cboPassword.Size = New System.Drawing.Size(227, 21)
        Me.cboPassword.TabIndex = 10
        '
        'CboUserName
        '
        Me.CboUserName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboUserName.FormattingEnabled = True
        Me.CboUserName.ItemHeight = 13
        Me.CboUserName.Location = New System.Drawing.Point(150, 18)
        Me.CboUserName.Name = "CboUserName"
        Me.CboUserName.Size = New System.Drawing.Size(227, 21)
        Me.CboUserName.TabIndex = 6
        '
        'GpBxAdvanced
        '
        Me.GpBxAdvanced.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GpBxAdvanced.Controls.Add(Me.cboFaxNo)
        Me.GpBxAdvanced.Controls.Add(Me.cboAccountExpiry)
        Me.GpBxAdvanced.Controls.Add(Me.cbOEmailId)
        Me.GpBxAdvanced.Controls.Add(Me.cboFamilyName)
        Me.GpBxAdvanced.Controls.Add(Me.lblAccountExpiryDate)
        Me.GpBxAdvanced.Controls.Add(Me.cboPersonalName)
        Me.GpBxAdvanced.Controls.Add(Me.lblFax)
        Me.GpBxAdvanced.Controls.Add(Me.lblEmailId)
        Me.GpBxAdvanced.Controls.Add(Me.lblFamilyName)
        Me.GpBxAdvanced.Controls.Add(Me.lblPersonalName)
        Me.GpBxAdvanced.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GpBxAdvanced.Location = New System.Drawing.Point(6, 184)
        Me.GpBxAdvanced.Name = "GpBxAdvanced"
        Me.GpBxAdvanced.Size = New System.Drawing.Size(375, 150)
        Me.GpBxAdvanced.TabIndex = 16
        Me.GpBxAdvanced.TabStop = False
        Me.GpBxAdvanced.Text = "&Advanced Options"
        Me.GpBxAdvanced.Visible = False
        '
        'cboFaxNo
        '
        Me.cboFaxNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFaxNo.FormattingEnabled = True
        Me.cboFaxNo.Location = New System.Drawing.Point(144, 95)
        Me.cboFaxNo.Name = "cboFaxNo"
        Me.cboFaxNo.Size = New System.Drawing.Size(228, 21)
        Me.cboFaxNo.TabIndex = 24
        '
        'cboAccountExpiry
        '
        Me.cboAccountExpiry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccountExpiry.FormattingEnabled = True
        Me.cboAccountExpiry.Location = New System.Drawing.Point(144, 122)
        Me.cboAccountExpiry.Name = "cboAccountExpiry"
        Me.cboAccountExpiry.Size = New System.Drawing.Size(228, 21)
        Me.cboAccountExpiry.TabIndex = 26
        '
        'cbOEmailId
        '
        Me.cbOEmailId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOEmailId.FormattingEnabled = True
        Me.cbOEmailId.Location = New System.Drawing.Point(144, 68)
        Me.cbOEmailId.Name = "cbOEmailId"
        Me.cbOEmailId.Size = New System.Drawing.Size(228, 21)
        Me.cbOEmailId.TabIndex = 22
        '
        'cboFamilyName
        '
        Me.cboFamilyName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFamilyName.FormattingEnabled = True
        Me.cboFamilyName.Location = New System.Drawing.Point(144, 41)
        Me.cboFamilyName.Name = "cboFamilyName"
        Me.cboFamilyName.Size = New System.Drawing.Size(228, 21)
        Me.cboFamilyName.TabIndex = 20
        '
        'lblAccountExpiryDate
        '
        Me.lblAccountExpiryDate.AutoSize = True
        Me.lblAccountExpiryDate.Location = New System.Drawing.Point(16, 125)
        Me.lblAccountExpiryDate.Name = "lblAccountExpiryDate"
        Me.lblAccountExpiryDate.Size = New System.Drawing.Size(104, 13)
        Me.lblAccountExpiryDate.TabIndex = 25
        Me.lblAccountExpiryDate.Text = "&Account Expiry Date"
        '
        'cboPersonalName
        '
        Me.cboPersonalName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPersonalName.FormattingEnabled = True
        Me.cboPersonalName.Location = New System.Drawing.Point(144, 14)
        Me.cboPersonalName.Name = "cboPersonalName"
        Me.cboPersonalName.Size = New System.Drawing.Size(228, 21)
        Me.cboPersonalName.TabIndex = 18
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Location = New System.Drawing.Point(16, 98)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(41, 13)
        Me.lblFax.TabIndex = 23
        Me.lblFax.Text = "&Fax No"
        '
        'lblEmailId
        '
        Me.lblEmailId.AutoSize = True
        Me.lblEmailId.Location = New System.Drawing.Point(16, 71)
        Me.lblEmailId.Name = "lblEmailId"
        Me.lblEmailId.Size = New System.Drawing.Size(43, 13)
        Me.lblEmailId.TabIndex = 21
        Me.lblEmailId.Text = "&Email id"
        '
        'lblFamilyName
        '
        Me.lblFamilyName.AutoSize = True
        Me.lblFamilyName.Location = New System.Drawing.Point(16, 44)
        Me.lblFamilyName.Name = "lblFamilyName"
        Me.lblFamilyName.Size = New System.Drawing.Size(67, 13)
        Me.lblFamilyName.TabIndex = 19
        Me.lblFamilyName.Text = "&Family Name"
        '
        'lblPersonalName
        '
        Me.lblPersonalName.AutoSize = True
        Me.lblPersonalName.Location = New System.Drawing.Point(16, 22)
        Me.lblPersonalName.Name = "lblPersonalName"
        Me.lblPersonalName.Size = New System.Drawing.Size(79, 13)
        Me.lblPersonalName.TabIndex = 17
        Me.lblPersonalName.Text = "&Personal Name"
        '
        'lnklblAdvanced
        '
        Me.lnklblAdvanced.Location = New System.Drawing.Point(316, 167)
        Me.lnklblAdvanced.Name = "lnklblAdvanced"
        Me.lnklblAdvanced.Size = New System.Drawing.Size(59, 14)
        Me.lnklblAdvanced.TabIndex = 15
        Me.lnklblAdvanced.TabStop = True
        Me.lnklblAdvanced.Text = "Advanced"
        Me.lnklblAdvanced.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(22, 21)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(59, 13)
        Me.lblUserName.TabIndex = 5
        Me.lblUserName.Text = "&User Name"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(22, 66)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(53, 13)
        Me.lblPassword.TabIndex = 9
        Me.lblPassword.Text = "&Password"
        '
        'OpnFilDlgBulkUserPath
        '
        '
        'lblBulkUserMapping
        '
        Me.lblBulkUserMapping.AutoSize = True
        Me.lblBulkUserMapping.Location = New System.Drawing.Point(26, 13)
        Me.lblBulkUserMapping.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblBulkUserMapping.Name = "lblBulkUserMapping"
        Me.lblBulkUserMapping.Size = New System.Drawing.Size(78, 13)
        Me.lblBulkUserMapping.TabIndex = 32
        Me.lblBulkUserMapping.Text = "MappingName:"
        '
        'txtUserMappingName
        '
        Me.txtUserMappingName.Location = New System.Drawing.Point(154, 10)
        Me.txtUserMappingName.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtUserMappingName.Name = "txtUserMappingName"
        Me.txtUserMappingName.Size = New System.Drawing.Size(227, 20)
        Me.txtUserMappingName.TabIndex = 33
        '
        'lblExpiryDays
        '
        Me.lblExpiryDays.AutoSize = True
        Me.lblExpiryDays.Location = New System.Drawing.Point(351, 120)
        Me.lblExpiryDays.Name = "lblExpiryDays"
        Me.lblExpiryDays.Size = New System.Drawing.Size(31, 13)
        Me.lblExpiryDays.TabIndex = 17
        Me.lblExpiryDays.Text = "Days"
        '
        'frmBulkUserCreation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(390, 427)
        Me.Controls.Add(Me.txtUserMappingName)
        Me.Controls.Add(Me.lblBulkUserMapping)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSubmit)
        Me.Controls.Add(Me.GpBxMapUsrInfo)
        Me.Controls.Add(Me.lblCsVfilePath)
        Me.Controls.Add(Me.txtBulkUserCSVPath)
        Me.Controls.Add(Me.cmdBulkUserBrowse)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmBulkUserCreation"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bulk User Creation"
        Me.GpBxMapUsrInfo.ResumeLayout(False)
        Me.GpBxMapUsrInfo.PerformLayout()
        Me.GpBxAdvanced.ResumeLayout(False)
        Me.GpBxAdvanced.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBulkUserBrowse As System.Windows.Forms.Button
    Friend WithEvents txtBulkUserCSVPath As System.Windows.Forms.TextBox
    Friend WithEvents lblCsVfilePath As System.Windows.Forms.Label
    Friend WithEvents cmdSubmit As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents GpBxMapUsrInfo As System.Windows.Forms.GroupBox
    Friend WithEvents cboPasswdExpiresIn As System.Windows.Forms.ComboBox
    Friend WithEvents cboPassword As System.Windows.Forms.ComboBox
    Friend WithEvents CboUserName As System.Windows.Forms.ComboBox
    Friend WithEvents GpBxAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents cboFaxNo As System.Windows.Forms.ComboBox
    Friend WithEvents cboAccountExpiry As System.Windows.Forms.ComboBox
    Friend WithEvents cbOEmailId As System.Windows.Forms.ComboBox
    Friend WithEvents cboFamilyName As System.Windows.Forms.ComboBox
    Friend WithEvents lblAccountExpiryDate As System.Windows.Forms.Label
    Friend WithEvents cboPersonalName As System.Windows.Forms.ComboBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents lblEmailId As System.Windows.Forms.Label
    Friend WithEvents lblFamilyName As System.Windows.Forms.Label
    Friend WithEvents lblPersonalName As System.Windows.Forms.Label
    Friend WithEvents lnklblAdvanced As System.Windows.Forms.LinkLabel
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Public WithEvents OpnFilDlgBulkUserPath As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkDomainUser As System.Windows.Forms.CheckBox
    Friend WithEvents lblPasswordExpiresIn As System.Windows.Forms.Label
    Friend WithEvents cboPasswordNverExpires As System.Windows.Forms.ComboBox
    Friend WithEvents lblPasswordNeverExpires As System.Windows.Forms.Label
    Friend WithEvents cboComment As System.Windows.Forms.ComboBox
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents lblBulkUserMapping As System.Windows.Forms.Label
    Friend WithEvents txtUserMappingName As System.Windows.Forms.TextBox
    Friend WithEvents lblExpiryDays As System.Windows.Forms.Label
End Class
