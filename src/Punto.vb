''' <summary>
''' Represents a 2D point with mutable X and Y, plus the transforms the shape classes apply to their
''' endpoints: rotation about a centre, translation and difference, mostly rounded to 8 decimals.
''' CortaDcha counts how many times a horizontal ray going right from this point crosses a
''' Polilinea. It dispatches per piece, using a direct test for straight segments and approximating
''' arcs and circles by short chords. Point2DEqlComparer lets Punto values be used in hashed
''' collections with either exact or tolerant equality.
''' </summary>
Public NotInheritable Class Punto
    ''' <summary>
    ''' A tolerance of zero or less, including the default -1, gives exact coordinate comparison.
    ''' </summary>
    Public Shared Function eqlComparer(Optional ByVal dTol As Double = -1) As Point2DEqlComparer
        Return New Point2DEqlComparer(dTol)
    End Function

    Public Class Point2DEqlComparer
        Implements IEqualityComparer(Of Punto)

        Private m_dTolerance As Double
        Private Property dTolerance As Double
            Get
                Return m_dTolerance
            End Get
            Set(ByVal value As Double)
                m_dTolerance = value
            End Set
        End Property

        Public Sub New(ByVal dTol As Double)
            dTolerance = dTol
        End Sub

#Region "IEqualityComparer(Of Punto) Members"

        Public Overloads Function Equals(ByVal p1 As Punto, ByVal p2 As Punto) As Boolean Implements System.Collections.Generic.IEqualityComparer(Of Punto).Equals
            If dTolerance <= 0 Then
                Return (p1.X = p2.X And p1.Y = p2.Y)
            Else
                Return p1.EqualTo(p2, dTolerance)
            End If
        End Function

        ''' <summary>
        ''' With a tolerance the hash is a constant 0, because points that are equal within
        ''' tolerance can differ in their exact coordinates and must share a bucket. Lookups then
        ''' rely entirely on Equals.
        ''' </summary>
        Public Function GetHashCode1(ByVal p As Punto) As Integer Implements System.Collections.Generic.IEqualityComparer(Of Punto).GetHashCode
            If dTolerance <= 0 Then
                Return p.X.GetHashCode() Xor p.Y.GetHashCode()
            Else
                Return 0
            End If
        End Function

