Option Explicit On

''' <summary>
''' Set-up of the Chempak and REFPROP fluid libraries for a run, and the questions the solver
''' asks about the model's fluids. When the Chempak data cannot be loaded the run stops with
''' FLUID_PROPERTY_ERROR.
''' </summary>
Public Module Chempak_Functions

    Private PureFluidIRs() As Long = {}

    ''' <summary>Loads the pure fluids of the model from the data folder; sets SolverError when their data are not available.</summary>
    Friend Sub AFTSetupChempak(ByVal DataPath As String, ByVal FluidIRs() As Long, ByVal NumberOfFluids As Integer)
        Dim errorCode As Integer
        Chempak.RangeErrorCount = 0
        PureFluidIRs = If(FluidIRs, New Long() {})
        If NumberOfFluids <= 0 Then Exit Sub
        If Not ChempakLibrary.Setup(DataPath, PureFluidIRs, NumberOfFluids, errorCode) Then
            SolveMod.SolverError = SolveMod.SolverErrorEnum.FLUID_PROPERTY_ERROR
        End If
    End Sub

    ''' <summary>Constant PropertyIndex (9 molecular weight) of pure fluid FluidNumber (1-based) of the set-up list.</summary>
    Friend Function AFTGetPureProperty(ByVal PropertyIndex As Integer, ByVal FluidNumber As Integer, ByVal NumberOfFluids As Integer) As Double
        Dim errorCode As Integer
        If FluidNumber < 1 OrElse FluidNumber > PureFluidIRs.GetUpperBound(0) Then Return 0
        Return ChempakLibrary.PureProperty(PropertyIndex, PureFluidIRs(FluidNumber), errorCode)
    End Function

    ''' <summary>Passes row Row of the composition table (components 1 to NumFluids), normalized if asked, to the library.</summary>
    Friend Sub AFTSetPipeConcentrations(ByVal Concentrations(,) As Double, ByVal NumFluids As Integer, ByVal Row As Integer, ByVal Normalize As Boolean, ByVal FluidIndex As Integer)
        Dim errorCode As Integer
        Dim fractions(NumFluids) As Double
        Dim total As Double = 0
        For j As Integer = 1 To NumFluids
            fractions(j) = Concentrations(Row, j)
            total += fractions(j)
        Next
        If Normalize AndAlso total > 0 Then
            For j As Integer = 1 To NumFluids
                fractions(j) /= total
            Next
        End If
        ChempakLibrary.SetConcentrations(fractions, errorCode)
    End Sub

    Private Function IsChempakFluid(ByVal F As Fluid) As Boolean
        Return F.FluidType = FluidTypeEnum.PureComponentFluid OrElse F.FluidType = FluidTypeEnum.PseudoComponentFluid
    End Function

    Private Function IsRefpropFluid(ByVal F As Fluid) As Boolean
        Return F.FluidType = FluidTypeEnum.RefpropPureFluid OrElse F.FluidType = FluidTypeEnum.RefpropMixtureFluid
    End Function

    ''' <summary>Index of the first project fluid that comes from Chempak; 0 when none does.</summary>
    Friend Function ChempakFluidIndex() As Integer
        With ComponentData.SystemData
            For i As Integer = 1 To .NumberOfProjectFluids
                If IsChempakFluid(.ProjectFluid(i)) Then Return i
            Next
        End With
        Return 0
    End Function

    Friend Function IsAChempakFluidUsed(ByVal Data As Object) As Boolean
        For i As Integer = 1 To Data.NumberOfProjectFluids
            If IsChempakFluid(Data.ProjectFluid(i)) Then Return True
        Next
        Return False
    End Function

    Friend Function IsARefpropFluidUsed(ByVal Data As Object) As Boolean
        For i As Integer = 1 To Data.NumberOfProjectFluids
            If IsRefpropFluid(Data.ProjectFluid(i)) Then Return True
        Next
        Return False
    End Function

    ''' <summary>After a run: warns when Chempak properties were asked for outside their data range.</summary>
    Friend Sub CheckChempakPropertyRange()
        If Chempak.RangeErrorCount = 0 Then Exit Sub
        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ChempakPipeTempBelowSaturation, New List(Of String) From {Chempak.RangeErrorCount.ToString()}, -1)
    End Sub

    ''' <summary>Alias of a pure fluid: the alias of the project fluid of that name, else the name.</summary>
    Friend Function GetFluidAlias(ByVal FluidName As String) As String
        With ComponentData.SystemData
            For i As Integer = 1 To .NumberOfProjectFluids
                If .ProjectFluid(i).FluidName = FluidName AndAlso Not String.IsNullOrEmpty(.ProjectFluid(i).FluidNameAlias) Then Return .ProjectFluid(i).FluidNameAlias
            Next
        End With
        Return FluidName
    End Function

    ''' <summary>
    ''' Builds the REFPROP composition (mole fractions) of each REFPROP project fluid and checks
    ''' that the library knows its fluids: unknown pure fluids go to SystemFluidIRsNotFound,
    ''' unknown mixture components to MixtureFluidIRsNotFound. A mixture with 5 mole % water or more
    ''' returns REFPROP_MIXTURE_MOLE_PERCENT_WATER in Status.
    ''' </summary>
    Friend Sub ConfigureProjectFluidCompositionArrays(ByRef Status As Integer)
        SolveMod.SystemFluidIRsNotFound.Clear()
        SolveMod.MixtureFluidIRsNotFound.Clear()
        SolveMod.ConvectionFluidsNotFound.Clear()
        With ComponentData.SystemData
            For i As Integer = 1 To .NumberOfProjectFluids
                Dim f As Fluid = .ProjectFluid(i)
                If Not IsRefpropFluid(f) Then Continue For
                If f.FluidType = FluidTypeEnum.RefpropPureFluid OrElse f.CPNumFluidsInMixture = 0 Then
                    f.RefPropComposition = New Double() {1.0}
                    If Not RefProp.FluidIsAvailable(f.FluidName) Then SolveMod.SystemFluidIRsNotFound.Add(f.FluidName)
                Else
                    Dim n As Integer = f.CPNumFluidsInMixture
                    Dim comp(n - 1) As Double
                    Dim total As Double = 0
                    For j As Integer = 1 To n
                        comp(j - 1) = Math.Max(0.0, CDbl(f.CPMixture(j).MixtureFraction))
                        total += comp(j - 1)
                    Next
                    For j As Integer = 1 To n
                        If total > 0 Then comp(j - 1) /= total
                        Dim name As String = f.CPMixture(j).Fluidname
                        If (name.ToUpper().Contains("WATER") OrElse name.ToUpper().Contains("STEAM")) AndAlso comp(j - 1) >= 0.05 Then
                            Status = SolveMod.SolverErrorEnum.REFPROP_MIXTURE_MOLE_PERCENT_WATER
                        End If
                        If Not RefProp.FluidIsAvailable(name) Then SolveMod.MixtureFluidIRsNotFound.Add(name)
                    Next
                    f.RefPropComposition = comp
                End If
            Next
        End With
    End Sub

End Module
