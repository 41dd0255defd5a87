Partial Class frmRegister
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegister))
        Me.fraRegisterCab = New System.Windows.Forms.GroupBox
        Me.mskIPAdd = New System.Windows.Forms.MaskedTextBox
        Me.cboSites = New System.Windows.Forms.ComboBox
        Me.cboCablist = New System.Windows.Forms.ComboBox
        Me.lblSites = New System.Windows.Forms.Label
        Me.lblCabinets = New System.Windows.Forms.Label
        Me.cmdConnect = New System.Windows.Forms.Button
        Me.txtPortNo = New System.Windows.Forms.TextBox
        Me.lblPort = New System.Windows.Forms.Label
        Me.lblIPAddress = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.btnfrmRegClose = New System.Windows.Forms.Button
        Me.fraRegisterCab.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraRegisterCab
        '
        Me.fraRegisterCab.Controls.Add(Me.mskIPAdd)
        Me.fraRegisterCab.Controls.Add(Me.cboSites)
        Me.fraRegisterCab.Controls.Add(Me.cboCablist)
        Me.fraRegisterCab.Controls.Add(Me.lblSites)
        Me.fraRegisterCab.Controls.Add(Me.lblCabinets)
        Me.fraRegisterCab.Controls.Add(Me.cmdConnect)
        Me.fraRegisterCab.Controls.Add(Me.txtPortNo)
        Me.fraRegisterCab.Controls.Add(Me.lblPort)
        Me.fraRegisterCab.Controls.Add(Me.lblIPAddress)
        Me.fraRegisterCab.Location = New System.Drawing.Point(0, 0)
        Me.fraRegisterCab.Name = "fraRegisterCab"
        Me.fraRegisterCab.Size = New System.Drawing.Size(340, 115)
        Me.fraRegisterCab.TabIndex = 1
        Me.fraRegisterCab.TabStop = False
        Me.fraRegisterCab.Text = "Register"
        '
        'mskIPAdd
        '
        Me.mskIPAdd.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.IncludePrompt
        Me.mskIPAdd.Location = New System.Drawing.Point(75, 23)
        Me.mskIPAdd.Mask = "000.000.000.000"
        Me.mskIPAdd.Name = "mskIPAdd"
        Me.mskIPAdd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.mskIPAdd.RejectInputOnFirstFailure = True
        Me.mskIPAdd.Size = New System.Drawing.Size(86, 20)
        Me.mskIPAdd.TabIndex = 2
        Me.mskIPAdd.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals
        '
        'cboSites
        '
        Me.cboSites.AllowDrop = True
        Me.cboSites.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSites.Location = New System.Drawing.Point(180, 77)
        Me.cboSites.Name = "cboSites"
        Me.cboSites.Size = New System.Drawing.Size(152, 21)
        Me.cboSites.TabIndex = 9
        '
        'cboCablist
        '
        Me.cboCablist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCablist.Location = New System.Drawing.Point(11, 77)
        Me.cboCablist.Name = "cboCablist"
        Me.cboCablist.Size = New System.Drawing.Size(139, 21)
        Me.cboCablist.TabIndex = 7
        '
        'lblSites
        '
        Me.lblSites.Location = New System.Drawing.Point(177, 58)
        Me.lblSites.Name = "lblSites"
        Me.lblSites.Size = New System.Drawing.Size(40, 17)
        Me.lblSites.TabIndex = 8
        Me.lblSites.Text = "&Site(s)"
        '
        'lblCabinets
        '
        Me.lblCabinets.Location = New System.Drawing.Point(8, 58)
        Me.lblCabinets.Name = "lblCabinets"
        Me.lblCabinets.Size = New System.Drawing.Size(112, 17)
        Me.lblCabinets.TabIndex = 6
        Me.lblCabinets.Text = "&Cabinet(s)"
        '
        'cmdConnect
        '
        Me.cmdConnect.Location = New System.Drawing.Point(257, 21)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(78, 24)
        Me.cmdConnect.TabIndex = 5
        Me.cmdConnect.Text = "&Connect"
        '
        'txtPortNo
        '
        Me.txtPortNo.Location = New System.Drawing.Point(211, 23)
        Me.txtPortNo.Name = "txtPortNo"
        Me.txtPortNo.Size = New System.Drawing.Size(41, 20)
        Me.txtPortNo.TabIndex = 4
        Me.txtPortNo.Text = "3333"
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(177, 23)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(29, 17)
        Me.lblPort.TabIndex = 3
        Me.lblPort.Text = "&Port:"
        '
        'lblIPAddress
        '
        Me.lblIPAddress.Location = New System.Drawing.Point(10, 23)
        Me.lblIPAddress.Name = "lblIPAddress"
        Me.lblIPAddress.Size = New System.Drawing.Size(60, 16)
        Me.lblIPAddress.TabIndex = 1
        Me.lblIPAddress.Text = "&Server IP:"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(180, 120)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(77, 25)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "&Register"
        '
        'btnfrmRegClose
        '
        Me.btnfrmRegClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnfrmRegClose.Location = New System.Drawing.Point(262, 120)
        Me.btnfrmRegClose.Name = "btnfrmRegClose"
        Me.btnfrmRegClose.Size = New System.Drawing.Size(78, 25)
        Me.btnfrmRegClose.TabIndex = 11
        Me.btnfrmRegClose.Text = "C&lose"
        '
        'frmRegister
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.btnfrmRegClose
        Me.ClientSize = New System.Drawing.Size(410, 170)
        Me.Controls.Add(Me.btnfrmRegClose)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.fraRegisterCab)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cabinet Registeration"
        Me.fraRegisterCab.ResumeLayout(False)
        Me.fraRegisterCab.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mskIPAdd As System.Windows.Forms.MaskedTextBox
    Friend WithEvents btnfrmRegClose As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdConnect As System.Windows.Forms.Button
    Friend WithEvents txtPortNo As System.Windows.Forms.TextBox
    Friend WithEvents lblSites As System.Windows.Forms.Label
    Friend WithEvents lblCabinets As System.Windows.Forms.Label
    Friend WithEvents fraRegisterCab As System.Windows.Forms.GroupBox
    Friend WithEvents lblIPAddress As System.Windows.Forms.Label
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Public WithEvents cboSites As System.Windows.Forms.ComboBox
    Public WithEvents cboCablist As System.Windows.Forms.ComboBox
End Class
