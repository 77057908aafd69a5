''' <summary>
''' HackMessageBox gives the buttons of the next message box the captions passed, in order from
''' the left. Here a message box is a managed form, so a timer that ticks inside the message box's
''' own modal loop finds it among the open forms and writes the captions.
''' </summary>
Public Module MsgBoxUtil
    Private captions As String()
    Private WithEvents captionTimer As New Timer With {.Interval = 10}

    Public Sub HackMessageBox(ByVal buttons As String())
        captions = buttons
        captionTimer.Start()
    End Sub

    Private Sub captionTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles captionTimer.Tick
        For Each frm As Form In Application.OpenForms
            If frm.GetType().Name = "MessageBoxForm" Then
                captionTimer.Stop()
                Dim i As Integer = 0
                For Each btn As Button In frm.Controls.OfType(Of Button)().OrderBy(Function(b) b.Left)
                    If i < captions.Length Then btn.Text = captions(i)
                    i += 1
                Next
                Exit Sub
            End If
        Next
    End Sub
End Module
