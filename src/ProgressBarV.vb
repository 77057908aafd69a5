Imports System.ComponentModel

''' <summary>
''' Classe para exibir uma barra de progresso vertical 
''' (utilizando o estilo PBS_VERTICAL)
''' </summary>
Public Class ProgressBarV
    Inherits ProgressBar

    Public Sub New()
    End Sub

    ' Have vertical style
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim p As CreateParams = MyBase.CreateParams
            ' Style bit 4 is PBS_VERTICAL, named in the class summary. The bar then fills from
            ' bottom to top.
            p.Style = p.Style Or 4
            Return p
        End Get
    End Property

End Class
