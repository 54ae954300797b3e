' Rounds a Decimal to a given number of decimal places: it scales by 10^digit, applies Floor or
' Ceiling, and scales back. The sign picks the function, so each method behaves symmetrically
' around zero.
Imports System.Math
Public Class C_ExRound
    ''四捨五入
    Public Shared Function HalfAdjust(ByVal inVal As Decimal, _
                             ByVal digit As Integer) As Decimal

        Dim fact As Decimal = 10 ^ digit
        If inVal > 0 Then
            ' Halves round away from zero: 2.345 at digit 2 becomes 234.5 + 0.5 = 235, floored to
            ' 2.35, while -2.345 becomes -2.35.
            Return Floor(inVal * fact + 0.5) / fact
        Else
            Return Ceiling(inVal * fact - 0.5) / fact
        End If
    End Function
    ''切り捨て
    Public Shared Function RoundDown(ByVal inVal As Decimal, _
                                     ByVal digit As Integer) As Decimal

        Dim fact As Decimal = 10 ^ digit
        If inVal > 0 Then
            Return Math.Floor(inVal * fact) / fact
        Else
            Return Math.Ceiling(inVal * fact) / fact
        End If
    End Function
    ''切り上げ
    Public Shared Function RoundUp(ByVal inVal As Decimal, _
                                   ByVal digit As Integer) As Decimal

        Dim fact As Decimal = 10 ^ digit
        If inVal > 0 Then
            Return Math.Ceiling(inVal * fact) / fact
        Else
            Return Math.Floor(inVal * fact) / fact
        End If
    End Function

End Class
