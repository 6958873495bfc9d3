''' <summary>
''' The window's calculation with the materials made as the window makes them; the expected
''' values are worked out from the layer formulas apart from this code.
''' </summary>
Public Class AbsorberTests
    Private ReadOnly Air As New Material(1.21, 343)

    <Fact>
    Public Sub PorousLayerOnTheRigidWall()
        Dim Bands = Absorption(New Material(1.21, 343, 10000, True), 0.05, Air, 0)
        Assert.Equal(0.8890936513040881, Bands("1000"), 9)
    End Sub

    <Fact>
    Public Sub PorousLayerOverAnAirGap()
        Dim Bands = Absorption(New Material(1.21, 343, 10000, True), 0.05, Air, 0.05)
        Assert.Equal(0.9725537708824258, Bands("1000"), 9)
    End Sub

    <Fact>
    Public Sub LayerWithoutFlowResistivityAbsorbsNothing()
        Dim Bands = Absorption(New Material(1.21, 343, 0, True), 0.05, Air, 0.05)
        Assert.All(Bands.Values, Sub(v) Assert.Equal(0.0, v, 9))
    End Sub
End Class
