''' <summary>
''' A caller of the library: reads a polyline, prints its box, whether a point lies inside it and
''' the polyline mirrored.
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        If args.Length < 3 Then
            Console.WriteLine("Usage: dotnet run --project examples/Ejemplo -- ""<polyline>"" <x> <y>")
            Return
        End If

        Dim pol As New Polilinea
        pol.RellenarDeString(args(0))
        pol.ObtenerCoordenadasMaxMin()
        Console.WriteLine("Box: x " & FormatoNum(pol.xMin) & " to " & FormatoNum(pol.xMax) & _
                          ", y " & FormatoNum(pol.yMin) & " to " & FormatoNum(pol.yMax))

        Dim pto As New Punto With {.X = CDbl(args(1)), .Y = CDbl(args(2))}
        Dim cortes As Integer = pto.CortaDcha(pol)
        Console.WriteLine("Crossings: " & cortes & If(cortes Mod 2 = 1, " (inside)", " (outside)"))

        Console.WriteLine("Mirrored: " & pol.Simetria().PasarAString())
    End Sub

End Module
