''' <summary>
''' The start window: reads the porous layer and the air gap, and lists the absorption per band.
''' </summary>
Class MainWindow
    Private Sub Calculate_Click(sender As Object, e As RoutedEventArgs)
        Dim FlowResistivity, Thickness, AirGap As Double
        If Not ReadField(FlowResistivityBox, "Flow resistivity", FlowResistivity) Then Return
        If Not ReadField(ThicknessBox, "Thickness", Thickness) Then Return
        If Not ReadField(AirGapBox, "Air gap", AirGap) Then Return
        Dim Air As New Material(1.21, 343)
        Dim Porous As New Material(1.21, 343, FlowResistivity, DelanyBazleyBox.IsChecked.Value)
        BandGrid.ItemsSource = Absorption(Porous, Thickness, Air, AirGap)
    End Sub

    Private Function ReadField(Box As TextBox, Name As String, ByRef Value As Double) As Boolean
        If Double.TryParse(Box.Text, Value) Then Return True
        MessageBox.Show(Name & " is empty or not a number.", "Porous absorber")
        Return False
    End Function
End Class
