Partial Module GlobalDeclarations
    ''' <summary>Why a control valve could not hold its set point (ControlValve.SolverFailureState).</summary>
    Public Enum CVFailedCause
        CVFailedNone = 0
        CVFailedInletAddPressureNeeded = 1
        CVFailedInletBacklowAddPressureNeeded = 2
        CVFailedInletBacklowPressureDrops = 3
        CVFailedOutletAddPressureNeeded = 4
        CVFailedOutletBackflowAddPressureNeeded = 5
        CVFailedOutletBackflowPressureDrops = 6
    End Enum
End Module
