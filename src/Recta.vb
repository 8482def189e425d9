''' <summary>
''' A straight segment between endpoints A and B, one of the Linea kinds a Polilinea holds. It
''' stores its own bounds and reads and writes the '0;ax;ay;bx;by' field used inside the polyline
''' string. Translation, rotation and relative placement are forwarded to its two Punto ends.
''' </summary>
Public NotInheritable Class Recta
    Inherits Linea
    Private pA, pB As Punto
    Public Overrides Property A() As Punto
        Get
            Return pA
        End Get
        Set(ByVal value As Punto)
            pA = value
        End Set
    End Property
    Public Overrides Property B() As Punto
        Get
            Return pB
        End Get
        Set(ByVal value As Punto)
            pB = value
        End Set
    End Property
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        MyBase.New()
        Me.A = New Punto
        Me.A.X = x1 : Me.A.Y = y1
        Me.B = New Punto
        Me.B.X = x2 : Me.B.Y = y2
    End Sub


    ''' <summary>
    ''' The bounds are rounded to 8 decimals, the same precision Desplazar uses when it shifts them.
    ''' </summary>
    Public Overrides Sub ObtenerCoordenadasMaxMin()
        xMax = Math.Max(Me.A.X, Me.B.X)
        yMax = Math.Max(Me.A.Y, Me.B.Y)
        xMin = Math.Min(Me.A.X, Me.B.X)
        yMin = Math.Min(Me.A.Y, Me.B.Y)

        xMax = Math.Round(xMax, 8)
        yMax = Math.Round(yMax, 8)
        xMin = Math.Round(xMin, 8)
        yMin = Math.Round(yMin, 8)
    End Sub

    ''' <summary>
    ''' Restar returns new points, so A and B are replaced here. Desplazar and RotarRespectoA, by
    ''' contrast, change the existing Punto objects in place.
    ''' </summary>
    Public Overrides Sub Relativizar(ByVal pto As Punto)
        Me.A = Me.A.Restar(pto)
        Me.B = Me.B.Restar(pto)
    End Sub

    Public Overrides Sub Desplazar(ByVal cx As Double, ByVal cy As Double)
        Me.A.Desplazar(cx, cy)
        Me.B.Desplazar(cx, cy)

        xMax = Math.Round(xMax + cx, 8)
        xMin = Math.Round(xMin + cx, 8)
        yMax = Math.Round(yMax + cy, 8)
        yMin = Math.Round(yMin + cy, 8)
    End Sub

    ''' <summary>
    ''' Field 0 is the type tag read by Polilinea and is skipped here. Fields 1 to 4 go to A.X, A.Y,
    ''' B.X and B.Y through implicit String-to-Double conversion.
    ''' </summary>
    Public Overrides Sub RellenarDeString(ByVal str As String)
        Dim rec() As String = Split(str, ";")
        Me.A = New Punto
        Me.A.X = rec.GetValue(1) : Me.A.Y = rec.GetValue(2)
        Me.B = New Punto
        Me.B.X = rec.GetValue(3) : Me.B.Y = rec.GetValue(4)
    End Sub

    Public Overrides Function PasarAString() As String
        Dim o(4) As String
        ' The leading 0 is the tag Polilinea.RellenarDeString uses to rebuild a Recta.
        o(0) = 0 : o(1) = Funciones.FormatoNum(Me.A.X) : o(2) = Funciones.FormatoNum(Me.A.Y)
        o(3) = Funciones.FormatoNum(Me.B.X) : o(4) = Funciones.FormatoNum(Me.B.Y)
        Return Join(o, ";")
    End Function

    Public Overrides Sub RotarRespectoA(ByVal p As Punto, ByVal ang As Double)
        Me.A.RotarRespectoA(p, ang)
        Me.B.RotarRespectoA(p, ang)
    End Sub

    ''' <summary>
    ''' Returns copies, so changing the returned points does not move the segment.
    ''' </summary>
    Public Overrides Function Puntos() As Punto()
        Puntos = New Punto() {Me.A.Copiar(), Me.B.Copiar()}
    End Function

    ''' <summary>
    ''' Returns the X of whichever end lies at height y, checking A first, and returns 0.0 when
    ''' neither end does.
    ''' </summary>
    Public Overrides Function SacarXPuntoInferior(ByVal y As Double) As Double
        If BasicEntities.Equals.IsEqual(Me.A.Y, y) Then
            Return Me.A.X
        ElseIf BasicEntities.Equals.IsEqual(Me.B.Y, y) Then
            Return Me.B.X
        Else
            Return 0.0
        End If
    End Function

    ''' <summary>
    ''' Makes a deep copy: new endpoint objects plus the cached bounds.
    ''' </summary>
    Public Overrides Function Copiar() As Linea
        Copiar = New Recta
        Copiar.A = Me.A.Copiar()
        Copiar.B = Me.B.Copiar()
        Copiar.xMin = xMin
        Copiar.xMax = xMax
        Copiar.yMin = yMin
        Copiar.yMax = yMax
    End Function

    ''' <summary>
    ''' A segment has no arc points to change, so this returns a new segment with the same ends and
    ''' no bounds set.
    ''' </summary>
    Public Overrides Function CambiarPuntosArco() As Linea
        Return New Recta(Me.A.X, Me.A.Y, Me.B.X, Me.B.Y)
    End Function

    ''' <summary>
    ''' Mirrors both ends across the X axis and returns a new segment. Stored bounds are not carried
    ''' over.
    ''' </summary>
    Public Overrides Function Simetria() As Linea
        Dim simA = Me.A.Simetria()
        Dim simB = Me.B.Simetria()
        Return New Recta(simA.X, simA.Y, simB.X, simB.Y)
    End Function

End Class
