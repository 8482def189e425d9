Public Module Funciones

#Region "Funciones pertenecientes a la clase Arco ( o círculo) "
    ''' <summary>
    ''' Maps an angle to 2π minus it, so π/2 gives 3π/2. An angle within 0.002 of 0 gives 0, and
    ''' about π stays as it is, so results stay inside [0, 2π).
    ''' </summary>
    Public Function SimetriaAngulo(ByVal dAngulo As Double) As Double
        '[============================================================
        'Función que devuelve el ángulo simétrico de una entidad arco
        'Parámetros(Double(ángulo del objeto))
        'Retorno(Double)
        '============================================================]
        If BasicEntities.Equals.IsGreaterEqual(dAngulo, 0.1) AndAlso Not dAngulo >= 3.14158 Then
            Return 2 * Math.PI - dAngulo
        ElseIf BasicEntities.Equals.IsEqual(dAngulo, 0.0) Then
            Return 0.0
        ElseIf BasicEntities.Equals.IsEqual(dAngulo, 3.141592, 0.00001) Then
            Return dAngulo
        Else
            Return 2 * Math.PI - System.Math.Round(dAngulo, 6)
        End If
    End Function
#End Region

#Region "Funciones Generales"

    ''' <summary>
    ''' Rounds to 6 decimals and turns a decimal comma from the current culture into a point, so
    ''' 1.23456789 becomes "1.234568".
    ''' </summary>
    Public Function FormatoNum(ByVal n As Double) As String
        '[============================================================
        'Función que da formato global a todos los números introducidos
        'Parámetros(Double(Número a formatear))
        'Retorno(String)
        '============================================================]
        Return Replace(Math.Round(n, 6).ToString, ",", ".")        'Remplaza la coma por el punto
    End Function

#End Region


End Module
