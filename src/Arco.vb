''' <summary>
''' An arc of radius Radio around Centro, from AnguloInicio to AnguloFin in radians. When
''' AnguloInicio is greater than AnguloFin, the arc crosses angle zero.
''' </summary>
Public NotInheritable Class Arco
    Inherits Linea

#Region "Campos del Arco"

    Private pA, pB As Punto    'Punto A y Punto B, inicio y final del arco
    Private pCentro As Punto   'Centro del arco
    Private dRadio As Double   'Radio del arco
    Private dAnguloInicio As Double  'Angulo inicial.Puede ser menor o mayor que el final
    Private dAnguloFin As Double     'Angulo final. Puede ser menor o mayor que el inicial

#End Region

#Region "Propiedades del Arco"
    Public Overrides Property A() As Punto
        '[============================================================
        'Propiedad Punto A del Arco
        '============================================================]
        Get
            Return pA
        End Get
        Set(ByVal Value As Punto)
            pA = Value
        End Set
    End Property
    Public Overrides Property B() As Punto
        '[============================================================
        'Propiedad Punto B del Arco
        '============================================================]
        Get
            Return pB
        End Get
        Set(ByVal Value As Punto)
            pB = Value
        End Set
    End Property
    Public Property Centro() As Punto
        '[============================================================
        'Propiedad Centro del Arco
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
        'Propiedad Radio del Arco
        '============================================================]
        Get
            Return dRadio
        End Get
        Set(ByVal Value As Double)
            dRadio = Value
        End Set
    End Property
    Public Property AnguloInicio() As Double
        '[============================================================
        'Propiedad Angulo Inicial del Arco
        '============================================================]
        Get
            Return dAnguloInicio
        End Get
        Set(ByVal Value As Double)
            dAnguloInicio = Value
        End Set
    End Property
    Public Property AnguloFin() As Double
        '[============================================================
        'Propiedad Angulo Final del Arco
        '============================================================]
        Get
            Return dAnguloFin
        End Get
        Set(ByVal Value As Double)
            dAnguloFin = Value
        End Set
    End Property

#End Region


