' A container control whose window carries the WS_EX_TRANSPARENT extended style and whose
' background is not painted.
Imports System.Security.Permissions
Imports System.ComponentModel

Public Class TransparentSheet : Inherits ContainerControl
    'Se debe aplicar el estilo WS_EX_TRANSPARENT
    Private Const WS_EX_TRANSPARENT As Short = 32
    Public Sub New()
        SetStyle(ControlStyles.Opaque, True)
        UpdateStyles()
        AutoScaleMode = AutoScaleMode.None
        TabStop = False
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        <SecurityPermission(SecurityAction.LinkDemand, UnmanagedCode:=True)> _
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' The flag is OR-ed onto the base extended styles, so existing styles are kept.
            cp.ExStyle = cp.ExStyle Or WS_EX_TRANSPARENT
            Return cp
        End Get
    End Property
End Class
