' Models an acoustic material either as a mass with a piston radiation load, or as a fluid or
' porous layer described by a propagation coefficient and a characteristic impedance. With zero
' flow resistivity, Material answers from P0 and C0. Otherwise it calls Porous.DelanyBazely or
' Porous.Mechel and reads both values back from the returned SimpleMaterialPropertiesHolder.
' Impadance adds the mass reactance to RigidPistonRadiator, which relies on BesselJ and Struve.
Imports System.Numerics

Namespace Acoustics
Public Class ThickPlateMAterial

End Class

Public Class ThinPlateMaterial

End Class

Public Class Material
    Private FlowResistivity As Double
    Private DelanyBazely As Boolean

    Private _P0, _C0 As Double
    Private _CaracteristicImpadance As Complex = New Complex
    Private _Impadance As Complex
    Private _Weight As Double

    ''' <summary>
    ''' Leaves P0, C0 and FlowResistivity at zero; Impadance reads none of them.
    ''' </summary>
    Public Sub New(ByVal pWeight As Double)
        Weight = pWeight
    End Sub

    ''' <summary>
    ''' A FlowResistivity of 0 selects the lossless case; otherwise pDelanyBazley chooses between
    ''' the two porous models.
    ''' </summary>
    Public Sub New(p0 As Double, ByVal C0 As Double, _
                   Optional ByVal pFlowResistivity As Double = 0, _
                   Optional ByVal pDelanyBazley As Boolean = False)
        _P0 = p0
        _C0 = C0
        FlowResistivity = pFlowResistivity
        DelanyBazely = pDelanyBazley
    End Sub

    Public Property P0() As Double
        Get
            Return _P0
        End Get
        Set(ByVal Value As Double)
            _P0 = Value
        End Set
    End Property

    Public Property C0() As Double
        Get
            Return _C0
        End Get
        Set(ByVal Value As Double)
            _C0 = Value
        End Set
    End Property

    Function PropagationCoeficcient(ByVal Freq As Double) As Complex
        ' In the lossless case the result is j*2*pi*Freq/C0, so Freq 343 and C0 343 give 6.283i.
        ' The porous calls pass no P0 or C0, so Porous uses its own default air values.
        If FlowResistivity = 0 Then Return New Complex(0, Freq * 2 * Math.PI / C0)
        If DelanyBazely Then Return Materials.Porous.DelanyBazely(Freq, FlowResistivity).PropagationCoeficcient
        Return Materials.Porous.Mechel(Freq, FlowResistivity).PropagationCoeficcient
    End Function

    Property CaracteristicImpadance(Optional ByVal Freq As Double = 0) As Complex
        Get
            If FlowResistivity = 0 Then Return New Complex(C0 * P0, 0)
            Return If(DelanyBazely, Materials.Porous.DelanyBazely(Freq, FlowResistivity), Materials.Porous.Mechel(Freq, FlowResistivity)).CharacteristicImpedance
        End Get
        Set(ByVal value As Complex)
            _CaracteristicImpadance = value
        End Set
    End Property

    Property Impadance(ByVal Hz As Double, ByVal a As Double) As Complex
        Get
            ' Mass reactance plus the radiation load of a piston of radius a; for example, Hz 100
            ' and Weight 0.01 give 6.283i before the load is added.
            Dim rvalue As New Complex(0, 2 * Math.PI * Hz * Weight)
            rvalue += RigidPistonRadiator(a, Hz)
            Return rvalue
        End Get
        Set(ByVal value As Complex)
            _Impadance = value
        End Set
    End Property

    Function RigidPistonRadiator(ByVal a As Double, ByVal f As Double) As Complex
        Dim c As Double = 343
        Dim RealPart As Double
        Dim ImagPart As Double
        Dim rho As Double = 1.21
        Dim k As Double
        Dim R As Complex
        ' Uses the fixed air values 343 and 1.21, not C0 and P0. Both series are evaluated at 2ka
        ' and divided by it, so a = 0 returns before that division.
        k = 2 * Math.PI * f / c

        'check zero for example  coaxial subwoofers have no second speakers


        If a = 0 Then
            Return Complex.Zero
        End If

        'Calculation impedance
        RealPart = 1 - (2 * BesselJ(2 * k * a, 1)) / (2 * k * a)
        ' Normalized form 1 - 2J1(2ka)/(2ka) + j*2H1(2ka)/(2ka), then scaled by the piston area
        ' pi*a^2 and by c*rho.
        ImagPart = (2 * Struve(2 * k * a, 1)) / (2 * k * a)
        R = New Complex(RealPart, ImagPart)
        R *= Math.PI * (a ^ 2) * c * rho
        Return R
    End Function

    Property Weight As Double
        Get
            Return _Weight
        End Get
        Set(ByVal value As Double)
            _Weight = value
        End Set
    End Property

End Class

Public Class SimpleMaterialPropertiesHolder
    Private _PropergationCoeficcient As New Complex
    Property PropagationCoeficcient() As Complex
        Get
            Return _PropergationCoeficcient
        End Get

        Set(ByVal value As Complex)
            _PropergationCoeficcient = value
        End Set
    End Property


    Private _CharacteristicImpedance As Complex
    Property CharacteristicImpedance() As Complex
        Get
            Return _CharacteristicImpedance
        End Get

        Set(ByVal value As Complex)
            _CharacteristicImpedance = value
        End Set
    End Property

End Class

End Namespace
