Public Class SampleBase
    'Nome da amostra
    Protected colSampleName As String
    'lista de genes
    Protected lista As New ArrayList
#Region "Construtores"
    ''' <summary>
    ''' Construtor vazio
    ''' </summary>
    Public Sub New()
    End Sub
#End Region
#Region "Gets and Sets"
    ''' <summary>
    ''' nome da amostra que está sendo representada
    ''' </summary>
    ''' <returns>Nome da amostra (string)</returns>
    Public Property SampleName() As String
        Get
            Return Me.colSampleName
        End Get
        Set(ByVal Value As String)
            colSampleName = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Adiciona um gene à amostra
    ''' </summary>
    ''' <param name="sampleitem">Objeto Sample</param>
    ''' <returns>Boolean, true se adicionado corretamente</returns>
    Public Function AddSample(ByVal sampleitem As Sample)
        ' The result is always True.
        Me.lista.Add(sampleitem)
        Return True
    End Function

End Class
