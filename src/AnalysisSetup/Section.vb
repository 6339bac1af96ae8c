Namespace AnalysisSetup
    ''' <summary>
    ''' The parts of the analysis setup. The fluid sections are numbered from Fluid up to 10 and the
    ''' miscellaneous ones from NFPA up to 38, as the sections' group status walks them by number.
    ''' </summary>
    Friend Enum Section
        ALL_SECTIONS_IN_GROUP = 0
        Fluid = 1
        ViscosityModel = 2
        HeatTransfer = 3
        MultipleFluids = 4
        LaminarNonNewtonianCorrections = 5
        SSL_SlurryModel = 6
        SSL_CarrierFluid = 7
        SSL_SolidsDefinition = 8
        SSL_SlurryDefinition = 9
        EnvironmentalProperties = 20
        NFPA = 30
        JunctionLossModels = 31
        HeatTransferSectioning = 32
        Threading = 33
        AdvancedParameters = 34
        TransientSolverAdvancedParameters = 35
        ArtificialTransientDetection = 36
    End Enum
End Namespace
