' Turns a pump's stored settings into the display text a property table shows for one numeric
' model data ID. GetMDParameterValue switches on the ID in a single Select Case and builds each
' answer from the pump's own fields, its current configuration entry, and unit labels from
' GetCustomDisplayUnit. When a feature does not apply or its units are missing, most branches fall
' back to "N/A" or "Undefined". Most results are strings, some spanning several lines joined with
' vbCrLf, but the curve and transient-table IDs return a Tuple that pairs a summary string with a
' RawDataSet whose headers and curve type are reset just before returning. IDs with an empty
' branch, and branches that reach no Return, let the function end and return Nothing, so callers
' must be ready for a string, a tuple or Nothing.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Math
Imports System.Management


Partial Friend Class Pump
    Inherits JunctionCommon

#Region "AFT JUNCTION Interface - Property Get section"

    ''' <summary>
    ''' Returns the display value for one ModelDataID of this pump. ParentJct is read only for its
    ''' elevation units and by the discharge and suction pressure-control checks, so it must be
    ''' non-null for IDs 107, 127 and 152. The result is typed Object because branches return
    ''' String, Tuple(Of String, RawDataSet) or nothing at all. Many IDs are placeholders that exist
    ''' only so the ID is recognised. The Select has no Case Else, so any ID outside the listed
    ''' values also yields Nothing.
    ''' </summary>
    Public Function GetMDParameterValue(ByVal ParentJct As JunctionCommon, ByVal ModelDataID As Integer) As Object
        Select Case ModelDataID
            ' Names the pump model kind. The empty Case Else means a PumpType outside the six
            ' listed values produces no Return, and the function yields Nothing rather than text.
            Case 102 'ModelDataID - Pump
                Select Case PumpType
                    Case GlobalDeclarations.PumpTypeEnum.Curve : Return "Pump Curve"
                    Case GlobalDeclarations.PumpTypeEnum.FlowRate : Return "Vol. Flow"
                    Case GlobalDeclarations.PumpTypeEnum.MassFlowRate : Return "Mass Flow"
                    Case GlobalDeclarations.PumpTypeEnum.FixedHeadRise : Return "Fixed Head Rise"
                    Case GlobalDeclarations.PumpTypeEnum.FixedPressure : Return "Fixed Pressure Rise"
                    Case GlobalDeclarations.PumpTypeEnum.FixedCompressionRatio : Return "Fixed Compresion Ratio"
                    Case Else
                End Select

            Case 103 'ModelDataID - Pump
                ' Configurations are indexed from 1, so CurrentConfig = 0 means no configuration
                ' is selected. In that case a curve pump reports "Undefined" instead of indexing
                ' mvarPumpConfig.
                If (PumpType = GlobalDeclarations.PumpTypeEnum.Curve) And (CurrentConfig > 0) Then
                    Dim ret As String = mvarPumpConfig(CurrentConfig).ConfigName
                    ' A blank configuration name is replaced by a positional label, so
                    ' CurrentConfig = 2 with an empty ConfigName shows "Configuration 2".
                    If ret = "" Then ret = "Configuration " & CStr(CurrentConfig)
                    Return ret
                ElseIf PumpType = GlobalDeclarations.PumpTypeEnum.Curve Then
                    Return "Undefined"
                Else
                    Return "N/A"
                End If

            ' Empty branch: no text is produced for this ID, so the call falls through and returns
            ' Nothing.
            Case 104

            Case 105 'ModelDataID - Pump
                ' The unit family follows the pump type, so a mass-flow pump gets mass units and a
                ' head-rise pump gets head units. In settling-slurry mode the slurry flow
                ' description is appended to the same string.
                If CommonStrings.UnitsExist(DesignFlowHeadUnits) Then
                    Return CommonStrings.ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits.Trim) & If(Workspace_Mod.SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling, SlurryFlowText(SlurryFlowType), "")
                ElseIf PumpType = GlobalDeclarations.PumpTypeEnum.FixedCompressionRatio Then
                    ' A compression ratio has no unit, so only the bare number is returned, even
                    ' though no units are stored for it.
                    Return CommonStrings.ToSTR(DesignFlowHead)
                Else
                    Return "N/A"
                End If

            Case 106 'ModelDataID - Pump
                ' Fixed speed is shown only for a curve pump with no control. Speed is multiplied
                ' by 100 for display, so a stored 0.85 is formatted as 85.
                If (PumpType = GlobalDeclarations.PumpTypeEnum.Curve) And (ControlType = GlobalDeclarations.PumpCtrlTypeEnum.None) Then
                    Return CommonStrings.ToSTR(Speed * 100)
                Else
                    Return "N/A"
                End If

            Case 107  'ModelDataID - Pump
                ' Applies only to pumps that control discharge or suction pressure. A
                ' ControlIfExceeded value outside the three listed cases returns nothing from this
                ' branch.
                If IsControlDischargePressurePump(ParentJct) Or IsControlSuctionPressurePump(ParentJct) Then
                    Select Case ControlIfExceeded
                        Case GlobalDeclarations.CtrlExceedEnum.None : Return "No"
                        Case GlobalDeclarations.CtrlExceedEnum.Above : Return "Above"
                        Case GlobalDeclarations.CtrlExceedEnum.Below : Return "Below"
                    End Select
                Else
                    Return "N/A"
                End If

            Case 108 'ModelDataID - Pump
                If ViscosityCorrection Then
                    Return "Yes"
                Else
                    Return "No"
                End If

            Case 109

            Case 110 'ModelDataID - Pump
                ' Always returns a value with a unit label. Unlike ID 124, this branch does not
                ' check that the units exist first.
                Return CommonStrings.ToSTR(ThermalPercentage) & " " & GetCustomDisplayUnit(Texts.MeasureType.tmPercent, ThermalPercentageUnits)

            Case 111 'ModelDataID - Pump
                ' CurrentSealDrag selects the active seal drag entry, and 0 means none is chosen.
                ' The value is concatenated directly rather than passed through ToSTR, so it is
                ' converted by the language's default string conversion.
                If CurrentSealDrag > 0 Then
                    If CommonStrings.UnitsExist(SealDragUnits(CurrentSealDrag)) Then
                        Return SealDrag(CurrentSealDrag) & " " & GetCustomDisplayUnit(Texts.MeasureType.Power, SealDragUnits(CurrentSealDrag).Trim)
                    Else
                        Return "Undefined"
                    End If
                Else
                    Return "N/A"
                End If

            Case 112 'ModelDataID - Pump
                ' Shaft size is shown only when its unit string exists, because the unit label is
                ' needed to make the value meaningful.
                If CommonStrings.UnitsExist(ShaftSizeUnits) Then
                    Return CommonStrings.ToSTR(ShaftSize) & " " & GetCustomDisplayUnit(Texts.MeasureType.Dimension, ShaftSizeUnits.Trim)
                Else
                    Return "N/A"
                End If

            Case 113 'ModelDataID - Pump
                If CommonStrings.UnitsExist(MaxMinImpellerDiaUnits) Then
                    ' Both diameters share one unit, which is appended in parentheses with no
                    ' space before it, for example "Max = 10, Min = 8(" followed by the unit label
                    ' and ")".
                    Return "Max = " & CommonStrings.ToSTR(MaxImpellerDia) & ", Min = " & CommonStrings.ToSTR(MinImpellerDia) & "(" & GetCustomDisplayUnit(Texts.MeasureType.Dimension, MaxMinImpellerDiaUnits.Trim) & ")"
                Else
                    Return "N/A"
                End If

            Case 114 'ModelDataID - Pump
                ' A user-specified reference density shows its value with density units; the two
                ' fixed options show a fixed phrase. Any other RefDensityType falls through and
                ' returns Nothing.
                Select Case RefDensityType
                    Case GlobalDeclarations.refdensityEnum.NoCorrection : Return "No Correction"
                    Case GlobalDeclarations.refdensityEnum.WaterAtSTP : Return "Water @STP"
                    Case GlobalDeclarations.refdensityEnum.UserSpecified : Return RefDensityUserValue.ToString & " " & GetCustomDisplayUnit(Texts.MeasureType.Density, RefDensityUserUnits)
                    Case Else
                End Select

            Case 115 'ModelDataID - Pump
                ' mvarOptimizeFlag is matched by literal value: 5, 3 and 2 each have a label, and
                ' every other value, including 0, reads "None".
                Select Case Me.mvarOptimizeFlag
                    Case 5 : Return "Sized"
                    Case 3 : Return "Cost in Sizing"
                    Case 2 : Return "Cost Report Only"
                    Case Else : Return "None"
                End Select

            Case 116 'ModelDataID - Pump
                ' The pump list name only has meaning when the flag is 5, the same value ID 115
                ' reports as "Sized".
                If Me.mvarOptimizeFlag = 5 Then
                    Return PumpListName
                Else
                    Return "N/A"
                End If

            Case 117 'ModelDataID - Pump
                ' Constraint names are stored from index 1 to mvarNumConstraints. Three names A, B
                ' and C produce "A, B, C", with a separator added only before the second and later
                ' entries.
                If Me.mvarNumConstraints = 0 Then Return "None"
                Dim ret As String = ""
                For i As Integer = 1 To Me.mvarNumConstraints
                    If i > 1 Then ret = ret & ", "
                    ret = ret & Me.mvarConstraintName(i)
                Next
                Return ret

            Case 118 'ModelDataID - Pump
                ' Builds a two-line description of the curve axes: the first line covers flow type
                ' and units, the second covers pressure type and units. If FlowType or
                ' PressureType matches neither listed value, that line keeps only its "Flow: " or
                ' "Pressure: " prefix.
                If PumpType = GlobalDeclarations.PumpTypeEnum.Curve Then
                    Dim Flow As String
                    Flow = "Flow: "
                    If FlowType = FlowTypeEnum.VolFlow Then
                        Flow = Flow & "Vol. Flow Rate, " & GetCustomDisplayUnit(Texts.MeasureType.FlowVol, FlowUnits.Trim)
                    ElseIf FlowType = FlowTypeEnum.MassFlow Then
                        Flow = Flow & "Mass Flow Rate, " & GetCustomDisplayUnit(Texts.MeasureType.FlowMass, FlowUnits.Trim)
                    End If
                    Flow = Flow & Constants.vbCrLf & "Pressure: "
                    If PressureType = pressuretypeEnum.HeadRise Then
                        Flow = Flow & "Head Rise, " & GetCustomDisplayUnit(Texts.MeasureType.Head, PressureUnits.Trim)
                    ElseIf PressureType = pressuretypeEnum.PressureRise Then
                        Flow = Flow & "Pressure Rise, " & GetCustomDisplayUnit(11, PressureUnits.Trim)
                    End If
                    Return Flow
                Else
                    Return "N/A"
                End If


            Case 119 'ModelDataID - Pump
                ' Head curve summary for the selected configuration. A polynomial fit always
                ' prints five coefficients for indices 0 to 4, padding unused ones with "0". For
                ' example, NumCurveFitConsts = 2 with constants 1, 2 and 3 gives "1, 2, 3, 0, 0".
                If (PumpType = GlobalDeclarations.PumpTypeEnum.Curve) And (CurrentConfig > 0) Then
                    With mvarPumpConfig(CurrentConfig)
                        If .CurveFitType = GlobalDeclarations.CurveFitTypeEnum.Polynomial Then
                            Dim str2 As String
                            str2 = ""
                            For i2 As Integer = 0 To 4
                                If i2 <> 0 Then str2 = str2 & ", "
                                If i2 <= .NumCurveFitConsts Then
                                    str2 = str2 & CommonStrings.ToSTR(.CurveFitConstant(i2))
                                Else
                                    str2 = str2 & "0"
                                End If
                            Next
                            ' The raw data set is looked up by the configuration's raw data file
                            ' name. Without one, only the coefficient text is returned; with one,
                            ' a Tuple of the text and the data set is returned so the caller can
                            ' show a table.
                            Dim tmpdataset As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
                            If tmpdataset Is Nothing Then
                                Return str2
                            Else
                                'add column headers
                                tmpdataset.HeaderColumnNames.Clear()
                                ' The five header names, starting with a blank first column, are
                                ' set on the data set before it is handed out. Clear runs first so
                                ' that repeated calls do not stack duplicate headers.
                                tmpdataset.HeaderColumnNames.Add("")
                                tmpdataset.HeaderColumnNames.Add("Flow")
                                tmpdataset.HeaderColumnNames.Add("Head/Pressure")
                                tmpdataset.HeaderColumnNames.Add("NPSHR")
                                tmpdataset.HeaderColumnNames.Add("Efficiency/Power")

                                'set curve type
                                tmpdataset.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial

                                Return System.Tuple.Create(str2, tmpdataset)
                            End If
                        ' For an XY-data curve the summary text is fixed. A missing data set reads
                        ' "Undefined" here, whereas the polynomial branch still returns its
                        ' coefficients.
                        ElseIf .CurveFitType = CurveFitTypeEnum.XYData Then
                            Dim tmpdataset As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
                            If tmpdataset Is Nothing Then
                                Return "Undefined"
                            Else
                                'add column headers
                                tmpdataset.HeaderColumnNames.Clear()
                                tmpdataset.HeaderColumnNames.Add("")
                                tmpdataset.HeaderColumnNames.Add("Flow")
                                tmpdataset.HeaderColumnNames.Add("Head/Pressure")
                                tmpdataset.HeaderColumnNames.Add("NPSHR")
                                tmpdataset.HeaderColumnNames.Add("Efficiency/Power")

                                'set curve type
                                tmpdataset.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation

                                Return System.Tuple.Create("XY-Data", tmpdataset)
                            End If
                        End If
                    End With
                Else
                    Return "N/A"
                End If

            Case 120 'ModelDataID - Pump
                ' NPSH curve summary, built the same way as ID 119 but from the NPSH coefficient
                ' count and constants. Its XY branch tests CurveFitType, as written.
                If (PumpType = GlobalDeclarations.PumpTypeEnum.Curve) And (CurrentConfig > 0) Then
                    With mvarPumpConfig(CurrentConfig)
                        If .NPSHCurveFitType = GlobalDeclarations.CurveFitTypeEnum.Polynomial Then
                            Dim str2 As String
                            str2 = ""
                            For i2 As Integer = 0 To 4
                                If i2 <> 0 Then str2 = str2 & ", "
                                If i2 <= .NumNPSHCurveFitConsts Then
                                    str2 = str2 & CommonStrings.ToSTR(.NPSHCurveFitConstant(i2))
                                Else
                                    str2 = str2 & "0"
                                End If
                            Next
                            ' Uses the same raw data file as the head curve, with the same header
                            ' reset and a polynomial curve type.
                            Dim tmpdataset As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
                            If tmpdataset Is Nothing Then
                                Return str2
                            Else
                                'add column headers
                                tmpdataset.HeaderColumnNames.Clear()
                                tmpdataset.HeaderColumnNames.Add("")
                                tmpdataset.HeaderColumnNames.Add("Flow")
                                tmpdataset.HeaderColumnNames.Add("Head/Pressure")
                                tmpdataset.HeaderColumnNames.Add("NPSHR")
                                tmpdataset.HeaderColumnNames.Add("Efficiency/Power")

                                'set curve type
                                tmpdataset.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial

                                Return System.Tuple.Create(str2, tmpdataset)
                            End If
                        ElseIf .CurveFitType = CurveFitTypeEnum.XYData Then
                            Dim tmpdataset As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
                            If tmpdataset Is Nothing Then
                                Return "Undefined"
                            Else
                                'add column headers
                                tmpdataset.HeaderColumnNames.Clear()
                                tmpdataset.HeaderColumnNames.Add("")
                                tmpdataset.HeaderColumnNames.Add("Flow")
                                tmpdataset.HeaderColumnNames.Add("Head/Pressure")
                                tmpdataset.HeaderColumnNames.Add("NPSHR")
                                tmpdataset.HeaderColumnNames.Add("Efficiency/Power")

                                'set curve type
                                tmpdataset.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation

                                Return System.Tuple.Create("XY-Data", tmpdataset)
                            End If
                        End If
                    End With
                Else
                    Return "N/A"
                End If

            Case 121 'ModelDataID - Pump
                ' Efficiency curve summary, built the same way as ID 119 but from the efficiency
                ' coefficient count and constants. Its XY branch also tests CurveFitType.
                If (PumpType = GlobalDeclarations.PumpTypeEnum.Curve) And (CurrentConfig > 0) Then

                    With mvarPumpConfig(CurrentConfig)
                        If .EffCurveFitType = GlobalDeclarations.CurveFitTypeEnum.Polynomial Then
                            Dim str2 As String
                            str2 = ""
                            For i2 As Integer = 0 To 4
                                If i2 <> 0 Then str2 = str2 & ", "
                                If i2 <= .NumEffCurveFitConsts Then
                                    str2 = str2 & CommonStrings.ToSTR(.EffCurveFitConstant(i2))
                                Else
                                    str2 = str2 & "0"
                                End If
                            Next
                            ' Uses the shared configuration raw data file with the same five
                            ' headers and a polynomial curve type.
                            Dim tmpdataset As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
                            If tmpdataset Is Nothing Then
                                Return str2
                            Else
                                'add column headers
                                tmpdataset.HeaderColumnNames.Clear()
                                tmpdataset.HeaderColumnNames.Add("")
                                tmpdataset.HeaderColumnNames.Add("Flow")
                                tmpdataset.HeaderColumnNames.Add("Head/Pressure")
                                tmpdataset.HeaderColumnNames.Add("NPSHR")
                                tmpdataset.HeaderColumnNames.Add("Efficiency/Power")

                                'set curve type
                                tmpdataset.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypePolynomial

                                Return System.Tuple.Create(str2, tmpdataset)
                            End If
                        ElseIf .CurveFitType = CurveFitTypeEnum.XYData Then
                            Dim tmpdataset As RawDataSet = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName))
                            If tmpdataset Is Nothing Then
                                Return "Undefined"
                            Else
                                'add column headers
                                tmpdataset.HeaderColumnNames.Clear()
                                tmpdataset.HeaderColumnNames.Add("")
                                tmpdataset.HeaderColumnNames.Add("Flow")
                                tmpdataset.HeaderColumnNames.Add("Head/Pressure")
                                tmpdataset.HeaderColumnNames.Add("NPSHR")
                                tmpdataset.HeaderColumnNames.Add("Efficiency/Power")

                                'set curve type
                                tmpdataset.CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation

                                Return System.Tuple.Create("XY-Data", tmpdataset)
                            End If
                        End If
                    End With
                Else
                    Return "N/A"
                End If
            Case 122 'ModelDataID - Pump
                If (PumpType = GlobalDeclarations.PumpTypeEnum.Curve) And (CurrentConfig > 0) Then
                    ' The NPSH affinity exponent is stored per configuration, so it needs a curve
                    ' pump with a selected configuration.
                    Return CommonStrings.ToSTR(mvarPumpConfig(CurrentConfig).NPSHAffinityExponent)
                Else
                    Return "N/A"
                End If
            Case 123 'ModelDataID - Pump
                If (PumpType = GlobalDeclarations.PumpTypeEnum.Curve) And (CurrentConfig > 0) Then
                    ' The runout flow unit family comes from the pump's FlowType, not from the
                    ' configuration.
                    If CommonStrings.UnitsExist(mvarPumpConfig(CurrentConfig).RunoutFlowUnits) Then
                        Return CommonStrings.ToSTR(mvarPumpConfig(CurrentConfig).RunoutFlow) & " " & GetCustomDisplayUnit(GetFlowUnitFamily(FlowType), mvarPumpConfig(CurrentConfig).RunoutFlowUnits)
                    Else
                        Return "Undefined"
                    End If
                Else
                    Return "N/A"
                End If


            Case 124 'ModelDataID - Pump
                ' A percentage of zero or below is treated as no heat input and shown as
                ' "Adiabatic".
                If ThermalPercentage > 0 Then
                    Return CommonStrings.ToSTR(ThermalPercentage)   '(US-186) Only display thermal Pct. value cuz df unit is displayed in pump property dialogs
                Else
                    Return "Adiabatic"
                End If

            Case 125, 126
                'Not supported by Property Table ModelData (read-only display of these data values are supported)

            Case 127 'ModelDataID - Pump
                ' The reference elevation is shown in the parent junction's elevation units, so it
                ' reads "N/A" whenever that junction has no elevation units set.
                If UnitsExist(ParentJct.ElevationUnits) Then
                    Return CommonStrings.ToSTR(mvarNPSHRefElevation) & " " & GetCustomDisplayUnit(0, ParentJct.ElevationUnits.Trim)
                Else
                    Return "N/A"
                End If

            Case 128
                ' Nominal efficiency is shown with percent-type units only when its unit string
                ' exists.
                If CommonStrings.UnitsExist(NominalEfficiencyUnits) Then
                    Return CommonStrings.ToSTR(NominalEfficiency) & " " & GetCustomDisplayUnit(Texts.MeasureType.tmPercent, NominalEfficiencyUnits.Trim)
                Else
                    Return "N/A"
                End If

            Case 129
                ' Nominal NPSH is shown with its own units when they exist, otherwise "N/A".
                If CommonStrings.UnitsExist(NominalNPSHUnits) Then
                    Return CommonStrings.ToSTR(NominalNPSH) & " " & GetCustomDisplayUnit(0, NominalNPSHUnits.Trim)
                Else
                    Return "N/A"
                End If

            Case 130 To 139
                'Only to be used to set the value.
            Case 140 'ModelDataID - Pump
                ' Cases are tested in order, so NumPumps of -1, 0 or 1 all show "1". Only values
                ' of 2 or more reach the parallel case, and only values of -2 or less reach the
                ' series case. For example, NumPumps = 3 shows NumberParallelPumps followed by "
                ' Parallel".
                Select Case NumPumps
                    Case -1 To 1
                        Return "1"
                    Case Is > 0
                        Return CommonStrings.ToSTR(NumberParallelPumps) & " Parallel"
                    Case Is < 0
                        Return CommonStrings.ToSTR(NumberSeriesPumps) & " Series"
                End Select

            Case 141 'ModelDataID - Pump
                If PumpType = GlobalDeclarations.PumpTypeEnum.Curve Then
                    ' Variation types up to DirectRatio are shown as a percentage of
                    ' ImpellerRatio, so 0.9 is formatted as 90 followed by "%". Later types show
                    ' an absolute size in the selected configuration's diameter units.
                    If ImpellerVariationType <= ImpellerVariationTypeEnum.DirectRatio Then
                        Return CommonStrings.ToSTR(ImpellerRatio * 100) & "%"
                    Else
                        If CurrentConfig >= 1 Then
                            Return CommonStrings.ToSTR(ImpellerSize) & " " & GetCustomDisplayUnit(Texts.MeasureType.Dimension, PumpConfig(CurrentConfig).ImpellerDiaUnits)
                        Else
                            Return "N/A"
                        End If
                    End If
                Else
                    Return "N/A"
                End If

            Case 142 'ModelDataID - Pump
                ' Transient tables are reported only when transient features are shown. The table
                ' is flagged "Yes - Table" only if YDataVaries(1) reports varying data.
                If ComponentData.ShowTransientFeatures Then
                    If mvarTransientData(0).YDataVaries(1) Then
                        With mvarTransientData(0)

                            ' Headers are cleared and refilled from GetTransientGridHeaderNames,
                            ' and the curve type is set to XY interpolation on the stored
                            ' transient entry itself before it goes into the Tuple.
                            .HeaderColumnNames.Clear()
                            For Each s As String In GetTransientGridHeaderNames()
                                .HeaderColumnNames.Add(s)
                            Next
                            .CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation
                            Return System.Tuple.Create("Yes - Table", mvarTransientData(0))
                        End With
                    Else
                        Return "No"
                    End If
                Else
                    Return "N/A"
                End If

            Case 143 'ModelDataID - Pump
                If ComponentData.ShowTransientFeatures Then
                    ' Same as ID 142 but for the second transient data entry, at index 1.
                    If mvarTransientData(1).YDataVaries(1) Then
                        With mvarTransientData(1)
                            .HeaderColumnNames.Clear()
                            For Each s As String In GetTransientGridHeaderNames()
                                .HeaderColumnNames.Add(s)
                            Next
                            .CurveType = GlobalDeclarations.curvefittypeEnums.curvefittypeXYInterpolation
                            Return System.Tuple.Create("Yes - Table", mvarTransientData(1))
                        End With
                    Else
                        Return "No"
                    End If
                Else
                    Return "N/A"
                End If


            Case 144 'ModelDataID - Pump
                If ComponentData.ShowTransientFeatures Then
                    ' A zero PctDependentValues is reported as "Yes".
                    Return If(PctDependentValues = 0, "Yes", "No")
                Else
                    Return "N/A"
                End If

            Case 145 'ModelDataID - Pump
                If ComponentData.ShowTransientFeatures Then
                    ' Maps the special condition to a label. When transient features are hidden,
                    ' or the condition matches none of the four cases, no value is returned.
                    Select Case (TransientSpecialCondition)
                        Case GlobalDeclarations.TransientSpecialCondition.SpecialConditionNA : Return "N/A"
                        Case GlobalDeclarations.TransientSpecialCondition.SpecialConditionNone : Return "None"
                        Case GlobalDeclarations.TransientSpecialCondition.SpecialConditionIgnoreTransient : Return "Ignore Transient"
                        Case GlobalDeclarations.TransientSpecialCondition.SpecialConditionInfinitePipe : Return "Infinite Pipe"
                    End Select
                End If

            Case 146 'ModelDataID - Pump
                If ComponentData.ShowTransientFeatures Then
                    ' Reports whether the first repeat-transient flag is set.
                    Return If(mvarRepeatTransient(0), "Yes", "No")
                Else
                    Return "N/A"
                End If

            Case 147 'ModelDataID - Pump
                If ComponentData.ShowTransientFeatures Then
                    ' AbsoluteTime = 0 means the transient is timed from the start time; any other
                    ' value means it is triggered by an event.
                    Return If(AbsoluteTime = 0, "Start Time", "Event")
                Else
                    Return "N/A"
                End If

            Case 148 'ModelDataID - Pump
                If ComponentData.ShowTransientFeatures Then
                    ' A negative event parameter marks the event as absent, and 0 or above counts
                    ' as existing.
                    Return If(mvarEventParameter(0) >= 0, "Exists", "Does Not Exist")
                Else
                    Return "N/A"
                End If

            Case 149 'ModelDataID - Pump
                If ComponentData.ShowTransientFeatures Then
                    ' Same test applied to the second event parameter.
                    Return If(mvarEventParameter(1) >= 0, "Exists", "Does Not Exist")
                Else
                    Return "N/A"
                End If

            Case 150 'ModelDataID - Pump
                If IntegralCheckValve Then
                    Dim strYesNo As String = "Yes"
                    Return strYesNo
                Else
                    Return "No"
                End If

            Case 151 'ModelDataID - Pump
                ' Stagnation = 0 selects stagnation pressure; any other value means static.
                Return If(Stagnation = 0, "Stagnation", "Static")

            Case 152
                ' VB's And does not short-circuit, so every operand is evaluated even when
                ' PumpType is not Curve. The summary starts with the setpoint in the unit family
                ' of the control type, adds a line describing the controlled location and pressure
                ' basis, and in settling-slurry mode adds a slurry line.
                If (PumpType = GlobalDeclarations.PumpTypeEnum.Curve) And CommonStrings.UnitsExist(ControlUnits) And ControlType <> GlobalDeclarations.PumpCtrlTypeEnum.None Then
                    Dim sret As String = ""
                    sret = sret & "Setpoint = " & CommonStrings.ToSTR(ControlValue) & " " & GetCustomDisplayUnit(GetControlTypeUnitFamily(ControlType), ControlUnits)
                    If IsControlDischargePressurePump(ParentJct) Then
                        ' As in ID 151, a zero pressure-basis flag means stagnation and any other
                        ' value means static.
                        If ControlPressureStagnation = 0 Then
                            sret = sret & vbCrLf & "Control Type = Discharge Stagnation"
                        Else
                            sret = sret & vbCrLf & "Control Type = Discharge Static"
                        End If
                    ElseIf IsControlSuctionPressurePump(ParentJct) Then
                        If ControlPressureStagnation = 0 Then
                            sret = sret & vbCrLf & "Control Type = Suction Stagnation"
                        Else
                            sret = sret & vbCrLf & "Control Type = Suction Static"
                        End If
                    Else
                        sret = sret & vbCrLf & "Control Type = N/A"
                    End If
                    If Workspace_Mod.SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
                        sret = sret & vbCrLf & "Slurry = " & SlurryFlowText(SlurryFlowType)
                    End If
                    Return sret
                Else
                    Return "N/A"
                End If

            Case 153
            'N/A

            Case 154 'ModelDataID - Pump
                ' Without SSL enabled, only the derate method name is returned. With it enabled,
                ' two more lines are added for impeller size and derate percent.
                If SSLEnabled = True Then
                    Dim tmpstr As String
                    tmpstr = DerateMethodText(SlurryDerateMethod)
                    ' The comparison relies on enum ordering: BahadoriPercentFines and every
                    ' method after it carry impeller information. A zero impeller link defers to
                    ' the configuration rather than showing a size.
                    If SlurryDerateMethod >= SlurryDerateMethodEnum.BahadoriPercentFines Then
                        If SlurryDerateImpellerLink = 0 Then
                            tmpstr = tmpstr & vbCrLf & "Impeller = See Configuration"
                        Else
                            tmpstr = tmpstr & vbCrLf & "Impeller = " & CommonStrings.ToSTR(SlurryDerateImpellerSize) & " " & GetCustomDisplayUnit(Texts.MeasureType.Dimension, SlurryDerateImpellerSizeUnits.Trim)
                        End If
                    Else
                        tmpstr = tmpstr & vbCrLf & "Impeller = N/A"
                    End If
                    ' The derate percentage applies only to exactly the BahadoriPercentFines
                    ' method; later methods show "N/A" on this line.
                    If SlurryDerateMethod = SlurryDerateMethodEnum.BahadoriPercentFines Then
                        tmpstr = tmpstr & vbCrLf & "Derate Pct. = " & CommonStrings.ToSTR(SlurryDeratePercentFines)
                    Else
                        tmpstr = tmpstr & vbCrLf & "Derate Pct. = N/A"
                    End If
                    Return tmpstr
                Else
                    Return DerateMethodText(SlurryDerateMethod)
                End If

            Case 155 'ModelDataID - Pump
                If SSLEnabled = True Then
                    ' Efficiency derating is shown only for the same method range as the impeller
                    ' line in ID 154. "Same As Head" replaces a number when the derating follows
                    ' head. When SSL is disabled the empty Else returns nothing.
                    If SlurryDerateMethod >= SlurryDerateMethodEnum.BahadoriPercentFines Then
                        If SlurryEffDeratingType = SlurryEffDeratingTypeEnum.SameAsHead Then
                            Return "Same As Head"
                        Else
                            Return CommonStrings.ToSTR(SlurryEffDeratingValue)
                        End If
                    Else
                        Return "N/A"
                    End If
                Else
                End If

            Case 156 'ModelDataID - Pump
                Dim tmp As String = ""
                ' Builds a multi-line submerged-pump summary in which each part shows "Undefined"
                ' when its units are missing.
                If SubmergedPump Then
                    If CommonStrings.UnitsExist(SubmergedPumpPressureUnits) Then

                        ' The unit family for pressure depends on the surface type: a pressure
                        ' surface uses pressure units, and any other surface type passes 0 as the
                        ' measure type.
                        tmp = tmp & "Submerged Pressure = " & CommonStrings.ToSTR(SubmergedPumpPressure) & " " & GetCustomDisplayUnit(If(SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Pressure, Texts.MeasureType.Pressure, 0), SubmergedPumpPressureUnits.Trim)
                    Else
                        tmp = tmp & "Submerged Pressure = Undefined"
                    End If
                    If CommonStrings.UnitsExist(SubmergedPumpDepthUnits) Then
                        tmp = tmp & vbCrLf & "Submerged Depth = " & CommonStrings.ToSTR(SubmergedPumpDepth) & " " & GetCustomDisplayUnit(0, SubmergedPumpDepthUnits.Trim)
                    Else
                        tmp = tmp & vbCrLf & "Submerged Depth = Undefined"
                    End If

                    ' The temperature line is added only when heat transfer is modeled, so without
                    ' it the summary has two lines instead of three.
                    If Output_Mod.IsHeatTransferModeled Then
                        If SubmergedPump And CommonStrings.UnitsExist(SubmergedPumpTemperatureUnits) Then
                            tmp = tmp & vbCrLf & "Submerged Temperature = " & CommonStrings.ToSTR(SubmergedPumpTemperature) & " " & GetCustomDisplayUnit(Texts.MeasureType.Temperature, SubmergedPumpTemperatureUnits.Trim)
                        Else
                            tmp = tmp & vbCrLf & "Submerged Temperature = Undefined"
                        End If
                    End If

                    Return tmp
                Else
                    Return "N/A"
                End If

            Case 157 To 160 'ModelDataID - Pump
            'N/A

            Case 161 'ModelDataID - Pump
                ' Inertia, rated speed and backward rotation apply only to centrifugal pumps;
                ' every other category gets "N/A".
                If PumpCategory = GlobalDeclarations.PumpCatEnum.Centrifugal Then
                    If UnitsExist(InertiaUnits) Then
                        Return CommonStrings.ToSTR(Inertia) & " " & GetCustomDisplayUnit(Texts.MeasureType.MomentofInertia, InertiaUnits.Trim)
                    Else
                        Return "Undefined"
                    End If
                Else
                    Return "N/A"
                End If

            Case 162 'ModelDataID - Pump
                If PumpCategory = GlobalDeclarations.PumpCatEnum.Centrifugal Then
                    ' A rated speed of zero or below is treated as not entered.
                    If RatedSpeed > 0 Then
                        Return CommonStrings.ToSTR(RatedSpeed)
                    Else
                        Return "Undefined"
                    End If
                Else
                    Return "N/A"
                End If

            Case 163 'ModelDataID - Pump
            'fake md ID's to support summary page variable derivation
            Case 164 'ModelDataID - Pump
                ' Transient models 0 to 2 and 5 are the same set that ID 188 calls "Standard Pump
                ' Curve", so four-quadrant data is "N/A" for them. Otherwise the text is shown
                ' only when NumAngleIncr > 0. For example, 36 increments with a non-zero angle
                ' type read as the source text, then "36", then "alpha/v".
                If PumpCategory = GlobalDeclarations.PumpCatEnum.Centrifugal Then
                    Select Case TransientModel
                        Case 0 To 2, 5
                            Return "N/A"
                    End Select
                    If NumAngleIncr > 0 Then
                        Return GetPumpFourQuadText(FourQuadSource, False) & ", " & CommonStrings.ToSTR(NumAngleIncr) & ", " & If(FourQuadDataAngleType <> 0, "alpha/v", "v/alpha")
                    End If
                End If

                ' Reached by non-centrifugal pumps and by four-quadrant pumps with no angle
                ' increments.
                Return "N/A"

            Case 165 'ModelDataID - Pump
                If PumpCategory = GlobalDeclarations.PumpCatEnum.Centrifugal Then
                    If BackwardsRotationAllowed Then
                        Return "Yes"
                    Else
                        Return "No"
                    End If
                Else
                    Return "N/A"
                End If

            Case 166 'ModelDataID - Pump
                ' A negative user coefficient means none was entered, and zero or above is shown
                ' as is. IDs 167 and 168 follow the same rule.
                If UserPumpCH < 0 Then
                    Return "N/A"
                Else
                    Return CommonStrings.ToSTR(UserPumpCH)
                End If

            Case 167 'ModelDataID - Pump
                If UserPumpCQ < 0 Then
                    Return "N/A"
                Else
                    Return CommonStrings.ToSTR(UserPumpCQ)
                End If

            Case 168 'ModelDataID - Pump
                If UserPumpCE < 0 Then
                    Return "N/A"
                Else
                    Return CommonStrings.ToSTR(UserPumpCE)
                End If

            Case 169 'ModelDataID - Pump
                If PumpCategory = GlobalDeclarations.PumpCatEnum.Centrifugal Then
                    ' Rated-condition text is given only for centrifugal pumps using a
                    ' four-quadrant model, using the same model test as ID 164.
                    Select Case TransientModel
                        Case 0 To 2, 5
                            Return "N/A"
                    End Select
                    Return GetSteadyStatePumpCurveText(FourQuadRatedConditions)
                End If
                Return "N/A"

            Case 170 To 172
            'Not appropriate for Getting.
            Case 173 'ModelDataID - Pump
                ' Lists the preferred operating region source, then both bounds when PORSourceType
                ' >= 0. A bound of zero or below prints "Undefined", so lower 70 and upper 120
                ' give " - POR Lower = 70, POR Upper = 120". Without a selected configuration the
                ' empty Else returns nothing.
                If CurrentConfig > 0 Then
                    With mvarPumpConfig(CurrentConfig)
                        Dim txt As String = ""
                        Select Case .PORSourceType
                            Case GlobalDeclarations.PORSourceTypeEnum.Undefined : txt = txt & "Not Specified"
                            Case GlobalDeclarations.PORSourceTypeEnum.UserSpecified : txt = txt & "User Specified"
                            Case GlobalDeclarations.PORSourceTypeEnum.HI963_Low : txt = txt & "HI 9.6.3: Ns<=4500"
                            Case GlobalDeclarations.PORSourceTypeEnum.HI963_Medium : txt = txt & "HI 9.6.3: Ns>4500 and Ns<=7000"
                            Case GlobalDeclarations.PORSourceTypeEnum.HI963_High : txt = txt & "HI 9.6.3: Ns>7000 and Ns<=10000"
                            Case GlobalDeclarations.PORSourceTypeEnum.HI963_VeryHigh : txt = txt & "HI 9.6.3: Ns>10000"
                            Case GlobalDeclarations.PORSourceTypeEnum.API610 : txt = txt & "API 610"
                        End Select


                        If .PORSourceType >= 0 Then
                            If .PORLower > 0 Then
                                txt = txt & " - POR Lower = " & .PORLower.ToString & ", "
                            Else
                                txt = txt & " - POR Lower = Undefined, "
                            End If
                            If .PORUpper > 0 Then
                                txt = txt & "POR Upper = " & .PORUpper.ToString
                            Else
                                txt = txt & "POR Upper = Undefined"
                            End If
                        End If
                        Return txt
                    End With
                Else
                End If

            Case 174, 175
            ' fake parameter

            Case 176 'ModelDataID - Pump
                ' Lists the allowable operating region as five comma-separated items: flow units
                ' in the pump's flow family, then four speed-related values. Each value of zero or
                ' below is shown as "Undefined".
                If CurrentConfig > 0 Then
                    Dim txt As String = ""
                    With mvarPumpConfig(CurrentConfig)
                        If CommonStrings.UnitsExist(.AORFlowUnits) Then
                            txt = txt & "Flow Units = " & GetCustomDisplayUnit(GetFlowUnitFamily(FlowType), .AORFlowUnits.ToString) & ", "
                        Else
                            txt = txt & "Flow Units = Undefined, "
                        End If
                        If .AORLowFlowFullSpeed > 0 Then
                            txt = txt & "Flow Speed = " & .AORLowFlowFullSpeed.ToString & ", "
                        Else
                            txt = txt & "Flow Speed = Undefined, "
                        End If
                        If .AORLowFlowMinSpeed > 0 Then
                            txt = txt & "Low Flow Min Speed = " & .AORLowFlowMinSpeed.ToString & ", "
                        Else
                            txt = txt & "Low Flow Min Speed = Undefined, "
                        End If
                        If .AORHighFlowFullSpeed > 0 Then
                            txt = txt & "Full Speed = " & .AORHighFlowFullSpeed.ToString & ", "
                        Else
                            txt = txt & "Full Speed = Undefined, "
                        End If
                        If .AORHighFlowMinSpeed > 0 Then
                            txt = txt & "High Flow Min Speed = " & .AORHighFlowMinSpeed.ToString
                        Else
                            txt = txt & "High Flow Min Speed = Undefined"
                        End If
                    End With
                    Return txt
                Else
                    Return "N/A"
                End If
            Case 177 To 181 'ModelDataID - Pump
            'N/A
            Case 182 'ModelDataID - Pump
                ' MinPumpSpeed is converted to a percentage as a Single, so 0.3 displays through
                ' Single.ToString. A minimum of zero or below means no minimum is set.
                If MinPumpSpeed > 0 Then
                    Dim pct As Single = MinPumpSpeed * 100
                    Return pct.ToString
                Else
                    Return "N/A"
                End If
            Case 183 'ModelDataID - Pump
                ' An empty piping group name is shown as "N/A".
                If Not CommonStrings.EmptyString(PipingGroup) Then Return PipingGroup Else Return "N/A"

            Case 184
                ' An unlisted pump category falls through and returns Nothing.
                Select Case PumpCategory
                    Case GlobalDeclarations.PumpCatEnum.Centrifugal : Return "Centrifugal"
                    Case GlobalDeclarations.PumpCatEnum.PositiveDisplacement : Return "Positive Displacement"
                    Case GlobalDeclarations.PumpCatEnum.CentrifugalInterstageBleed : Return "Centrifugal, Interstage Bleed"
                    Case Else
                End Select

            Case 185 'ModelDataID - Pump
                ' A junction number of zero or below means no upstream junction is set. A positive
                ' number gets a "J" prefix, so 12 shows as "J12".
                If UpstreamJctForTakeoffCalcs <= 0 Then
                    Return "N/A"
                Else
                    Return "J" & CommonStrings.ToSTR(UpstreamJctForTakeoffCalcs)
                End If

            Case 186 'ModelDataID - Pump
                If PumpCategory = PumpCatEnum.PositiveDisplacement Then
                    ' Acceleration head inputs are shown only for positive displacement pumps that
                    ' calculate it. The three lines pair each descriptive text with the raw C and
                    ' K values in parentheses.
                    If CalcPDAccHead Then
                        Dim tmpstr As String
                        tmpstr = ""
                        tmpstr = tmpstr & "Pump Type (C) = " & Junction_Mod.Get_PDAccHead_C_Text(PDAccHead_PumpType) & " (" & PDAccHead_C & ")"
                        tmpstr = tmpstr & vbCrLf & "K = " & Junction_Mod.Get_PDAccHead_K_Text(PDAccHead_FluidType) & " (" & PDAccHead_K & ")"
                        tmpstr = tmpstr & vbCrLf & "Speed = " & PDAccHead_SpeedRPM & "rpm"
                        Return tmpstr
                    Else
                        Return "N/A"
                    End If
                Else
                    Return "N/A"
                End If

            Case 187
            'this ID's are attached to a JunctionTypeItemEnum in the UI, but not on a modelbrowser tree leaf - no model data info needed 

            Case 188 'pump solutionmethod
                ' TransientModel values 0 to 2 and 5 use the standard curve; every other value
                ' uses the four-quadrant curve.
                If PumpCategory = GlobalDeclarations.PumpCatEnum.Centrifugal Then
                    Select Case TransientModel
                        Case 0 To 2, 5
                            Return "Standard Pump Curve"
                        Case Else
                            Return "Four Quadrant Curve"
                    End Select
                Else
                    Return "N/A"
                End If

            Case 189 'ModelDataID - Pump
                Dim tmptext As String = GetTransientTypeText()
                ' A null or empty transient type text is replaced by "N/A".
                If String.IsNullOrEmpty(tmptext) Then Return "N/A" Else Return tmptext

            Case 190 To 195 'ModelDataID - Pump
            'no Display of these values from the pump properties form (not shown on thick column grid)

            Case 196 'ModelDataID - Pump
                If PumpCategory = GlobalDeclarations.PumpCatEnum.PositiveDisplacement Then
                    Dim sret As String = ""
                    ' Steady flow returns just its label. The periodic types add head count and
                    ' speed, and only the detailed type adds bore, stroke and rod length with
                    ' their units.
                    If PD_FlowrateType = PDPumpFlowRateTypeEnum.Steady Then
                        sret = sret & "Steady"
                    ElseIf PD_FlowrateType = PDPumpFlowRateTypeEnum.PeriodicSimple Then
                        sret = sret & "Periodic (simple)"
                    ElseIf PD_FlowrateType = PDPumpFlowRateTypeEnum.PeriodicDetailed Then
                        sret = sret & "Periodic (detailed)"
                    End If
                    If PD_FlowrateType = PDPumpFlowRateTypeEnum.Steady Then Return sret
                    sret = sret & vbCrLf & "Number of Heads = " & PD_NumHeads
                    sret = sret & vbCrLf & "Speed = " & PD_SpeedRPM & " rpm"
                    If PD_FlowrateType = PDPumpFlowRateTypeEnum.PeriodicDetailed Then
                        sret = sret & vbCrLf & "Bore = " & PD_Bore & " " & GetCustomDisplayUnit(0, PD_BoreUnits)
                        sret = sret & vbCrLf & "Stroke = " & PD_Stroke & " " & GetCustomDisplayUnit(0, PD_StrokeUnits)
                        sret = sret & vbCrLf & "Rod Length = " & PD_RodLength & " " & GetCustomDisplayUnit(0, PD_RodLengthUnits)
                    End If
                    Return sret
                Else
                    Return "N/A"
                End If

            Case 197
                ' Reference inlet conditions apply only when PressureType is Total. For ISO the
                ' numbers are fixed literals, and only their unit labels pass through
                ' GetCustomDisplayUnit. Any other RefInletConditionsType returns nothing.
                If PressureType = pressuretypeEnum.Total Then
                    Select Case RefInletConditionsType
                        Case GlobalDeclarations.refInletConditionsEnum.ISO
                            Return "Pressure = 14.7 " & GetCustomDisplayUnit(Texts.MeasureType.Pressure, "psia") & vbCrLf & "Temperature = 59 " & GetCustomDisplayUnit(Texts.MeasureType.Temperature, "deg F")
                        Case GlobalDeclarations.refInletConditionsEnum.UserSpecified
                            Return "Pressure = " & RefInletStaticPressure.ToString & " " & GetCustomDisplayUnit(Texts.MeasureType.Pressure, RefInletStaticPressureUnits) & vbCrLf & "Temperature = " & RefInletStaticTemperature.ToString & " " & GetCustomDisplayUnit(Texts.MeasureType.Temperature, RefInletStaticTemperatureUnits)
                    End Select
                Else
                    Return "Pressure = N/A" & vbCrLf & "Temperature = N/A"
                End If
        End Select
    End Function

#End Region

End Class
