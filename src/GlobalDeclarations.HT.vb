Partial Module GlobalDeclarations
    ''' <summary>Heat transfer models of pipes and heat exchangers.</summary>
    Public Enum HT
        ''' <summary>
        ''' Names the heat transfer models of pipes and heat exchangers by fixed numbers.
        ''' </summary>
        noModel = 0
        Adiabatic = 1
        Isothermal = 2
        Convection = 3
        HeatFlux = 4
        FixedHeatRate = 5
        Convection_HeatFlux = 6
        Convection_HeatTrace = 7
        BuriedPipe = 8
        ''' <summary>
        ''' Values jump from 8 to 20; no member uses 9 to 19, 27 or 28.
        ''' </summary>
        HEATRATE = 20
        CONDENSER = 21
        EVAPORATOR = 22
        TEMPERATUREDIFFERENCE = 23
        ENTHALPYRISE = 24
        HEATRATECURVEFIT = 25
        NTUEFFECT = 26
        HEATRATECOLBURN = 29
        ANSIASME = 30
    End Enum
End Module
