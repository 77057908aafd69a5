''' <summary>
''' Holds one sample record: an Id, a Ct value and its average, a type, a quantity with its average
''' and standard deviation, normalized quantity values, an omit flag, the imported file name and a
''' group. Each property reads or writes a Protected field whose name is the property name with a
''' col prefix. AddData fills eight of these fields in one call. The AverageQuantity,
''' QuantityStddev, AritmeticalAverageCtSelectedControl and normalized fields are set separately
''' through their properties. Clone returns a field-by-field copy.
''' </summary>
Public Class Sample
    ''' <summary>
    ''' Being Protected, these fields can be read and written directly by derived classes without
    ''' going through the properties.
    ''' </summary>
    Protected colId As Integer
    Protected colCt As Double
    Protected colAverage As Double
    Protected colType As String
    Protected colQuantity As Double
    Protected colAverageQuantity As Double
    Protected colQuantityStddev As Double
    Protected colAritmeticalAverageCtSelectedControl As Double
    Protected colNormalizedQuantity As Double
    Protected colNormalizedQuantityStddev As Double
    Protected colOmit As Boolean
    Protected colFileImported As String
    Protected colGroup As String
    Public Property Id() As Integer
        Get
            Id = colId
        End Get
        Set(ByVal Value As Integer)
            colId = Value
        End Set
    End Property

    Public Property Ct() As Double
        Get
            Ct = colCt
        End Get
        Set(ByVal Value As Double)
            colCt = Value
        End Set
    End Property

    Public Property Average() As Double
        Get
            Average = colAverage
        End Get
        Set(ByVal Value As Double)
            colAverage = Value
        End Set
    End Property

    Public Property AverageQuantity() As Double
        Get
            AverageQuantity = colAverageQuantity
        End Get
        Set(ByVal Value As Double)
            colAverageQuantity = Value
        End Set
    End Property

    Public Property QuantityStddev() As Double
        Get
            QuantityStddev = colQuantityStddev
        End Get
        Set(ByVal Value As Double)
            colQuantityStddev = Value
        End Set
    End Property

    Public Property AritmeticalAverageCtSelectedControl() As Double
        Get
            AritmeticalAverageCtSelectedControl = colAritmeticalAverageCtSelectedControl
        End Get
        Set(ByVal Value As Double)
            colAritmeticalAverageCtSelectedControl = Value
        End Set
    End Property

    Public Property NormalizedQuantity() As Double
        Get
            NormalizedQuantity = colNormalizedQuantity
        End Get
        Set(ByVal Value As Double)
            colNormalizedQuantity = Value
        End Set
    End Property

    Public Property NormalizedQuantityStddev() As Double
        Get
            NormalizedQuantityStddev = colNormalizedQuantityStddev
        End Get
        Set(ByVal Value As Double)
            colNormalizedQuantityStddev = Value
        End Set
    End Property

    Public Property Type() As String
        Get
            Type = colType
        End Get
        Set(ByVal Value As String)
            colType = Value
        End Set
    End Property

    Public Property Quantity() As Double
        Get
            Quantity = colQuantity
        End Get
        Set(ByVal Value As Double)
            colQuantity = Value
        End Set
    End Property

    Public Property Omit() As Boolean
        Get
            Omit = colOmit
        End Get

        Set(ByVal Value As Boolean)
            colOmit = Value
        End Set
    End Property

    Public Property FileImported() As String
        Get
            FileImported = colFileImported
        End Get
        Set(ByVal Value As String)
            colFileImported = Value
        End Set
    End Property

    Public Property group As String
        Get
            Return colGroup
        End Get
        Set(ByVal value As String)
            colGroup = value
        End Set
    End Property

    ''' <summary>
    ''' AddData does not touch the averaged, deviation, control and normalized fields, so a reused
    ''' instance keeps their earlier values. The group parameter only feeds colGroup.
    ''' </summary>
    Public Sub AddData(ByVal dId As Integer, ByVal dCt As Double, ByVal dAverage As Double, ByVal dType As String, ByVal dQuantity As String, ByVal dOmit As Boolean, ByVal dFileImported As String, ByVal group As String)
        colId = dId
        colCt = dCt
        colAverage = dAverage
        colType = dType
        ' dQuantity arrives as a String and is converted to Double on assignment, using the
        ' current culture. Text that is not a number raises an InvalidCastException here, after
        ' the fields above have already been overwritten.
        colQuantity = dQuantity
        colOmit = dOmit
        colFileImported = dFileImported
        colGroup = group
    End Sub
    ''' <summary>
    ''' MemberwiseClone copies every field as it stands. All fields are value types or strings, so
    ''' changing the copy's properties does not alter the original. The Object result is narrowed to
    ''' Sample on return.
    ''' </summary>
    Public Function Clone() As Sample
        Return Me.MemberwiseClone
    End Function
End Class