#Region "Métodos del Arco"

    ''' <summary>
    ''' Bounding box of the arc. Axis extremes inside the sweep are set exactly, then the arc is
    ''' sampled to catch the rest, including both end points.
    ''' </summary>
    Overrides Sub ObtenerCoordenadasMaxMin()
        '[============================================================
        'Obtiene las coordenadas maximas y minimas
        '============================================================]
        Dim dAngulo As Double       'Angulo de la entidad
        Dim dAngIni As Double        'Angulo de inicio
        Dim dx As Double             'Coordenada X del Centro del Arco
        Dim dy As Double             'Coordenada Y del Centro del Arco
        Dim iCont As Integer

        xMax = Double.MinValue      'Inicializamos las medidas de la entidad
        yMax = Double.MinValue
        xMin = Double.MaxValue
        yMin = Double.MaxValue

        dAngIni = AnguloInicio          'Valor actual como angulo inicial
        dx = Centro.X            'Coordenada X del Centro del Arco
        dy = Centro.Y            'Coordenada Y del Centro del Arco

        ' Sweep of the arc. For a wrapping arc it is measured through zero, e.g. start 5.5 and end
        ' 0.5 give 2π - 5.0, about 1.283.
        If dAngIni < AnguloFin Then     'Se calcula el Angulo 
            dAngulo = AnguloFin - dAngIni
        Else                         ' -.-
            dAngulo = 2 * Math.PI - (dAngIni - AnguloFin)
        End If

        If dAngIni < AnguloFin Then
            If Math.PI / 2 >= AnguloInicio AndAlso Math.PI / 2 <= AnguloInicio + dAngulo Then
                yMax = Centro.Y + Radio
            End If
            If Math.PI >= AnguloInicio AndAlso Math.PI <= AnguloInicio + dAngulo Then
                xMin = Centro.X - Radio
            End If
            If 3 * Math.PI / 2 > AnguloInicio AndAlso 3 * Math.PI / 2 < AnguloInicio + dAngulo Then
                yMin = Centro.Y - Radio
            End If
            If 2 * Math.PI >= AnguloInicio AndAlso 2 * Math.PI <= AnguloInicio + dAngulo Then
                xMax = Centro.X + Radio
            End If
        Else
            ' For a wrapping arc the test runs over the gap from AnguloFin to AnguloInicio, which
            ' is not on the arc. An axis angle outside that gap lies on the arc, so its extreme is
            ' taken.
            If Math.PI / 2 >= AnguloFin AndAlso Math.PI / 2 <= AnguloFin + (2 * Math.PI - dAngulo) Then
                ' Nothing
            Else
                yMax = Centro.Y + Radio
            End If
            If Math.PI >= AnguloFin AndAlso Math.PI <= AnguloFin + (2 * Math.PI - dAngulo) Then
                ' Nothing
            Else
                xMin = Centro.X - Radio
            End If
            If 3 * Math.PI / 2 > AnguloFin AndAlso 3 * Math.PI / 2 < AnguloFin + (2 * Math.PI - dAngulo) Then
                ' Nothing
            Else
                yMin = Centro.Y - Radio
            End If
            'SI PASO POR EL PUNTO DE TANGENCIA CON EL EJE X
            If 2 * Math.PI >= AnguloFin AndAlso 2 * Math.PI <= AnguloFin + (2 * Math.PI - dAngulo) Then
                ' Nothing
            Else
                xMax = Centro.X + Radio
            End If
        End If

        ' Step for 360 samples. For a sweep of π/2 each step is π/720, a quarter degree.
        dAngulo = dAngulo / 360.0

        ' Samples run from the start angle to one step short of the end, and the end point is
        ' added just below.
        For iCont = 1 To 360
            If dAngIni >= 2 * Math.PI Then dAngIni = dAngIni - 2 * Math.PI
            If dx + Radio * Math.Cos(dAngIni) < xMin Then xMin = dx + Radio * Math.Cos(dAngIni) 'Valor minimo
            If dx + Radio * Math.Cos(dAngIni) > xMax Then xMax = dx + Radio * Math.Cos(dAngIni) 'Valor maximo
            If dy + Radio * Math.Sin(dAngIni) < yMin Then yMin = dy + Radio * Math.Sin(dAngIni)
            If dy + Radio * Math.Sin(dAngIni) > yMax Then yMax = dy + Radio * Math.Sin(dAngIni)
            dAngIni = dAngIni + dAngulo
        Next

        If dx + Radio * Math.Cos(AnguloFin) < xMin Then xMin = dx + Radio * Math.Cos(AnguloFin)
        If dx + Radio * Math.Cos(AnguloFin) > xMax Then xMax = dx + Radio * Math.Cos(AnguloFin)
        If dy + Radio * Math.Sin(AnguloFin) < yMin Then yMin = dy + Radio * Math.Sin(AnguloFin)
        If dy + Radio * Math.Sin(AnguloFin) > yMax Then yMax = dy + Radio * Math.Sin(AnguloFin)

        xMax = Math.Round(xMax, 12)
        yMax = Math.Round(yMax, 12)
        xMin = Math.Round(xMin, 12)
        yMin = Math.Round(yMin, 12)
    End Sub
    ''' <summary>
    ''' Shifts the points so pto becomes the origin. Unlike Desplazar, the box fields are not
    ''' touched here.
    ''' </summary>
    Overrides Sub Relativizar(ByVal pto As Punto)
        '[============================================================
        'Relativiza el arco con el punto suministrado
        '============================================================]
        Centro = Centro.Restar(pto)
        A = A.Restar(pto)
        B = B.Restar(pto)
    End Sub
    Overrides Sub Desplazar(ByVal cx As Double, ByVal cy As Double)
        '[============================================================
        ' Desplaza la entidad cx unidades en el eje X e cy en el eje Y
        '============================================================]
        Centro.Desplazar(cx, cy)    'Desplazamiento del punto Centro
        A.Desplazar(cx, cy)         'Desplazamiento del punto A
        B.Desplazar(cx, cy)         'Desplazamiento del punto B
        ' The box is shifted rather than recomputed, and rounded to 8 decimals, not the 12 used in
        ' ObtenerCoordenadasMaxMin.
        xMax = Math.Round(xMax + cx, 8)     'Desplazamiento maximo (x)
        xMin = Math.Round(xMin + cx, 8)     'Desplazamiento minimo (x)
        yMax = Math.Round(yMax + cy, 8)     'Desplazamiento maximo (y)
        yMin = Math.Round(yMin + cy, 8)     'Desplazamiento minimo (y)
    End Sub
    ''' <summary>
    ''' Field 0 is not read. Values are taken by fixed index, so str needs at least twelve
    ''' semicolon-separated fields or GetValue throws. Each text is converted to Double implicitly.
    ''' </summary>
    Overrides Sub RellenarDeString(ByVal str As String)
        '[============================================================
        'Obtiene de string los valores del arco
        'String(string de búsqueda)
        '============================================================]
        Dim att As String() = Split(str, ";")   'Adquiere los valores del arco
        A = New Punto
        A.X = att.GetValue(1)           'Coordenada X del punto A
        A.Y = att.GetValue(2)           'Coordenada Y del punto A
        B = New Punto
        B.X = att.GetValue(3)           'Coordenada X del punto B
        B.Y = att.GetValue(4)           'Coordenada Y del punto B
        Centro = New Punto()
        Centro.X = att.GetValue(5)      'Coordenada X del centro
        Centro.Y = att.GetValue(6)      'Coordenada Y del centro
        Radio = att.GetValue(7)         'Valor del radio
        AnguloInicio = att.GetValue(10) 'Valor del angulo inicial
        AnguloFin = att.GetValue(11)    'Valor del angulo final
    End Sub
    ''' <summary>
    ''' Writes ten fields: 1, then A, B, Centro, Radio, AnguloInicio and AnguloFin, each through
    ''' FormatoNum. Circulo writes 2 in that first place.
    ''' </summary>
    Overrides Function PasarAString() As String
        '[============================================================
        'Devuelve un String con los valores de la entidad
        'Retorno(String)
        '============================================================]
        Return Join(New String() {1, FormatoNum(A.X), FormatoNum(A.Y), FormatoNum(B.X), FormatoNum(B.Y), _
                                  FormatoNum(Centro.X), FormatoNum(Centro.Y), FormatoNum(Radio), _
                                  FormatoNum(AnguloInicio), FormatoNum(AnguloFin)}, ";")
    End Function
    ''' <summary>
    ''' ang is in degrees while the stored angles are radians, so 90 adds π/2. Only one 2π is
    ''' subtracted, so the angles stay in [0, 2π) only when they started there and ang lies between
    ''' 0 and 360.
    ''' </summary>
    Overrides Sub RotarRespectoA(ByVal p As Punto, ByVal ang As Double)
        '[============================================================
        'Rota la entidad sobre un punto con un angulo determinado
        '============================================================]
        A.RotarRespectoA(p, ang)    'Rota el punto A
        B.RotarRespectoA(p, ang)    'Rota el punto B
        Centro.RotarRespectoA(p, ang)   'Rota el centro del Arco
        AnguloInicio += ang * Math.PI / 180  'Rota el angulo inicial
        If AnguloInicio >= 2 * Math.PI Then AnguloInicio -= 2 * Math.PI
        AnguloFin += ang * Math.PI / 180    'Rota el angulo final
        If AnguloFin >= 2 * Math.PI Then AnguloFin -= 2 * Math.PI
    End Sub
    ''' <summary>
    ''' Points go through Copiar and the box is carried over, so the copy needs no recompute.
    ''' </summary>
    Overrides Function Copiar() As Linea
        '[============================================================
        'Copia el actual objeto Arco (Clonación del Objeto) 
        'Retorno(Linea)
        '============================================================]
        Return New Arco With {.A = A.Copiar, .B = B.Copiar, .Centro = Centro.Copiar, .Radio = Radio, _
                              .AnguloInicio = AnguloInicio, .AnguloFin = AnguloFin, _
                              .xMin = xMin, .xMax = xMax, .yMin = yMin, .yMax = yMax}
    End Function
    ''' <summary>
    ''' A and B are exchanged but the angles are not. Puntos compares A with the point at
    ''' AnguloInicio, so this reverses the order it returns. The points are not passed through
    ''' Copiar and the box fields are not set.
    ''' </summary>
    Overrides Function CambiarPuntosArco() As Linea
        '[============================================================
        'Devuelve una copia de la linea con los puntos invertidos
        'Retorno:Linea
        '============================================================]
        Return New Arco With {.A = B, .B = A, .Centro = Centro, .Radio = Radio, _
                                            .AnguloInicio = AnguloInicio, .AnguloFin = AnguloFin}
    End Function
    ''' <summary>
    ''' A reflection reverses the direction of travel, so each mirrored end angle goes to the
    ''' opposite field. SimetriaAngulo maps an angle roughly to 2π minus it.
    ''' </summary>
    Overrides Function Simetria() As Linea
        '[============================================================
        'Devuelve un nuevo arco con las coordenadas en simetría
        'Retorno: Objeto arco
        '============================================================]
        Simetria = New Arco With {.B = B.Simetria, .A = A.Simetria, .Centro = Centro.Simetria, .Radio = Radio, _
                     .AnguloInicio = SimetriaAngulo(AnguloFin), .AnguloFin = SimetriaAngulo(AnguloInicio)}
    End Function
    ''' <summary>
    ''' Smallest x where the horizontal line at y meets the arc. y must lie within Radio of
    ''' Centro.Y, since farther away Asin returns NaN.
    ''' </summary>
    Overrides Function SacarXPuntoInferior(ByVal y As Double) As Double
        ' [============================================================
        ' Saca la coordenada x  más pequeña del punto 'y' suministrado
        ' Retorno :Coordenada x
        ' ============================================================]

        Dim alfa As Double
        Dim angulo1, angulo2 As Double
        ' Rounding the ratio to 6 decimals snaps values a hair past ±1 back to ±1, so Asin stays
        ' defined.
        alfa = System.Math.Round(System.Math.Asin(System.Math.Round(System.Math.Round((y - Centro.Y), 6) / Radio, 6)), 6)
        ' These are the two angles with this sine, brought into [0, 2π). For example, alfa -0.5
        ' gives about 5.783 and 3.642, and alfa 0.5 gives 0.5 and about 2.642.
        If alfa < 0 Then
            angulo1 = System.Math.Round(2 * System.Math.PI + alfa, 8)
            angulo2 = System.Math.Round(System.Math.PI + System.Math.Abs(alfa), 8)
        Else
            angulo1 = System.Math.Round(alfa, 8)
            angulo2 = System.Math.Round(System.Math.PI - alfa, 8)
        End If

        Dim x1, x2 As Double
        ' Double.MaxValue never wins Math.Min. If neither angle lies on the arc, this value is
        ' what gets returned.
        x1 = Double.MaxValue
        x2 = Double.MaxValue

        ' Membership uses the default tolerance of 0.002 rad. A wrapping arc accepts an angle at
        ' or past the start, or at or before the end.
        If AnguloInicio < AnguloFin Then
            If BasicEntities.Equals.IsGreaterEqual(angulo1, AnguloInicio) AndAlso BasicEntities.Equals.IsLessEqual(angulo1, AnguloFin) Then x1 = Centro.X + System.Math.Cos(angulo1) * Radio
            If BasicEntities.Equals.IsGreaterEqual(angulo2, AnguloInicio) AndAlso BasicEntities.Equals.IsLessEqual(angulo2, AnguloFin) Then x2 = Centro.X + System.Math.Cos(angulo2) * Radio
        Else
            If BasicEntities.Equals.IsGreaterEqual(angulo1, AnguloInicio) OrElse BasicEntities.Equals.IsLessEqual(angulo1, AnguloFin) Then x1 = Centro.X + System.Math.Cos(angulo1) * Radio
            If BasicEntities.Equals.IsGreaterEqual(angulo2, AnguloInicio) OrElse BasicEntities.Equals.IsLessEqual(angulo2, AnguloFin) Then x2 = Centro.X + System.Math.Cos(angulo2) * Radio
        End If

        Return System.Math.Round(System.Math.Min(x1, x2), 8)
    End Function

    ''' <summary>
    ''' Approximates the arc with 46 points, the first at the end that matches A. With start 0 and
    ''' end π/2 the step is π/90 (2°), giving samples at 0° to 88° and a final point at 90°.
    ''' </summary>
    Overrides Function Puntos() As Punto()
        '[============================================================
        'Devuelve una aproximacion del arco mediante puntos
        '============================================================]

        Dim aPuntos As Punto()      'Array de Punto(s)
        Dim pTemp As Punto          'Punto temporal
        Dim dIncremento As Double
        Dim dInicio As Double
        Dim dFin As Double
        Dim iContArray As Integer
        iContArray = 0          'Contador

        'Aplica un incremento al angulo
        If AnguloInicio < AnguloFin Then dIncremento = (AnguloFin - AnguloInicio) / 45 Else dIncremento = (2 * Math.PI - AnguloInicio + AnguloFin) / 45

        Dim ptoTemp As Punto = New Punto

        ptoTemp.X = Centro.X + Radio * Math.Cos(AnguloInicio)
        ptoTemp.Y = Centro.Y + Radio * Math.Sin(AnguloInicio)

        ' If A is not at AnguloInicio, the walk starts at AnguloFin and steps backwards, so the
        ' first point still lies at A.
        If ptoTemp.IsEquales(ptoTemp, A) Then
            dInicio = AnguloInicio  'Angulo inicio
            dFin = AnguloFin        'Angulo fin
            dIncremento = System.Math.Abs(dIncremento)
        Else
            dInicio = AnguloFin
            dFin = AnguloInicio
            dIncremento = -System.Math.Abs(dIncremento)
        End If

        Dim iContFor As Integer
        For iContFor = 0 To 44
            pTemp = New Punto       'Punto temporal
            If dInicio > 2 * Math.PI Then dInicio = dInicio - 2 * Math.PI
            If dInicio < 0 Then dInicio = dInicio + 2 * Math.PI
            pTemp.X = Centro.X + Radio * Math.Cos(dInicio)
            pTemp.Y = Centro.Y + Radio * Math.Sin(dInicio)
            ReDim Preserve aPuntos(iContArray)          'Reasigna las matrizes
            aPuntos(iContArray) = pTemp
            iContArray += 1
            dInicio += dIncremento
        Next

        pTemp = New Punto
        ''ACA ESTABA CON PROBLEMAS AL CALCULAR LA OFFSET DE UN ARCO QUE TIENE ANG
        ''DE INICIO HASTA 6.26573552... POR AHÍ RESULTA QUE SE SUMA POR SOBRE EL LÍMITE
        ' EJEMPLO  6.26573552 + 0.1397 > 6.2831 y esto da que en en la iteración de arriba 
        'si 6.2657355+0.1397 = un número ej 6.281 (menor que 6.2831) y se le suma el incremento
        '6.281+0.1397= 6.4207 (mayor que 6.283) entonces el programa traerá una ARITHMETIC OVERFLOW 
        'ya que estamos sumando un angulo de 0.1397 al último punto A del arco 
        If dInicio > 2 * Math.PI Then dInicio = dInicio - 2 * Math.PI
        If dInicio < 0 Then dInicio = dInicio + 2 * Math.PI
        ' The last point comes straight from dFin, not from the stepped angle, so it lands exactly
        ' on the end.
        pTemp.X = Centro.X + Radio * Math.Cos(dFin)
        pTemp.Y = Centro.Y + Radio * Math.Sin(dFin)
        ReDim Preserve aPuntos(iContArray)
        aPuntos(iContArray) = pTemp
        Return aPuntos
    End Function

#End Region
End Class
