''' <summary>
''' Edits the delimiter setting in My.Settings.general_delimeter: on load the combo index is chosen
''' from the stored text, and applying stores the combo text, saves and reloads the settings, then
''' calls Form1.updateCulture.
''' </summary>
Public Class FormSettings
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        saveCulture()
        saveUserInfo()
        Me.Close()
    End Sub

    Private Sub saveCulture()
        My.Settings.general_delimeter = cDelimeter.Text
        My.Settings.Save()
        My.Settings.Reload()
        Form1.updateCulture()
    End Sub
    Private Sub saveUserInfo()
        My.Settings.Save()
        My.Settings.Reload()
    End Sub
    Private Sub FormSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim userCulture As String = My.Settings.general_delimeter
        If userCulture.Contains("Other") Then
            cDelimeter.SelectedIndex = 1
        End If
        ' Checked last, so text containing both "Other" and "English" selects index 0; text with
        ' neither leaves the selection unchanged.
        If userCulture.Contains("English") Then
            cDelimeter.SelectedIndex = 0
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub cPassword_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub
End Class
