''' <summary>
''' The tool tip of the main window, created with the form's components, which gives the buttons
''' their tool tips.
''' </summary>
Public Class EnhancedToolTip
    Inherits System.Windows.Forms.ToolTip

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub
End Class
