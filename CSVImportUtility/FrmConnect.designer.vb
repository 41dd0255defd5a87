<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnect))
        Me.GBoxConnect = New System.Windows.Forms.GroupBox()
        Me.cboRegisteredCabinetList = New System.Windows.Forms.ComboBox()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblMailRepository = New System.Windows.Forms.Label()
        Me.CmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lnkLabelRegCabinet = New System.Windows.Forms.LinkLabel()
        Me.GBoxConnect.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBoxConnect
        '
        Me.GBoxConnect.Controls.Add(Me.cboRegisteredCabinetList)
        Me.GBoxConnect.Controls.Add(Me.TxtPassword)
        Me.GBoxConnect.Controls.Add(Me.txtUserName)
        Me.GBoxConnect.Controls.Add(Me.lblPassword)
        Me.GBoxConnect.Controls.Add(Me.lblUserName)
        Me.GBoxConnect.Controls.Add(Me.lblMailRepository)
        Me.GBoxConnect.Location = New System.Drawing.Point(3, 4)
        Me.GBoxConnect.Margin = New System.Windows.Forms.Padding(4)
        Me.GBoxConnect.Name = "GBoxConnect"
        Me.GBoxConnect.Padding = New System.Windows.Forms.Padding(4)
        Me.GBoxConnect.Size = New System.Drawing.Size(408, 133)
        Me.GBoxConnect.TabIndex = 0
        Me.GBoxConnect.TabStop = False
        Me.GBoxConnect.Text = "Login Details"
        '
        'cboRegisteredCabinetList
        '
        Me.cboRegisteredCabinetList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRegisteredCabinetList.FormattingEnabled = True
        Me.cboRegisteredCabinetList.Location = New System.Drawing.Point(143, 29)
        Me.cboRegisteredCabinetList.Name = "cboRegisteredCabinetList"
        Me.cboRegisteredCabinetList.Size = New System.Drawing.Size(258, 24)
        Me.cboRegisteredCabinetList.TabIndex = 1
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(143, 94)
        Me.TxtPassword.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPassword.Size = New System.Drawing.Size(255, 22)
        Me.TxtPassword.TabIndex = 5
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(143, 62)
        Me.txtUserName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(255, 22)
        Me.txtUserName.TabIndex = 3
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(21, 102)
        Me.lblPassword.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(77, 17)
        Me.lblPassword.TabIndex = 4
        Me.lblPassword.Text = "&Password :"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(21, 65)
        Me.lblUserName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(87, 17)
        Me.lblUserName.TabIndex = 2
        Me.lblUserName.Text = "&User Name :"
        '
        'lblMailRepository
        '
        Me.lblMailRepository.AutoSize = True
        Me.lblMailRepository.Location = New System.Drawing.Point(21, 32)
        Me.lblMailRepository.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMailRepository.Name = "lblMailRepository"
        Me.lblMailRepository.Size = New System.Drawing.Size(64, 17)
        Me.lblMailRepository.TabIndex = 0
        Me.lblMailRepository.Text = "Cabinet :"
        '
        'CmdOk
        '
        Me.CmdOk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CmdOk.Location = New System.Drawing.Point(217, 145)
        Me.CmdOk.Margin = New System.Windows.Forms.Padding(4)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(93, 28)
        Me.CmdOk.TabIndex = 6
        Me.CmdOk.Text = "&OK"
        Me.CmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(318, 145)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(93, 28)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lnkLabelRegCabinet
        '
        Me.lnkLabelRegCabinet.AutoSize = True
        Me.lnkLabelRegCabinet.Location = New System.Drawing.Point(12, 149)
        Me.lnkLabelRegCabinet.Name = "lnkLabelRegCabinet"
        Me.lnkLabelRegCabinet.Size = New System.Drawing.Size(113, 17)
        Me.lnkLabelRegCabinet.TabIndex = 8
        Me.lnkLabelRegCabinet.TabStop = True
        Me.lnkLabelRegCabinet.Text = "Register Cabinet"
        '
        'frmConnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(412, 175)
        Me.Controls.Add(Me.lnkLabelRegCabinet)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.CmdOk)
        Me.Controls.Add(Me.GBoxConnect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "frmConnect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connect  Cabinet"
        Me.GBoxConnect.ResumeLayout(False)
        Me.GBoxConnect.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GBoxConnect As System.Windows.Forms.GroupBox
    Friend WithEvents lblMailRepository As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents CmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lnkLabelRegCabinet As System.Windows.Forms.LinkLabel
    Friend WithEvents cboRegisteredCabinetList As System.Windows.Forms.ComboBox
End Class
