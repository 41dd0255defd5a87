''' <summary>
''' Fills the About window's caption, title and version labels from the application's assembly
''' information when the form loads.
''' </summary>
Public Class FrmAbout
    Private Sub FrmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        LblTitle.Text = My.Application.Info.Title
        LblVersion.Text = "Version " & My.Application.Info.Version.ToString()
    End Sub
End Class
