Partial Class FrmUnregister
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    Public Sub New()
        InitializeComponent()
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents cmdok As System.Windows.Forms.Button
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
    Friend WithEvents GpBXRegisteredCabinets As System.Windows.Forms.GroupBox
    Friend WithEvents lbxUnregcab As System.Windows.Forms.ListBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmUnregister))
        Me.lbxUnregcab = New System.Windows.Forms.ListBox
        Me.cmdok = New System.Windows.Forms.Button
        Me.cmdcancel = New System.Windows.Forms.Button
        Me.GpBXRegisteredCabinets = New System.Windows.Forms.GroupBox
        Me.GpBXRegisteredCabinets.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbxUnregcab
        '
        Me.lbxUnregcab.ItemHeight = 16
        Me.lbxUnregcab.Location = New System.Drawing.Point(6, 21)
        Me.lbxUnregcab.Name = "lbxUnregcab"
        Me.lbxUnregcab.Size = New System.Drawing.Size(383, 116)
        Me.lbxUnregcab.TabIndex = 2
        '
        'cmdok
        '
        Me.cmdok.Location = New System.Drawing.Point(197, 143)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.Size = New System.Drawing.Size(93, 28)
        Me.cmdok.TabIndex = 3
        Me.cmdok.Text = "&OK"
        '
        'cmdcancel
        '
        Me.cmdcancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdcancel.Location = New System.Drawing.Point(296, 143)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(93, 28)
        Me.cmdcancel.TabIndex = 4
        Me.cmdcancel.Text = "&Close"
        '
        'GpBXRegisteredCabinets
        '
        Me.GpBXRegisteredCabinets.Controls.Add(Me.lbxUnregcab)
        Me.GpBXRegisteredCabinets.Controls.Add(Me.cmdcancel)
        Me.GpBXRegisteredCabinets.Controls.Add(Me.cmdok)
        Me.GpBXRegisteredCabinets.Location = New System.Drawing.Point(3, 3)
        Me.GpBXRegisteredCabinets.Name = "GpBXRegisteredCabinets"
        Me.GpBXRegisteredCabinets.Size = New System.Drawing.Size(395, 176)
        Me.GpBXRegisteredCabinets.TabIndex = 5
        Me.GpBXRegisteredCabinets.TabStop = False
        Me.GpBXRegisteredCabinets.Text = "Registered Cabinets :"
        '
        'FrmUnregister
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.cmdcancel
        Me.ClientSize = New System.Drawing.Size(400, 183)
        Me.Controls.Add(Me.GpBXRegisteredCabinets)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmUnregister"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Unregister Cabinet"
        Me.GpBXRegisteredCabinets.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
#Region " Dispose "
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region
End Class
