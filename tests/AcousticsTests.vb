''' <summary>
''' One test a job of the Acoustics classes, called as the program calls them. The expected values
''' come from the published formulas, worked out apart from this code.
''' </summary>
Public Class AcousticsTests

    Private Shared Sub Near(Expected As Complex, Actual As Complex, Optional Places As Integer = 6)
        Assert.Equal(Expected.Real, Actual.Real, Places)
        Assert.Equal(Expected.Imaginary, Actual.Imaginary, Places)
    End Sub

    <Fact>
    Public Sub AirLayerHasLosslessWavenumberAndImpedanceRhoC()
        Dim Air As New Material(1.21, 343)
        Near(New Complex(0, 18.318324510727656), Air.PropagationCoeficcient(1000))
        Near(New Complex(415.03, 0), Air.CaracteristicImpadance(1000))
    End Sub

    <Fact>
    Public Sub DelanyBazleyLayerAtOneFrequency()
        ' x = 1.21 * 1000 / 10000 = 0.121, with the model's own rho 1.21 and c 340.
        Dim Layer As New Material(1.21, 343, 10000, True)
        Near(New Complex(12.27172063844076, 26.406613438064813), Layer.PropagationCoeficcient(1000))
        Near(New Complex(526.872940816728, -167.95179466805178), Layer.CaracteristicImpadance(1000))
    End Sub

    <Fact>
    Public Sub MechelLayerTakesPtAboveTheLimitsAndBlendsPlBelow()
        ' x = 0.121: Pt alone, for the wavenumber and the impedance alike.
        Dim Layer As New Material(1.21, 343, 10000, False)
        Near(New Complex(14.230255463007241, 26.803488960507615), Layer.PropagationCoeficcient(1000))
        Near(New Complex(525.1505729024312, -219.4206557323804), Layer.CaracteristicImpadance(1000))
        ' x = 0.01: the real part from Pl (below 0.04), the imaginary part still from Pt (not below 0.008).
        Near(New Complex(60.31394843810286, 63.058974572509186), New Material(1.21, 343, 121000, False).PropagationCoeficcient(1000))
    End Sub

    <Fact>
    Public Sub PlateIsMassReactancePlusPistonRadiation()
        ' f = 343 and a = 0.1 give 2ka = 1.2566; J1 and H1 there from an independent library.
        Dim Plate As New Material(2)
        Near(New Complex(2.4098264981008395, 4316.51915357966), Plate.Impadance(343, 0.1))
        Near(New Complex(0, 4310.2651207251965), Plate.Impadance(343, 0))
    End Sub

    <Fact>
    Public Sub OctaveBandHoldsTheThirdOctavesInOrder()
        Dim Bands As New OctaveBand
        Assert.Equal(24, Bands.Count)
        Assert.Equal("50", Bands.Keys.First)
        Assert.Equal("10000", Bands.Keys.Last)
        Assert.All(Bands.Values, Sub(v) Assert.Equal(0.0, v))

        Dim Changed As New List(Of String)
        AddHandler Bands.PropertyChanged, Sub(s, e) Changed.Add(e.PropertyName)
        Bands(1) = 0.5
        Bands("80") = 0.25
        Assert.Equal({"63"}, Changed)
        Assert.Equal(0.5, Bands("63"))
        Assert.Equal(0.25, Bands(2))
        Assert.StartsWith("0; 0.5; 0.25; 0; ", Bands.ToString)
        Assert.EndsWith("; 0", Bands.ToString)

        Dim Copy As OctaveBand = Bands.Clone
        Bands(1) = 0.75
        Assert.Equal(Bands.Keys, Copy.Keys)
        Assert.Equal(0.5, Copy(1))
        Assert.Equal(0.25, Copy(2))
    End Sub
End Class
