''' <summary>
''' Point arithmetic, repeated points and the ray-crossing inside test (CortaDcha).
''' </summary>
Public Class PuntoTests

    <Fact>
    Public Sub AritmeticaDePuntos()
        Dim p As Punto = Pto(2, 1)
        ' (2,1) turned 90° about (1,1) gives (1,2). Restar (4,6) then gives (-3,-4), and adding
        ' (3,4.5) gives (0,0.5).
        p.RotarRespectoA(Pto(1, 1), 90)
        IgualPunto(1, 2, p)

        Dim r As Punto = p.Restar(Pto(4, 6))
        IgualPunto(-3, -4, r)
        r.Desplazar(3, 4.5)
        IgualPunto(0, 0.5, r)

        Dim c As Punto = p.Copiar()
        c.X = 9
        Assert.Equal(1.0, p.X)

        IgualPunto(1, -2, p.Simetria())

        ' IsEquales' default tolerance admits a gap of 0.0005 but not 0.002.
        Assert.True(p.IsEquales(p, Pto(1.0005, 2)))
        Assert.False(p.IsEquales(p, Pto(1.002, 2)))
        Assert.True(p.EqualTo(Pto(1.0005, 2), 0.001))
        Assert.False(p.EqualTo(Pto(1.0005, 2), 0.0001))
    End Sub

    <Fact>
    Public Sub QuitaPuntosRepetidos()
        Dim pts As Punto() = {Pto(1, 1), Pto(1, 1), Pto(1, 1.0005)}
        ' The default comparer keeps (1,1.0005) apart, while a tolerance of 0.001 merges it.
        ' Dictionary lookups within tolerance need near points to get agreeing hashes.
        Assert.Equal(2, pts.Distinct(Punto.eqlComparer()).Count())
        Assert.Equal(1, pts.Distinct(Punto.eqlComparer(0.001)).Count())
        Assert.Equal(2, New HashSet(Of Punto)(pts, Punto.eqlComparer()).Count)

        Dim d As New Dictionary(Of Punto, String)(Punto.eqlComparer(0.001))
        d.Add(Pto(1, 1), "a")
        Assert.True(d.ContainsKey(Pto(1, 1.0005)))
        Assert.False(d.ContainsKey(Pto(1, 1.01)))
    End Sub

    <Fact>
    Public Sub CortaDchaCuentaLosCortes()
        Dim cuadrado As Polilinea = Leer("4|0;0;0;10;0|0;10;0;10;10|0;10;10;0;10|0;0;10;0;0")
        ' The ray goes to the right. From (5,5) it meets x 10 once, and odd means inside; from
        ' (-5,5) it meets both sides, giving 2.
        Assert.Equal(1, Pto(5, 5).CortaDcha(cuadrado))
        Assert.Equal(0, Pto(15, 5).CortaDcha(cuadrado))
        Assert.Equal(2, Pto(-5, 5).CortaDcha(cuadrado))

        Dim redondeada As Polilinea = Leer(POLI_REDONDEADA)
        ' (0,8) is inside only because the arc bulges left past x 0; its ray meets just the side
        ' at x 10.
        Assert.Equal(1, Pto(0, 8).CortaDcha(redondeada))

        Dim circulo As Polilinea = Leer("1|2;0;0;0;0;5;5;2")
        Assert.Equal(1, Pto(5, 4.98).CortaDcha(circulo))
        Assert.Equal(0, Pto(5, 7.5).CortaDcha(circulo))
    End Sub

    <Fact>
    Public Sub CortaDchaConPuntoALaAlturaDeUnVertice()
        Dim rombo As Polilinea = Leer("4|0;5;0;10;5|0;10;5;5;10|0;5;10;0;5|0;0;5;5;0")
        ' The ray from (5,5) passes through the vertex (10,5), which two edges share, and counts
        ' it once. From (-1,5), both vertices together give 2.
        Assert.Equal(1, Pto(5, 5).CortaDcha(rombo))
        Assert.Equal(2, Pto(-1, 5).CortaDcha(rombo))
    End Sub

End Class
