''' <summary>Pump helpers: control state, slurry head derating, viscosity conversions and texts.</summary>
Public Module Pump_Mod

    ''' <summary>
    ''' The control state of the pump at a junction (SolveMod.PumpCtrlStateEnum): not a pump, not
    ''' controlled, off, flow controlled, or pressure controlled with the control pressure
    ''' exceeded or not (compared with the junction's present stagnation pressure), or always.
    ''' </summary>
    Public Function PumpCtrlState(ByVal JctIndex As Integer) As Integer
        If JctIndex < 1 Or JctIndex > MaxJctIndex Then Return SolveMod.PumpCtrlStateEnum.PumpCtrlStateNotPump
        With JctObj(JctIndex)
            If .JPump Is Nothing Then Return SolveMod.PumpCtrlStateEnum.PumpCtrlStateNotPump
            If Not String.IsNullOrEmpty(.JctClosedBy) Then Return SolveMod.PumpCtrlStateEnum.PumpCtrlStateOff
            If Not .JPump.IsPumpControlling Or .JPump.ControlType = 0 Then Return SolveMod.PumpCtrlStateEnum.PumpCtrlStateNotControlled
            If .JPump.IsControlFlowPump Then Return SolveMod.PumpCtrlStateEnum.PumpCtrlStateFlow
            If .JPump.ControlIfExceeded = ControlIfExceededEnum.Always Then Return SolveMod.PumpCtrlStateEnum.PumpCtrlStatePressureAlways
            If .OutputPressureStag > .JPump.PumpControlPressure Then Return SolveMod.PumpCtrlStateEnum.PumpCtrlStatePressureExceeded
            Return SolveMod.PumpCtrlStateEnum.PumpCtrlStatePressureNotExceeded
        End With
    End Function

    ''' <summary>
    ''' The head ratio of a pump handling settling solids: 1 - 0.000385 (S - 1)(1 + 4/S) Cw
    ''' ln(d50 / 0.0227), with S the solids specific gravity, Cw the percent by mass of the solids
    ''' that are not fines and d50 in mm, then scaled by 120 / D^0.8 for the impeller diameter D in
    ''' mm (the same rule as the single-fluid case in the pump derating).
    ''' </summary>
    Public Function CalcCHSolids(ByVal SolidsSG As Double, ByVal VolumeFraction As Double, ByVal ImpellerFeet As Double,
                                 ByVal FinesFraction As Double, ByVal d50Microns As Double) As Single
        If d50Microns <= 0 Or SolidsSG <= 0 Then Return 1.0!
        Dim PercentByMass As Double = 100.0# * VolumeFraction * SolidsSG / (VolumeFraction * SolidsSG + (1.0# - VolumeFraction))
        Dim Loss As Double = 0.000385 * (SolidsSG - 1.0#) * (1.0# + 4.0# / SolidsSG) * PercentByMass * (1.0# - FinesFraction) * Math.Log(d50Microns / 1000.0# / 0.0227)
        Dim ImpellerMM As Double = ImpellerFeet / 0.00328084
        If ImpellerMM > 0 Then Loss *= 120.0# / Math.Pow(ImpellerMM, 0.8)
        Return CSng(1.0# - Loss)
    End Function

    ''' <summary>Kinematic viscosity in centistokes from viscosity (lbm/ft-sec) and density (lbm/ft3).</summary>
    Public Function Convert_to_CStoke(ByVal Mu As Double, ByVal Rho As Double) As Double
        If Rho <= 0 Then Return 0.0#
        Return Mu / Rho * 92903.04
    End Function

    ''' <summary>Saybolt Universal Seconds at 100 deg. F from viscosity and density (ASTM D2161 conversion).</summary>
    Public Function Convert_to_SSU(ByVal Mu As Double, ByVal Rho As Double) As Double
        Dim cSt As Double = Convert_to_CStoke(Mu, Rho)
        Return 4.6324 * cSt + (1.0# + 0.03264 * cSt) / ((3930.2 + 262.7 * cSt + 23.97 * cSt ^ 2 + 1.646 * cSt ^ 3) * 0.00001)
    End Function

    ''' <summary>The name of a pump model (PumpTypeEnum).</summary>
    Public Function PumpTypeText(ByVal PumpType As Integer) As String
        Return Pipe_Mod.EnumText(GetType(GlobalDeclarations.PumpTypeEnum), PumpType)
    End Function

    ''' <summary>The name of a pump transient model; 0 is none.</summary>
    Public Function GetPumpModelText(ByVal TransientModel As Integer) As String
        Dim Names() As String = {"None", "Startup", "Speed Maneuver", "Steady Speed", "Steady Speed with Flow", "Impeller Coast", "Two Way"}
        If TransientModel < 0 Or TransientModel > Names.GetUpperBound(0) Then Return ""
        Return Names(TransientModel)
    End Function

End Module
