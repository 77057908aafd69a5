Public Class Splash

    Private Sub Splash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows all four parts of the assembly version after the word Version.
        txtVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        ' A larger font scales the label's place down past the bottom edge; it is kept inside.
        txtVersion.Top = Math.Min(txtVersion.Top, ClientSize.Height - txtVersion.Height)
    End Sub

End Class
