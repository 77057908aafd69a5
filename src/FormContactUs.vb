''' <summary>
''' The Contact us window that ContactUsToolStripMenuItem_Click opens; no menu reaches it.
''' </summary>
Public Class FormContactUs
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "Contact us"
    End Sub
End Class
