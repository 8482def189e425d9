''' <summary>
''' Holds a sequence of Linea pieces (Recta, Arco or Circulo) in Lineas, with NLineas setting how
''' many of them most loops walk, and caches overall bounds in xMin, xMax, yMin and yMax.
''' RellenarDeString builds the pieces from a '|'-separated string, and PasarAString writes them
''' back. ObtenerCoordenadasMaxMin must run before the bounds mean anything; Desplazar then keeps
''' them in step with the shifted pieces. Copiar, CambiarPuntosArco and Simetria each build a new
''' Polilinea from per-piece results, and Puntos gathers the pieces' points into one array.
''' </summary>
Public NotInheritable Class Polilinea
    Private iNLineas As Int32
    Public Property NLineas() As Int32
        Get
            Return iNLineas
        End Get
        Set(ByVal value As Int32)
            iNLineas = value
        End Set
    End Property
    Private aLineas() As Linea
    Public Property Lineas() As Linea()
        Get
            Return aLineas
        End Get
        Set(ByVal value As Linea())
            aLineas = value
        End Set
    End Property
    Public NumCortes As Integer

    Public xMin, xMax, yMin, yMax As Double
    ''' <summary>
    ''' Starts from opposite extremes so the first piece's bounds always replace them, and each
    ''' piece recomputes its own bounds before they are merged. With NLineas = 0 the fields stay at
    ''' Double.MaxValue and Double.MinValue.
    ''' </summary>
    Public Sub ObtenerCoordenadasMaxMin()
        xMin = Double.MaxValue : yMin = Double.MaxValue
        xMax = Double.MinValue : yMax = Double.MinValue

        For i% = 0 To NLineas - 1
            Lineas(i%).ObtenerCoordenadasMaxMin()

            xMin = Math.Min(xMin, Lineas(i%).xMin)
            xMax = Math.Max(xMax, Lineas(i%).xMax)
            yMin = Math.Min(yMin, Lineas(i%).yMin)
            yMax = Math.Max(yMax, Lineas(i%).yMax)
        Next
    End Sub

    Public Sub Relativizar(ByVal pto As Punto)
        For i% = 0 To NLineas - 1
            Lineas(i).Relativizar(pto)
        Next
    End Sub

    Public Sub Desplazar(ByVal cx As Double, ByVal cy As Double)
        For i% = 0 To NLineas - 1
            Lineas(i).Desplazar(cx, cy)
        Next

        ' The bounds are shifted rather than recomputed, and they are rounded to 8 decimals as the
        ' pieces round their coordinates.
        xMax = Math.Round(xMax + cx, 8)
        xMin = Math.Round(xMin + cx, 8)
        yMax = Math.Round(yMax + cy, 8)
        yMin = Math.Round(yMin + cy, 8)
    End Sub


    Public Sub RellenarDeString(ByVal str As String)
        ' The layout is the count followed by one field per piece. For example, "2|0;...|1;..."
        ' gives NLineas = 2, a Recta built from field 1 and an Arco built from field 2.
        Dim aPoli() As String = Split(str, "|")

        NLineas = aPoli.GetValue(0)
        Lineas = New Linea(NLineas - 1) {}

        Dim L As Linea = Nothing

        For i% = 0 To Me.NLineas - 1
            ' The first character of each field is the type tag: 0 for Recta, 1 for Arco, 2 for
            ' Circulo. The whole field, tag included, is handed to the new piece.
            Select Case Int(aPoli(i% + 1).Substring(0, 1))
                Case 0 : L = New Recta
                Case 1 : L = New Arco
                Case 2 : L = New Circulo
            End Select
            L.RellenarDeString(aPoli(i% + 1))
            Lineas(i%) = L
        Next
    End Sub

    Public Function PasarAString() As String
        Dim o(Me.NLineas - 1) As String
        For i% = 0 To Me.NLineas - 1
            o(i%) = Lineas(i%).PasarAString()
        Next
        Return Join(o, "|")
    End Function

    Public Sub RotarRespectoA(ByVal p As Punto, ByVal ang As Double)
        For i% = 0 To NLineas - 1
            Lineas(i%).RotarRespectoA(p, ang)
        Next
    End Sub
    Public Function Copiar() As Polilinea
        Copiar = New Polilinea
        Copiar.NLineas = Me.NLineas
        ' Each piece is copied through its own Copiar, so the copy shares no Linea with this one.
        ' The array length follows Lineas, not NLineas.
        Copiar.Lineas = New Linea(Me.Lineas.GetUpperBound(0)) {}
        For i% = 0 To Me.Lineas.GetUpperBound(0)
            Copiar.Lineas(i%) = Me.Lineas(i%).Copiar()
        Next
        Copiar.NumCortes = Me.NumCortes
        Copiar.xMin = xMin : Copiar.xMax = xMax
        Copiar.yMin = yMin : Copiar.yMax = yMax

        Return Copiar
    End Function

    Public Function CambiarPuntosArco() As Polilinea
        ' Only NLineas and the per-piece results are set; NumCortes and the bounds keep their
        ' default values.
        CambiarPuntosArco = New Polilinea
        CambiarPuntosArco.NLineas = Me.NLineas
        CambiarPuntosArco.Lineas = New Linea(Me.Lineas.GetUpperBound(0)) {}
        For i% = 0 To Me.Lineas.GetUpperBound(0)
            CambiarPuntosArco.Lineas(i%) = Me.Lineas(i%).CambiarPuntosArco()
        Next
    End Function
    Public Function Simetria() As Polilinea
        Simetria = New Polilinea
        Simetria.NLineas = Me.NLineas
        Simetria.Lineas = New Linea(Me.Lineas.GetUpperBound(0)) {}

        For i% = 0 To Me.Lineas.GetUpperBound(0)
            Simetria.Lineas(i%) = Me.Lineas(i%).Simetria()
        Next
    End Function

    ''' <summary>
    ''' Concatenates each piece's point array in order and skips pieces that return Nothing. The
    ''' result stays Nothing if no piece returns points. tamanyo is the last filled index, or -1
    ''' before anything has been added.
    ''' </summary>
    Public Function Puntos() As Punto()
        Puntos = Nothing
        For i% = 0 To Lineas.GetUpperBound(0)
            Dim pts() As Punto = Lineas(i%).Puntos()
            If Not pts Is Nothing Then
                Dim tamanyo As Integer
                If Not Puntos Is Nothing Then
                    tamanyo = Puntos.GetUpperBound(0)
                Else
                    tamanyo = -1
                End If
                ReDim Preserve Puntos(tamanyo + pts.GetUpperBound(0) + 1)
                pts.CopyTo(Puntos, tamanyo + 1)
            End If
        Next
    End Function

End Class
