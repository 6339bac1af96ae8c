''' <summary>
''' The setting codes that GeneralFluidInfo_FathomImpulse reads from the system data to report the
''' fluid: property model, fluid library, state and accuracy choices, viscosity model and its
''' constant slots, and the non-Newtonian correction bits. Codes that another enum already holds
''' stand here under the names the report uses.
''' </summary>
Partial Module Output_Mod

    ' SystemData.VariableProperties: the fluid property model.
    Friend Const ConstantFluidProperty As Integer = 0
    Friend Const VariableFluidProperty As Integer = 1
    Friend Const VariableTempFluidProperty As Integer = 2
    Friend Const MultiFluidHeatTransfer As Integer = 3

    ' ProjectFluid(i).FluidType: the library a fluid comes from.
    Friend Const FluidLibrary As Integer = 0
    Friend Const AFTStandardFluid As Integer = 1
    Friend Const ChempakFluids As Integer = 2
    Friend Const ChempakMixtureFluid As Integer = 3
    Friend Const steam97 As Integer = 4
    Friend Const BayerLiquor As Integer = 5
    Friend Const Refprop7NoMix As Integer = 6
    Friend Const Refprop7Mix As Integer = 7

    ' How the state of a library fluid is given.
    Friend Const temppressure As Integer = 0
    Friend Const pressuretemp As Integer = 1
    Friend Const temppressurevapor As Integer = 2

    ' State property accuracy of a library fluid.
    Friend Const NormalAccuracy As Integer = 0
    Friend Const HighAccuracy As Integer = 1

    ' SystemData.FractionUnitsType of a mixture.
    Friend Const FractionBasedOnMass As Integer = 0
    Friend Const FractionBasedOnMole As Integer = 1

    ' ViscosityData.Model: the viscosity model.
    Friend Const pipeNewtonian As Integer = 0
    Friend Const pipestocksmall As Integer = 1
    Friend Const pipestockbh As Integer = 2
    Friend Const Substance_1 As Integer = 3
    Friend Const substancial As Integer = 4
    Friend Const Carreau_Yassuda As Integer = 5

    ' ViscosityData.Constants(...): the slots of the model constants.
    Friend Const SSPulpConsistency As Integer = 1
    Friend Const SSCorrSafetyFactor As Integer = 2
    Friend Const HBK As Integer = 1
    Friend Const HBn As Integer = 2
    Friend Const BPm As Integer = 1
    Friend Const BPT0 As Integer = 2
    Friend Const Yieldstress As Integer = 3

    ' The bits 1 to 4 of SystemData.KCorrectForNonnewtonian, in the order the report lists them.
    Friend Const ccfittingsCOMPONENT As Integer = 1
    Friend Const ccjunctionkfactor As Integer = 2
    Friend Const ccjunctionspecialCOMPONENT As Integer = 3
    Friend Const ccjunctionpolynomialCOMPONENT As Integer = 4

    Friend Const kcorrectNone As Integer = ComponentData.kcorrectTypeEnum.kcorrectNone
    Friend Const kcorrectATKF As Integer = ComponentData.kcorrectTypeEnum.kcorrectATKF
    Friend Const kcorrectPipeFriction As Integer = ComponentData.kcorrectTypeEnum.kcorrectPipeFriction
    Friend Const atkfOriginal As Integer = ATKFMethodEnum.atkfOriginal
    Friend Const slurrymodeSettling As Integer = slurrymodeEnum.slurrymodeSettling
    Friend Const langgroupGENERAL As Integer = LangGroupEnum.langgroupGENERAL
    Friend Const langgroupSYSTEM_PROPERTIES As Integer = LangGroupEnum.langgroupSYSTEM_PROPERTIES
    ''' <summary>DemoType of the second demo option.</summary>
    Friend Const DEMO_2 As Integer = 2

    ''' <summary>
    ''' The temperature range of the steam/water tables at a pressure (psia), in deg. R: a liquid
    ''' (Phase 1 or less) from the freezing point up to saturation, a vapor from saturation up to the
    ''' top of the tables. The saturation temperature is the IAPWS-IF97 region 4 equation.
    ''' </summary>
    Friend Sub CalcSteamCalcTempLimits(ByVal Phase As Integer, ByVal PressurePsia As Double, ByRef MaxTemp As Single, ByRef MinTemp As Single)
        Const FreezingR As Double = 491.67
        Const TablesTopR As Double = 1073.15 * 1.8
        Const CriticalPsia As Double = 22.064 / 0.00689475729
        Dim SatR As Double
        If PressurePsia >= CriticalPsia Then
            SatR = 647.096 * 1.8
        Else
            SatR = SaturationTemperatureK(Math.Max(PressurePsia, 0.0886) * 0.00689475729) * 1.8
        End If
        If Phase <= 1 Then
            MinTemp = CSng(FreezingR)
            MaxTemp = CSng(SatR)
        Else
            MinTemp = CSng(SatR)
            MaxTemp = CSng(TablesTopR)
        End If
    End Sub

    Private Function SaturationTemperatureK(ByVal PressureMPa As Double) As Double
        Dim n() As Double = {0, 1167.0521452767, -724213.16703206, -17.073846940092, 12020.82470247, -3232555.0322333,
                             14.91510861353, -4823.2657361591, 405113.40542057, -0.23855557567849, 650.17534844798}
        Dim Beta As Double = PressureMPa ^ 0.25
        Dim E As Double = Beta * Beta + n(3) * Beta + n(6)
        Dim F As Double = n(1) * Beta * Beta + n(4) * Beta + n(7)
        Dim G As Double = n(2) * Beta * Beta + n(5) * Beta + n(8)
        Dim D As Double = 2 * G / (-F - Math.Sqrt(F * F - 4 * E * G))
        Return (n(10) + D - Math.Sqrt((n(10) + D) ^ 2 - 4 * (n(9) + n(10) * D))) / 2
    End Function

End Module
