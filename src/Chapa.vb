''' <summary>
''' Stores two doubles, Ancho and Largo, behind plain get/set properties with no validation, so
''' zero, negative or NaN values are kept exactly as assigned.
''' </summary>
Public NotInheritable Class Chapa
#Region "Campos y propiedades de la chapa"

    'Campos/Propiedades
    Private dAncho, dLargo As Double     'Ancho y Largo de la chapa

    Public Property Ancho() As Double
        Get
            Return dAncho
        End Get
        Set(ByVal Value As Double)
            dAncho = Value
        End Set
    End Property
    Public Property Largo() As Double
        Get
            Return dLargo
        End Get
        Set(ByVal Value As Double)
            dLargo = Value
        End Set
    End Property

#End Region


End Class
