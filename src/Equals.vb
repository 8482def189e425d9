''' <summary>
''' Compares doubles within a tolerance. IsEqual rounds the difference to 7 decimals and accepts it
''' when it is within the tolerance. Every ordered test (IsGreater, IsLessEqual and the rest) goes
''' through Compare, which returns 0 for pairs IsEqual calls equal and otherwise the sign of v1 -
''' v2. The tolerance fields are public mutable module state shared by all callers: overloads
''' without a tolerance use mTolerance, and the "3" variants use mTolerance3. The two-argument
''' IsGreater3 and IsLess3 instead test directly against a bound shifted by mTolerance3.
''' </summary>
Public Module Equals

    Public mTolerance4 As Double = 0.05 ' Pedido de despiece y recorte, el formateado de importes monetarios
    Public mTolerance As Double = 0.002 ' Por defecto
    Public mTolerance1 As Double = 0.1 ' Compresor de linias google maps
    Public mTolerance2 As Double = 0.0002
    Public mTolerance3 As Double = 0.00002 ' Ofssets
    Public ToleranceSmall As Double = 0.000002

    Private Function Compare(ByVal v1 As Double, ByVal v2 As Double) As Integer
        If IsEqual(v1, v2) Then
            Return 0
        Else
            If v1 > v2 Then
                Return 1
            Else
                Return -1
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns 0 inside the tolerance, else 1 or -1 by plain ordering. So IsGreater(1.001, 1.0) is
    ''' False under 0.002, because the pair counts as equal.
    ''' </summary>
    Private Function Compare(ByVal v1 As Double, ByVal v2 As Double, ByVal tolerance As Double) As Integer
        If IsEqual(v1, v2, tolerance) Then
            Return 0
        Else
            If v1 > v2 Then
                Return 1
            Else
                Return -1
            End If
        End If
    End Function

    Public Function IsEqual(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        Return IsEqual(v1, v2, mTolerance)
    End Function
    Public Function IsEqual3(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        Return IsEqual(v1, v2, mTolerance3)
    End Function

    Public Function IsEqual(ByVal v1 As Double, ByVal v2 As Double, ByVal tolerance As Double) As Boolean
        ' This is checked before the subtraction because Infinity minus Infinity is NaN, which
        ' fails every comparison. Matching infinities of the same sign count as equal, while a NaN
        ' input makes IsEqual return False.
        If Double.IsPositiveInfinity(v1) AndAlso Double.IsPositiveInfinity(v2) Then
            Return True
        ElseIf Double.IsNegativeInfinity(v1) AndAlso Double.IsNegativeInfinity(v2) Then
            Return True
        ElseIf Math.Abs(Math.Round(v1 - v2, 7)) <= tolerance Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsGreater(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        Return Compare(v1, v2, mTolerance) > 0
    End Function
    Public Function IsGreater3(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        Return v1 > v2 + mTolerance3
    End Function

    Public Function IsGreater(ByVal v1 As Double, ByVal v2 As Double, ByVal tolerance As Double) As Boolean
        Return Compare(v1, v2, tolerance) > 0
    End Function
    ''' <summary>
    ''' Unlike the two-argument IsGreater3, this overload ignores mTolerance3 and behaves exactly as
    ''' IsGreater with the same tolerance.
    ''' </summary>
    Public Function IsGreater3(ByVal v1 As Double, ByVal v2 As Double, ByVal tolerance As Double) As Boolean
        Return Compare(v1, v2, tolerance) > 0
    End Function

    Public Function IsGreaterEqual(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        Return Compare(v1, v2) >= 0
    End Function
    Public Function IsGreaterEqual3(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        Return Compare(v1, v2, mTolerance3) >= 0
    End Function

    Public Function IsGreaterEqual(ByVal v1 As Double, ByVal v2 As Double, ByVal tolerance As Double) As Boolean
        Return Compare(v1, v2, tolerance) >= 0
    End Function

    Public Function IsLess(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        Return Compare(v1, v2, mTolerance) < 0
    End Function
    Public Function IsLess3(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        Return v1 < v2 - mTolerance3
    End Function

    Public Function IsLess(ByVal v1 As Double, ByVal v2 As Double, ByVal tolerance As Double) As Boolean
        Return Compare(v1, v2, tolerance) < 0
    End Function

    Public Function IsLessEqual(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        Return Compare(v1, v2, mTolerance) <= 0
    End Function
    Public Function IsLessEqual3(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        Return Compare(v1, v2, mTolerance3) <= 0
    End Function

    Public Function IsLessEqual(ByVal v1 As Double, ByVal v2 As Double, ByVal tolerance As Double) As Boolean
        Return Compare(v1, v2, tolerance) <= 0
    End Function

    Public Function IsZero(ByVal val As Double) As Boolean
        Return IsEqual(val, 0)
    End Function
End Module
