' Keeps an editable copy of the shared fluid settings and moves data between that copy and
' ComponentData.SystemData. The constructor and SyncInternalData pull every section of the shared
' data into LocalFluidData. The copy, comparison and difference overrides work one subsection at a
' time between two instances of this class. TransferDataToExternalObjects pushes the copy back
' into the shared data. Status and its private helpers grade each subsection from the local copy
' alone, and the private string helpers turn local values into the labels used for change
' detection and for the difference text.
Option Strict Off
Option Explicit On
Namespace AnalysisSetup
''' <summary>
''' Derives from DataSection and overrides its copy, comparison, difference, transfer and status
''' members so they work on the structured SystemProperties copy rather than on simple fields of the
''' section itself.
''' </summary>
Friend Class FluidPropertiesData
    Inherits DataSection

    'Copies of the component's data.
    Friend LocalFluidData As New ComponentData.SystemProperties

    '=====================================================================
    'Purpose: Initialize the local data.
    '=====================================================================
    Public Sub New()
        MyBase.New()

        ' The snapshot is taken once, at construction. Later direct changes to
        ' ComponentData.SystemData are not seen here until SyncInternalData runs.
        LocalFluidData.CopyMeFrom(ComponentData.SystemData, Section.ALL_SECTIONS_IN_GROUP)
    End Sub

    '=====================================================================
    'Purpose: Use this if the data is modified outside of the framework
    '=====================================================================
    Friend Sub SyncInternalData()
        ' Re-copies every section from the shared data, which discards any edits held in
        ' LocalFluidData that have not yet been transferred.
        LocalFluidData.CopyMeFrom(ComponentData.SystemData, Section.ALL_SECTIONS_IN_GROUP)
    End Sub

    '=====================================================================
    'Purpose: Override the default copy function to handle the complex types
    '         here
    '=====================================================================
    Friend Overrides Sub CopyMeFrom(ByVal FluidDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        ' Only another FluidPropertiesData can supply data. Any other DataSection, or Nothing,
        ' leaves the copy unchanged and raises no error.
        Dim LocalFluidDataIn As FluidPropertiesData = TryCast(FluidDataIn, FluidPropertiesData)
        If LocalFluidDataIn IsNot Nothing Then
            ' The SubSection filter is passed straight to SystemProperties.CopyMeFrom, so which
            ' fields a section covers is decided there, not here.
            LocalFluidData.CopyMeFrom(LocalFluidDataIn.LocalFluidData, SubSection)
        End If
    End Sub

    '=====================================================================
    'Purpose: Override the default comparison to handle the complex types
    '         here
    '=====================================================================
    Friend Overrides Function IsEquivalentTo(ByVal FluidDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean
        ' If the argument is not a FluidPropertiesData, every check is skipped and the function
        ' reaches the final Return True. Within each requested section the first mismatch returns
        ' False at once.
        Dim LocalFluidDataIn As FluidPropertiesData = TryCast(FluidDataIn, FluidPropertiesData)
        If LocalFluidDataIn IsNot Nothing Then
            With LocalFluidDataIn
                ' Fluid and SSL_CarrierFluid share one set of checks, so asking for either one
                ' compares the same fields.
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Fluid Or SubSection = Section.SSL_CarrierFluid Then
                    If LocalFluidData.DatabaseSource <> .LocalFluidData.DatabaseSource Then Return False
                    ' The fluid counts are matched before the name loop, so that loop reads the
                    ' same indexes in both copies.
                    If LocalFluidData.NumberOfProjectFluids <> .LocalFluidData.NumberOfProjectFluids Then Return False
                    For i = 1 To LocalFluidData.NumberOfProjectFluids
                        If LocalFluidData.ProjectFluid(i).FluidName <> .LocalFluidData.ProjectFluid(i).FluidName Then Return False
                    Next
                    If LocalFluidData.Temperature <> .LocalFluidData.Temperature Or LocalFluidData.TemperatureUnits <> .LocalFluidData.TemperatureUnits Then Return False
                    If LocalFluidData.Density <> .LocalFluidData.Density Or LocalFluidData.DensityUnits <> .LocalFluidData.DensityUnits Then Return False
                    If LocalFluidData.Viscosity <> .LocalFluidData.Viscosity Or LocalFluidData.ViscosityUnits <> .LocalFluidData.ViscosityUnits Then Return False
                    If LocalFluidData.VaporPressure <> .LocalFluidData.VaporPressure Or LocalFluidData.VaporPressureUnits <> .LocalFluidData.VaporPressureUnits Then Return False
                    If LocalFluidData.GammaSource <> .LocalFluidData.GammaSource Then Return False
                    ' GammaUser matters only while the user source is selected. For example, two
                    ' copies that both use the library gamma, with GammaUser values of 1.3 and
                    ' 1.4, still compare equal.
                    If LocalFluidData.GammaSource = Gamma_User Then
                        If LocalFluidData.GammaUser <> .LocalFluidData.GammaUser Then Return False
                    End If
                    If LocalFluidData.GammaAccuracy <> .LocalFluidData.GammaAccuracy Then Return False

                    ' Settings specific to a database are checked only for the database the
                    ' current copy uses. The other copy's DatabaseSource has already been matched
                    ' above, so both copies take the same branch.
                    Select Case LocalFluidData.DatabaseSource
                        Case TelneZa_Database
                            If LocalFluidData.StateModel <> .LocalFluidData.StateModel Then Return False
                            If LocalFluidData.EnthalpyModel <> .LocalFluidData.EnthalpyModel Then Return False
                            ' As with gamma, the user compressibility value is ignored unless the
                            ' constant-Z state model is selected.
                            If LocalFluidData.StateModel = StateModelEnum.StateModelZConstant Then
                                If LocalFluidData.CompressibilityFactorUser <> .LocalFluidData.CompressibilityFactorUser Then Return False
                            End If
                        Case ChemPak_Unit, ChemPak_SI
                            If LocalFluidData.SonicSpeedAccuracy <> .LocalFluidData.SonicSpeedAccuracy Then Return False
                            If LocalFluidData.InterpolationAccuracy <> .LocalFluidData.InterpolationAccuracy Then Return False
                            If LocalFluidData.FractionUnitsType <> .LocalFluidData.FractionUnitsType Then Return False
                        Case REFPROP_Unit, REFPROP_SI
                            If LocalFluidData.FractionUnitsType <> .LocalFluidData.FractionUnitsType Then Return False
                    End Select

                    ' Mixture components are compared only for the ChemPak_SI, ChemPak_Unit,
                    ' REFPROP_SI and REFPROP_Unit sources. For any other source, differing mixture
                    ' lists do not make the copies differ.
                    If LocalFluidData.DatabaseSource = ChemPak_SI Or LocalFluidData.DatabaseSource = ChemPak_Unit Or LocalFluidData.DatabaseSource = REFPROP_SI Or LocalFluidData.DatabaseSource = REFPROP_Unit Then
                        For i = 1 To LocalFluidData.NumberOfProjectFluids
                            ' The component count is matched for each fluid before the inner loop,
                            ' so both mixtures are walked over the same range.
                            If LocalFluidData.ProjectFluid(i).CPNumFluidsInMixture <> .LocalFluidData.ProjectFluid(i).CPNumFluidsInMixture Then Return False
                            For j = 1 To LocalFluidData.ProjectFluid(i).CPNumFluidsInMixture
                                If LocalFluidData.ProjectFluid(i).CPMixture(j).Fluidname <> .LocalFluidData.ProjectFluid(i).CPMixture(j).Fluidname Then Return False
                                If LocalFluidData.ProjectFluid(i).CPMixture(j).MixtureFraction <> .LocalFluidData.ProjectFluid(i).CPMixture(j).MixtureFraction Then Return False
                            Next
                        Next
                    End If
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ViscosityModel Then
                    If LocalFluidData.ViscosityData.wa <> .LocalFluidData.ViscosityData.wa Then Return False
                    'Don't use .Equals to check viscosity corrr and scale size vals.
                    If Not LocalFluidData.ViscosityData.IsEquivalentTo(.LocalFluidData.ViscosityData) Then Return False
                    ' Only the first project fluid's scale-up data is compared. If either copy has
                    ' no project fluid, the copies match here only if both have none.
                    If LocalFluidData.NumberOfProjectFluids > 0 And .LocalFluidData.NumberOfProjectFluids > 0 Then
                        If Not LocalFluidData.ProjectFluid(1).NSLScaleData.Equals(.LocalFluidData.ProjectFluid(1).NSLScaleData) Then Return False
                        If LocalFluidData.ProjectFluid(1).NSLScaleSize <> .LocalFluidData.ProjectFluid(1).NSLScaleSize Then Return False
                        If LocalFluidData.ProjectFluid(1).NSLScaleMaterialType <> .LocalFluidData.ProjectFluid(1).NSLScaleMaterialType Then Return False
                        If LocalFluidData.ProjectFluid(1).NSLScaleMaterial <> .LocalFluidData.ProjectFluid(1).NSLScaleMaterial Then Return False
                        If LocalFluidData.ProjectFluid(1).NSLScaleIDUnits <> .LocalFluidData.ProjectFluid(1).NSLScaleIDUnits Then Return False
                    Else : If LocalFluidData.NumberOfProjectFluids <> .LocalFluidData.NumberOfProjectFluids Then Return False
                    End If
                End If

                ' Heat-transfer equivalence covers only the property mode and the constant-density
                ' flag.
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransfer Then
                    If LocalFluidData.VariableProperties <> .LocalFluidData.VariableProperties Then Return False
                    If LocalFluidData.ConstantDensity <> .LocalFluidData.ConstantDensity Then Return False
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.LaminarNonNewtonianCorrections Then
                    ' KCorrectForNonnewtonian is compared as a whole value here. CorrectionsStatus
                    ' instead compares it bit by bit against the defaults.
                    If LocalFluidData.KCorrectForNonnewtonian <> .LocalFluidData.KCorrectForNonnewtonian Then Return False
                    If LocalFluidData.KCorrectForNonnewtonianMethod <> .LocalFluidData.KCorrectForNonnewtonianMethod Then Return False
                    If LocalFluidData.KCorrectForNonnewtonianJctsUsed <> .LocalFluidData.KCorrectForNonnewtonianJctsUsed Then Return False
                    If LocalFluidData.UseATKFInTurbulent <> .LocalFluidData.UseATKFInTurbulent Then Return False
                    If LocalFluidData.ATKFMethod <> .LocalFluidData.ATKFMethod Then Return False ' improved atkf
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SSL_SolidsDefinition Then
                    ' Solids data is read only from project fluid 1. When either copy has no
                    ' project fluid, equality falls back to matching the two counts.
                    If LocalFluidData.NumberOfProjectFluids > 0 And .LocalFluidData.NumberOfProjectFluids > 0 Then
                        If LocalFluidData.ProjectFluid(1).FluidSolidSource <> .LocalFluidData.ProjectFluid(1).FluidSolidSource Then Return False

                        If LocalFluidData.ProjectFluid(1).OverrideSolidDensity <> .LocalFluidData.ProjectFluid(1).OverrideSolidDensity Then Return False
                        If LocalFluidData.ProjectFluid(1).NewSolidDensityValue <> .LocalFluidData.ProjectFluid(1).NewSolidDensityValue Then Return False
                        If LocalFluidData.ProjectFluid(1).NewSolidDensityUnits <> .LocalFluidData.ProjectFluid(1).NewSolidDensityUnits Then Return False

                        If LocalFluidData.ProjectFluid(1).OverrideD50 <> .LocalFluidData.ProjectFluid(1).OverrideD50 Then Return False
                        If LocalFluidData.ProjectFluid(1).NewD50Value <> .LocalFluidData.ProjectFluid(1).NewD50Value Then Return False
                        If LocalFluidData.ProjectFluid(1).NewD50Units <> .LocalFluidData.ProjectFluid(1).NewD50Units Then Return False

                        If LocalFluidData.ProjectFluid(1).OverrideD85 <> .LocalFluidData.ProjectFluid(1).OverrideD85 Then Return False
                        If LocalFluidData.ProjectFluid(1).NewD85Value <> .LocalFluidData.ProjectFluid(1).NewD85Value Then Return False
                        If LocalFluidData.ProjectFluid(1).NewD85Units <> .LocalFluidData.ProjectFluid(1).NewD85Units Then Return False

                        If LocalFluidData.ProjectFluid(1).OverrideSolidBulkModulus <> .LocalFluidData.ProjectFluid(1).OverrideSolidBulkModulus Then Return False
                        If LocalFluidData.ProjectFluid(1).NewSolidBulkModulusValue <> .LocalFluidData.ProjectFluid(1).NewSolidBulkModulusValue Then Return False
                        If LocalFluidData.ProjectFluid(1).NewSolidBulkModulusUnits <> .LocalFluidData.ProjectFluid(1).NewSolidBulkModulusUnits Then Return False

                        ' These fields are compared as well, so a difference in any one of them
                        ' alone makes the copies differ.
                        If LocalFluidData.ProjectFluid(1).Cd50 <> .LocalFluidData.ProjectFluid(1).Cd50 Then Return False
                        If LocalFluidData.ProjectFluid(1).Cd85 <> .LocalFluidData.ProjectFluid(1).Cd85 Then Return False
                        If LocalFluidData.ProjectFluid(1).Vt50 <> .LocalFluidData.ProjectFluid(1).Vt50 Then Return False
                        If LocalFluidData.ProjectFluid(1).Vt85 <> .LocalFluidData.ProjectFluid(1).Vt85 Then Return False
                        If LocalFluidData.ProjectFluid(1).w50 <> .LocalFluidData.ProjectFluid(1).w50 Then Return False
                        If LocalFluidData.ProjectFluid(1).w85 <> .LocalFluidData.ProjectFluid(1).w85 Then Return False

                    Else : If LocalFluidData.NumberOfProjectFluids <> .LocalFluidData.NumberOfProjectFluids Then Return False
                    End If
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SSL_SlurryDefinition Then
                    ' The slurry definition likewise looks only at project fluid 1 and uses the
                    ' same fallback on the counts.
                    If LocalFluidData.NumberOfProjectFluids > 0 And .LocalFluidData.NumberOfProjectFluids > 0 Then
                        If LocalFluidData.ProjectFluid(1).SolidConcentrationType <> .LocalFluidData.ProjectFluid(1).SolidConcentrationType Then Return False
                        If LocalFluidData.ProjectFluid(1).SolidConcentration <> .LocalFluidData.ProjectFluid(1).SolidConcentration Then Return False
                        If LocalFluidData.ProjectFluid(1).SolidConcentrationUnits <> .LocalFluidData.ProjectFluid(1).SolidConcentrationUnits Then Return False
                        If LocalFluidData.ProjectFluid(1).OverrideViscosity <> .LocalFluidData.ProjectFluid(1).OverrideViscosity Then Return False
                        If LocalFluidData.ProjectFluid(1).NewViscosity <> .LocalFluidData.ProjectFluid(1).NewViscosity Then Return False
                        If LocalFluidData.ProjectFluid(1).NewViscosityUnits <> .LocalFluidData.ProjectFluid(1).NewViscosityUnits Then Return False
                        If LocalFluidData.ProjectFluid(1).VsmValue <> .LocalFluidData.ProjectFluid(1).VsmValue Then Return False
                        If LocalFluidData.ProjectFluid(1).VsmUnits <> .LocalFluidData.ProjectFluid(1).VsmUnits Then Return False
                        If LocalFluidData.ProjectFluid(1).Mu_s <> .LocalFluidData.ProjectFluid(1).Mu_s Then Return False
                        If LocalFluidData.ProjectFluid(1).BedCb <> .LocalFluidData.ProjectFluid(1).BedCb Then Return False
                        If LocalFluidData.ProjectFluid(1).BedCbUnits <> .LocalFluidData.ProjectFluid(1).BedCbUnits Then Return False
                    Else : If LocalFluidData.NumberOfProjectFluids <> .LocalFluidData.NumberOfProjectFluids Then Return False
                    End If
                End If
            End With
        End If
        ' Reached when every requested section matched, or when the argument was not a
        ' FluidPropertiesData.
        Return True
    End Function

    '=====================================================================
    'Purpose: Override the default difference list to handle the complex
    '         types here
    '=====================================================================
    Friend Overrides Function GetMyDifferencesListRelativeTo(ByVal FluidDataIn As DataSection, Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As System.Text.StringBuilder
        ' Each message gives the argument's value first and this instance's value second. The
        ' argument is therefore treated as the earlier state and Me as the newer one.
        Dim Text As New Text.StringBuilder
        Dim LocalFluidDataIn As FluidPropertiesData = TryCast(FluidDataIn, FluidPropertiesData)
        If LocalFluidDataIn IsNot Nothing Then
            With LocalFluidDataIn
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Fluid Or SubSection = Section.SSL_CarrierFluid Then
                    ' OverviewString folds the database label, the fluid names and the mixture
                    ' fractions into one string, so a change to any of them produces a single
                    ' entry showing the old and new text.
                    If OverviewString() <> .OverviewString() Then Text.AppendLine("Fluid changed from: " & vbCrLf & "'" & .OverviewString() & "'" & vbCrLf & "to" & vbCrLf & "'" & OverviewString() & "'")
                    ' All eight property values and units share one generic line, which does not
                    ' say which of them changed.
                    If LocalFluidData.Temperature <> .LocalFluidData.Temperature Or LocalFluidData.TemperatureUnits <> .LocalFluidData.TemperatureUnits Or LocalFluidData.Density <> .LocalFluidData.Density Or LocalFluidData.DensityUnits <> .LocalFluidData.DensityUnits Or LocalFluidData.Viscosity <> .LocalFluidData.Viscosity Or LocalFluidData.ViscosityUnits <> .LocalFluidData.ViscosityUnits Or LocalFluidData.VaporPressure <> .LocalFluidData.VaporPressure Or LocalFluidData.VaporPressureUnits <> .LocalFluidData.VaporPressureUnits Then Text.AppendLine("Fluid Properties changed.")
                    ' StateEquationString and EnthalpyModelString return N/A for any source other
                    ' than TelneZa_Database. Model changes under other sources therefore add no
                    ' line here, even though IsEquivalentTo checks only the current copy's source.
                    If StateEquationString() <> .StateEquationString Then Text.AppendLine(DataSection.GetDifferenceStringForInput("Equation of State", .StateEquationString, StateEquationString))
                    If EnthalpyModelString() <> .EnthalpyModelString Then Text.AppendLine(DataSection.GetDifferenceStringForInput("Enthalpy Model", .EnthalpyModelString, EnthalpyModelString))
                    If MixtureUnitString() <> .MixtureUnitString Then Text.AppendLine(DataSection.GetDifferenceStringForInput("Fraction Basis for Mixtures", .MixtureUnitString, MixtureUnitString))
                    If GammaString() <> .GammaString Then Text.AppendLine(DataSection.GetDifferenceStringForInput("Specific Heat Ratio", .GammaString, GammaString))
                    If AccuracyString() <> .AccuracyString Then Text.AppendLine("Accuracy changed from: " & vbCrLf & "'" & .AccuracyString() & "'" & vbCrLf & "to" & vbCrLf & "'" & AccuracyString() & "'")
                End If

                ' No difference text is produced for SSL_SlurryModel.
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SSL_SlurryModel Then
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ViscosityModel Then
                    If ViscosityModelString() <> .ViscosityModelString Then Text.AppendLine(DataSection.GetDifferenceStringForInput("Viscosity Model", .ViscosityModelString, ViscosityModelString))
                End If
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransfer Then
                    If HeatTransferModelString() <> .HeatTransferModelString Then Text.AppendLine(DataSection.GetDifferenceStringForInput("Fluid Properties (Heat Transfer)", .HeatTransferModelString, HeatTransferModelString))
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.LaminarNonNewtonianCorrections Then
                    ' A change to either the correction method or the ATKF variant is reported as
                    ' one line, using the combined label from CorrectionMethodString.
                    If LocalFluidData.KCorrectForNonnewtonianMethod <> .LocalFluidData.KCorrectForNonnewtonianMethod Or LocalFluidData.ATKFMethod <> .LocalFluidData.ATKFMethod Then Text.AppendLine(DataSection.GetDifferenceStringForInput("Correction  Method", .CorrectionMethodString(), CorrectionMethodString()))
                    If LocalFluidData.UseATKFInTurbulent <> .LocalFluidData.UseATKFInTurbulent Then Text.AppendLine(DataSection.GetDifferenceStringForInput("Apply ATKF in Turbulent Region", .LocalFluidData.UseATKFInTurbulent, LocalFluidData.UseATKFInTurbulent))
                    ' These two settings report only that they changed, without old and new
                    ' values.
                    If LocalFluidData.KCorrectForNonnewtonian <> .LocalFluidData.KCorrectForNonnewtonian Then Text.AppendLine("'Apply Corrections To' changed")
                    If LocalFluidData.KCorrectForNonnewtonianJctsUsed <> .LocalFluidData.KCorrectForNonnewtonianJctsUsed Then Text.AppendLine("'Apply Corrections to Junction Types' changed")
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SSL_SolidsDefinition Then
                    ' Solids and slurry differences reuse IsEquivalentTo for just that subsection
                    ' and add one summary line instead of listing fields.
                    If IsEquivalentTo(LocalFluidDataIn, Section.SSL_SolidsDefinition) = False Then Text.AppendLine("Solids Definition changed.")
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.SSL_SlurryDefinition Then
                    If IsEquivalentTo(LocalFluidDataIn, Section.SSL_SlurryDefinition) = False Then Text.AppendLine("Slurry Definition changed.")
                End If
            End With
        End If
        ' A leading line break is added only when something was found. An unchanged section, or an
        ' argument of another type, returns an empty builder.
        If Text.Length > 0 Then Text.Insert(0, vbCrLf)
        Return Text
    End Function

    '=====================================================================
    'Purpose: Copy the data to the appropriate external data locations:
    '         - this is the list of specific data locations, not the summary data
    '=====================================================================
    Friend Overrides Sub TransferDataToExternalObjects(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        ' SubSection is not consulted. Every call writes the four base sections, and it writes the
        ' four SSL sections only while SSLEnabled is set, so SSL edits made while it is off stay
        ' in the local copy.
        ComponentData.SystemData.CopyMeFrom(LocalFluidData, Section.Fluid)
        ComponentData.SystemData.CopyMeFrom(LocalFluidData, Section.HeatTransfer)
        ComponentData.SystemData.CopyMeFrom(LocalFluidData, Section.ViscosityModel)
        ComponentData.SystemData.CopyMeFrom(LocalFluidData, Section.LaminarNonNewtonianCorrections)
        If SSLEnabled Then
            ComponentData.SystemData.CopyMeFrom(LocalFluidData, Section.SSL_CarrierFluid)
            ComponentData.SystemData.CopyMeFrom(LocalFluidData, Section.SSL_SlurryModel)
            ComponentData.SystemData.CopyMeFrom(LocalFluidData, Section.SSL_SlurryDefinition)
            ComponentData.SystemData.CopyMeFrom(LocalFluidData, Section.SSL_SolidsDefinition)
        End If
    End Sub

    '=====================================================================
    'Purpose: Somewhere to handle the required changes when SSL is turned
    '         on and off
    '=====================================================================
    Friend Sub SetCorrectionsForSSL(ByVal SSL_ON As Boolean)
        ' Turning SSL on sets the correction method in the shared data to kcorrectNone. The other
        ' correction settings are left as they are.
        If SSL_ON Then
            ComponentData.SystemData.KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectNone
        Else
            ' Turning SSL off restores the correction settings from a freshly loaded set of
            ' defaults.
            Dim LocalSysData As ComponentData.SystemProperties
            ComponentData.LoadSysDataDefaults(LocalSysData)
            With ComponentData.SystemData
                ' Each of these four calls takes bit n of the default KCorrectForNonnewtonian
                ' value and hands it to PutBit for the same bit of the shared value, covering bits
                ' 1 to 4 only.
                CommonNumbers.PutBit(CommonNumbers.GetBit(1, LocalSysData.KCorrectForNonnewtonian), 1, .KCorrectForNonnewtonian)
                CommonNumbers.PutBit(CommonNumbers.GetBit(2, LocalSysData.KCorrectForNonnewtonian), 2, .KCorrectForNonnewtonian)
                CommonNumbers.PutBit(CommonNumbers.GetBit(3, LocalSysData.KCorrectForNonnewtonian), 3, .KCorrectForNonnewtonian)
                CommonNumbers.PutBit(CommonNumbers.GetBit(4, LocalSysData.KCorrectForNonnewtonian), 4, .KCorrectForNonnewtonian)
                .KCorrectForNonnewtonianMethod = LocalSysData.KCorrectForNonnewtonianMethod
                .KCorrectForNonnewtonianJctsUsed = LocalSysData.KCorrectForNonnewtonianJctsUsed
                .UseATKFInTurbulent = LocalSysData.UseATKFInTurbulent
                .ATKFMethod = LocalSysData.ATKFMethod
            End With
        End If
        ' The shared data was edited directly, so the local copy is refreshed to match. This also
        ' drops any edits held locally that were not yet transferred.
        SyncInternalData()
    End Sub

    '=====================================================================
    'Purpose: Check the completeness of all of the data in the section and
    '         return the appropriate flag
    '=====================================================================
    Friend Overrides Function Status(Optional ByVal SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status
        ' Each subsection is graded by its own helper from LocalFluidData. MultipleFluids is
        ' always OptionalDefault, and SSL_CarrierFluid uses the same check as Fluid.
        Select Case SubSection
            Case Section.Fluid : Status = FluidStatus()
            Case Section.ViscosityModel : Status = ViscosityStatus()
            Case Section.HeatTransfer : Status = HeatTransferStatus()
            Case Section.MultipleFluids : Status = Status.OptionalDefault
            Case Section.LaminarNonNewtonianCorrections : Status = CorrectionsStatus()
            Case Section.SSL_SlurryModel
                With LocalFluidData
                    ' Example: the Detailed method with SlurryType 0 or slurrytypeSimple gives
                    ' OptionalDefault. Any other method, or any other slurry type, gives
                    ' OptionalUserDefined.
                    If .SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed Or (.SlurryType <> slrSlurryTypeEnum.slurrytypeSimple And .SlurryType <> 0) Then
                        Status = Status.OptionalUserDefined
                    Else : Status = Status.OptionalDefault
                    End If
                End With
            Case Section.SSL_CarrierFluid : Status = FluidStatus()
            Case Section.SSL_SolidsDefinition : Status = SolidsDefinitionStatus()
            Case Section.SSL_SlurryDefinition : Status = SlurryDefinitionStatus()

            Case Section.ALL_SECTIONS_IN_GROUP
                ' The group starts as Defined. It drops to Undefined if any subsection valid for
                ' the app reports a status other than 0, OptionalDefault or OptionalUserDefined,
                ' so optional subsections never lower it.
                Status = Status.Defined
                ' The loop walks Section values numerically from Section.Fluid up to 10.
                ' Subsections outside that range are not graded in the group result.
                For CurrentSubSection As Section = Section.Fluid To 10
                    If Not IsAnalysisSetupSectionValidForApp(CurrentSubSection) Then Continue For
                    ' Because And does not short-circuit, the subsection's status is computed
                    ' three times on each pass.
                    If Me.Status(CurrentSubSection) <> 0 _
                        And Me.Status(CurrentSubSection) <> Status.OptionalDefault _
                        And Me.Status(CurrentSubSection) <> Status.OptionalUserDefined Then
                        Status = Status.Undefined
                    End If
                Next
        End Select
    End Function

    ''' <summary>
    ''' The fluid is complete only when density and viscosity have known units and positive values.
    ''' For example, a density of 0 makes the section Undefined whatever else is set.
    ''' </summary>
    Private Function FluidStatus() As Status
        Dim SL_VTemp As Single
        Dim SlurryFlag As Boolean = False

        With LocalFluidData
            If Not UnitsExist(.DensityUnits) Then Return Status.Undefined
            If .Density <= 0 Then Return Status.Undefined
            If Not UnitsExist(.ViscosityUnits) Then Return Status.Undefined
            If .Viscosity <= 0 Then Return Status.Undefined

            ' In slurry mode, ProjectFluid(1) is read, so at least one project fluid must exist.
            If SlurryMode() >= 1 Then

                Dim TempFld As Fluid = .ProjectFluid(1)

                If LocalFluidData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then

                    ' For the simple slurry type, the temperature units must exist in the shared
                    ' ComponentData.SystemData, not in the local copy, or the section is
                    ' Undefined.
                    If UnitsExist(ComponentData.SystemData.TemperatureUnits) Then
                        SL_VTemp = Units_Mod.ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. C")
                    Else
                        Return Status.Undefined
                    End If
                End If

                Dim TempSlrd As Solid = TempFld.FluidSolid
                TempSlrd = Nothing
                TempFld = Nothing
            End If
            Return Status.Defined

        End With

    End Function
    ''' <summary>
    ''' Each non-Newtonian model requires its listed parameters to be positive. NEWTONIAN,
    ''' USER_VISCOSITY and BLACK_OIL are not checked here.
    ''' </summary>
    Private Function ViscosityStatus() As Status
        Dim SlurryFlag As Boolean = False

        With LocalFluidData
            If (.ViscosityData IsNot Nothing) Then
                With .ViscosityData
                    Select Case .wa
                        Case NEWTONIAN
                            SlurryFlag = True
                        Case PAPER_STOCK_DUFFY
                            If .Ja <= 0 Then Return Status.Undefined
                        Case PAPER_STOCK_HELLER
                            If .Ja <= 0 Then Return Status.Undefined
                        Case POWER_LAW
                            If .Ja <= 0 Then Return Status.Undefined
                            If .Ka <= 0 Then Return Status.Undefined
                        Case BINGHAM_PLASTIC
                            If .Ja <= 0 Then Return Status.Undefined
                            If .Ka <= 0 Then Return Status.Undefined
                        Case USER_VISCOSITY
                        Case BLACK_OIL
                        Case SCALE_UP
                            ' Scale-up reads project fluid 1 and needs at least two data points
                            ' and a positive NSLScaleIDFeet.
                            If LocalFluidData.ProjectFluid(1).NSLScaleData.NumDataPoints <= 1 Then Return Status.Undefined
                            If LocalFluidData.ProjectFluid(1).NSLScaleIDFeet <= 0 Then Return Status.Undefined
                        Case HERSCHEL_BULKLEY
                            If .Ja <= 0 Then Return Status.Undefined
                            If .Ka <= 0 Then Return Status.Undefined
                            If .Ma <= 0 Then Return Status.Undefined
                    End Select
                End With
            End If
            ' A valid model never yields Defined: wa of 0 gives OptionalDefault, and any other
            ' value gives OptionalUserDefined.
            If LocalFluidData.ViscosityData.wa = 0 Then
                Return Status.OptionalDefault
            Else : Return Status.OptionalUserDefined
            End If
        End With

    End Function
    Private Function HeatTransferStatus() As Status
        With LocalFluidData
            ' constantProps counts as the default, and every other property mode counts as a user
            ' choice.
            If .VariableProperties = constantProps Then
                Return Status.OptionalDefault
            Else
                Return Status.OptionalUserDefined
            End If
        End With
    End Function
    Private Function CorrectionsStatus() As Status
        ' The defaults are loaded fresh on each call. Any difference from them makes the section
        ' OptionalUserDefined, and this helper never returns Undefined.
        Dim LocalSysData As ComponentData.SystemProperties
        ComponentData.LoadSysDataDefaults(LocalSysData)

        With LocalFluidData
            ' Bits 1 to 4 are compared one at a time, the same four bits SetCorrectionsForSSL
            ' restores. Other bits of KCorrectForNonnewtonian do not affect the result.
            If CommonNumbers.GetBit(1, .KCorrectForNonnewtonian) <> CommonNumbers.GetBit(1, LocalSysData.KCorrectForNonnewtonian) Then Return Status.OptionalUserDefined
            If CommonNumbers.GetBit(2, .KCorrectForNonnewtonian) <> CommonNumbers.GetBit(2, LocalSysData.KCorrectForNonnewtonian) Then Return Status.OptionalUserDefined
            If CommonNumbers.GetBit(3, .KCorrectForNonnewtonian) <> CommonNumbers.GetBit(3, LocalSysData.KCorrectForNonnewtonian) Then Return Status.OptionalUserDefined
            If CommonNumbers.GetBit(4, .KCorrectForNonnewtonian) <> CommonNumbers.GetBit(4, LocalSysData.KCorrectForNonnewtonian) Then Return Status.OptionalUserDefined
            If .KCorrectForNonnewtonianMethod <> LocalSysData.KCorrectForNonnewtonianMethod Then Return Status.OptionalUserDefined
            If .KCorrectForNonnewtonianJctsUsed <> LocalSysData.KCorrectForNonnewtonianJctsUsed Then Return Status.OptionalUserDefined
            If .UseATKFInTurbulent <> LocalSysData.UseATKFInTurbulent Then Return Status.OptionalUserDefined
            If .ATKFMethod <> LocalSysData.ATKFMethod Then Return Status.OptionalUserDefined
        End With
        Return Status.OptionalDefault

    End Function

    Private Function SlurryDefinitionStatus() As Status

        With LocalFluidData
            ' With no project fluids, the slurry definition is Undefined.
            If .NumberOfProjectFluids > 0 Then

                For i As Integer = 1 To .NumberOfProjectFluids
                    ' Only fluids whose solids come from solidsourceUser or
                    ' solidsourceMaterialsManager are validated. solidsourceNone and any other
                    ' source are skipped.
                    Select Case .ProjectFluid(i).FluidSolidSource
                        Case solidsourceEnum.solidsourceNone
                            Continue For

                        Case solidsourceEnum.solidsourceUser, solidsourceEnum.solidsourceMaterialsManager
                        Case Else
                            Continue For
                    End Select

                    With .ProjectFluid(i)
                        ' The concentration must lie strictly between 0 and 100. For example, 35
                        ' passes, while 0 or 100.0 returns Undefined.
                        If .SolidConcentration <= 0 OrElse .SolidConcentration >= 100.0 Then Return Status.Undefined
                        ' The Mu_s check applies only under the minimal calculation method.
                        If LocalFluidData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal And .Mu_s <= 0 Then Return Status.Undefined
                    End With
                Next
            Else : Return Status.Undefined
            End If

            ' After validation, the grade depends only on fluid 1's solid source and on whether
            ' the method is Detailed. Fluid 1 with solidsourceNone under Detailed gives
            ' OptionalDefault; anything else gives OptionalUserDefined.
            If .NumberOfProjectFluids > 0 Then
                If .ProjectFluid(1).FluidSolidSource <> solidsourceEnum.solidsourceNone Then Return Status.OptionalUserDefined
            End If
            If .SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed Then Return Status.OptionalUserDefined
            Return Status.OptionalDefault
        End With
    End Function

    ''' <summary>
    ''' Follows the same pattern as SlurryDefinitionStatus but checks the solid's own parameters.
    ''' Simplified and Detailed require more fields than Minimal does.
    ''' </summary>
    Private Function SolidsDefinitionStatus() As Status

        With LocalFluidData
            If .NumberOfProjectFluids > 0 Then

                For i As Integer = 1 To .NumberOfProjectFluids
                    Select Case .ProjectFluid(i).FluidSolidSource
                        Case solidsourceEnum.solidsourceNone
                            Continue For

                        Case solidsourceEnum.solidsourceUser, solidsourceEnum.solidsourceMaterialsManager
                        Case Else
                            Continue For
                    End Select

                    With .ProjectFluid(i).FluidSolid
                        Select Case LocalFluidData.SlurryCalcMethod
                            Case slurrycalcEnum.slurrycalcMinimal
                                If .DensityConstant <= 0 Then Return Status.Undefined
                            Case slurrycalcEnum.slurrycalcSimplified
                                If .MExponent <= 0 Then Return Status.Undefined
                                If .DensityConstant <= 0 Then Return Status.Undefined
                                If .d50 <= 0 Then Return Status.Undefined
                            Case slurrycalcEnum.slurrycalcDetailed
                                ' Under Detailed, MExponent may be positive or exactly -1. Any
                                ' other value that is not positive gives Undefined.
                                If .MExponent <= 0 And .MExponent <> System.Convert.ToSingle(-1) Then Return Status.Undefined
                                If .DensityConstant <= 0 Then Return Status.Undefined
                                If .d50 <= 0 Then Return Status.Undefined
                                If .d85 <= 0 Then Return Status.Undefined
                                ' d85 must exceed d50. For example, d50 of 0.2 with d85 of 0.2
                                ' returns Undefined.
                                If .d85 <= .d50 Then Return Status.Undefined
                        End Select
                    End With
                Next
            Else : Return Status.Undefined
            End If

            ' The same rule as for the slurry definition decides between OptionalDefault and
            ' OptionalUserDefined.
            If .NumberOfProjectFluids > 0 Then
                If .ProjectFluid(1).FluidSolidSource <> solidsourceEnum.solidsourceNone Then Return Status.OptionalUserDefined
            End If
            If .SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed Then Return Status.OptionalUserDefined
            Return Status.OptionalDefault
        End With

    End Function

    ''' <summary>
    ''' Builds the text used both to detect and to report fluid changes: a database prefix, followed
    ''' by each project fluid on its own line.
    ''' </summary>
    Private Function OverviewString() As String
        Dim Text As String = ""
        With LocalFluidData
            Select Case .DatabaseSource
                Case TelneZa_Database : Text &= "Contoso Standard: "
                Case ASME_Database : Text &= "ASME Steam Tables: "
                Case ChemPak_SI, ChemPak_Unit : Text &= "Chempak: "
                Case REFPROP_SI, REFPROP_Unit : Text &= "NIST REFPROP: "
            End Select

            ' With no project fluids, the prefix is followed by Undefined. Two empty copies with
            ' the same database therefore produce equal strings.
            If .NumberOfProjectFluids < 1 Then Return Text & "Undefined"

            Dim Temp As String = ""
            For i As Integer = 1 To .NumberOfProjectFluids
                If i <> 1 Then Temp &= vbCrLf
                ' With SSL on, a TelneZa_Database fluid named User Specified is shown as
                ' Unspecified.
                If SSLEnabled AndAlso .DatabaseSource = TelneZa_Database AndAlso .ProjectFluid(i).FluidName = "User Specified" Then
                    Temp &= "Unspecified"
                Else : Temp &= .ProjectFluid(i).FluidName
                End If
                ' Mixture components are appended as name (fraction), separated by commas. For
                ' example, fluid F with A at 0.6 and B at 0.4 reads "F - A (0.6), B (0.4)".
                If .ProjectFluid(i).CPNumFluidsInMixture > 0 Then
                    Temp &= " - "
                    For j As Integer = 1 To .ProjectFluid(i).CPNumFluidsInMixture
                        Temp &= .ProjectFluid(i).CPMixture(j).Fluidname & " (" & .ProjectFluid(i).CPMixture(j).MixtureFraction & ")" & If(j <> .ProjectFluid(i).CPNumFluidsInMixture, ", ", "")
                    Next
                End If
            Next

            ' A line break follows the prefix only when there is more than one fluid, so a single
            ' fluid stays on the prefix line.
            Return (Text & If(.NumberOfProjectFluids > 1, vbCrLf, "") & Temp)
        End With
    End Function
    ''' <summary>
    ''' No return type is declared, so under Option Strict Off this returns Object and the
    ''' comparison in the difference list is late-bound.
    ''' </summary>
    Private Function MixtureUnitString()
        With LocalFluidData
            Select Case .DatabaseSource
                ' A FractionUnitsType of 0 reads as Mass and any other value as Mole. Sources
                ' without mixtures give N/A.
                Case ChemPak_SI, ChemPak_Unit, REFPROP_SI, REFPROP_Unit : Return If(.FractionUnitsType = 0, "Mass", "Mole")
            End Select
            Return "N/A"
        End With
    End Function
    ''' <summary>
    ''' Produces three lines of accuracy text. Only the ChemPak sources report the state and
    ''' sonic-velocity settings, and the specific heat ratio line is N/A whenever a user gamma is in
    ''' use.
    ''' </summary>
    Private Function AccuracyString() As String
        With LocalFluidData
            Select Case .DatabaseSource
                Case ChemPak_SI, ChemPak_Unit
                    Dim Text As String = ""
                    Text &= "State: " & If(.InterpolationAccuracy = StandardAcc, "Standard", "High") & vbCrLf
                    Text &= "Sonic Velocity: " & If(.SonicSpeedAccuracy = StandardAcc, "Standard", "High") & vbCrLf
                    Text &= "Specific Heat Ratio: " & If(.GammaSource = Gamma_User, "N/A", If(.GammaAccuracy = StandardAcc, "Standard", "High"))
                    Return Text
                Case Else
                    Return "State: " & "N/A" & vbCrLf & "Sonic Velocity: " & "N/A" & vbCrLf & "Specific Heat Ratio: " & If(.GammaSource = Gamma_User, "N/A", If(.GammaAccuracy = StandardAcc, "Standard", "High"))
            End Select
        End With
    End Function
    Private Function GammaString() As String
        With LocalFluidData
            ' The user value is part of the text, so changing GammaUser shows up as a difference,
            ' but only while the user source is selected.
            Return If(.GammaSource = Gamma_User, "User: " & .GammaUser, "Library")
        End With
    End Function
    Private Function StateEquationString() As String
        ' Any source other than TelneZa_Database gives N/A. Under constant Z, the user
        ' compressibility value is included, so changing it is reported.
        If LocalFluidData.DatabaseSource <> TelneZa_Database Then Return ("N/A")
        Dim Text As String
        Select Case LocalFluidData.StateModel
            Case StateModelEnum.StateModelZConstant : Text = ("Constant Z: " & LocalFluidData.CompressibilityFactorUser)
            Case StateModelEnum.StateModelIdealGas : Text = ("Ideal Gas")
            Case StateModelEnum.StateModelRedlichKwong : Text = ("Redlich-Kwong")
            Case StateModelEnum.StateModelThreeParameter : Text = ("Three-Parameter")
            Case StateModelEnum.StateModelSoaveRedlichKwong : Text = ("Soave-Redlich-Kwong")
            Case StateModelEnum.StateModelPengRobinson : Text = ("Peng-Robinson")
        End Select
        Return Text
    End Function
    Private Function EnthalpyModelString() As String
        ' Follows the same N/A rule as StateEquationString, so enthalpy model changes are reported
        ' only under TelneZa_Database.
        If LocalFluidData.DatabaseSource <> TelneZa_Database Then Return ("N/A")
        Dim Text As String
        Select Case LocalFluidData.EnthalpyModel
            Case EnthalpyModelEnum.EnthalpyModelGeneralized : Text = ("Generalized")
            Case EnthalpyModelEnum.EnthalpyModelReference : Text = ("Reference")
            Case EnthalpyModelEnum.EnthalpyModelTable : Text = ("Table")
        End Select
        Return Text
    End Function
    Private Function ViscosityModelString() As String
        With LocalFluidData
            Select Case .ViscosityData.wa
                Case NEWTONIAN : Return "Newtonian"
                Case PAPER_STOCK_DUFFY : Return "Paper Stock - Duffy"
                Case PAPER_STOCK_HELLER : Return "Paper Stock - Brecht and Heller"
                Case POWER_LAW : Return "Power Law"
                Case BINGHAM_PLASTIC : Return "Bingham Plastic"
                Case USER_VISCOSITY : Return "MISSING_VISC"
                Case SCALE_UP : Return "Homogeneous Scale-up"
                Case HERSCHEL_BULKLEY : Return "Herschel-Bulkley"
            End Select
        End With
    End Function
    ''' <summary>
    ''' The constant-density suffix is added only for constantDensityOnly and varWithEnergyBalance,
    ''' so toggling ConstantDensity under the other modes leaves the label unchanged.
    ''' </summary>
    Private Function HeatTransferModelString() As String
        With LocalFluidData
            Select Case .VariableProperties
                Case constantProps : Return "Constant"
                Case constantDensityOnly : Return "Variable" & If(.ConstantDensity <> 0, " (Constant Density)", "")
                Case varWithEnergyBalance : Return "Heat Transfer With Energy Balance (Single Fluid)" & If(.ConstantDensity <> 0, " (Constant Density)", "")
                Case varWithEnergyBalanceFluidMix : Return "Heat Transfer With Energy Balance (Multiple Fluids)"
            End Select
        End With
    End Function
    Private Function CorrectionMethodString() As String
        With LocalFluidData
            ' The Improved suffix is added only under the ATKF method. A change to ATKFMethod
            ' under another method still adds a line to the difference list, but with the same
            ' label on both sides.
            If .KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectATKF Then
                Return "Adjusted Turbulent K Factor Method" & If(.ATKFMethod = ComponentData.ATKFMethodEnum.atkfImproved, " (Improved)", "")
            ElseIf .KCorrectForNonnewtonianMethod = ComponentData.kcorrectTypeEnum.kcorrectPipeFriction Then
                Return "Non-Newtonian to Newtonian Friction Ratio Multiplier"
            Else
                Return "None"
            End If
        End With
    End Function
End Class
End Namespace
