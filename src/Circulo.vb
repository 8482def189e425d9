''' <summary>
''' A full circle given by Centro and Radio, with no start or end angle.
''' </summary>
Public NotInheritable Class Circulo
    'Clase Circulo, heredada de la clase Linea
    Inherits Linea


#Region "Campos del Circulo"

    Private pCentro As Punto   'Punto del centro del Circulo
    Private dRadio As Double   'Radio del Circulo

#End Region

#Region "Propiedades del Circulo"

    Public Property Centro() As Punto
        '[============================================================
        'Propiedad del punto del centro del Circulo
        '============================================================]
        Get
            Return pCentro
        End Get
        Set(ByVal Value As Punto)
            pCentro = Value
        End Set
    End Property
    Public Property Radio() As Double
        '[============================================================
        'Propiedad del Radio del Circulo
        '============================================================]
        Get
            Return dRadio
        End Get
        Set(ByVal Value As Double)
            dRadio = Value
        End Set
    End Property

#End Region


#Region "Métodos del Circulo"

    ''' <summary>
    ''' The box is exact, so no sampling is needed as in Arco. Rounding to 12 decimals matches Arco.
    ''' </summary>
    Overrides Sub ObtenerCoordenadasMaxMin()
        '[============================================================
        'Obtiene las coordenadas maximas y minimas
        '============================================================]

        xMax = Centro.X + Radio         'Valor maxmimo de la entidad
        yMax = Centro.Y + Radio         'Valor maxmimo de la entidad
        xMin = Centro.X - Radio         'Valor minimo de la entidad
        yMin = Centro.Y - Radio         'Valor minimo de la entidad
        xMax = Math.Round(xMax, 12)     'Calculos mas precisos
        yMax = Math.Round(yMax, 12)     ' -.- 
        xMin = Math.Round(xMin, 12)     ' -.- 
        yMin = Math.Round(yMin, 12)     ' -.- 
    End Sub

    ''' <summary>
    ''' Only Centro moves, and the box fields are not touched.
    ''' </summary>
    Overrides Sub Relativizar(ByVal pto As Punto)
        '[============================================================
        'Relativiza los valores del Circulo con el punto suministrado
        '============================================================]
        Centro = Centro.Restar(pto)
    End Sub
    ''' <summary>
    ''' The box is shifted, not recomputed, and rounded to 8 decimals.
    ''' </summary>
    Overrides Sub Desplazar(ByVal cx As Double, ByVal cy As Double)
        '[============================================================
        'Desplaza cx unidades en el eje X y cy en el eje Y
        '============================================================]

        Centro.Desplazar(cx, cy)                    'Desplazamiento del punto Centro del Circulo
        xMax = Math.Round(xMax + cx, 8)     'Desplazamiento maximo (x)
        xMin = Math.Round(xMin + cx, 8)     'Desplazamiento minimo (x)
        yMax = Math.Round(yMax + cy, 8)     'Desplazamiento maximo (y)
        yMin = Math.Round(yMin + cy, 8)     'Desplazamiento minimo (y)
    End Sub
    ''' <summary>
    ''' Only fields 5 to 7 are read, the same positions Arco uses for center and radius. str needs
    ''' at least eight fields or GetValue throws.
    ''' </summary>
    Overrides Sub RellenarDeString(ByVal str As String)
        '[============================================================
        'Rellena con los valores de la entidad en un string suministrado
        'String(string de búsqueda)
        '============================================================]

        Dim att As String() = Split(str, ";")           'String temporal
        Centro = New Punto
        Centro.X = att.GetValue(5)                      'Adquiere un valor del array
        Centro.Y = att.GetValue(6)                      'Adquiere un valor del array
        Radio = att.GetValue(7)                         'Adquiere un valor del array
    End Sub
    ''' <summary>
    ''' Writes four fields: 2, then Centro.X, Centro.Y and Radio.
    ''' </summary>
    Overrides Function PasarAString() As String
        '[============================================================
        'Pasa los valores de la entidad en un string
        'Retorno(String)
        '============================================================]

        Return Join(New String() {2, FormatoNum(Centro.X), FormatoNum(Centro.Y), FormatoNum(Radio)}, ";")
    End Function
    ''' <summary>
    ''' Only the center needs rotating, since a circle looks the same at any angle.
    ''' </summary>
    Overrides Sub RotarRespectoA(ByVal p As Punto, ByVal ang As Double)
        '[============================================================
        'Rota un angulo determinado el punto con respecto a un punto
        '============================================================]
        Centro.RotarRespectoA(p, ang)           'Centro del circulo
    End Sub
    Overrides Function Copiar() As Linea
        '[============================================================
        'Clona el actual objeto
        'Retorno(Linea)
        '============================================================]
        Return New Circulo With {.Centro = Centro.Copiar, .Radio = Radio, _
                                           .xMin = xMin, .xMax = xMax, .yMin = yMin, .yMax = yMax}
    End Function
    ''' <summary>
    ''' A circle has no end points to swap, so this returns the same center and radius.
    ''' </summary>
    Overrides Function CambiarPuntosArco() As Linea
        '[============================================================
        'Devuelve una copia de la linea con los puntos invertidos
        'Retorno:Linea
        '============================================================]
        Return New Circulo With {.Centro = Centro, .Radio = Radio}
    End Function
    Overrides Function Simetria() As Linea
        '[============================================================
        'Devuelve un nuevo circulo con las coordenadas en simetría
        'Retorno: Objeto circulo
        '============================================================]
        Simetria = New Circulo With {.Centro = Centro.Simetria, .Radio = Radio}
    End Function
    ''' <summary>
    ''' Returns 45 points at steps of 2π/45 (8°), from 0° to 352°. The first point is not repeated
    ''' at the end.
    ''' </summary>
    Overrides Function Puntos() As Punto()
        '[============================================================
        'Devuelve una aproximacion del circulo mediante puntos
        '============================================================]

        Dim aPuntos As Punto() = Nothing        'Array de Punto(s)
        Dim pTemp As Punto              'Punto temporal
        Dim dIncremento As Double
        Dim dAng As Double

        Dim iContArray As Integer
        iContArray = 0
        dAng = 0

        dIncremento = 2 * Math.PI / 45          'Incremento del angulo

        Dim iContFor As Integer
        For iContFor = 0 To 44
            pTemp = New Punto
            If dAng > 2 * Math.PI Then dAng = dAng - 2 * Math.PI    'Si el angulo es mayor que 2PI (360ª)
            pTemp.X = Centro.X + Radio * Math.Cos(dAng)
            pTemp.Y = Centro.Y + Radio * Math.Sin(dAng)
            ReDim Preserve aPuntos(iContArray)
            aPuntos(iContArray) = pTemp
            iContArray += 1
            dAng += dIncremento
        Next
        Return aPuntos
    End Function
    ''' <summary>
    ''' Returns Centro.X for any y; the argument is not used.
    ''' </summary>
    Overrides Function SacarXPuntoInferior(ByVal y As Double) As Double
        ' [============================================================
        ' Saca la coordenada x  más pequeña del punto 'y' suministrado
        ' Retorno :Coordenada x
        ' ============================================================]
        Return Centro.X
    End Function

#End Region

End Class
