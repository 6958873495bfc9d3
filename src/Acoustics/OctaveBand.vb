' Holds one Double per frequency band for the 24 frequencies in Okt13, keyed by each frequency as
' text. The constructor adds every key with the value 0. The integer indexer maps a position to
' its key and raises PropertyChanged with that key. ToString and Clone walk the bands in Okt13
' order.
Imports System.ComponentModel
Imports System.Text

Namespace Acoustics
Public Class OctaveBand
    Inherits Dictionary(Of String, Double)
    Implements INotifyPropertyChanged
    Implements ICloneable


    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    Private Sub NotifyPropertyChanged(info As String)

        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub
    Public Okt13() As Integer = _
        {50, 63, 80, 100, 125, 160, 200, 250, 315, 400, 500, 630, 800, 1000, 1250, 1600, 2000, 2500, 3150, 4000, 5000, 6300, 8000, 10000}

    Public Sub New()
        For Each i As Integer In Okt13
            Add(i.ToString, 0)

        Next
    End Sub

    ''' <summary>
    ''' Relies on Count matching the 24 entries of Okt13; a new band prints as "0; 0; ...; 0".
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim rvalue = New StringBuilder()
        For i = 0 To Count - 1
            If i <> Count - 1 Then
                rvalue.Append(String.Format("{0}{1}", Item(Okt13(i).ToString), "; "))
            Else
                rvalue.Append(Item(CStr(Okt13(i))).ToString)
            End If

        Next
        Return rvalue.ToString
    End Function

    Default Overloads Property Item(i As Integer) As Double
        Get
            Return Item(Okt13(i).ToString)
        End Get

        Set(value As Double)
            ' Only this indexer raises PropertyChanged; writes through the inherited string key do
            ' not.
            Item(Okt13(i).ToString) = value
            NotifyPropertyChanged(Okt13(i).ToString)
        End Set
    End Property

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim rvalue As New OctaveBand
        For i = 0 To Count - 1
            rvalue.Item(i) = Item(Okt13(i).ToString)
        Next
        Return rvalue
    End Function

End Class


End Namespace
