Partial Friend Class ComponentData

    ''' <summary>Solution control: tolerances, relaxation, iteration limits and the property limits.</summary>
    Public Class SolutionData_Cls
        ' Convergence by 0 absolute, 1 relative change, 2 either, 3 both: relative by default
        Public FlowType As Integer = 1
        ''' <summary>
        ''' Defaults to an empty string like the other two tolerance unit fields; only the pressure
        ''' and temperature limits below start with named units.
        ''' </summary>
        Public FlowUnits As String = ""
        Public PressureType As Integer = 1
        Public PressureUnits As String = ""
        Public TemperatureEnthalpyType As Integer = 1
        Public TemperatureEnthalpyUnits As String = ""
        ''' <summary>
        ''' The three relative tolerances start at 0.0001, while the absolute tolerances and their
        ''' type codes start at zero.
        ''' </summary>
        Public RelFlow As Single = 0.0001!
        Public RelPressure As Single = 0.0001!
        Public RelTemperatureEnthalpy As Single = 0.0001!
        Public AbsFlow As Single
        Public AbsFlowType As Integer
        Public AbsPressure As Single
        Public AbsPressureType As Integer
        Public AbsTemperatureEnthalpy As Single
        Public RelaxationType As Integer
        ''' <summary>
        ''' Flow relaxation starts at 1.0 and pressure relaxation at 0.5, so only pressure starts
        ''' below the full factor.
        ''' </summary>
        Public FlowRelaxation As Single = 1.0!
        Public PressureRelaxation As Single = 0.5!
        Public UseAutoRelaxWhenFixed As Boolean
        ''' <summary>
        ''' The default allows 50000 iterations, and MaxIterBetweenFlowChangeLowering starts at 500.
        ''' </summary>
        Public MaxIterations As Integer = 50000
        Public MaxIterBetweenFlowChangeLowering As Integer = 500
        Public MatrixMethod As Integer
        Public KeepHistory As Boolean
        Public FlowBalance As Boolean = True
        Public EnergyBalance As Boolean = True
        Public NumHEXThermSections As Integer = 1
        Public NumPipeThermSections As Integer = 1
        Public UseExhaustivePressureTolerance As Boolean
        Public VsmMultiplier As Single = 1.0!
        ''' <summary>
        ''' 1.0E+20 works as no practical upper limit, and the minimums start at zero; the limit
        ''' units are psia and deg. R, both absolute scales.
        ''' </summary>
        Public MaxPressureLimit As Single = 1.0E+20!
        Public MinPressureLimit As Single
        Public MaxMinPressureLimitUnits As String = "psia"
        Public MaxTemperatureLimit As Single = 1.0E+20!
        Public MinTemperatureLimit As Single
        Public MaxMinTemperatureLimitUnits As String = "deg. R"
    End Class

    ''' <summary>What the output shows and how: parameter display orders, digits, title, time format.</summary>
    Public Class OutputData_Cls
        Public Title As String = ""
        Public Digits As Integer = 4
        Public UnitStyle As Integer
        Public TimeFormat As String = ""
        Public TimeFormatIndex As Integer
        Public ItemsNumDecimal As Integer
        Public WrapHeaders As Boolean
        Public AutoTransfer As Boolean
        Public BalanceDetail As Boolean
        Public DetailedOptControls As Boolean
        ''' <summary>
        ''' DesignAlertBackColor defaults to red, and DesignAlertForeColor further down defaults to
        ''' white.
        ''' </summary>
        Public DesignAlertBackColor As Color = Color.Red
        Public DesignAlertReverseColors As Boolean
        Public DontShowZeroCost As Boolean
        Public GroupPipeCosts As Boolean
        Public HighlightOpt As Boolean
        Public ShowOptOnly As Boolean
        Public ShowSubTotalsOnly As Boolean
        Public ShowResultsDiagCol As Boolean
        Public IsThereOutput As Boolean
        Public JustLoaded As Boolean
        Public NeedToCheckChildOutput As Boolean
        Public MultiScenDisplay As Integer
        Public NFPAGroupName As String = ""
        Public OutputReference As String = ""
        Public OutputToFile As Boolean
        Public OutputToPrinter As Boolean
        Public SaveModel As Boolean
        ''' <summary>
        ''' Each display order starts as an empty array rather than Nothing, so Length and For Each
        ''' work before any model is loaded.
        ''' </summary>
        Public DisplayOrderPipe() As OutputDisplayStruct = {}
        Public DisplayOrderPipeTrans() As OutputDisplayStruct = {}
        Public DisplayOrderPipeOpt() As OutputDisplayStruct = {}
        Public DisplayOrderPipeHT() As OutputDisplayStruct = {}
        Public DisplayOrderPipeInternal() As OutputDisplayStruct = {}
        Public DisplayOrderJct() As OutputDisplayStruct = {}
        Public DisplayOrderJctTrans() As OutputDisplayStruct = {}
        Public DisplayOrderSlurry() As OutputDisplayStruct = {}
        Public DisplayOrderSlurryTrans() As OutputDisplayStruct = {}
        Public DisplayOrderPumpSum() As OutputDisplayStruct = {}
        Public DisplayOrderPumpTrans() As OutputDisplayStruct = {}
        Public DisplayOrderValveSum() As OutputDisplayStruct = {}
        Public DisplayOrderValveTrans() As OutputDisplayStruct = {}
        Public DisplayOrderTankSum() As OutputDisplayStruct = {}
        Public DisplayOrderTankTrans() As OutputDisplayStruct = {}
        Public DisplayOrderHexSum() As OutputDisplayStruct = {}
        Public DisplayOrderHexTrans() As OutputDisplayStruct = {}
        Public DisplayOrderCostReport() As OutputDisplayStruct = {}
        Public DisplayOrderForceSum() As OutputDisplayStruct = {}
        ''' <summary>
        ''' These counts are kept apart from the Length of the display order arrays above, one count
        ''' for each list.
        ''' </summary>
        Public NumPipeParamsUsed As Integer
        Public NumPipeTransParamsUsed As Integer
        Public NumPipeOptParamsUsed As Integer
        Public NumPipeHTParamsUsed As Integer
        Public NumJctParamsUsed As Integer
        Public NumJctTransParamsUsed As Integer
        Public NumSlurryParamsUsed As Integer
        Public NumSlurryTransParamsUsed As Integer
        Public NumPumpSumParamsUsed As Integer
        Public NumPumpTransSumParamsUsed As Integer
        Public NumValveSumParamsUsed As Integer
        Public NumValveTransSumParamsUsed As Integer
        Public NumTankSumParamsUsed As Integer
        Public NumTankTransSumParamsUsed As Integer
        Public NumHexSumParamsUsed As Integer
        Public NumHexTransSumParamsUsed As Integer
        Public NumCostReportParamsUsed As Integer
        Public NumForceSumParamsUsed As Integer
        ''' <summary>
        ''' Subtotals start with 2 decimals, and Digits above starts at 4.
        ''' </summary>
        Public SubtotalNumDecimal As Integer = 2
        Public Exponential As Boolean
        Public DecAlign As Boolean
        Public Limit As Single
        Public XferValveState As Boolean
        Public DesignAlertForeColor As Color = Color.White
        Public FixedColColor As Color = Color.LightGray
        Public HeaderColor As Color = Color.LightSteelBlue
        Public ShowGridsBW As Boolean
        Public ShowJctConnectors As Boolean
        Public ShowControlValves As Boolean = True
        Public ShowReliefValves As Boolean = True
        Public ShowCheckValves As Boolean = True
        Public ShowRegularValves As Boolean = True
        Public ShowThreeWayValves As Boolean = True
    End Class

    ''' <summary>General program preferences.</summary>
    Public Class GeneralPref_Cls
        ''' <summary>
        ''' Autosave starts at 10 minutes and the backup count at one.
        ''' </summary>
        Public AutoSaveMinutes As Integer = 10
        Public NumBackups As Integer = 1
        Public ConfirmClearOutput As Boolean = True
        Public EnterToCloseForm As Boolean
        Public ExtrapolateData As Integer
        Public FilesInUnicode As Boolean
        Public HighlightColor As Color = Color.Yellow
        Public HighlightRequired As Boolean = True
        Public PromptWhenOpening As Boolean = True
        Public SaveLastScenario As Integer
        Public ShowOrthoTips As Boolean = True
        Public ShowStartUpWindow As Boolean = True
        Public ShowTipAtStartup As Boolean
        Public NFPAAccessMode As Integer
        ''' <summary>
        ''' The NFPA ambient pressure defaults to 14.7 psia, one standard atmosphere.
        ''' </summary>
        Public NFPAAmbientPressure As Single = 14.7!
        Public NFPAAmbientPressureUnits As String = "psia"
        Public NFPAHWValue As Single = 120
    End Class

    ''' <summary>Transient control: start, stop, time step, output frequency and tolerances.</summary>
    Public Class TransientControl_Cls
        ''' <summary>
        ''' StartTime and StopTime are in TimeUnits, but the step is kept directly in seconds as
        ''' TimeStepSeconds, so the properties below convert only the start and stop times.
        ''' </summary>
        Public StartTime As Single
        Public StopTime As Single = 1
        Public TimeUnits As String = "seconds"
        Public TimeStepUnits As String = "seconds"
        ''' <summary>
        ''' The defaults of 0 to 1 second with a 0.1 s step give TotalTimeSteps = 10.
        ''' </summary>
        Public TimeStepSeconds As Double = 0.1
        Public Frequency As Integer = 1
        Public TimeFormat As String = ""
        Public DifferenceMethod As Integer
        Public MaxIterations As Integer = 100
        Public RelativeTolerance As Single = 0.0001!
        Public AbsoluteTolerance As Single
        Public AbsoluteToleranceUnits As String = "feet"
        Public AbsoluteToleranceFt As Double
        Public Relaxation As Single = 1.0!

        Public ReadOnly Property StartTimeSeconds As Double
            Get
                ' Multiplies by whatever factor Units_Mod.Convert_To_seconds returns for
                ' TimeUnits. For example, StartTime 2 in minutes becomes 120 if that factor is 60.
                Return StartTime * Units_Mod.Convert_To_seconds(TimeUnits)
            End Get
        End Property
        Public ReadOnly Property StopTimeSeconds As Double
            Get
                Return StopTime * Units_Mod.Convert_To_seconds(TimeUnits)
            End Get
        End Property
        ''' <summary>Number of steps from start to stop (at least 1 when the time step is set).</summary>
        Public ReadOnly Property TotalTimeSteps As Integer
            Get
                ' A zero or negative step returns 0 before the division is reached, so there is no
                ' division by zero.
                If TimeStepSeconds <= 0 Then Return 0
                ' Math.Round rounds half to even, and Math.Max keeps at least one step, even when
                ' StopTime is not after StartTime. Example: start 0 s, stop 1 s, step 0.1 s gives
                ' Round(10) = 10. A ratio beyond the Integer range makes CInt throw an
                ' OverflowException.
                Return Math.Max(1, CInt(Math.Round((StopTimeSeconds - StartTimeSeconds) / TimeStepSeconds)))
            End Get
        End Property
    End Class

    ''' <summary>How the workspace draws the model.</summary>
    Public Class WorkspacePref_Cls
        ''' <summary>
        ''' The enum value is stored as a plain Integer: 0 line, 1 orthogonal, 2 isometric.
        ''' </summary>
        Public PipeDrawMode As Integer = PipeDrawModeEnum.Line
        Public ShowGrid As Boolean
        Public BackgroundPictureScaling As Integer
        Public PipeColor As Color = Color.Black
        Public JctLabelColor As Color = Color.Black
        Public ClosedJctColor As Color = Color.Red
        Public ClosedPipeStyle As Integer
        Public UseClosedSymbols As Boolean = True
        Public JctIconStyle As Integer
        Public ClosedJctSymbol As String = "X"
        Public ClosedPipeSymbol As String = "X"
        Public PipeFittingSymbol As String = "F"
        Public GSCGoal As String = "G"
        Public GSCVariable As String = "V"
        ''' <summary>
        ''' Each new WorkspacePref_Cls creates its own Arial 8 font.
        ''' </summary>
        Public WkspFont As New Font("Arial", 8)
    End Class

    ''' <summary>Colors and orientation of the sizing display, kept in the [SIZING PREFERENCES] section.</summary>
    Public Class SizingPrefs_Cls
        Public SNPOrientation As Integer
        ''' <summary>
        ''' There are six default colors, at indexes 0 to 5; the array can grow through the
        ''' SizingColors setter.
        ''' </summary>
        Private mvarColors() As Color = {Color.LightGray, Color.LightGreen, Color.LightBlue, Color.Khaki, Color.LightPink, Color.Plum}

        Public Property SizingColors(ByVal Index As Integer) As Color
            Get
                ' Any index outside the array returns Color.Empty instead of throwing.
                If Index < 0 OrElse Index > mvarColors.GetUpperBound(0) Then Return Color.Empty
                Return mvarColors(Index)
            End Get
            Set(ByVal value As Color)
                ' An index past the end grows the array with ReDim Preserve. Example: with 6
                ' colors, setting index 8 gives 9 entries, and entries 6 and 7 hold the default
                ' Color, which is Color.Empty. A negative Index is not checked here and fails at
                ' the array access.
                If Index > mvarColors.GetUpperBound(0) Then ReDim Preserve mvarColors(Index)
                mvarColors(Index) = value
            End Set
        End Property

        Public Sub LoadDefaults()
            ' A fresh instance supplies the field initializer values, so the defaults are written
            ' only once, in the declarations above.
            Dim Fresh As New SizingPrefs_Cls
            SNPOrientation = Fresh.SNPOrientation
            ' Takes Fresh's array itself; Fresh goes out of scope, so nothing else holds that
            ' array.
            mvarColors = Fresh.mvarColors
        End Sub

        Public Sub PrintSizingPrefs(ByVal S As IO.StreamWriter)
            ' Each line has the form "key =value", which is the same key text that ReadSizingPrefs
            ' looks up with GetInputLine.
            S.WriteLine("SNP Orientation =" & SNPOrientation.ToString)
            ' The count is written before the colors so the reader knows how many "Sizing Color n"
            ' keys to ask for.
            S.WriteLine("Number Sizing Colors =" & mvarColors.Length.ToString)
            For i As Integer = 0 To mvarColors.GetUpperBound(0)
                ' Colors are stored as OLE color integers, and ReadSizingPrefs turns them back
                ' with ColorTranslator.FromOle.
                S.WriteLine("Sizing Color " & i.ToString & " =" & ColorTranslator.ToOle(mvarColors(i)).ToString)
            Next
        End Sub

        ''' <summary>Reads the section NEWLoadHeadingData loaded; entries not found keep their values.</summary>
        Public Sub ReadSizingPrefs(ByRef ErrString As String)
            Dim Found As Integer, Line As String = ""
            GetInputLine("SNP Orientation", Found, Line, ErrString)
            ' Val reads only the leading number of the line. When Found is not above zero, the
            ' current orientation stays.
            If Found > 0 Then SNPOrientation = CInt(Val(Line))
            GetInputLine("Number Sizing Colors", Found, Line, ErrString)
            ' A missing count gives 0, so the loop does not run and all current colors stay.
            Dim N As Integer = If(Found > 0, CInt(Val(Line)), 0)
            For i As Integer = 0 To N - 1
                GetInputLine("Sizing Color " & i.ToString, Found, Line, ErrString)
                ' Colors are set through SizingColors, so a count above the current length grows
                ' the array. A smaller count leaves the colors past it unchanged, because the
                ' array is never shortened.
                If Found > 0 Then SizingColors(i) = ColorTranslator.FromOle(CInt(Val(Line)))
            Next
        End Sub
    End Class

    ''' <summary>Model data (input grid) display preferences.</summary>
    Public Class MDPref_Cls
        Public MDDisplayType As Integer
        Public DataChangeColor As Color = Color.Red
        Public DataChangeType As Integer
        Public FixedColColor As Color = Color.LightGray
        Public HeaderColor As Color = Color.LightSteelBlue
        Public IncludeBillOfMaterials As Boolean
        Public PipeElevStyle As Integer
        Public ShowDesignAlerts As Boolean = True
        Public ShowGridsBW As Boolean
        Public ShowJctConnectors As Boolean
        Public ShowJctRawData As Boolean
        ''' <summary>
        ''' Five default colors; scenario numbering through ScenarioColors starts at 1, not 0.
        ''' </summary>
        Private mvarScenarioColors As New List(Of Color) From {Color.Red, Color.Blue, Color.Green, Color.Orange, Color.Purple}

        Public ReadOnly Property NumScenarioColors As Integer
            Get
                Return mvarScenarioColors.Count
            End Get
        End Property
        ''' <summary>Color of scenario I (1 .. NumScenarioColors).</summary>
        Public Property ScenarioColors(ByVal I As Integer) As Color
            Get
                If I < 1 OrElse I > mvarScenarioColors.Count Then Return Color.Black
                Return mvarScenarioColors(I - 1)
            End Get
            Set(ByVal value As Color)
                While mvarScenarioColors.Count < I : mvarScenarioColors.Add(Color.Black) : End While
                mvarScenarioColors(I - 1) = value
            End Set
        End Property
    End Class

    ''' <summary>Unit and parameter preferences: the preferred units by unit type slot, flow and pressure types.</summary>
    Public Class ParameterData_Cls
        ''' <summary>
        ''' These are indexes into PreferredUnits; GetPreferredFlowUnits and
        ''' GetPreferredPressureUnits read the slots through these names.
        ''' </summary>
        Public Const SlotHead As Integer = 0
        Public Const SlotVelocity As Integer = 12
        Public Const SlotVolumetricFlow As Integer = 4
        Public Const SlotMassFlow As Integer = 5
        Public Const SlotPressure As Integer = 6
        Public FlowType As Integer
        Public PressureType As Integer
        Public PowerEffType As Integer
        Public UnitSystem As Integer
        Public SIDefault As Boolean
        Public UnitFilter As Integer
        Public DefaultMaterial As String = ""
        Public UnitIndustries As New List(Of Integer)
        ''' <summary>Preferred units by unit type slot (0 head, 4 volumetric flow, 5 mass flow, 6 pressure, 7 temperature, 11 pressure drop, 20 cost, 24 time ...).</summary>
        Public PreferredUnits() As String = New String(43) {}
        Public LossType As Integer
        Public ElevationSpecified As Boolean
        Public DefaultElevation As Single
        Public DefaultElevationUnits As String = "feet"
        Public TankDefaultUseElevation As Boolean
        Public ControlValveDefaultAlwaysControl As Boolean
        Public DesignFactorPipe As Single = 1.0!
        Public DesignFactorPipeLosses As Single = 1.0!
        Public DesignFactorHeatTransfer As Single = 1.0!
        Public DesignFactorJct As Single = 1.0!
        Public DesignFactorPump As Single = 1.0!
        Public UseLastPipeAsDefault As Boolean
        Public LastMaterial As String = ""
        Public LastSize As String = ""
        Public LastType As String = ""
        Public MaxDataPointsInTablesThisModel As Integer
        Public Enum PumpSumParamENUM
            PumpParamPDAccHeadTotal_ft = pumpsumOutputEnum.pumpsumPDAccHead
        End Enum

        ''' <summary>
        ''' A new instance always runs LoadUnitDefaults, so LoadParamPrefDefaults' fresh object
        ''' already holds the English defaults.
        ''' </summary>
        Public Sub New()
            LoadUnitDefaults()
        End Sub

        ''' <summary>English engineering units for every slot that has a default.</summary>
        Public Sub LoadUnitDefaults()
            ' The loop runs to UnitFamily's upper bound, not to that of PreferredUnits. Slots past
            ' UnitFamily stay Nothing, and a UnitFamily with more than 44 entries would index past
            ' the array.
            For i As Integer = 0 To Units_Mod.UnitFamily.GetUpperBound(0)
                PreferredUnits(i) = Units_Mod.UnitFamily(i).EnglishDefault
            Next i
        End Sub
    End Class

    ''' <summary>One cost library (database) in use: its category, cost multipliers and the model file headers of its sections.</summary>
    Public Class DatabaseObj_Cls
        Public DBCategory As Integer
        Private mvarMultipliers As New List(Of Single)
        ''' <summary>
        ''' A sparse map from field index to the library's default entry; only the fields that were
        ''' set take space.
        ''' </summary>
        Private mvarDefaults As New Dictionary(Of Integer, Integer)

        ''' <summary>The library's default entry for field Index (0 when none).</summary>
        Default Public Property Item(ByVal Index As Integer) As Integer
            Get
                Dim V As Integer
                ' A missing key reads as 0, so a field never set cannot be told apart from one set
                ' to 0.
                If mvarDefaults.TryGetValue(Index, V) Then Return V
                Return 0
            End Get
            Set(ByVal value As Integer)
                ' Assigning through the indexer adds the key or overwrites it; no range is
                ' checked.
                mvarDefaults(Index) = value
            End Set
        End Property
        Private mvarScaleFlags As New Dictionary(Of Integer, Integer)
        ''' <summary>
        ''' Index 0 holds an empty string, so the section IDs run from 1, which is "[PIPES]", to 23,
        ''' which is "[PRINT PAGE CONFIG]".
        ''' </summary>
        Private Shared ReadOnly SectionHeaders() As String = {"", "[PIPES]", "[JUNCTIONS]", "[SYSTEM PROPERTIES]", "[SOLUTION CONTROL]",
            "[WORKSPACE PREFERENCES]", "[TOOLBOX PREFERENCES]", "[PARAMETER PREFERENCES]", "[UNIT PREFERENCES]", "[MODEL DATA PREFERENCES]",
            "[GENERAL PREFERENCES]", "[TRANSIENT CONTROL]", "[PIPE MATERIALS]", "[PIPE SIZING PARAMETERS]", "[CONTROL VALVE SIZING PARAMETERS]",
            "[PUMP SIZING PARAMETERS]", "[JUNCTION SIZING PARAMETERS]", "[DESIGN ALERTS]", "[GROUPS]", "[BOOKMARKS]", "[ANNOTATIONS]",
            "[GRAPH FORMAT]", "[COST SETTINGS]", "[PRINT PAGE CONFIG]"}

        ''' <summary>The model file heading of section FieldID; Short leaves out the brackets.</summary>
        Public Function GetDBSectionHeader(ByVal FieldID As Integer, ByVal ShortForm As Boolean) As String
            ' An ID outside 0 to 23 returns an empty string instead of throwing.
            If FieldID < 0 OrElse FieldID > SectionHeaders.GetUpperBound(0) Then Return ""
            ' Trim removes the bracket characters from both ends: "[PIPES]" becomes "PIPES". ID 0
            ' gives an empty string either way.
            If ShortForm Then Return SectionHeaders(FieldID).Trim("["c, "]"c)
            Return SectionHeaders(FieldID)
        End Function

        Public ReadOnly Property NumUserCostMultipliers As Integer
            Get
                Return mvarMultipliers.Count
            End Get
        End Property
        ''' <summary>The user's global cost multiplier I (1 when not set).</summary>
        Public Property UserCostMultiplier(ByVal I As Integer) As Single
            Get
                ' Unset multipliers read as 1.0, the neutral factor; the index is 1-based.
                If I < 1 OrElse I > mvarMultipliers.Count Then Return 1.0!
                Return mvarMultipliers(I - 1)
            End Get
            Set(ByVal value As Single)
                While mvarMultipliers.Count < I : mvarMultipliers.Add(1.0!) : End While
                mvarMultipliers(I - 1) = value
            End Set
        End Property
        ''' <summary>Whether the scale tables of kind Table are set (the status code the caller compares).</summary>
        Public Property GetScaleTableFlag(ByVal Table As Integer) As Integer
            Get
                Dim V As Integer
                ' Like the Item indexer, an unset table flag reads as 0.
                If mvarScaleFlags.TryGetValue(Table, V) Then Return V
                Return 0
            End Get
            Set(ByVal value As Integer)
                mvarScaleFlags(Table) = value
            End Set
        End Property
    End Class

    ''' <summary>The global cost multipliers' names.</summary>
    Public Class PipeCostDatabase_Cls
        ''' <summary>
        ''' Index 0 is empty, so the named multipliers run from 1 (Material) to 5 (Total).
        ''' </summary>
        Private Shared ReadOnly Headers() As String = {"", "Material", "Installation", "Maintenance", "Operation", "Total"}
        Public Function GetGlobalMultiplierHeader(ByVal Index As Integer) As String
            ' Indexes outside 1 to 5, including 0, get a generic "Multiplier n" name instead of
            ' failing. For example, 7 gives "Multiplier 7", and 2 gives "Installation Cost
            ' Multiplier".
            If Index < 1 OrElse Index > Headers.GetUpperBound(0) Then Return "Multiplier " & Index.ToString
            Return Headers(Index) & " Cost Multiplier"
        End Function
    End Class

    Public Class PipeMaterial_Cls
        Public Name As String = ""
    End Class

    ''' <summary>A junction-to-junction difference output (pressure or head between two junctions).</summary>
    Public Class JctDelta_Cls
        Public UpJct As Integer
        Public DownJct As Integer
        Public DeltaType As Integer
        Public JctDeltaUnits As String = ""
    End Class

    ''' <summary>The user's bookmarks (named workspace views), kept in the [BOOKMARKS] section.</summary>
    Public Class Bookmarks_Cls
        ''' <summary>
        ''' Names and Views are parallel lists: bookmark i is Names(i) with Views(i). The fields are
        ''' ReadOnly but the lists' contents can change.
        ''' </summary>
        Public ReadOnly Names As New List(Of String)
        Public ReadOnly Views As New List(Of RectangleF)

        Public Sub SaveAllBookmarks(ByVal S As IO.StreamWriter)
            ' The blank line and the heading start the section; ReadAllBookmarks finds the section
            ' by that heading through NEWLoadHeadingData.
            S.WriteLine()
            S.WriteLine("[BOOKMARKS]")
            ' The count comes first so the reader knows how many "Bookmark n" keys to ask for.
            S.WriteLine("NumberOfBookmarks =" & Names.Count.ToString)
            ' Indexes Views by Names' positions, so both lists must hold the same number of
            ' entries.
            For i As Integer = 0 To Names.Count - 1
                Dim V As RectangleF = Views(i)
                ' Keys are numbered from 1. RemoveFluidComma keeps a comma in the name from
                ' splitting the line, and AddFluidComma reverses it when reading.
                S.WriteLine("Bookmark " & (i + 1).ToString & " =" & RemoveFluidComma(Names(i), "", True) & "," & CDecimalWrite(ToSTR(V.X)) & "," & CDecimalWrite(ToSTR(V.Y)) & "," & CDecimalWrite(ToSTR(V.Width)) & "," & CDecimalWrite(ToSTR(V.Height)))
            Next
        End Sub

        ''' <summary>Reads the bookmarks from the [BOOKMARKS] section of file FileNum.</summary>
        Public Sub ReadAllBookmarks(ByVal FileNum As Integer, ByRef ErrString As String)
            ' The lists are cleared first, so a missing or empty section leaves no bookmarks, not
            ' the ones loaded earlier.
            Names.Clear() : Views.Clear()
            ErrString = ""
            Dim Count As Integer
            NEWLoadHeadingData(FileNum, "[BOOKMARKS]", Count, False, False, True)
            ' No lines under the heading means no bookmarks.
            If Count <= 0 Then Exit Sub
            Dim Found As Integer, Line As String = ""
            GetInputLine("NumberOfBookmarks", Found, Line, ErrString)
            If Found <= 0 Then Exit Sub
            ' Val returns 0 for a count that is not numeric, and then the loop does not run.
            For i As Integer = 1 To CInt(Val(Line))
                GetInputLine("Bookmark " & i.ToString, Found, Line, ErrString)
                ' A missing entry is skipped, so the remaining bookmarks move up and the next save
                ' numbers them without the gap.
                If Found <= 0 Then Continue For
                Dim F() As String = Line.Split(","c)
                ' Lines with fewer than five fields are skipped, and fields after the fifth are
                ' ignored.
                If F.Length < 5 Then Continue For
                ' The name and its view are added together, which keeps the two lists parallel.
                Names.Add(AddFluidComma(F(0), True))
                Views.Add(New RectangleF(CSng(Val(F(1))), CSng(Val(F(2))), CSng(Val(F(3))), CSng(Val(F(4)))))
            Next
        End Sub
    End Class
End Class
