''' <summary>
''' The output enums of the pump summary and slurry tables: each value is the index of its
''' parameter in PumpSumOutputParams / SlurryOutputParams (see Output_Mod.ParameterIndexes.vb).
''' </summary>
Partial Module GlobalDeclarations

    ''' <summary>
    ''' Numbers the output parameters of the pump summary table and of the slurry table from 1, each
    ''' value being the parameter's position in PumpSumOutputParams or SlurryOutputParams. Neither
    ''' enum has a member at 0, so slot 0 of those arrays is never addressed by name. Numbering runs
    ''' without gaps, 1 to 44 for pumps and 1 to 51 for slurry, so inserting a member mid-list would
    ''' renumber every later parameter and misalign it with the arrays. SlurryOutputEnum ends with
    ''' aliases that share numbers with earlier members instead of adding parameters.
    ''' </summary>
    Public Enum pumpsumOutputEnum As Integer
        pumpsumVolumeFlow = 1
        pumpsumMassFlow = 2
        pumpsumDP = 3
        pumpsumDH = 4
        pumpsumOverallEff = 5
        pumpsumSpeed = 6
        pumpsumOverallPower = 7
        pumpsumBEP = 8
        pumpsumPctBEP = 9
        pumpsumNPSHA = 10
        pumpsumNPSHR = 11
        pumpsumCH = 12
        pumpsumCQ = 13
        pumpsumCE = 14
        pumpsumName = 15
        pumpsumIdealPower = 16
        pumpsumShaftPower = 17
        pumpsumMotorPower = 18
        pumpsumPumpEff = 19
        pumpsumMotorEff = 20
        pumpsumVFDEff = 21
        pumpsumVolumeFlowAcc = 22
        pumpsumMassFlowAcc = 23
        pumpsumOverallPowerAcc = 24
        pumpsumIdealPowerAcc = 25
        pumpsumShaftPowerAcc = 26
        pumpsumMotorPowerAcc = 27
        pumpsumNPSHMarginAbsolute = 28
        pumpsumNumPumps = 29
        pumpsumImpellerInfo = 30
        pumpsumModel = 31
        pumpsumEnergyCost = 32
        pumpsumNPSHMarginRatio = 33
        pumpsumRFr = 34
        pumpsumRFq = 35
        pumpsumRFd = 36
        pumpsumRFt = 37
        pumpsumPStaticIn = 38
        pumpsumPStaticOut = 39
        pumpsumPStagIn = 40
        pumpsumPStagOut = 41
        pumpsumRotSpeedR = 42
        pumpsumPDAccHead = 43
        pumpsumSteadyCurveType = 44
    End Enum

    ''' <summary>
    ''' Slurry parameters run from 1 to 51; a value outside that range names no parameter, and the
    ''' last three members add no slots.
    ''' </summary>
    Public Enum SlurryOutputEnum As Integer
        slurryoutName = 1
        FractionSolids = 2
        FractionSolidsMassBased = 3
        SpecificGravitySlurryMixture = 4
        DensityOfSlurryMixture = 5
        SpecificGravitySlurryFlow = 6
        HeadGradientLiquid_if = 7
        HeadGradientMixture_im = 8
        HeadGradientMixture_jm = 9
        DynamicViscosity_Poise = 10
        ViscosityCarrierPureFluid_Cp = 11
        SettlingVelocity_V50 = 12
        TerminalSettlingVelocity_Vt50 = 13
        SettlingVelocity_Vsm50 = 14
        Model_LiquidReynoldsNumber = 15
        particlediam_d50 = 16
        particlediam_d85 = 17
        Model_ID = 18
        HeadLoss_if_Length = 19
        HeadLoss_jm_Length = 20
        PressureDrop_dp = 21
        Velocity_V = 22
        MassFlowRate_Q = 23
        MassFlowRateSolids_Q = 24
        MassFlowRateLiquid_Q = 25
        VolumetricFlowRate_Q = 26
        VolumetricFlowRateSolids_Q = 27
        VolumetricFlowRateLiquid_Q = 28
        HydraulicGradeLine_p2ft = 29
        AzimuthOfPipe_Beta = 30
        ReynoldsNumberHorizontal_Rew = 31
        AccumulatedSolidsMass = 32
        LiquidFrictionFactor_fm = 33
        FrictionFactorWallliquid_fw = 34
        FrictionCoeffiencet_mu = 35
        HeadGradientDifference_im_if = 36
        EquivSettlingVelDiamSpheremm = 37
        EquivSettlingVelDiamSphere = 38
        CriticalDepositionVelocity = 39
        CriticalH_L__D = 40
        MinimumDepositionVelocity_qcft3sec = 41
        MinimumDepositionMassFlowRate = 42
        CriticalDepositionVelocityAtImEqualsIw = 43
        CriticalH_F__LD_at_ImEqualsIw = 44
        CriticalQ_ft3Sec_at_ImEqualsIw = 45
        CriticalMassFlowRate_at_ImEqualsIw = 46
        SSLVel_Vss = 47
        VelocityRatio_V_Vss = 48
        BetaAngle = 49
        Velocity_V1 = 50
        Velocity_V2 = 51
        ''' <summary>
        ''' This alias equals 24, and the next two equal 27 and 31, so Enum.ToString or Enum.GetName
        ''' on those values may return either name, and lookups by name have to allow both.
        ''' </summary>
        slurryoutMdotSolids = MassFlowRateSolids_Q
        slurryoutQSolids = VolumetricFlowRateSolids_Q
        slurryoutRe = ReynoldsNumberHorizontal_Rew
    End Enum

End Module
