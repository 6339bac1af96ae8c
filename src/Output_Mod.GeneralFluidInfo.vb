' Builds the fluid section of a text report by appending localized lines to a ListBox, taking
' nearly all values from the shared SystemData object. GeneralFluidInfo_FathomImpulse first writes
' a heading for the property model. It then walks each project fluid and prints its library, its
' name or mixture components and, for the first fluid in most libraries, the system temperature,
' pressure and accuracy, followed by any solids data. After the loop it writes system density,
' viscosity and vapor pressure, Bayer Liquor heat properties, the viscosity model, any
' laminar/non-Newtonian correction settings and the alternate loss method. The order of the Add
' calls is the order of lines in the report, and for a steam fluid with no stored limits the
' routine also computes and writes back its temperature limits. Option Compare Text makes the
' name-versus-alias comparisons below ignore case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraEditors
Imports EGIS.ShapeFileLib
Imports C1.Win.C1Report


Partial Module Output_Mod

    '************ GeneralFluidInfo_FathomImpulse *****************************
    'THIS MODULE FILLS THE FLUID INFO PORTION OF REPORT MODULE
    '*************************************************************************

    Friend Sub GeneralFluidInfo_FathomImpulse(ByRef List1 As System.Windows.Forms.ListBox)
        ' A single space line separates this section from whatever the caller already put in the
        ' list; nothing is cleared, so new lines are appended after any existing items.
        Call List1.Items.Add(" ")
        ' Prefix for the system temperature, pressure, density and viscosity lines. It is "Default
        ' " only for a variable property model without constant density, and empty for the other
        ' models. If VariableProperties matches none of the four cases, Indent is never assigned,
        ' and a Nothing string concatenates as empty.
        Dim Indent As String
        ' Receives the system temperature converted to deg. C, which is the input to the Bayer
        ' Liquor specific heat and thermal conductivity lookups.
        Dim Pressure As Single
        Dim TempFluidNum As Integer
        ' System pressure converted by ConvertPressure into the units named by the empty string,
        ' then passed to the steam temperature limit calculation.
        Dim SteamPressure As Double

        Dim i As Integer
        ' Reused as a text buffer: first the fluid number suffix for labels, later the
        ' correction-method line and the correction-target lists.
        Dim FluidNumText As String
        ' Index over mixture components in the loop, then a counter of entries already appended so
        ' that commas go only between list entries.
        Dim Secu As Integer

        ' These two receive the results of CalcSteamCalcTempLimits; after conversion to display
        ' units, the first becomes the fluid's MaxTemp and the second its MinTemp.
        Dim PulpConsistency As Single
        Dim PulpDensity As Single


        ' The heading depends on the property model. ConstantDensity changes only the wording and
        ' the Indent for the two variable models, and the multi-fluid heat transfer model always
        ' uses an empty Indent.
        Select Case SystemData.VariableProperties
            Case ConstantFluidProperty
                Indent = ""
                List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Constant Fluid Property Model"))
            Case VariableFluidProperty
                If SystemData.ConstantDensity = True Then
                    Indent = ""
                    List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Variable Fluid Property Model") & " (" & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "with Constant Density") & ")")
                Else
                    Indent = "Default "
                    List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Variable Fluid Property Model"))

                End If
            Case VariableTempFluidProperty
                If SystemData.ConstantDensity = True Then
                    Indent = ""
                    List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Heat Transfer with Energy Balance") & " (" & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "with Constant Density") & ")")
                Else
                    Indent = "Default "
                    List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Heat Transfer with Energy Balance"))
                End If
            Case MultiFluidHeatTransfer
                Indent = ""
                List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Heat Transfer with Energy Balance and Multiple Fluids"))

        End Select

        With SystemData
            ' Now print fluid data
            TempFluidNum = .NumberOfProjectFluids
            ' Fluids are numbered from 1. With zero fluids the loop is skipped and only the
            ' system-wide lines after it are written.
            For i = 1 To TempFluidNum

                ' Inside this With, a leading dot refers to the current project fluid until a
                ' nested With SystemData changes the prefix.
                With .ProjectFluid(i)

                    ' A single fluid gets no number in its label. Otherwise the label reads, for
                    ' example, "Fluid 2: ..." for the second of three fluids. The FluidLibrary and
                    ' steam97 branches do not use this suffix.
                    If (SystemData.NumberOfProjectFluids = 1) Then
                        FluidNumText = ""
                    Else
                        FluidNumText = " " & ToSTR(i)
                    End If

                    ' Each library branch prints a library line and a name line. Every branch
                    ' except FluidLibrary and steam97 ties the system temperature lines to i = 1,
                    ' so they appear once, in the style of whichever library the first fluid uses.
                    Select Case .FluidType

                        ' User-specified fluids show only the alias, using "= " rather than the
                        ' numbered "Fluid n:" form, and print no temperature or pressure lines.
                        Case FluidLibrary
                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": " & LanguageObj.GetLangString(langgroupGENERAL, "User Specified"))
                            ' Start printing regular library data
                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & "= " & .FluidNameAlias.Trim)
                        Case AFTStandardFluid

                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": AFT Standard")

                            ' Start printing regular library data
                            If .FluidNameAlias <> .FluidName And Not EmptyString(.FluidNameAlias) Then
                                ' The alias is shown with the library name in parentheses only
                                ' when the two differ (ignoring case) and the alias is not empty.
                                ' Otherwise only the library name is printed.
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & FluidNumText & ": " & .FluidNameAlias & " (" & .FluidName & ")")
                            Else
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & FluidNumText & ": " & .FluidName)
                            End If


                            ' Data temperature limits are printed here only when the independent
                            ' variable type is temppressurevapor. In this scope,
                            ' .TemperatureUnits, .MaxTemp and .MinTemp are the fluid's own
                            ' members.
                            If .IndependentVariableType = temppressurevapor Then

                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Max Fluid Temperature Data") & "= " & ToSTR(.MaxTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))

                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Min Fluid Temperature Data") & "= " & ToSTR(.MinTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))

                            End If

                            ' The system temperature sits inside the first fluid's block, so it is
                            ' written once even when there are several fluids.
                            If i = 1 Then


                                ' The nested With switches the dot prefix to SystemData, so
                                ' ProjectFluid(i) must be named in full here to reach the current
                                ' fluid.
                                With SystemData

                                    If UnitsExist(.TemperatureUnits) Then
                                        ' temppressurevapor and the two temperature/pressure types
                                        ' print the same line. Any other independent variable type
                                        ' prints no temperature line at all when units exist.
                                        Select Case .ProjectFluid(i).IndependentVariableType

                                            Case temppressurevapor
                                                Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))

                                            Case temppressure, pressuretemp
                                                Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))


                                        End Select

                                    Else
                                        ' Without temperature units, the label is printed with an
                                        ' empty value.
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")

                                    End If

                                End With
                            End If
                        Case ChempakFluids
                            ' Chempak single fluids print temperature, pressure, accuracy and data
                            ' limits, and all of these only for the first fluid.
                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": Chempak")

                            ' Start printing regular library data
                            If .FluidNameAlias <> .FluidName Then

                                ' changed to be case insensitive otherwise if nameAlias in lowercase then it reprint Name

                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & FluidNumText & ": " & .FluidNameAlias & " (" & .FluidName & ")")
                            Else
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & FluidNumText & ": " & .FluidName)
                            End If

                            If i = 1 Then

                                With SystemData

                                    If UnitsExist(.TemperatureUnits) Then
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                    Else
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")
                                    End If

                                    ' Temperature and pressure each fall back to a label with no
                                    ' value when their units are empty.
                                    If UnitsExist(.PressureUnits) Then
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & ToSTR(.Pressure) & " " & GetCustomDisplayUnit(.PressureUnits))
                                    Else
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pressure") & "= ")
                                    End If

                                    ' An accuracy value other than NormalAccuracy or HighAccuracy
                                    ' adds no accuracy line.
                                    Select Case .InterpolationAccuracy

                                        Case NormalAccuracy
                                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "State Property Accuracy") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Standard"))


                                        Case HighAccuracy
                                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "State Property Accuracy") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "High"))
                                    End Select

                                End With

                                ' After End With, the dot prefix is the fluid again, so these
                                ' limits use the fluid's TemperatureUnits, MaxTemp and MinTemp
                                ' rather than SystemData's.
                                If UnitsExist(.TemperatureUnits) Then
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Max Fluid Temperature Data") & "= " & ToSTR(.MaxTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Min Fluid Temperature Data") & "= " & ToSTR(.MinTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))

                                End If

                            End If


                        Case ChempakMixtureFluid
                            List1.Items.Add("Fluid Library: Chempak Mixture")

                            ' The fraction basis line is printed for every Chempak mixture fluid
                            ' whose basis is mass or mole, even when it has no components. Any
                            ' other basis value prints nothing.
                            If SystemData.FractionUnitsType = FractionBasedOnMass Then
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fraction Basis for Mixture") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Mass"))
                            ElseIf SystemData.FractionUnitsType = FractionBasedOnMole Then
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fraction Basis for Mixture") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Mole"))
                            End If
                            ' Start printing regular library data
                            If .CPNumFluidsInMixture = 0 Then
                                ' With no components, the fluid is printed like a pure fluid.
                                ' Otherwise its name is tagged as a mixture and each component
                                ' follows on an indented line.
                                If .FluidNameAlias <> .FluidName Then

                                    Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & FluidNumText & ": " & .FluidNameAlias & " (" & .FluidName & ")")

                                Else
                                    Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & FluidNumText & ": " & .FluidName)
                                End If

                            Else
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & FluidNumText & ": " & .FluidName & " (mixture)")

                                ' Components are numbered from 1. MixtureFraction is multiplied by
                                ' 100 for display, so a fraction of 0.25 appears as "(25%)".
                                For Secu = 1 To .CPNumFluidsInMixture

                                    With .CPMixture(Secu)

                                        ' Inside this With, the dot prefix is the component, so
                                        ' FluidNameAlias and Fluidname belong to the component,
                                        ' not to the project fluid.
                                        If .FluidNameAlias <> .Fluidname Then
                                            Call List1.Items.Add("     " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Component") & " " & ToSTR(Secu) & ": " & .FluidNameAlias & " (" & .Fluidname & ") " & "(" & ToSTR(100 * .MixtureFraction) & "%)")
                                        Else
                                            Call List1.Items.Add("     " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Component") & " " & ToSTR(Secu) & ": " & .Fluidname & " (" & ToSTR(100 * .MixtureFraction) & "%)")
                                        End If
                                    End With

                                Next


                            End If


                            ' Same first-fluid block as the Chempak case: system temperature,
                            ' pressure and accuracy, then the fluid's own data limits using the
                            ' fluid's temperature units.
                            If i = 1 Then


                                With SystemData
                                    If UnitsExist(.TemperatureUnits) Then
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                    Else
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")

                                    End If

                                    If UnitsExist(.PressureUnits) Then
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & ToSTR(.Pressure) & " " & GetCustomDisplayUnit(.PressureUnits))
                                    Else
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pressure") & "= ")
                                    End If

                                    Select Case .InterpolationAccuracy

                                        Case NormalAccuracy
                                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "State Property Accuracy") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Standard"))
                                        Case HighAccuracy
                                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "State Property Accuracy") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "High"))
                                    End Select

                                End With

                                If UnitsExist(.TemperatureUnits) Then
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Max Fluid Temperature Data") & "= " & ToSTR(.MaxTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Min Fluid Temperature Data") & "= " & ToSTR(.MinTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                End If

                            End If
                        Case steam97
                            ' An empty steam fluid name skips only this fluid's library lines.
                            ' Its solids, later fluids and the system-wide lines still print.
                            If EmptyString(.FluidName) Then Exit Select
                            ' Unlike the other libraries, steam prints its name without the fluid
                            ' number. It also writes the system temperature, pressure and limits
                            ' for every steam fluid, not only for the first one.
                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": ASME Steam/Water Tables")

                            If .FluidNameAlias <> .FluidName Then
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & ": " & .FluidNameAlias & " (" & .FluidName & ")")
                            Else
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & ": " & .FluidName)

                            End If


                            ' The prefix is SystemData again, so ProjectFluid(i) is written out in
                            ' full to reach the current fluid's limits.
                            With SystemData

                                If UnitsExist(.TemperatureUnits) Then
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                Else
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")
                                End If

                                If UnitsExist(.PressureUnits) Then
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & ToSTR(.Pressure) & " " & GetCustomDisplayUnit(.PressureUnits))
                                Else
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pressure") & "= ")
                                End If
                                If UnitsExist(.TemperatureUnits) Then
                                    ' A MaxTemp of zero is treated as not yet computed. Limits are
                                    ' derived from the converted system pressure and ChempakPhase,
                                    ' converted into the report temperature units and stored back
                                    ' on the fluid. Later reports skip this step unless the stored
                                    ' maximum is exactly zero.
                                    If .ProjectFluid(i).MaxTemp = 0 Then
                                        SteamPressure = ConvertPressure(.Pressure, .PressureUnits, "", -1)
                                        Call CalcSteamCalcTempLimits(.ChempakPhase, SteamPressure, PulpDensity, PulpConsistency)
                                        .ProjectFluid(i).MaxTemp = ConvertTemperature(PulpDensity, "", .TemperatureUnits)
                                        .ProjectFluid(i).MinTemp = ConvertTemperature(PulpConsistency, "", .TemperatureUnits)
                                    End If

                                    ' The printed limits are read from the fluid after the
                                    ' possible update above, so a newly computed pair appears on
                                    ' this same report.
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Max Fluid Temperature Data") & "= " & ToSTR(.ProjectFluid(i).MaxTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Min Fluid Temperature Data") & "= " & ToSTR(.ProjectFluid(i).MinTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                End If
                            End With
                        Case BayerLiquor

                            ' Bayer Liquor shows the library and the numbered fluid name, and for
                            ' the first fluid only the system temperature. It prints no pressure,
                            ' accuracy or limit lines here.
                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": Bayer Liquor")

                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & FluidNumText & ": " & .FluidName)


                            If i = 1 Then

                                With SystemData
                                    If UnitsExist(.TemperatureUnits) Then
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                    Else
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")

                                    End If
                                End With
                            End If

                        ' Both REFPROP types share one branch. Whether the fluid is shown as a
                        ' mixture depends on CPNumFluidsInMixture, not on which of the two types
                        ' matched.
                        Case Refprop7NoMix, Refprop7Mix

                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid Library") & ": NIST REFPROP")

                            ' Unlike the Chempak mixture branch, the fraction basis is printed
                            ' only when the fluid has components.
                            If .CPNumFluidsInMixture > 0 Then
                                Select Case SystemData.FractionUnitsType
                                    Case FractionBasedOnMass
                                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fraction Basis for Mixture") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Mass"))
                                    Case FractionBasedOnMole
                                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fraction Basis for Mixture") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Mole"))
                                End Select

                            End If


                            ' Start printing regular library data
                            If .CPNumFluidsInMixture = 0 Then
                                If .FluidNameAlias <> .FluidName Then

                                    Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & FluidNumText & ": " & .FluidNameAlias & " (" & .FluidName & ")")

                                Else
                                    Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & FluidNumText & ": " & .FluidName)
                                End If

                            Else
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fluid") & FluidNumText & ": " & .FluidName & " (mixture)")

                                ' Components use the same format as Chempak mixtures: an index
                                ' from 1, the alias with the name when they differ, and the
                                ' fraction times 100 as a percent.
                                For Secu = 1 To .CPNumFluidsInMixture

                                    With .CPMixture(Secu)

                                        If .FluidNameAlias <> .Fluidname Then
                                            Call List1.Items.Add("     " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Component") & " " & ToSTR(Secu) & ": " & .FluidNameAlias & " (" & .Fluidname & ") " & "(" & ToSTR(100 * .MixtureFraction) & "%)")
                                        Else
                                            Call List1.Items.Add("     " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Component") & " " & ToSTR(Secu) & ": " & .Fluidname & " (" & ToSTR(100 * .MixtureFraction) & "%)")
                                        End If
                                    End With

                                Next


                            End If


                            ' For the first fluid this prints the system temperature and pressure,
                            ' then the fluid's own data limits. REFPROP has no accuracy line.
                            If i = 1 Then


                                With SystemData
                                    If UnitsExist(.TemperatureUnits) Then
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= " & ToSTR(.Temperature) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                    Else
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Temperature") & "= ")

                                    End If

                                    If UnitsExist(.PressureUnits) Then
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pressure") & "= " & ToSTR(.Pressure) & " " & GetCustomDisplayUnit(.PressureUnits))
                                    Else
                                        Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pressure") & "= ")
                                    End If

                                End With

                                ' The dot prefix is the fluid here, so the fluid's
                                ' TemperatureUnits decide whether the limits print.
                                If UnitsExist(.TemperatureUnits) Then
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Max Fluid Temperature Data") & "= " & ToSTR(.MaxTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Min Fluid Temperature Data") & "= " & ToSTR(.MinTemp) & " " & GetCustomDisplayUnit(7, .TemperatureUnits))
                                End If

                            End If
                    End Select

                    ' Now print solids data
                    If .NumSolidsAdded > 0 Then

                        ' Solids lines follow each fluid's library lines and print for every fluid
                        ' with solids added, whatever its library. An empty solid name is shown as
                        ' user specified.
                        If .FluidSolid.SolidName = "" Then
                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Solid Name ") & "= " & LanguageObj.GetLangString(langgroupGENERAL, "User Specified"))
                        Else
                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Solid Name ") & "= " & AddFluidComma(.FluidSolid.SolidName, True))

                        End If
                        ' Each concentration type adds its translated basis in parentheses after
                        ' the value and units. The solids ratio prints no unit, and an unmatched
                        ' type adds no concentration line.
                        Select Case .SolidConcentrationType

                            Case Fluid.conctypeEnum.conctypeGramsPerLiter
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Solid Concentration") & "= " & ToSTR(.SolidConcentration) & " " & GetCustomDisplayUnit(22, .SolidConcentrationUnits) & " (" & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Grams per Liter of Mixture") & ")")

                            Case Fluid.conctypeEnum.conctypeVolFraction
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Solid Concentration") & "= " & ToSTR(.SolidConcentration) & " " & GetCustomDisplayUnit(22, .SolidConcentrationUnits) & " (" & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Volume Fraction") & ")")

                            Case Fluid.conctypeEnum.conctypeMassFraction
                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Solid Concentration") & "= " & ToSTR(.SolidConcentration) & " " & GetCustomDisplayUnit(22, .SolidConcentrationUnits) & " (" & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Mass Fraction") & ")")
                            Case Fluid.conctypeEnum.conctypeSolidsRatio

                                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Solid Concentration") & "= " & ToSTR(.SolidConcentration) & " " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Solid Ratio"))
                        End Select


                        ' Any nonzero OverrideViscosity adds the replacement viscosity with its
                        ' units.
                        If .OverrideViscosity <> 0 Then
                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Viscosity Override") & "= " & ToSTR(.NewViscosity) & " " & GetCustomDisplayUnit(19, .NewViscosityUnits))
                        End If
                    End If

                    If SlurryMode() = slurrymodeSettling Then
                    End If

                End With
            Next
            ' Under demo option 2, density is printed with its units and a fixed-for-demo note,
            ' without the Indent prefix or a units check. Otherwise, missing density units read as
            ' unspecified.
            If DemoType <> DEMO_2 Then
                If UnitsExist(.DensityUnits) Then
                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Density") & "= " & ToSTR(.Density) & " " & GetCustomDisplayUnit(8, .DensityUnits))
                Else
                    Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Density") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Unspecified"))
                End If
            Else
                Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Density") & "= " & ToSTR(.Density) & " " & GetCustomDisplayUnit(8, .DensityUnits) & " (" & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Fixed for Demo Option 2") & ")")

            End If
            ' System viscosity and vapor pressure follow the same rule: the value with units when
            ' units exist, otherwise the translated "Unspecified".
            If UnitsExist(.ViscosityUnits) Then
                Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Viscosity") & "= " & ToSTR(.Viscosity) & " " & GetCustomDisplayUnit(19, .ViscosityUnits))
            Else
                Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Viscosity") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Unspecified"))

            End If


            If UnitsExist(.VaporPressureUnits) Then
                Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Vapor Pressure") & "= " & ToSTR(.VaporPressure) & " " & GetCustomDisplayUnit(.VaporPressureUnits))
            Else
                Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Vapor Pressure") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Unspecified"))

            End If

            If .NumberOfProjectFluids = 1 Then  'Condition needed to print the Specific Heat and Thermal Conductivity
                ' Only a single Bayer Liquor fluid gets specific heat and thermal conductivity
                ' lines. The IsNot Nothing test skips the lookups when the first slot is empty.
                If .ProjectFluid(1) IsNot Nothing Then
                    If .ProjectFluid(1).FluidType = BayerLiquor Then
                        If UnitsExist(.TemperatureUnits) Then
                            ' Both property lookups below take this deg. C temperature and the
                            ' True flag, and print in the fluid's own specific heat and thermal
                            ' conductivity units.
                            Pressure = ConvertTemperature(.Temperature, .TemperatureUnits, "deg. C")

                            Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Specific Heat") & "= " & ToSTR(.ProjectFluid(1).GetSpecificHeatValue(Pressure, True)) & " " & GetCustomDisplayUnit(16, .ProjectFluid(1).SpecificHeatUnits))
                            Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Thermal Conductivity") & "= " & ToSTR(.ProjectFluid(1).GetThermalConductivityValue(Pressure, True)) & " " & GetCustomDisplayUnit(15, .ProjectFluid(1).ThermalConductivityUnits))
                        Else
                            Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Specific Heat") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Unspecified"))
                            Call List1.Items.Add(Indent & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Thermal Conductivity") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Unspecified"))
                        End If
                    End If
                End If

            End If

            ' Do Viscosity
            With SystemData.ViscosityData
                ' Each viscosity model prints its name through GetViscText. Some models also print
                ' constants from the Constants array, which is indexed by named constants or fixed
                ' slots.
                Select Case .Model

                    Case pipeNewtonian
                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(pipeNewtonian))


                    Case pipestocksmall
                        ' The small-stock model takes its pulp type text from StockTextDuffy,
                        ' while pipestockbh uses StockTextBH for the same PulpType value.
                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(pipestocksmall))

                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pulp Type") & "= " & .StockTextDuffy(.PulpType))
                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pulp Consistency (% oven dried)") & "= " & ToSTR(.Constants(SSPulpConsistency)))
                        ' A negative correction safety factor is shown as the automatic,
                        ' temperature-based option instead of a number.
                        If .Constants(SSCorrSafetyFactor) < 0 Then
                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Correction Safety Factor") & "= " & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Automatic based on temperature"))
                        Else
                            Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Correction Safety Factor") & "= " & ToSTR(.Constants(SSCorrSafetyFactor)))

                        End If

                    Case pipestockbh

                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(pipestockbh))
                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pulp Type") & "= " & .StockTextBH(.PulpType))
                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pulp Consistency (% oven dried)") & "= " & ToSTR(.Constants(SSPulpConsistency)))

                    Case Herschel_Bulkley
                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(Herschel_Bulkley))
                        ' K carries the unit text stored for the HBK slot, and n is printed
                        ' without units.
                        Call List1.Items.Add("K= " & ToSTR(.Constants(HBK)) & " " & .ViscosityConstantUnits(HBK))
                        Call List1.Items.Add("n= " & ToSTR(.Constants(HBn)))


                    Case Bingham_Plastic

                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(Bingham_Plastic))

                        ' Bingham plastic units come from ViscosityConstantUnits slots 1 and 2,
                        ' while the values use the BPm and BPT0 indexes.
                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Plastic Viscosity (µp)") & "= " & ToSTR(.Constants(BPm)) & " " & .ViscosityConstantUnits(1))

                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Yield Stress (τo)") & "= " & ToSTR(.Constants(BPT0)) & " " & .ViscosityConstantUnits(2))

                    Case Substance_1
                        ' Both Substance_1 and substancial print only their model name.
                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(Substance_1))

                    Case substancial
                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(substancial))

                    Case Carreau_Yassuda
                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Viscosity Model") & "= " & .GetViscText(Carreau_Yassuda))

                        ' Carreau_Yassuda prints its yield stress from the Yieldstress index and
                        ' reuses the HBK and HBn indexes for K and n.
                        Call List1.Items.Add(LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Yield Stress (τo)") & "= " & ToSTR(.Constants(Yieldstress)) & " " & .ViscosityConstantUnits(2))

                        Call List1.Items.Add("K= " & ToSTR(.Constants(HBK)) & " " & .ViscosityConstantUnits(HBK))
                        Call List1.Items.Add("n= " & ToSTR(.Constants(HBn)))
                End Select

            End With


            ' Do K Correction Factor if specified
            If SystemData.KCorrectForNonnewtonianMethod <> kcorrectNone Then
                ' The method line is built in FluidNumText and added once after the Select. For
                ' ATKF, the wording depends on both ATKFMethod and UseATKFInTurbulent, which gives
                ' four possible texts.
                Select Case SystemData.KCorrectForNonnewtonianMethod

                    Case kcorrectATKF
                        FluidNumText = LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Laminar and non-Newtonian corection method") & ": "

                        If SystemData.ATKFMethod = atkfOriginal Then
                            If SystemData.UseATKFInTurbulent Then
                                FluidNumText = FluidNumText & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Original Adjusted Turbulent K Factor Method (ATKF) in both Laminar and Turbulent Regions")

                            Else
                                FluidNumText = FluidNumText & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Original Adjusted Turbulent K Factor Method (ATKF) in the Laminar Region")

                            End If
                        Else
                            If SystemData.UseATKFInTurbulent Then
                                FluidNumText = FluidNumText & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Adjusted Turbulent K Factor Method (ATKF) in both Laminar and Turbulent Regions")

                            Else
                                FluidNumText = FluidNumText & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Adjusted Turbulent K Factor Method (ATKF) in the Laminar Region")

                            End If
                        End If

                    Case kcorrectPipeFriction
                        FluidNumText = LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Laminar and non-Newtonian corection method") & ": "
                        FluidNumText = FluidNumText & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Non-Newtonian to Newtonian Pipe Friction Ratio Multiplier")

                    Case kcorrectNone

                End Select

                Call List1.Items.Add(FluidNumText)

                ' FluidNumText is reset to the target heading before the enabled targets are
                ' collected into it.
                FluidNumText = LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Apply laminar and non-Newtonian correction to") & ": "

                ' Secu counts matched bits, so a comma goes before every entry except the first.
                ' For example, two set bits give "heading: A, B".
                Secu = 0
                ' Bits 1 to 4 of KCorrectForNonnewtonian choose where the correction applies.
                ' GetBit takes the bit position first and the packed value second.
                For i = 1 To 4

                    If GetBit(i, SystemData.KCorrectForNonnewtonian) Then
                        Secu = Secu + 1
                        If Secu > 1 Then FluidNumText = FluidNumText & ", "

                        Select Case i
                            Case ccfittingsCOMPONENT
                                FluidNumText = FluidNumText & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Pipe Fittings & Losses")

                            Case ccjunctionkfactor
                                FluidNumText = FluidNumText & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Junction K factors")

                            Case ccjunctionspecialCOMPONENT
                                FluidNumText = FluidNumText & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Junction Special Losses")

                            Case ccjunctionpolynomialCOMPONENT
                                FluidNumText = FluidNumText & LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Junction Polynomials")


                        End Select
                    End If

                Next
                ' If no target bit is set, the heading ends with the translated "None".
                If Secu = 0 Then
                    Call List1.Items.Add(FluidNumText & LanguageObj.GetLangString(langgroupGENERAL, "None"))
                Else
                    Call List1.Items.Add(FluidNumText)
                End If

                ' Junctions follow the same pattern: each set bit from 1 to 29 of
                ' KCorrectForNonnewtonianJctsUsed adds JunctionTypeText(i), joined by commas.
                FluidNumText = LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Corrections applied to the following junctions") & ": "

                Secu = 0
                For i = 1 To 29
                    If GetBit(i, SystemData.KCorrectForNonnewtonianJctsUsed) = 1 Then
                        Secu = Secu + 1
                        If Secu > 1 Then FluidNumText = FluidNumText & ", "
                        FluidNumText = FluidNumText & JunctionTypeText(i)

                    End If
                Next
                If Secu = 0 Then
                    Call List1.Items.Add(FluidNumText & LanguageObj.GetLangString(langgroupGENERAL, "None"))
                Else
                    Call List1.Items.Add(FluidNumText)
                End If

            End If

            ' At most one alternate loss method line is written, and any other value adds nothing,
            ' which ends the section.
            Select Case SystemData.AltLossFactorMethod

                Case alternateLossMethodEnum.alternateLossMethod3K
                    FluidNumText = LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "3K Method is activated")
                    Call List1.Items.Add(FluidNumText)

                Case alternateLossMethodEnum.alternateLossMethodEquivLength_English
                    FluidNumText = LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Equivalent Length Method (English) is activated")
                    Call List1.Items.Add(FluidNumText)

                Case alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                    FluidNumText = LanguageObj.GetLangString(langgroupSYSTEM_PROPERTIES, "Equivalent Length Method (Metric) is activated")
                    Call List1.Items.Add(FluidNumText)

                Case Else
                    ' Do nothing
            End Select

        End With
    End Sub

End Module
