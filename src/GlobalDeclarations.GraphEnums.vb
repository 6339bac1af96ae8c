''' <summary>The codes of the profile and gradeline graphs and of the multi-scenario output checks.</summary>
Partial Module GlobalDeclarations

    ''' <summary>A profile parameter: its index in Graphics.PipeProfileParameters.</summary>
    Public Enum GraphProfileEnum As Integer
        GraphProfileEGL = 0
        GraphProfileElevation = 1
        GraphProfileFrictionFactor = 2
        GraphProfileHGL = 3
        GraphProfileMassFlowrate = 4
        GraphProfilePressureStagnation = 5
        GraphProfilePressureStatic = 6
        GraphProfileResidenceTime = 7
        GraphProfileReynoldsNumber = 8
        GraphProfileTemperature = 9
        GraphProfileVelocity = 10
        GraphProfileVolumetricFlowrate = 11
        GraphProfileTemperatureWall = 12
        GraphProfileTemperatureOuterSurf = 13
    End Enum

    ''' <summary>A pipe parameter of the transient graphs and the animation, by its profile parameter index (GraphProfileEnum).</summary>
    Public Enum transFilePipeEnum As Integer
        transFilePipeElevation = GraphProfileEnum.GraphProfileElevation
        transFilePipePressureStatic = GraphProfileEnum.GraphProfilePressureStatic
    End Enum

    ''' <summary>The plots of a profile graph (GraphTransient.ProfilePlots) and the animation of a graph.</summary>
    Public Enum paramValEnum As Integer
        paramValMaxMin = 0
        paramValMax = 1
        paramValMin = 2
        paramValSteadyState = 3
        paramValAnimateOutfile = 4
        paramValAnimateSolver = 5
        paramValDesignAlertMax = 6
        paramValDesignAlertMin = 7
        paramValTime = 8
    End Enum

    ''' <summary>The plots of a gradeline graph (GraphTransient.GradelinePlots).</summary>
    Public Enum paramValGradelineEnum As Integer
        None = 0
        Elevation = 1
        EGLMax = 2
        EGLMin = 3
        EGLSteadyState = 4
        EGLAnimateOutfile = 5
        EGLAnimateSolver = 6
        EGLDesignAlertMax = 7
        EGLDesignAlertMin = 8
        HGLMax = 9
        HGLMin = 10
        HGLSteadyState = 11
        HGLAnimateOutfile = 12
        HGLAnimateSolver = 13
        HGLDesignAlertMax = 14
        HGLDesignAlertMin = 15
    End Enum

    ''' <summary>Why a scenario's output file cannot be shown with the others (TransientOutputFile.CheckMultiScenFile).</summary>
    Public Enum MultiScenErrorEnum As Integer
        multiscenerrorNone = 0
        multiscenerrorNoOutputFile = 1
        multiscenerrorXTSSteps = 2
        multiscenerrorXTSFrequency = 3
        multiscenerrorXTSStartTime = 4
        multiscenerrorXTSDeltaTime = 5
    End Enum

End Module
