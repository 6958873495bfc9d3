' Empirical porous-absorber models that turn a frequency and a flow resistivity into a propagation
' coefficient and a characteristic impedance. Both models work through the dimensionless x =
' rho*Frequency/FlowResistivity and return a new SimpleMaterialPropertiesHolder. Mechel computes a
' low-x and a high-x formula set. It then takes each real or imaginary part from one set or the
' other by comparing x with the ElimitHolder limits.
Imports System.Numerics

Namespace Acoustics.Materials
Module Porous
    ''' <summary>
    ''' Per-component x limits; below each one, Mechel takes that component from the low-x set.
    ''' </summary>
    Private Class ElimitHolder
        Public GammaReal As Double = 0.04
        Public GammaImg As Double = 0.008
        Public Zreal As Double = 0.006
        Public Zimg As Double = 0.02
    End Class

    Function DelanyBazely(ByVal Frequency As Double, _
                          ByVal FlowResistivity As Double, _
                          Optional ByVal rho As Double = 1.21, _
                          Optional ByVal c As Double = 340) As SimpleMaterialPropertiesHolder
        Dim rvalue As New SimpleMaterialPropertiesHolder
        Dim x As Double

        ' Example: rho 1.21, Frequency 1000 and FlowResistivity 10000 give x = 0.121, so the
        ' impedance real part is 411.4*(1 + 0.0571*4.92), about 527.
        x = rho * Frequency / (FlowResistivity)
        rvalue.CharacteristicImpedance = rho * c * (1 + 0.0571 * (x ^ -0.754) - New Complex(0, 0.087 * x ^ -0.732))
        rvalue.PropagationCoeficcient = New Complex(0, 2 * Math.PI * Frequency / c)
        ' Multiplying j*omega/c by this bracket moves the 0.189*x^-0.595 term into the real part,
        ' which is the attenuation.
        rvalue.PropagationCoeficcient *= (1 + 0.0978 * (x ^ -0.7) - New Complex(0, 0.189 * x ^ -0.595))
        Return rvalue
    End Function

    Function Mechel(ByVal Frequency As Double, _
                    ByVal FlowResistivity As Double, _
                    Optional ByVal Porousity As Double = 0.98, _
                    Optional ByVal Adiabat As Double = 1.4, _
                    Optional ByVal rho As Double = 1.21, _
                    Optional ByVal c As Double = 340) As SimpleMaterialPropertiesHolder
        Dim x As Double
        Dim Pt As SimpleMaterialPropertiesHolder
        x = rho * Frequency / (FlowResistivity)
        'Mechel's formulas
        Dim Pl As SimpleMaterialPropertiesHolder
        '******Pl*****
        Pl = New SimpleMaterialPropertiesHolder
        ' Low-x set: the coefficient is j*k0*sqrt(1 - j*Adiabat/(2*pi*x)), and the impedance is
        ' that coefficient times -j*rho*c^2/(omega*Adiabat*Porousity).
        Pl.PropagationCoeficcient = New Complex(0, 2 * Math.PI * Frequency / c)
        Pl.PropagationCoeficcient *= Complex.Sqrt(New Complex(1, -Adiabat / (2 * Math.PI * x)))
        Pl.CharacteristicImpedance = New Complex(0, -rho * c ^ 2 / (2 * Math.PI * Frequency * Adiabat * Porousity))
        Pl.CharacteristicImpedance *= Pl.PropagationCoeficcient
        'End Pl
        '*****Pt*****
        Pt = New SimpleMaterialPropertiesHolder
        ' High-x set, written directly as real plus imaginary parts and scaled by k0 and by rho*c.
        Pt.PropagationCoeficcient = New Complex(0.2082 * (x ^ -0.6193), 1 + 0.1087 * (x ^ -0.6731))
        Pt.PropagationCoeficcient *= New Complex(2 * Math.PI * Frequency / c, 0)
        Pt.CharacteristicImpedance = New Complex(1 + 0.06082 * (x ^ -0.717), -0.1323 * (x ^ -0.6601))
        Pt.CharacteristicImpedance *= rho * c
        'End PT
        '*****Fusion*****

        Dim Elimit As New ElimitHolder
        ' Every Elimit threshold is at most GammaReal, so above it only the Pt values apply.
        If x > Elimit.GammaReal Then
            Return Pt 'Mechel's formulas at Pt
        End If

        ' Example x = 0.01: the coefficient's real part and the impedance's imaginary part come
        ' from Pl, and the other two parts come from Pt. At exactly x = 0.04 no test passes, and
        ' Pt is returned unchanged.
        If x < Elimit.GammaReal Then Pt.PropagationCoeficcient = New Complex(Pl.PropagationCoeficcient.Real, Pt.PropagationCoeficcient.Imaginary)
        If x < Elimit.GammaImg Then Pt.PropagationCoeficcient = New Complex(Pt.PropagationCoeficcient.Real, Pl.PropagationCoeficcient.Imaginary)

        If x < Elimit.Zreal Then Pt.CharacteristicImpedance = New Complex(Pl.CharacteristicImpedance.Real, Pt.CharacteristicImpedance.Imaginary)
        If x < Elimit.Zimg Then Pt.CharacteristicImpedance = New Complex(Pt.CharacteristicImpedance.Real, Pl.CharacteristicImpedance.Imaginary)

        Return Pt
    End Function

End Module
End Namespace
