''' <summary>
''' Common base of Recta, Arco and Circulo: the box fields and the operations that Polilinea calls
''' on each of its lines.
''' </summary>
Public MustInherit Class Linea

#Region "Campos de la Linea"

    Public xMin, xMax, yMin, yMax As Double    'Coordenadas maximas y minimas de la entidad

#End Region

#Region "Propiedades de la Linea"

    '[============================================================
    'Puntos A y B, inicio y final de la linea. Recta y Arco los sobrescriben
    '============================================================]
    Public Overridable Property A() As Punto
    Public Overridable Property B() As Punto

#End Region


#Region "Métodos de la Linea"

    '[============================================================
    'Métodos que cada entidad (Recta, Arco, Circulo) implementa
    '============================================================]
    MustOverride Sub ObtenerCoordenadasMaxMin()
    MustOverride Sub Relativizar(ByVal pto As Punto)
    MustOverride Sub Desplazar(ByVal cx As Double, ByVal cy As Double)
    MustOverride Sub RellenarDeString(ByVal str As String)
    MustOverride Function PasarAString() As String
    MustOverride Sub RotarRespectoA(ByVal p As Punto, ByVal ang As Double)
    MustOverride Function Copiar() As Linea
    MustOverride Function CambiarPuntosArco() As Linea
    MustOverride Function Simetria() As Linea
    MustOverride Function Puntos() As Punto()
    MustOverride Function SacarXPuntoInferior(ByVal y As Double) As Double

#End Region

End Class