#End Region
    End Class

    Private dx, dy As Double
    Public Property X() As Double
        Get
            Return dx
        End Get
        Set(ByVal value As Double)
            dx = value
        End Set
    End Property
    Public Property Y() As Double
        Get
            Return dy
        End Get
        Set(ByVal value As Double)
            dy = value
        End Set
    End Property

    ''' <summary>
    ''' Rotates counter-clockwise by ang degrees: it moves p to the origin, rotates, then moves
    ''' back. For example, (1,0) rotated about (0,0) by 90 gives mx ≈ 6e-17 and my = 1, which round
    ''' to (0,1). Both mx and my read X and Y before either is reassigned.
    ''' </summary>
    Public Sub RotarRespectoA(ByVal p As Punto, ByVal ang As Double)
        X -= p.X
        Y -= p.Y
        ang *= (Math.PI / 180)

        Dim mx As Double = (X * Math.Cos(ang)) - (Y * Math.Sin(ang))
        Dim my As Double = (Y * Math.Cos(ang)) + (X * Math.Sin(ang))
        X = Math.Round(mx + p.X, 8)
        Y = Math.Round(my + p.Y, 8)
    End Sub

    ''' <summary>
    ''' Returns a new point and changes neither operand.
    ''' </summary>
    Public Function Restar(ByVal pto As Punto) As Punto
        Return New Punto With {
            .X = Math.Round(Me.X - pto.X, 8),
            .Y = Math.Round(Me.Y - pto.Y, 8)
        }
    End Function

    Public Sub Desplazar(ByVal cx As Double, ByVal cy As Double)
        X = Math.Round(X + cx, 8)
        Y = Math.Round(Y + cy, 8)
    End Sub

    Public Function Copiar() As Punto
        Copiar = New Punto
        Copiar.X = Me.X
        Copiar.Y = Me.Y
    End Function

    ''' <summary>
    ''' Mirrors across the X axis.
    ''' </summary>
    Public Function Simetria() As Punto
        Simetria = New Punto
        Simetria.X = Me.X
        Simetria.Y = -Me.Y
    End Function

    ''' <summary>
    ''' Ignores its own instance and compares only the two arguments, using a fixed 0.001 tolerance
    ''' with a strict test on each axis.
    ''' </summary>
    Public Function IsEquales(ByVal Pto1 As Punto, ByVal Pto2 As Punto) As Boolean
        If Math.Abs(Pto1.X - Pto2.X) < 0.001 AndAlso Math.Abs(Pto1.Y - Pto2.Y) < 0.001 Then
            IsEquales = True
        Else
            IsEquales = False
        End If
    End Function

    ''' <summary>
    ''' Sums the crossings of the ray y = dy, x &gt; dx over every piece. An even-odd ray-casting
    ''' test reads the parity of such a count.
    ''' </summary>
    Public Function CortaDcha(ByVal pol As Polilinea) As Integer
        'Contador de veces que lo corta a la derecha (independientemente de ángulo)
        Dim c = 0
        Dim Valor As Integer

        For i = 0 To pol.Lineas.GetUpperBound(0)
            If TypeOf pol.Lineas(i) Is Recta Then
                Valor = CortaDchaRecta(CType(pol.Lineas(i), Recta))
            ElseIf TypeOf pol.Lineas(i) Is Arco Then
                Valor = CortaDchaArco(CType(pol.Lineas(i), Arco))
            ElseIf TypeOf pol.Lineas(i) Is Circulo Then
                Valor = CortaDchaCirculo(CType(pol.Lineas(i), Circulo))
            End If

            c += Valor
        Next
        CortaDcha = c
    End Function

    Private Function CortaDchaRecta(ByVal r As Recta) As Integer
        Dim m, xCorte, yCorte As Double
        Dim c = 0
        ' When both ends are at or left of the point, the segment cannot meet the ray.
        If r.A.X <= dx AndAlso r.B.X <= dx Then
            CortaDchaRecta = 0
        Else
            ' A horizontal segment gets an xCorte just left of dx, so the xCorte > dx checks below
            ' never count it.
            If BasicEntities.Equals.IsEqual(r.B.Y, r.A.Y) Then 'Si es horizontal
                xCorte = dx - 0.001 'Si la linea es perfectamente horizontal ya sabemos que estará a la derecha
            ElseIf BasicEntities.Equals.IsEqual(r.B.X, r.A.X) Then 'Si es Vertical
                ' At this point a vertical segment lies right of dx, so an xCorte just right of dx
                ' makes it count whenever its Y range spans the raised yCorte.
                xCorte = dx + 0.001 'Si la linea es perfectamente Vertical, si esta debajo de la recta la cortará

                yCorte = dy + 0.001 'Lo saco de la formula de y
            ElseIf BasicEntities.Equals.IsEqual(r.B.Y, dy) OrElse BasicEntities.Equals.IsEqual(r.A.Y, dy) Then 'Si es un punto de los que está en la misma recta
                'Pasa por la recta (le sumo 0.001)
                yCorte = dy + 0.001 'Lo saco de la formula de y

                ' When an end sits exactly at the ray's height, the test height is raised by 0.001
                ' so that a vertex shared by two segments is counted by at most one of them.
                ' xCorte is still computed at dy.
                m = (r.B.Y - r.A.Y) / (r.B.X - r.A.X)
                xCorte = ((dy - r.B.Y) / m) + r.B.X 'Igualmente, si la línea es perfectamente horizontal o vertical ya habrá saltado anteriormente
            Else
                yCorte = dy 'Lo saco de la formula de y

                ' xCorte is where the line through B meets y = dy. For example, A(0,0), B(4,4) and
                ' point (1,2) give m = 1 and xCorte = (2-4)/1+4 = 2 > 1; since 0 ≤ 2 ≤ 4, this is
                ' one crossing.
                m = (r.B.Y - r.A.Y) / (r.B.X - r.A.X)
                xCorte = ((dy - r.B.Y) / m) + r.B.X 'Igualmente, si la línea es perfectamente horizontal o vertical ya habrá saltado anteriormente
            End If
            ' Both end orders are accepted, so the segment's direction does not matter.
            If r.A.Y <= yCorte AndAlso r.B.Y >= yCorte Then
                If xCorte > dx Then c = 1

            ElseIf r.A.Y >= yCorte AndAlso r.B.Y <= yCorte Then
                If xCorte > dx Then c = 1

            Else
                c = 0
            End If

            CortaDchaRecta = c
        End If
    End Function
    Private Function CortaDchaArco(ByVal a As Arco) As Integer
        Dim Incremento As Double
        ' Splits the angular span into 45 steps. When the start angle is not below the end angle,
        ' the arc wraps through 0: for example, start 3π/2 and end π/2 give a span of π and a step
        ' of π/45.
        If a.AnguloInicio < a.AnguloFin Then Incremento = (a.AnguloFin - a.AnguloInicio) / 45 Else Incremento = ((2 * Math.PI) - a.AnguloInicio + a.AnguloFin) / 45

        Dim PtoINI As New Punto
        PtoINI.X = a.Centro.X + (a.Radio * Math.Cos(a.AnguloInicio))
        PtoINI.Y = a.Centro.Y + (a.Radio * Math.Sin(a.AnguloInicio))

        Dim AnguloI, AnguloF As Double
        ' If A lies at the start angle (within 0.001), the walk goes from start to end with a
        ' positive step. Otherwise it starts at AnguloFin with a negative step.
        If PtoINI.IsEquales(PtoINI, a.A) Then
            AnguloI = a.AnguloInicio : AnguloF = a.AnguloFin
            Incremento = Math.Abs(Incremento)
        Else
            AnguloI = a.AnguloFin : AnguloF = a.AnguloInicio
            Incremento = -Math.Abs(Incremento)
        End If

        Dim Pto1 As New Punto
        Pto1.X = a.Centro.X + (a.Radio * Math.Cos(AnguloI))
        Pto1.Y = a.Centro.Y + (a.Radio * Math.Sin(AnguloI))
        AnguloI = AnguloI + Incremento

        Dim Pto2 As New Punto
        Dim CortaDcha As Integer

        For i = 1 To 45
            ' The last chord ends at the exact end angle rather than the accumulated one, so
            ' rounding over 44 additions leaves no gap.
            If i < 45 Then
                If AnguloI > 2 * Math.PI Then AnguloI = AnguloI - (2 * Math.PI)
                Pto2.X = a.Centro.X + (a.Radio * Math.Cos(AnguloI))
                Pto2.Y = a.Centro.Y + (a.Radio * Math.Sin(AnguloI))
            Else
                Pto2.X = a.Centro.X + (a.Radio * Math.Cos(AnguloF))
                Pto2.Y = a.Centro.Y + (a.Radio * Math.Sin(AnguloF))
            End If

            ' A chord wholly right of the point counts when its Y range spans the ray height. That
            ' height is raised by 0.001 when a chord end sits on the ray.
            If Pto1.X > dx AndAlso Pto2.X > dx Then
                Dim yCorte As Double = dy
                'Si Y = Pto1.y o bien = PTo2.Y a Y le sumo una micra en las intersecciones
                If BasicEntities.Equals.IsEqual(Pto1.Y, dy) OrElse BasicEntities.Equals.IsEqual(Pto2.Y, dy) Then
                    yCorte = dy + 0.001
                End If
                If Pto1.Y >= yCorte AndAlso Pto2.Y <= yCorte Then
                    CortaDcha += 1

                ElseIf Pto1.Y <= yCorte AndAlso Pto2.Y >= yCorte Then
                    CortaDcha += 1
                End If

            ElseIf Pto1.X < dx AndAlso Pto2.X > dx OrElse Pto1.X > dx AndAlso Pto2.X < dx Then
                Dim yCorte As Double = dy
                If (Pto1.Y >= yCorte AndAlso Pto2.Y <= yCorte) OrElse (Pto1.Y <= yCorte AndAlso Pto2.Y >= yCorte) Then
                    Dim m As Double = (Pto2.Y - Pto1.Y) / (Pto2.X - Pto1.X)
                    Dim xCorte As Double = ((dy - Pto2.Y) / m) + Pto2.X
                    If xCorte > dx Then CortaDcha += 1
                End If
            End If

            AnguloI = AnguloI + Incremento
            Pto1 = Pto2
            ' A new Punto is needed because Pto1 now refers to the old Pto2 object; reusing it
            ' would overwrite Pto1 on the next step.
            Pto2 = New Punto
        Next

        CortaDchaArco = CortaDcha

    End Function
    Private Function CortaDchaCirculo(ByVal c As Circulo) As Integer
        Dim Pto1 As New Punto
        Dim Pto2 As New Punto

        Dim c1, d As Double

        ' Approximates the circle by 360 one-degree chords starting at angle 0. Only chords with
        ' both ends right of the point are tested, using the same 0.001 raise of the ray as the
        ' arc test.
        c1 = (2 * Math.PI / 360) '1 Grado
        d = 0
        Pto1.X = c.Centro.X + (c.Radio * Math.Cos(d))
        Pto1.Y = c.Centro.Y + (c.Radio * Math.Sin(d))
        Dim CortaDcha As Integer

        For i = 1 To 360
            d = d + c1
            If d > (2 * Math.PI) Then
                d -= (2 * Math.PI)
            End If
            Pto2.X = c.Centro.X + (c.Radio * Math.Cos(d))
            Pto2.Y = c.Centro.Y + (c.Radio * Math.Sin(d))

            If Pto1.X > Me.dx AndAlso Pto2.X > Me.dx Then
                Dim yCorte As Double = Me.dy
                If (BasicEntities.Equals.IsEqual(Pto1.Y, dy) OrElse BasicEntities.Equals.IsEqual(Pto2.Y, dy)) Then
                    yCorte += 0.001
                End If
                If Pto1.Y >= yCorte AndAlso Pto2.Y <= yCorte Then
                    CortaDcha = CortaDcha + 1
                ElseIf Pto1.Y <= yCorte AndAlso Pto2.Y >= yCorte Then
                    CortaDcha = CortaDcha + 1
                End If

            End If

            Pto1 = Pto2
            ' Pto1 keeps the previous end, and a new object stops the next step from writing into
            ' it.
            Pto2 = New Punto

        Next
        CortaDchaCirculo = CortaDcha
    End Function

    ''' <summary>
    ''' Both axes must pass BasicEntities.Equals.IsEqual with the given tolerance.
    ''' Point2DEqlComparer uses this test when its tolerance is positive.
    ''' </summary>
    Public Function EqualTo(ByVal OtherPoint As Punto, ByVal Tolerance As Double) As Boolean
        Return BasicEntities.Equals.IsEqual(X, OtherPoint.X, Tolerance) AndAlso BasicEntities.Equals.IsEqual(Y, OtherPoint.Y, Tolerance)
    End Function
End Class
