''' <summary>
''' Helpers of the tests: points, polylines read from their strings and comparisons to 6 decimals.
''' </summary>
Module Ayudas

    ' Square of side 10 whose upper-left half is an arc about (5,5) from A (10,10) to B (0,0).
    Public Const POLI_REDONDEADA As String = "3|0;0;0;10;0|0;10;0;10;10|1;10;10;0;0;5;5;7.0710678;0;0;0.7853982;3.9269908"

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
