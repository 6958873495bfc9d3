Namespace Acoustics
''' <summary>
''' Absorption of a porous layer in front of an air gap on a rigid wall, at normal incidence.
''' </summary>
Module Absorber
    ''' <summary>
    ''' For each band at its centre frequency: the surface impedance of rigid wall, then air gap
    ''' (none when AirGap is 0), then porous layer, and the absorption coefficient
    ''' 1 - |(Z - Z0) / (Z + Z0)|^2 against the air's impedance Z0.
    ''' </summary>
    Public Function Absorption(Porous As Material, Thickness As Double, Air As Material, AirGap As Double) As OctaveBand
        Dim rvalue As New OctaveBand
        For i = 0 To rvalue.Count - 1
            Dim f As Double = rvalue.Okt13(i)
            Dim Z As Complex? = Nothing
            If AirGap <> 0 Then Z = SurfaceImpedance(Air, AirGap, f, Z)
            Z = SurfaceImpedance(Porous, Thickness, f, Z)
            Dim Z0 As Complex = Air.CaracteristicImpadance(f)
            rvalue(i) = 1 - Complex.Abs((Z.Value - Z0) / (Z.Value + Z0)) ^ 2
        Next
        Return rvalue
    End Function

    ''' <summary>
    ''' A layer of thickness d on a backing of impedance Zb; Nothing stands for the rigid wall.
    ''' </summary>
    Private Function SurfaceImpedance(Layer As Material, d As Double, f As Double, Zb As Complex?) As Complex
        Dim Zc As Complex = Layer.CaracteristicImpadance(f)
        Dim T As Complex = Complex.Tanh(Layer.PropagationCoeficcient(f) * d)
        If Zb Is Nothing Then Return Zc / T
        Return Zc * (Zb.Value + Zc * T) / (Zc + Zb.Value * T)
    End Function
End Module
End Namespace
