Public Class Splash

    Private Sub Splash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows all four parts of the assembly version after the word Version.
        txtVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
    End Sub

End Class
