Option Explicit On

''' <summary>Pipe fluid properties of the solver: refresh from junction states, effective viscosity.</summary>
Partial Module SolveMod

    ''' <summary>
    ''' With heat transfer modeled, each pipe's density and viscosity become the mean of the
    ''' values at its two end junctions' pressure and temperature; otherwise each pipe takes its
    ''' fluid's (fluid 1 unless properties vary by pipe) at the system conditions, in lbm/ft3 and
    ''' lbm/ft-sec, and its vapor pressure (psia) at both ends.
    ''' </summary>
    Friend Sub UpdatePipeFluidProperties()
        If Not IsHeatTransferModeled() Then
            For p As Integer = 1 To MaxPipeIndex
                Dim F As Fluid = SystemData.ProjectFluid(If(SystemData.VariableProperties = 1, PipeObj(p).FluidIndex, 1))
                PipeObj(p).rho = F.DensityPureFluid * 0.06242796548856326
                PipeObj(p).mu = F.ViscosityPureFluid * 0.6719690688969898
                PipeObj(p).VP(1) = Units_Mod.ConvertPressure(F.GetVaporPressureValue(F.SystemTemperature), F.VaporPressureUnits, "", -1)
                PipeObj(p).VP(2) = PipeObj(p).VP(1)
            Next
            Exit Sub
        End If
        For p As Integer = 1 To MaxPipeIndex
            Dim j1 As Integer = PipeObj(p).JctIndexAtPipeEnd(1)
            Dim j2 As Integer = PipeObj(p).JctIndexAtPipeEnd(2)
            If j1 <= 0 OrElse j2 <= 0 Then Continue For
            PipeObj(p).rho = (GetRhoAtJct(j1, p) + GetRhoAtJct(j2, p)) / 2
            PipeObj(p).mu = (GetMuAtJct(j1, p) + GetMuAtJct(j2, p)) / 2
        Next
    End Sub

    ''' <summary>
    ''' Effective viscosity (lbm/ft-sec) of a pipe's fluid: the Newtonian viscosity, or for a
    ''' power-law or Bingham fluid the apparent viscosity at the wall shear rate 8V/D.
    ''' </summary>
    Friend Function PipeViscosity(ByVal PipeIndex As Integer) As Double
        With PipeObj(PipeIndex)
            Dim vd = If(SystemData.VariableProperties = VariablePropertiesTypeEnum.VariablePropertiesToggleOn, SystemData.ViscosityData, .ViscosityData)
            Dim A As Double = .Area(diaChangeEnum.diaSolverReduced)
            Dim V As Double = If(A > 0 AndAlso .rho > 0, Math.Abs(.OutputFlowPipe) / (.rho * A), 0)
            Dim D As Double = .IDFeet(diaChangeEnum.diaSolverReduced)
            If V <= 0 OrElse D <= 0 Then Return .mu
            Dim shear As Double = 8 * V / D
            Select Case CInt(vd.ViscosityModelIndex)
                Case ViscosityModels.PowerLaw, ViscosityModels.NSLSpecialPowLaw
                    Dim K As Double = vd.Value(1), n As Double = vd.Value(2)
                    If K > 0 AndAlso n > 0 Then Return K * shear ^ (n - 1)
                Case ViscosityModels.HBP
                    Dim TauY As Double = vd.Value(1), MuP As Double = vd.Value(2)
                    If MuP > 0 Then Return MuP + TauY * 32.174 / shear
                Case ViscosityModels.HerschelBulkley
                    Dim TauY As Double = vd.Value(1), K As Double = vd.Value(2), n As Double = vd.Value(3)
                    If K > 0 AndAlso n > 0 Then Return K * shear ^ (n - 1) + TauY * 32.174 / shear
            End Select
            Return .mu
        End With
    End Function

End Module
