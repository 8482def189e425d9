''' <summary>
''' Polylines of Rectas, Arcos and Circulos read from their strings, and the operations on them.
''' </summary>
Public Class PolilineaTests

    ' Recta (1,-3)-(10,-3); Arco upper half of radius 2 about (0,0), A (2,0) at 0 and B (-2,0) at π;
    ' Circulo about (20,5) of radius 2.
    Private Const POLI As String = "3|0;1;-3;10;-3|1;2;0;-2;0;0;0;2;0;0;0;3.1415927|2;0;0;0;0;20;5;2"
    ' Right half of radius 1 about (0,0), from 3π/2 through 0 to π/2.
    Private Const ARCO_POR_CERO As String = "1|1;0;-1;0;1;0;0;1;0;0;4.712389;1.5707963"

    <Fact>
    Public Sub RellenarDeStringLeeCadaTipo()
        ' Each line starts with its type. 0 is a Recta with A and B. 1 is an Arco with A, B,
        ' centre, radius, two further fields, start angle and end angle. 2 is a Circulo with four
        ' zeros, centre and radius. The leading 3 is the count.
        Dim p As Polilinea = Leer(POLI)
        Assert.Equal(3, p.NLineas)
        Dim r = Assert.IsType(Of Recta)(p.Lineas(0))
        IgualPunto(1, -3, r.A) : IgualPunto(10, -3, r.B)
        Dim a = Assert.IsType(Of Arco)(p.Lineas(1))
        IgualPunto(2, 0, a.A) : IgualPunto(-2, 0, a.B) : IgualPunto(0, 0, a.Centro)
        Assert.Equal(2.0, a.Radio)
        Assert.Equal(0.0, a.AnguloInicio)
        Assert.Equal(3.1415927, a.AnguloFin)
        Dim c = Assert.IsType(Of Circulo)(p.Lineas(2))
        IgualPunto(20, 5, c.Centro)
        Assert.Equal(2.0, c.Radio)
    End Sub

    <Fact>
    Public Sub PasarAStringEscribeCadaTipo()
        ' The written form drops the leading count, the Arco's two further fields and the
        ' Circulo's zeros, and it rounds angles to six decimals.
        Assert.Equal("0;1;-3;10;-3|1;2;0;-2;0;0;0;2;0;3.141593|2;20;5;2", Leer(POLI).PasarAString())
    End Sub

    <Fact>
    Public Sub ObtenerCoordenadasMaxMinDeCadaTipo()
        Dim p As Polilinea = Leer(POLI)
        ' The polyline box is the union of its line boxes: x runs from the arc's -2 to the
        ' circle's 22, and y from the Recta's -3 to the circle's 7. The upper half arc reaches y 2
        ' at π/2.
        p.ObtenerCoordenadasMaxMin()
        Assert.Equal({-2.0, 22.0, -3.0, 7.0}, {p.xMin, p.xMax, p.yMin, p.yMax})
        IgualCaja(1, 10, -3, -3, p.Lineas(0))
        IgualCaja(-2, 2, 0, 2, p.Lineas(1))
        IgualCaja(18, 22, 3, 7, p.Lineas(2))
    End Sub

    <Fact>
    Public Sub DesplazarMueveLineasYCajas()
        Dim p As Polilinea = Leer(POLI)
        p.ObtenerCoordenadasMaxMin()
        ' The boxes shift with the lines (-2+5=3, 7-2=5), so they must be computed first.
        p.Desplazar(5, -2)
        Assert.Equal({3.0, 27.0, -5.0, 5.0}, {p.xMin, p.xMax, p.yMin, p.yMax})
        IgualPunto(6, -5, p.Lineas(0).A)
        IgualPunto(7, -2, p.Lineas(1).A)
        IgualPunto(25, 3, CType(p.Lineas(2), Circulo).Centro)
        IgualCaja(23, 27, 1, 5, p.Lineas(2))
    End Sub

    <Fact>
    Public Sub RelativizarRespectoAUnPunto()
        Dim p As Polilinea = Leer(POLI)
        ' Relativizar subtracts the point, so (1,-3) becomes (-9,-13) and the centre (20,5)
        ' becomes (10,-5).
        p.Relativizar(Pto(10, 10))
        IgualPunto(-9, -13, p.Lineas(0).A)
        IgualPunto(-12, -10, p.Lineas(1).B)
        IgualPunto(-10, -10, CType(p.Lineas(1), Arco).Centro)
        IgualPunto(10, -5, CType(p.Lineas(2), Circulo).Centro)
    End Sub

    <Fact>
    Public Sub RotarRespectoAGiraPuntosYAngulos()
        Dim p As Polilinea = Leer(POLI)
        ' The angle is in degrees. A 90° turn about the origin sends (x,y) to (-y,x), so (1,-3)
        ' goes to (3,1), and it adds π/2 to both arc angles.
        p.RotarRespectoA(Pto(0, 0), 90)
        IgualPunto(3, 1, p.Lineas(0).A)
        Dim a As Arco = CType(p.Lineas(1), Arco)
        IgualPunto(0, 2, a.A)
        Assert.Equal(Math.PI / 2, a.AnguloInicio, 6)
        Assert.Equal(3 * Math.PI / 2, a.AnguloFin, 6)
        IgualPunto(-5, 20, CType(p.Lineas(2), Circulo).Centro)
    End Sub

    <Fact>
    Public Sub CopiarEsProfunda()
        Dim p As Polilinea = Leer(POLI)
        p.ObtenerCoordenadasMaxMin()
        ' The boxes are copied too, and editing the copy's points leaves the original's untouched,
        ' so no Punto is shared.
        Dim copia As Polilinea = p.Copiar()
        Assert.Equal({-2.0, 22.0, -3.0, 7.0}, {copia.xMin, copia.xMax, copia.yMin, copia.yMax})
        IgualCaja(-2, 2, 0, 2, copia.Lineas(1))
        copia.Lineas(0).A.X = 99
        copia.Lineas(1).B.Y = 99
        CType(copia.Lineas(2), Circulo).Centro.X = 99
        IgualPunto(1, -3, p.Lineas(0).A)
        IgualPunto(-2, 0, p.Lineas(1).B)
        IgualPunto(20, 5, CType(p.Lineas(2), Circulo).Centro)
    End Sub

    <Fact>
    Public Sub CambiarPuntosArcoSoloCambiaLosArcos()
        ' Only the Arco swaps A and B; the Recta and the Circulo come back unchanged.
        Dim p As Polilinea = Leer(POLI).CambiarPuntosArco()
        Dim r = Assert.IsType(Of Recta)(p.Lineas(0))
        IgualPunto(1, -3, r.A)
        Dim a = Assert.IsType(Of Arco)(p.Lineas(1))
        IgualPunto(-2, 0, a.A) : IgualPunto(2, 0, a.B)
        Dim c = Assert.IsType(Of Circulo)(p.Lineas(2))
        IgualPunto(20, 5, c.Centro)
        Assert.Equal(2.0, c.Radio)
    End Sub

    <Fact>
    Public Sub SimetriaReflejaLaPolilinea()
        Dim p As Polilinea = Leer(POLI_REDONDEADA)
        ' Mirroring negates y, and each original point must have its mirror within 0.001. The
        ' reflected arc still samples from A (10,-10) to B.
        Dim espejo As Polilinea = p.Simetria()
        Dim puntosEspejo As Punto() = espejo.Puntos()
        For Each q As Punto In p.Puntos()
            Assert.Contains(Pto(q.X, -q.Y), puntosEspejo, Punto.eqlComparer(0.001))
        Next
        Dim a As Linea = espejo.Lineas(2)
        IgualPunto(10, -10, a.A)
        Dim pts As Punto() = a.Puntos()
        Assert.True(pts(0).EqualTo(a.A, 0.00001))
        Assert.True(pts(pts.GetUpperBound(0)).EqualTo(a.B, 0.00001))
    End Sub

    <Fact>
    Public Sub PuntosDeCadaTipoEnOrden()
        Dim pts As Punto() = Leer(POLI).Puntos()
        ' The Recta gives its 2 ends, and the half arc gives 46 points 4° apart from A to B. The
        ' Circulo gives 45 points 8° apart, starting at angle 0 without repeating the first, so
        ' the last sits at -8°.
        Assert.Equal(2 + 46 + 45, pts.Length)
        IgualPunto(1, -3, pts(0)) : IgualPunto(10, -3, pts(1))
        IgualPunto(2, 0, pts(2))
        IgualPunto(2 * Math.Cos(Math.PI / 45), 2 * Math.Sin(Math.PI / 45), pts(3))
        IgualPunto(-2, 0, pts(47))
        IgualPunto(22, 5, pts(48))
        IgualPunto(20 + 2 * Math.Cos(-2 * Math.PI / 45), 5 + 2 * Math.Sin(-2 * Math.PI / 45), pts(92))
    End Sub

    <Fact>
    Public Sub SacarXPuntoInferiorDeCadaTipo()
        Dim p As Polilinea = Leer(POLI)
        ' The Recta at its own height gives x 1, and the Arco gives the left crossing, -√3, of the
        ' two at y 1. The Circulo, however, gives its centre's x, 20, not either crossing.
        Assert.Equal(1.0, p.Lineas(0).SacarXPuntoInferior(-3))
        Assert.Equal(-Math.Sqrt(3), p.Lineas(1).SacarXPuntoInferior(1), 6)
        Assert.Equal(20.0, p.Lineas(2).SacarXPuntoInferior(4))
    End Sub

    <Fact>
    Public Sub ArcoQuePasaPorCero()
        ' The arc runs from 3π/2 through 0 to π/2, so its box must include x 1 although the start
        ' angle exceeds the end. At y 0.5 only the right crossing exists. A half turn wraps 5π/2
        ' to π/2, and the box is recomputed after it.
        Dim a As Linea = Leer(ARCO_POR_CERO).Lineas(0)
        a.ObtenerCoordenadasMaxMin()
        IgualCaja(0, 1, -1, 1, a)
        Assert.Equal(Math.Sqrt(3) / 2, a.SacarXPuntoInferior(0.5), 6)

        a.RotarRespectoA(Pto(0, 0), 180)
        Assert.Equal(Math.PI / 2, CType(a, Arco).AnguloInicio, 6)
        Assert.Equal(3 * Math.PI / 2, CType(a, Arco).AnguloFin, 6)
        a.ObtenerCoordenadasMaxMin()
        IgualCaja(-1, 0, -1, 1, a)
    End Sub

    <Fact>
    Public Sub ArcoConAEnAnguloFin()
        ' With A at the end angle π, Puntos runs from A at (-2,0) back to B. The rightward ray
        ' from (0,1) meets the arc once, so the point is inside; from (-3,1) it meets it twice, so
        ' the point is outside.
        Dim p As Polilinea = Leer("2|0;2;0;-2;0|1;-2;0;2;0;0;0;2;0;0;0;3.1415927")
        Dim pts As Punto() = p.Lineas(1).Puntos()
        Assert.Equal(46, pts.Length)
        IgualPunto(-2, 0, pts(0))
        IgualPunto(2, 0, pts(45))
        Assert.Equal(1, Pto(0, 1).CortaDcha(p))
        Assert.Equal(2, Pto(-3, 1).CortaDcha(p))
    End Sub

End Class
