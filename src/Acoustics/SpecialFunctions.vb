' Numeric special functions for the piston radiation model. BesselJ and Struve sum power series
' until a term falls to 1e-12 or below, and both call Gamma for their factorial-like denominators.
Imports System.Math

Namespace Acoustics
Module SpecialFunctions
    Public Function BesselJ(ByVal x As Double, _
                     ByVal v As Double) As Double
        Dim i As Integer
        Dim Jx As Double = 0
        Dim Jxt As Double = 0

        i = 0
        Do
            ' Each term is (-1)^i*(x/2)^(2i+v)/(i!*Gamma(i+v+1)); the Do...Loop While always adds
            ' at least the i = 0 term.
            Jxt = (-1) ^ i * (0.5 * x) ^ (2 * i + v) / _
                         Gamma(i + 1) / Gamma(i + v + 1)
            Jx += Jxt
            i += 1
        Loop While Abs(Jxt) > 0.000000000001

        Return Jx

    End Function

    Public Function Gamma(ByVal x As Double) As Double
        Dim g As Integer = 7
        Dim c() As Double = {0.9999999999998099, _
            676.5203681218851, _
            -1259.1392167224028, _
            771.3234287776531, _
            -176.6150291621406, _
            12.507343278686905, _
            -0.13857109526572012, _
            0.000009984369578019572, _
            0.00000015056327351493116}
        Dim sum As Double
        Dim z As Double

        ' For x >= 0.5 this uses the Lanczos approximation with g = 7; smaller x goes through the
        ' reflection formula pi/(sin(pi*x)*Gamma(1-x)).
        If x < 0.5 Then
            Return Math.PI / (Math.Sin(Math.PI * x) * Gamma(1 - x))
        Else
            x -= 1
            sum = c(0)
            For i As Integer = 1 To g + 1
                sum += c(i) / (x + i)
            Next
            z = x + (g + 0.5)
            Return Math.Sqrt(2 * Math.PI) * z ^ (x + 0.5) * Math.Exp(-z) * sum
        End If

    End Function

    Public Function Struve(ByVal x As Double, ByVal v As Integer) As Double
        Dim i As Integer
        Dim Factor As Double
        Dim Sum As Double
        Dim Temp As Double
        Dim up As Double
        Dim down As Double

        'check zero condition
        If (0.5 * x) ^ (v + 1) = 0 Then Return Factor
        Factor = (0.5 * x) ^ (v + 1)

        i = 0
        Do
            ' Each series term is (-1)^i*(x/2)^(2i)/(Gamma(i+1.5)*Gamma(i+v+1.5)); the sum is
            ' multiplied by Factor after the loop.
            up = (-1) ^ i * (0.5 * x) ^ (2 * i)
            down = Gamma(i + 1.5) * Gamma(i + v + 1.5)
            Temp = up / down
            If Not Double.IsNaN(Temp) Or Not Double.IsNegativeInfinity(Temp) Then Sum += Temp
            i += 1
        Loop While Abs(Temp) > 0.000000000001

        ' A NaN or negative-infinity result is reported as 0.
        If Double.IsNegativeInfinity(Factor * Sum) Or Double.IsNaN(Factor * Sum) Then
            Return 0.0
        Else
            Return Factor * Sum
        End If

    End Function
End Module
End Namespace
