''' <summary>
''' Holds one string in a protected field, read and written unchanged through the type property.
''' </summary>
Public Class AssayProperties

    Protected colType As String

        Public Property type() As String
            Get
                Return colType
            End Get
            Set(ByVal value As String)
                colType = value
            End Set
        End Property
End Class
