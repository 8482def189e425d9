''' <summary>
''' Tolerance comparisons (Equals) and the helpers of Funciones.
''' </summary>
Public Class EqualsFuncionesTests

    <Fact>
    Public Sub ComparaConTolerancia()
        ' IsEqual's default tolerance lies between 0.002 and 0.0025, since a gap of 0.002 passes
        ' and 0.0025 fails. A third argument replaces it, so under 0.1 a gap of 0.05 passes and
        ' 0.2 fails.
        Assert.True(BasicEntities.Equals.IsEqual(1.0, 1.002))
        Assert.False(BasicEntities.Equals.IsEqual(1.0, 1.0025))
        Assert.True(BasicEntities.Equals.IsEqual(1.0, 1.05, 0.1))
        Assert.False(BasicEntities.Equals.IsEqual(1.0, 1.2, 0.1))
        ' The 3 variants are far tighter: 0.00002 passes and 0.0001 fails. IsZero takes -0.001 as
        ' zero but not 0.003.
        Assert.True(BasicEntities.Equals.IsEqual3(1.0, 1.00002))
        Assert.False(BasicEntities.Equals.IsEqual3(1.0, 1.0001))
        Assert.True(BasicEntities.Equals.IsZero(-0.001))
        Assert.False(BasicEntities.Equals.IsZero(0.003))
    End Sub

    <Fact>
    Public Sub VariantesMayorMenorEInfinitos()
        ' Strict comparisons need the gap to exceed the tolerance, so 1.001 is not greater than
        ' 1.0 but 1.01 is. The non-strict ones accept values within it, so 0.999 counts as at
        ' least 1.0.
        Assert.False(BasicEntities.Equals.IsGreater(1.001, 1.0))
        Assert.True(BasicEntities.Equals.IsGreater(1.01, 1.0))
        Assert.False(BasicEntities.Equals.IsGreater(1.05, 1.0, 0.1))
        Assert.True(BasicEntities.Equals.IsGreaterEqual(0.999, 1.0))
        Assert.False(BasicEntities.Equals.IsGreaterEqual(0.99, 1.0))
        Assert.False(BasicEntities.Equals.IsLess(0.999, 1.0))
        Assert.True(BasicEntities.Equals.IsLess(0.9, 1.0, 0.05))
        Assert.True(BasicEntities.Equals.IsLessEqual(1.001, 1.0))
        Assert.False(BasicEntities.Equals.IsLessEqual(1.2, 1.0, 0.1))

        Assert.True(BasicEntities.Equals.IsGreater3(1.0001, 1.0))
        Assert.False(BasicEntities.Equals.IsGreater3(1.00001, 1.0))
        Assert.True(BasicEntities.Equals.IsGreaterEqual3(0.99999, 1.0))
        Assert.False(BasicEntities.Equals.IsLess3(0.99999, 1.0))
        Assert.True(BasicEntities.Equals.IsLess3(0.9999, 1.0))
        Assert.False(BasicEntities.Equals.IsLessEqual3(1.0001, 1.0))

        ' Equal infinities count as equal although their difference is NaN. Opposite infinities
        ' are not equal, and NaN is not equal to itself.
        Assert.True(BasicEntities.Equals.IsEqual(Double.PositiveInfinity, Double.PositiveInfinity))
        Assert.False(BasicEntities.Equals.IsEqual(Double.PositiveInfinity, Double.NegativeInfinity))
        Assert.False(BasicEntities.Equals.IsEqual(Double.NaN, Double.NaN))
    End Sub

    <Fact>
    Public Sub FormatoNumRedondeaASeisDecimales()
        Assert.Equal("1.234568", FormatoNum(1.23456789))
    End Sub

    <Fact>
    Public Sub FormatoNumConComaDecimal()
        ' es-ES writes a comma, yet the expected text keeps a point, so FormatoNum must not follow
        ' the current culture. Finally restores the culture for later tests.
        Dim anterior As CultureInfo = CultureInfo.CurrentCulture
        Try
            CultureInfo.CurrentCulture = New CultureInfo("es-ES")
            Assert.Equal("1.234568", FormatoNum(1.23456789))
        Finally
            CultureInfo.CurrentCulture = anterior
        End Try
    End Sub

    <Fact>
    Public Sub SimetriaAnguloReflejaSobreElEjeX()
        ' SimetriaAngulo maps a to 2π−a, so π/2 becomes 3π/2. An angle within tolerance of zero,
        ' such as 0.001, gives exactly 0 rather than nearly 2π, and π stays π.
        Assert.Equal(3 * Math.PI / 2, SimetriaAngulo(Math.PI / 2), 6)
        Assert.Equal(2 * Math.PI - 0.05, SimetriaAngulo(0.05), 6)
        Assert.Equal(0.0, SimetriaAngulo(0.001))
        Assert.Equal(Math.PI, SimetriaAngulo(Math.PI))
    End Sub

End Class
