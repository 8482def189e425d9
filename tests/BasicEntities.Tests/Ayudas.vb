''' <summary>
''' Helpers of the tests: points, polylines read from their strings and comparisons to 6 decimals.
''' </summary>
Module Ayudas

    Function Pto(ByVal x As Double, ByVal y As Double) As Punto
        Return New Punto With {.X = x, .Y = y}
    End Function

    Function Leer(ByVal str As String) As Polilinea
        Leer = New Polilinea
        Leer.RellenarDeString(str)
    End Function

    Sub IgualPunto(ByVal x As Double, ByVal y As Double, ByVal p As Punto)
        Assert.Equal(x, p.X, 6)
        Assert.Equal(y, p.Y, 6)
    End Sub

    Sub IgualCaja(ByVal xMin As Double, ByVal xMax As Double, ByVal yMin As Double, ByVal yMax As Double, ByVal l As Linea)
        Assert.Equal(xMin, l.xMin, 6)
        Assert.Equal(xMax, l.xMax, 6)
        Assert.Equal(yMin, l.yMin, 6)
        Assert.Equal(yMax, l.yMax, 6)
    End Sub

End Module
