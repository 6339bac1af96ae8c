''' <summary>The codes of the solution control settings that the solution report names.</summary>
Partial Module Output_Mod

    Friend Class FathomEnums
        ''' <summary>SolutionData.PressureType, FlowType and TemperatureEnthalpyType: convergence by absolute change, relative change, either (reported with "OR") or both ("AND").</summary>
        Friend Enum Solution_Convergence_Tolerance_Type As Integer
            Pressure = 0
            Relative = 1
            AbsoluteAndRelative = 2
            AbsoluteOrRelative = 3
        End Enum

        ''' <summary>SolutionData.RelaxationType.</summary>
        Friend Enum TriState As Integer
            Automatic = 1
        End Enum

        ''' <summary>
        ''' SystemData.VariableProperties, where the fluid properties come from while solving: the
        ''' constant (0) and variable (1) property models, and the heat transfer models with one
        ''' (2) or several (3) fluids (Output_Mod.FluidReport's codes).
        ''' </summary>
        Friend Enum VariableProperties As Integer
            FluidCallBackfromRENVEVIAMethods = 0
            FluidCallbackFromRENVEVIAModule = 1
            AsLoaded = 2
            PowerCallbackFromRENVEVIAPowerLibrary = 3
        End Enum
    End Class

End Module
