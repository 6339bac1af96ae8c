' Holds the per-view display and reporting preferences for the visual report, plus helpers that
' place marker icons on or beside form controls. Almost every array has a first index of 0 to 2
' that selects input, steady output or transient output. Initialize must run before anything else
' reads the arrays, because it allocates them and sets the drawing and animation defaults.
' CopyMeFrom re-runs Initialize and then copies every member from another instance. The
' "ForFileWrite" methods build one "VR...= count,item,..." text entry per group or
' design-requirement type from the module-level Graphics.VisualOutput instance. The icon helpers
' tag the PictureBoxes they add so that ControlDefined can later find them.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBMath = Microsoft.VisualBasic.VBMath
Imports EGIS.ShapeFileLib
Imports System.Text
Imports System.Web
Partial Module Graphics
#Region "Visual Preference DataType"
    'DataType to store the Visual Output graph/view preference data
    Partial Public Structure VisualPrefInfo
        ''' <summary>
        ''' Indexed 0 to 2 by view mode, matching the allocation in Initialize.
        ''' </summary>
        Friend VRCtrlOpened() As Boolean
        Public ShowTitle As Integer
        Public ShowFilename As Integer
        Public ShowScenarioName As Integer
        Public ShowComment As Integer
        Public ShowTime As Integer
        Public Font As System.Drawing.Font
        Public TitleFont As System.Drawing.Font
        Public LegendFont As System.Drawing.Font
        ''' <summary>
        ''' Title and legend positions are stored as plain Single coordinates. Nothing in this
        ''' structure changes them apart from CopyMeFrom.
        ''' </summary>
        Public VRTitleX As Single
        Public VRTitleY As Single
        Public VRLegendX As Single
        Public VRLegendY As Single
        Public ShowUnits As Integer
        Public ShowOnFirstPipe As Integer
        Public UseClosedSymbols As Integer
        Public UseClosedStyle As Integer
        Public ShowWkspcSymbols As Integer
        Public VRShowLinkedPipes As Integer
        Public Digits As Integer
        Public ShowBackgroundPicture As Integer
        Public ShowGrid As Integer
        Public VRColorMapOptions As Integer
        ''' <summary>
        ''' Holds the number of colour-map entries in use per mode. CopyMeFrom uses the largest of
        ''' the three to size the two-dimensional colour-map arrays.
        ''' </summary>
        Public VRColorMaps() As Integer
        Public VRColorMapParam() As Integer
        Public VRColorMapUnits() As String
        Public VRColorMapAbs() As Integer
        ''' <summary>
        ''' Dimensions are (mode, entry). Entries are read from index 1 upward, so column 0 is
        ''' allocated but never copied.
        ''' </summary>
        Public VRColorMapValue(,) As Single
        Public VRColorMapOper(,) As Integer
        Public VRColorMapColor(,) As Integer
        'Filtering on parameter values
        Public VRParamFilter() As Integer
        ''' <summary>
        ''' Each Num...Params array gives, per mode, how many columns of the matching
        ''' Parameters/Units array are in use. The file writers read columns 1 through that count.
        ''' </summary>
        Public NumPipeParams() As Integer
        ''' <summary>
        ''' Parameter IDs as (mode, slot). Each Units array has the same shape, so slot i of one
        ''' matches slot i of the other.
        ''' </summary>
        Public PipeParameters(,) As Integer
        Public PipeUnits(,) As String
        Public NumHTParams() As Integer
        Public HTParameters(,) As Integer
        Public HTUnits(,) As String
        Public NumPipeSlurryParams() As Integer
        Public PipeSlurryParameters(,) As Integer
        Public PipeSlurryUnits(,) As String
        Public NumPipeDesignRequirements() As Integer
        Public PipeDesignRequirements(,) As Integer
        Public NumPipeSizingParams() As Integer
        Public PipeSizingParameters(,) As Integer
        Public PipeSizingUnits(,) As String
        Public NumForceParams() As Integer
        Public ForceParameters(,) As Integer
        Public ForceUnits(,) As String
        Public NumJctParams() As Integer
        Public JctParameters(,) As Integer
        Public JctUnits(,) As String
        Public NumJctDesignRequirements() As Integer
        Public JctDesignRequirements(,) As Integer
        Public NumPumpParams() As Integer
        Public PumpParameters(,) As Integer
        Public PumpUnits(,) As String
        Public NumPumpDesignRequirements() As Integer
        Public PumpDesignRequirements(,) As Integer
        Public NumValveParams() As Integer
        Public ValveParameters(,) As Integer
        Public ValveUnits(,) As String
        Public NumValveDesignRequirements() As Integer
        Public ValveDesignRequirements(,) As Integer
        Public NumHEXParams() As Integer
        Public HEXParameters(,) As Integer
        Public HEXUnits(,) As String
        Public NumReservoirParams() As Integer
        Public ReservoirParameters(,) As Integer
        Public ReservoirUnits(,) As String
        ''' <summary>
        ''' Image counters are shared across modes rather than kept per mode.
        ''' </summary>
        Public MaxVRImages As Integer
        Public NumVRImages As Integer
        Public CurrentVRImage As Integer
        Friend ShowLegend As Boolean
        Public AutoRefresh As Integer
        Public AnimateOn As Boolean
        Public AnimateDataType As PipeAnimationTypeEnum
        Public AnimateParameter As transFilePipeEnum
        Public AnimateParameterUnits As String
        Public AnimateScaleMax As Single
        Public AnimateScaleMin As Single
        Public AnimateShowSmoothColors As Boolean
        Public AnimateShowBorders As Boolean
        Public AnimatePipeThickness As Integer
        ''' <summary>
        ''' A reference-type list, so copying the structure by assignment would share it. CopyMeFrom
        ''' avoids that by refilling its own list instead.
        ''' </summary>
        Public AnimatePipeTagsDisabled As List(Of Integer)
        Public AnimateLabelTimeLocation As PointF
        Public AnimateLabelScaleLocation As PointF
        Public AnimateAutoScale As Boolean
        Public AnimateJunctionSize As Integer
        Public AnimateJunctionLines As Boolean
        Public VRBackColor As Color 'Empty means no color override.
        Public AnimateUseInvertedScale As Boolean 'If true values are displayed in an inverted format (ie. min for all is displayed as 100%, and the max is displayed as 0%)

        ''' <summary>
        ''' Reallocates every array, which discards any previous contents. The Show..., title/legend
        ''' position, Digits and image-count fields are not touched here and keep whatever values
        ''' they already had.
        ''' </summary>
        Friend Sub Initialize()
            'Method to initialize myself
            ReDim VRCtrlOpened(2) 'For input/Steady output/Transient output

            VRCtrlOpened(0) = False
            VRCtrlOpened(1) = False
            VRCtrlOpened(2) = False

            'Allocate
            ReDim VRColorMaps(2) 'For single-phase input/steady/transient
            ReDim VRColorMapParam(2)
            ReDim VRColorMapUnits(2)
            ReDim VRColorMapAbs(2)
            ReDim VRColorMapValue(2, 1)
            ReDim VRColorMapOper(2, 1)
            ReDim VRColorMapColor(2, 1)
            ReDim VRParamFilter(2)

            ReDim NumPipeParams(2)
            ReDim NumHTParams(2)
            ReDim NumPipeSlurryParams(2)
            ReDim NumPipeSizingParams(2)
            ReDim NumForceParams(2)
            ReDim NumJctParams(2)
            ReDim NumPumpParams(2)
            ReDim NumValveParams(2)
            ReDim NumHEXParams(2)
            ReDim NumReservoirParams(2)

            ' The second bounds here, 174, 30 and so on, are the highest slot index. The copy
            ' loops in CopyMeFrom use the same literal bounds, so a change to one side must be
            ' made to the other.
            ReDim PipeParameters(2, 174)
            ReDim PipeUnits(2, 174)
            ReDim HTParameters(2, 30)
            ReDim HTUnits(2, 30)
            ReDim PipeSlurryParameters(2, 52)
            ReDim PipeSlurryUnits(2, 52)
            ReDim PipeSizingParameters(2, 19)
            ReDim PipeSizingUnits(2, 19)
            ReDim ForceParameters(2, 16)
            ReDim ForceUnits(2, 16)
            ReDim JctParameters(2, 66)
            ReDim JctUnits(2, 66)
            ReDim PumpParameters(2, 47)
            ReDim PumpUnits(2, 47)
            ReDim ValveParameters(2, 25)
            ReDim ValveUnits(2, 25)
            ReDim HEXParameters(2, 22)
            ReDim HEXUnits(2, 22)
            ReDim ReservoirParameters(2, 16)
            ReDim ReservoirUnits(2, 16)

            ReDim NumPipeDesignRequirements(2)
            ReDim NumJctDesignRequirements(2)
            ReDim NumPumpDesignRequirements(2)
            ReDim NumValveDesignRequirements(2)

            ' Sizes the design-requirement arrays. This must follow the ReDim of the
            ' Num...DesignRequirements arrays above and uses the current constraint-set counts.
            ResizeDRArrays()

            'Default fonts
            Font = defaultfont
            ' The title and legend fonts reuse the default font's family at 14 and 12 points. The
            ' general Font field holds the default font object itself.
            TitleFont = New Font(defaultfont.FontFamily, 14)
            LegendFont = New Font(defaultfont.FontFamily, 12)

            AnimateOn = False
            AnimateDataType = PipeAnimationTypeEnum.Absolute
            AnimateParameter = transFilePipeEnum.transFilePipePressureStatic
            ' The animation defaults start with a fixed -1 to 1 scale. Because AnimateAutoScale is
            ' True, the scale is expected to be recalculated rather than used as is.
            AnimateParameterUnits = ComponentData.ParameterData.PreferredUnits(6)
            AnimateScaleMax = 1
            AnimateScaleMin = -1
            AnimateShowSmoothColors = False
            AnimateShowBorders = True
            AnimatePipeThickness = 10
            ' A fresh empty list is created each time, which is what lets CopyMeFrom fill a list
            ' of its own.
            AnimatePipeTagsDisabled = New List(Of Integer)
            AnimateLabelTimeLocation = New PointF(0, 0)
            AnimateLabelScaleLocation = New PointF(0, 0)
            AnimateAutoScale = True
            AnimateJunctionLines = False
            AnimateJunctionSize = 10
            VRBackColor = System.Drawing.Color.Empty

            AnimateUseInvertedScale = False
            ShowLegend = False
        End Sub

        ''' <summary>
        ''' The upper bound of each second dimension is the current NumConstraintSets count, or 0
        ''' when that constraints object is Nothing. Each ReDim without Preserve clears the stored
        ''' requirement IDs.
        ''' </summary>
        Friend Sub ResizeDRArrays()
            'Resizes the DR arrays. Should be called whenever the associated OptObject's NumConstraints is changed.
            ReDim PipeDesignRequirements(2, If(PipeConstraints Is Nothing, 0, PipeConstraints.NumConstraintSets))
            ReDim JctDesignRequirements(2, If(JctConstraints Is Nothing, 0, JctConstraints.NumConstraintSets))
            ReDim PumpDesignRequirements(2, If(PumpConstraints Is Nothing, 0, PumpConstraints.NumConstraintSets))
            ReDim ValveDesignRequirements(2, If(CVConstraints Is Nothing, 0, CVConstraints.NumConstraintSets))

        End Sub

        ''' <summary>
        ''' Deep-copies another instance into this one. Initialize runs first so that every array
        ''' here is newly allocated and never aliased with the source. Any field added to the
        ''' structure must also be added here, or copies will silently drop it.
        ''' </summary>
        Friend Sub CopyMeFrom(ByVal OtherVisualOpt As Graphics.VisualPrefInfo)
            'Method to copy AND MUST BE KEPT UP TO DATE!!!!
            Me.Initialize()
            With OtherVisualOpt

                Me.ShowTitle = .ShowTitle
                Me.ShowFilename = .ShowFilename
                Me.ShowScenarioName = .ShowScenarioName
                Me.ShowComment = .ShowComment
                Me.ShowTime = .ShowTime
                ' Font objects are reference types, so both instances end up pointing at the same
                ' Font objects rather than at copies.
                Me.Font = .Font
                Me.TitleFont = .TitleFont
                Me.LegendFont = .LegendFont
                Me.VRTitleX = .VRTitleX
                Me.VRTitleY = .VRTitleY
                Me.VRLegendX = .VRLegendX
                Me.VRLegendY = .VRLegendY
                Me.ShowUnits = .ShowUnits
                Me.ShowOnFirstPipe = .ShowOnFirstPipe
                Me.UseClosedSymbols = .UseClosedSymbols
                Me.UseClosedStyle = .UseClosedStyle
                Me.ShowWkspcSymbols = .ShowWkspcSymbols
                Me.VRShowLinkedPipes = .VRShowLinkedPipes
                Me.Digits = .Digits
                Me.ShowBackgroundPicture = .ShowBackgroundPicture
                Me.ShowGrid = .ShowGrid
                Me.VRColorMapOptions = .VRColorMapOptions

                ' Span is the largest colour-map count across the three modes, with a floor of 1.
                ' For example, counts of 3, 0 and 5 give Span 5, so the arrays become (2,5) and
                ' entries 1 to 5 are copied for every mode. This needs the source arrays to have
                ' at least Span columns, which holds when they were sized the same way.
                Dim Span As Integer = Maximum(.VRColorMaps(0), .VRColorMaps(1))
                Span = Maximum(Span, .VRColorMaps(2))
                If Span < 1 Then Span = 1
                ReDim VRColorMapValue(2, Span)
                ReDim VRColorMapOper(2, Span)
                ReDim VRColorMapColor(2, Span)

                For InOutType As Integer = 0 To 2
                    Me.VRColorMaps(InOutType) = .VRColorMaps(InOutType)
                    Me.VRColorMapParam(InOutType) = .VRColorMapParam(InOutType)
                    Me.VRColorMapUnits(InOutType) = .VRColorMapUnits(InOutType)
                    Me.VRColorMapAbs(InOutType) = .VRColorMapAbs(InOutType)
                    ' Starts at 1, so entry 0 is left at its default after the ReDim above.
                    For ColorMapNum As Integer = 1 To Span
                        Me.VRColorMapValue(InOutType, ColorMapNum) = .VRColorMapValue(InOutType, ColorMapNum)
                        Me.VRColorMapOper(InOutType, ColorMapNum) = .VRColorMapOper(InOutType, ColorMapNum)
                        Me.VRColorMapColor(InOutType, ColorMapNum) = .VRColorMapColor(InOutType, ColorMapNum)
                    Next
                    Me.VRParamFilter(InOutType) = .VRParamFilter(InOutType)
                    Me.NumPipeParams(InOutType) = .NumPipeParams(InOutType)
                    Me.NumHTParams(InOutType) = .NumHTParams(InOutType)
                    Me.NumPipeSlurryParams(InOutType) = .NumPipeSlurryParams(InOutType)
                    Me.NumPipeSizingParams(InOutType) = .NumPipeSizingParams(InOutType)
                    Me.NumPipeDesignRequirements(InOutType) = .NumPipeDesignRequirements(InOutType)
                    Me.NumForceParams(InOutType) = .NumForceParams(InOutType)
                    Me.NumJctParams(InOutType) = .NumJctParams(InOutType)
                    Me.NumPumpParams(InOutType) = .NumPumpParams(InOutType)
                    Me.NumValveParams(InOutType) = .NumValveParams(InOutType)
                    Me.NumJctDesignRequirements(InOutType) = .NumJctDesignRequirements(InOutType)
                    Me.NumPumpDesignRequirements(InOutType) = .NumPumpDesignRequirements(InOutType)
                    Me.NumValveDesignRequirements(InOutType) = .NumValveDesignRequirements(InOutType)
                    Me.NumHEXParams(InOutType) = .NumHEXParams(InOutType)
                    Me.NumReservoirParams(InOutType) = .NumReservoirParams(InOutType)

                    For i As Integer = 0 To 174
                        Me.PipeParameters(InOutType, i) = .PipeParameters(InOutType, i)
                        Me.PipeUnits(InOutType, i) = .PipeUnits(InOutType, i)
                    Next i

                    For i As Integer = 0 To 30
                        Me.HTParameters(InOutType, i) = .HTParameters(InOutType, i)
                        Me.HTUnits(InOutType, i) = .HTUnits(InOutType, i)
                    Next i

                    For i As Integer = 0 To 52
                        Me.PipeSlurryParameters(InOutType, i) = .PipeSlurryParameters(InOutType, i)
                        Me.PipeSlurryUnits(InOutType, i) = .PipeSlurryUnits(InOutType, i)
                    Next i

                    For i As Integer = 0 To 19
                        Me.PipeSizingParameters(InOutType, i) = .PipeSizingParameters(InOutType, i)
                        Me.PipeSizingUnits(InOutType, i) = .PipeSizingUnits(InOutType, i)
                    Next i

                    ' The bound comes from the live constraint-set count, not from the source's
                    ' array size. Both instances must have been sized by ResizeDRArrays under the
                    ' same count for these indexes to exist in each. The same applies to the Jct,
                    ' Pump and Valve loops below.
                    For i As Integer = 0 To PipeConstraints.NumConstraintSets 'optobject
                        Me.PipeDesignRequirements(InOutType, i) = .PipeDesignRequirements(InOutType, i)
                    Next i

                    For i As Integer = 0 To 16
                        Me.ForceParameters(InOutType, i) = .ForceParameters(InOutType, i)
                        Me.ForceUnits(InOutType, i) = .ForceUnits(InOutType, i)
                    Next i

                    For i As Integer = 0 To 66
                        Me.JctParameters(InOutType, i) = .JctParameters(InOutType, i)
                        Me.JctUnits(InOutType, i) = .JctUnits(InOutType, i)
                    Next i

                    For i As Integer = 0 To JctConstraints.NumConstraintSets 'optobject
                        Me.JctDesignRequirements(InOutType, i) = .JctDesignRequirements(InOutType, i)
                    Next i

                    For i As Integer = 0 To 47
                        Me.PumpParameters(InOutType, i) = .PumpParameters(InOutType, i)
                        Me.PumpUnits(InOutType, i) = .PumpUnits(InOutType, i)
                    Next i

                    For i As Integer = 0 To PumpConstraints.NumConstraintSets 'optobject
                        Me.PumpDesignRequirements(InOutType, i) = .PumpDesignRequirements(InOutType, i)
                    Next i

                    For i As Integer = 0 To 25
                        Me.ValveParameters(InOutType, i) = .ValveParameters(InOutType, i)
                        Me.ValveUnits(InOutType, i) = .ValveUnits(InOutType, i)
                    Next i

                    For i As Integer = 0 To CVConstraints.NumConstraintSets 'optobject
                        Me.ValveDesignRequirements(InOutType, i) = .ValveDesignRequirements(InOutType, i)
                    Next i

                    For i As Integer = 0 To 22
                        Me.HEXParameters(InOutType, i) = .HEXParameters(InOutType, i)
                        Me.HEXUnits(InOutType, i) = .HEXUnits(InOutType, i)
                    Next i

                    For i As Integer = 0 To 16
                        Me.ReservoirParameters(InOutType, i) = .ReservoirParameters(InOutType, i)
                        Me.ReservoirUnits(InOutType, i) = .ReservoirUnits(InOutType, i)
                    Next i
                Next InOutType

                'Output shared variables:
                Me.MaxVRImages = .MaxVRImages
                Me.NumVRImages = .NumVRImages
                Me.CurrentVRImage = .CurrentVRImage
                Me.AutoRefresh = .AutoRefresh

                'Animation
                Me.AnimateOn = .AnimateOn
                Me.AnimateDataType = .AnimateDataType
                Me.AnimateParameter = .AnimateParameter
                Me.AnimateParameterUnits = .AnimateParameterUnits
                Me.AnimateScaleMax = .AnimateScaleMax
                Me.AnimateScaleMin = .AnimateScaleMin
                Me.AnimateShowSmoothColors = .AnimateShowSmoothColors
                Me.AnimateShowBorders = .AnimateShowBorders
                Me.AnimatePipeThickness = .AnimatePipeThickness
                ' Clear and AddRange act on the list that Initialize just created, so the two
                ' instances never share one list. ToArray takes a snapshot of the source list's
                ' current contents.
                Me.AnimatePipeTagsDisabled.Clear()
                Me.AnimatePipeTagsDisabled.AddRange(.AnimatePipeTagsDisabled.ToArray())
                Me.AnimateLabelTimeLocation = .AnimateLabelTimeLocation
                Me.AnimateLabelScaleLocation = .AnimateLabelScaleLocation
                Me.AnimateAutoScale = .AnimateAutoScale
                Me.AnimateJunctionLines = .AnimateJunctionLines
                Me.AnimateJunctionSize = .AnimateJunctionSize
                Me.VRBackColor = .VRBackColor
                Me.AnimateUseInvertedScale = .AnimateUseInvertedScale
                Me.ShowLegend = .ShowLegend

            End With
        End Sub

        ''' <summary>
        ''' Adds up, for one mode index (0 to 2), the in-use counts of every parameter and
        ''' design-requirement group. For example, 4 pipe, 2 junction and 1 pump-design entries with
        ''' all others 0 give 7. The Integer total is returned boxed in an Object.
        ''' </summary>
        Friend Function NumTotalParams(InOutType As Integer) As Object
            Dim NumTotal As Integer = 0
            NumTotal = NumTotal + Me.NumPipeParams(InOutType)
            NumTotal = NumTotal + Me.NumHTParams(InOutType)
            NumTotal = NumTotal + Me.NumPipeDesignRequirements(InOutType)
            NumTotal = NumTotal + Me.NumPipeSlurryParams(InOutType)
            NumTotal = NumTotal + Me.NumPipeSizingParams(InOutType)
            NumTotal = NumTotal + Me.NumForceParams(InOutType)
            NumTotal = NumTotal + Me.NumJctParams(InOutType)
            NumTotal = NumTotal + Me.NumJctDesignRequirements(InOutType)
            NumTotal = NumTotal + Me.NumPumpParams(InOutType)
            NumTotal = NumTotal + Me.NumPumpDesignRequirements(InOutType)
            NumTotal = NumTotal + Me.NumValveParams(InOutType)
            NumTotal = NumTotal + Me.NumValveDesignRequirements(InOutType)
            NumTotal = NumTotal + Me.NumHEXParams(InOutType)
            NumTotal = NumTotal + Me.NumReservoirParams(InOutType)
            Return NumTotal
        End Function

        ''' <summary>
        ''' Builds one file entry for a parameter group. Its key is "VR", then "Transient" in
        ''' transient mode only, then GroupName, then "Input" or "Output", then "= ". After that
        ''' comes the count and a comma before each parameter ID. The data is read from
        ''' Graphics.VisualOutput, not from Me.
        ''' </summary>
        Friend Function GetVRGroupParamStringForFileWrite(GroupEnum As VisualReportControl_Form.OutputParamGroupEnum, GroupName As String, VRMode As VRModeEnum) As String
            Dim ParamString As New StringBuilder
            ' Both lookups return the live arrays of the VisualOutput instance, so the count and
            ' IDs come from the same group.
            Dim GroupNumParams() As Integer = Graphics.VisualOutput.GetVRNumGroupArray(GroupEnum)
            Dim GroupParamIDs(,) As Integer = Graphics.VisualOutput.GetVRParamIDGroupArray(GroupEnum)

            Dim InOutText As String
            Dim VisualText As String = ""
            Dim ArrayIndex As Integer
            ' ArrayIndex maps the mode to the row used throughout the structure: input is 0,
            ' steady output is 1, transient output is 2. Steady and transient both write "Output"
            ' and differ only by the "Transient" prefix.
            Select Case VRMode
                Case VRModeEnum.ModeInput
                    InOutText = "Input"
                    ArrayIndex = 0
                Case VRModeEnum.ModeSteadyOutput
                    InOutText = "Output"
                    ArrayIndex = 1
                Case VRModeEnum.ModeTransientOutput
                    InOutText = "Output"
                    VisualText = "Transient"
                    ArrayIndex = 2
            End Select

            ' For example, ModeInput with GroupName "Jct" produces a key of "VRJctInput= ".
            ' ModeTransientOutput with "Pipe" produces "VRTransientPipeOutput= ".
            ParamString.Append("VR" & VisualText & GroupName & InOutText & "= " & ToSTR(GroupNumParams(ArrayIndex)))
            ' Slots are read from 1 to the count. A count of 0 writes the count alone with no IDs.
            For i As Integer = 1 To GroupNumParams(ArrayIndex)
                ParamString.Append("," & ToSTR(GroupParamIDs(ArrayIndex, i)))
            Next

            ' The trailing space separates this entry from the next one when callers join several
            ' entries.
            ParamString.Append(" ")
            Return ParamString.ToString
        End Function
        ''' <summary>
        ''' Same layout as the parameter entry, but the key ends in "Units= " and the unit strings
        ''' are appended as they are, without any conversion.
        ''' </summary>
        Friend Function GetVRGroupUnitStringForFileWrite(GroupEnum As VisualReportControl_Form.OutputParamGroupEnum, GroupName As String, VRMode As VRModeEnum) As String
            Dim UnitString As New StringBuilder
            Dim GroupNumParams() As Integer = Graphics.VisualOutput.GetVRNumGroupArray(GroupEnum)
            Dim GroupUnits(,) As String = Graphics.VisualOutput.GetVRUnitsGroupArray(GroupEnum)
            Dim InOutText As String
            Dim VisualText As String = ""
            Dim ArrayIndex As Integer
            Select Case VRMode
                Case VRModeEnum.ModeInput
                    InOutText = "Input"
                    ArrayIndex = 0
                Case VRModeEnum.ModeSteadyOutput
                    InOutText = "Output"
                    ArrayIndex = 1
                Case VRModeEnum.ModeTransientOutput
                    InOutText = "Output"
                    VisualText = "Transient"
                    ArrayIndex = 2
            End Select

            ' The count written here comes from the parameter-count array, so the number of units
            ' listed always equals the number of parameter IDs written for the same group and
            ' mode.
            UnitString.Append("VR" & VisualText & GroupName & InOutText & "Units= " & ToSTR(GroupNumParams(ArrayIndex)))
            For i As Integer = 1 To GroupNumParams(ArrayIndex)
                UnitString.Append("," & GroupUnits(ArrayIndex, i))
            Next

            UnitString.Append(" ")
            Return UnitString.ToString
        End Function
        ''' <summary>
        ''' Builds the entry for one component type's design requirements, for example
        ''' "VRTransientPumpDROutput= " followed by the count and the IDs. It reads the
        ''' Num...DesignRequirements and ...DesignRequirements arrays of Graphics.VisualOutput
        ''' directly.
        ''' </summary>
        Friend Function GetVRDesignRequirementStringForFileWrite(DRType As VisualReportControl_Form.DesignRequirementTypeEnum, VRMode As VRModeEnum) As String
            Dim DRString As New StringBuilder
            Dim InOutText As String
            Dim VisualText As String = ""
            Dim ArrayIndex As Integer
            Select Case VRMode
                Case VRModeEnum.ModeInput
                    InOutText = "Input"
                    ArrayIndex = 0
                Case VRModeEnum.ModeSteadyOutput
                    InOutText = "Output"
                    ArrayIndex = 1
                Case VRModeEnum.ModeTransientOutput
                    InOutText = "Output"
                    VisualText = "Transient"
                    ArrayIndex = 2
            End Select

            Dim DesTypeText As String
            Dim NumDR() As Integer
            Dim DesReqIDs(,) As Integer
            ' Chooses both the key fragment and the pair of arrays for the component type. Pipes,
            ' junctions, pumps and valves are the four handled types.
            Select Case DRType
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPipes
                    DesTypeText = "PipeDR"
                    NumDR = Graphics.VisualOutput.NumPipeDesignRequirements
                    DesReqIDs = Graphics.VisualOutput.PipeDesignRequirements
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsJcts
                    DesTypeText = "JctDR"
                    NumDR = Graphics.VisualOutput.NumJctDesignRequirements
                    DesReqIDs = Graphics.VisualOutput.JctDesignRequirements
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPmps
                    DesTypeText = "PumpDR"
                    NumDR = Graphics.VisualOutput.NumPumpDesignRequirements
                    DesReqIDs = Graphics.VisualOutput.PumpDesignRequirements
                Case VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsValves
                    DesTypeText = "ValveDR"
                    NumDR = Graphics.VisualOutput.NumValveDesignRequirements
                    DesReqIDs = Graphics.VisualOutput.ValveDesignRequirements
            End Select

            ' IDs are read from columns 1 to the count. These columns exist only if the count does
            ' not exceed the NumConstraintSets value that ResizeDRArrays used.
            DRString.Append("VR" & VisualText & DesTypeText & InOutText & "= " & ToSTR(NumDR(ArrayIndex)))
            For i As Integer = 1 To NumDR(ArrayIndex)
                DRString.Append("," & ToSTR(DesReqIDs(ArrayIndex, i)))
            Next

            DRString.Append(" ")
            Return DRString.ToString
        End Function

        ''' <summary>
        ''' Returns this instance's own count array, not a copy, because arrays are reference types.
        ''' Writing through the result therefore changes the structure. A group value not listed in
        ''' the cases returns Nothing.
        ''' </summary>
        Friend Function GetVRNumGroupArray(GroupEnum As VisualReportControl_Form.OutputParamGroupEnum) As Integer()
            Dim NumArray() As Integer
            Select Case GroupEnum
                ' Summary and transient group values share one array. The mode row, not the group,
                ' separates steady from transient data.
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeTransient
                    NumArray = Me.NumPipeParams
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT
                    NumArray = Me.NumHTParams
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurryTransient
                    NumArray = Me.NumPipeSlurryParams
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing
                    NumArray = Me.NumPipeSizingParams
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupForces
                    NumArray = Me.NumForceParams
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, VisualReportControl_Form.OutputParamGroupEnum.paramGroupJctTransient
                    NumArray = Me.NumJctParams
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpTransient
                    NumArray = Me.NumPumpParams
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveTransient
                    NumArray = Me.NumValveParams
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexTransient
                    NumArray = Me.NumHEXParams
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankTransient
                    NumArray = Me.NumReservoirParams
            End Select
            Return NumArray
        End Function

        ''' <summary>
        ''' Mirrors GetVRNumGroupArray case for case, so a group's ID array always pairs with its
        ''' count array. Keep the two Select blocks in step when adding a group.
        ''' </summary>
        Friend Function GetVRParamIDGroupArray(GroupEnum As VisualReportControl_Form.OutputParamGroupEnum) As Integer(,)
            Dim NumArray(,) As Integer
            Select Case GroupEnum
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeTransient
                    NumArray = Me.PipeParameters
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT
                    NumArray = Me.HTParameters
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurryTransient
                    NumArray = Me.PipeSlurryParameters
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing
                    NumArray = Me.PipeSizingParameters
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupForces
                    NumArray = Me.ForceParameters
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, VisualReportControl_Form.OutputParamGroupEnum.paramGroupJctTransient
                    NumArray = Me.JctParameters
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpTransient
                    NumArray = Me.PumpParameters
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveTransient
                    NumArray = Me.ValveParameters
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexTransient
                    NumArray = Me.HEXParameters
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankTransient
                    NumArray = Me.ReservoirParameters
            End Select
            Return NumArray
        End Function

    End Structure
#End Region

#Region "Undefined icon and messages on graphing controls"

    ''' <summary>
    ''' Returns False when the control is Nothing or has a visible direct child tagged with the
    ''' marker value. Only the control's own Controls collection is searched, so icons placed beside
    ''' it by DisplayIconNearControl sit in the parent and are found only by checking the parent.
    ''' </summary>
    Friend Function ControlDefined(ByVal Control As Control) As Boolean
        Dim i As Integer
        If Control Is Nothing Then Return False
        ' Matches the default IconTag of both display routines below.
        i = -2147483647
        For Each someControl As Control In Control.Controls
            ' Tag is an Object compared with an Integer. With Option Strict Off this comparison is
            ' late-bound. A hidden marker icon does not count as undefined.
            If someControl.Tag = i Then
                If someControl.Visible = True Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Adds a new PictureBox, tagged with IconTag, to the control's parent, so that it sits beside
    ''' the control on the direction side with a 3-pixel gap. Nothing removes any earlier icon, so
    ''' repeated calls stack new PictureBoxes.
    ''' </summary>
    Friend Sub DisplayIconNearControl(ByVal Control As Control, ByVal Direction As ArrowDirection, ByVal Icon As System.Drawing.Bitmap, _
       Optional ByVal IconTag As Integer = -2147483647)
        Dim pb As PictureBox

        ' An icon beside the control needs a parent container to live in. Without one, nothing is
        ' added.
        If Control.Parent Is Nothing Then Exit Sub
        pb = New PictureBox
        pb.Image = Icon
        pb.Tag = IconTag
        ' The PictureBox is added before it is sized and brought to front, and it takes the
        ' parent's back colour so that it blends in.
        Control.Parent.Controls.Add(pb)
        pb.BackColor = Control.Parent.BackColor
        pb.Size = Icon.Size
        pb.BringToFront()
        Select Case Direction
            Case ArrowDirection.Left
                ' Left and right place the icon vertically centred on the control. For example,
                ' Top 100, Height 21 and a 16-pixel icon give y = 100 + 10 - 8 = 102. Floor
                ' returns a Double, which Option Strict Off converts to Integer for the Point.
                pb.Location = New Point(Control.Left - pb.Width - 3, Control.Top + Math.Floor(Control.Height / 2) - Math.Floor(pb.Height / 2))
            Case ArrowDirection.Right
                pb.Location = New Point(Control.Right + 3, Control.Top + Math.Floor(Control.Height / 2) - Math.Floor(pb.Height / 2))
            Case ArrowDirection.Up
                ' Up and down align the icon with the control's left edge, directly above or below
                ' it.
                pb.Location = New Point(Control.Left, Control.Top - pb.Height - 3)
            Case ArrowDirection.Down
                pb.Location = New Point(Control.Left, Control.Bottom + 3)
        End Select
    End Sub

    ''' <summary>
    ''' Places the icon inside the control itself, wires a click handler that sends focus to the
    ''' host, and can attach a tooltip. Positioning and the tooltip apply only to TextBox hosts. For
    ''' any other control the icon is still added, tagged and sized, but it stays at its default
    ''' location with no tooltip.
    ''' </summary>
    Friend Sub DisplayIconOnControl(ByVal Control As Control, ByVal Direction As ArrowDirection, ByVal Icon As System.Drawing.Bitmap, _
       Optional ByVal IconTag As Integer = -2147483647, Optional ByRef Tooltip As ToolTip = Nothing, Optional ByVal ToolTipMessage As String = "")
        Dim pb As PictureBox
        Dim Padding As Size

        If Control.Parent Is Nothing Then Exit Sub
        pb = New PictureBox
        pb.Image = Icon
        pb.Tag = IconTag
        AddHandler pb.Click, AddressOf UndefinedIconClick
        ' Because the icon is a direct child of the control, ControlDefined on this same control
        ' will find it.
        Control.Controls.Add(pb)
        pb.BackColor = Control.BackColor
        pb.Size = Icon.Size
        pb.BringToFront()
        Padding = New Size(0, 0)
        ' The 4-pixel padding allows for the TextBox border.
        If TypeOf Control Is TextBox Then Padding = New Size(4, 4) Else Exit Sub

        Select Case Direction
            Case ArrowDirection.Left, ArrowDirection.Up
                ' Left and Up both pin the icon near the left edge. Its vertical position is
                ' centred and then raised by half the padding height.
                pb.Location = New Point(Math.Floor(Padding.Width / 2), Math.Floor(Control.Height / 2) - Math.Floor(Icon.Height / 2) - Math.Floor(Padding.Height / 2))
            Case ArrowDirection.Right, ArrowDirection.Down
                ' For example, with Width 100, Height 20 and a 16x16 icon, x = 100 - 16 - 4 = 80
                ' and y = 10 - 8 - 2 = 0.
                pb.Location = New Point(Control.Width - Icon.Width - Padding.Width, Math.Floor(Control.Height / 2) - Math.Floor(Icon.Height / 2) - Math.Floor(Padding.Height / 2))
        End Select

        ' A tooltip is set only when one is passed. An empty message is still applied if one is
        ' supplied.
        If Not Tooltip Is Nothing Then Tooltip.SetToolTip(pb, ToolTipMessage)
    End Sub

    ''' <summary>
    ''' Handles clicks on icons added by DisplayIconOnControl. Senders that are not PictureBoxes,
    ''' and detached icons, are ignored.
    ''' </summary>
    Private Sub UndefinedIconClick(ByVal s As Object, ByVal e As System.EventArgs)
        If Not TypeOf s Is PictureBox Then Exit Sub
        Dim pb As PictureBox = s
        If pb.Parent Is Nothing Then Exit Sub
        ' The icon's parent is the control it was drawn on, so a click on the icon moves focus
        ' into that control, for example the TextBox underneath.
        pb.Parent.Focus()
    End Sub

#End Region
End Module
