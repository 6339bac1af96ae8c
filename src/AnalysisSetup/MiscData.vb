Namespace AnalysisSetup
''' <summary>
''' Holds the miscellaneous and advanced solver inputs, grouped by Section. Each method acts on one
''' group, or on all of them when ALL_SECTIONS_IN_GROUP is passed.
''' </summary>
Friend Class MiscData
    Inherits DataSection

#Region " Common Model Data "

    ' This region contains only data and methods that pertain to all components,
    ' models and solvers.

#Region " Friend Variables "


    ''' <summary>
    ''' Junction loss scheme. Status treats the JunctionLossModels group as default only when this
    ''' equals alternateLossMethodNone. JunctionLossModelString turns it into the text used in
    ''' difference lists.
    ''' </summary>
    Friend AltLossFactorMethod As alternateLossMethodEnum
    ''' <summary>
    ''' NumPipeThermSections and NumHEXThermSections make up the HeatTransferSectioning group.
    ''' Status reports that group as default only when both are exactly 10.
    ''' </summary>
    Friend NumPipeThermSections As Integer
    Friend NumHEXThermSections As Integer


    ''' <summary>
    ''' Ratio used for the initial velocity guess, as the difference label "Initial Velocity Guess
    ''' Ratio V/Vsm" shows. Status treats exactly 2 as the default. Every method compares it with
    ''' &lt;&gt; on a Single, so values that differ only slightly still count as different.
    ''' </summary>
    Friend VsmMultiplier As Single
    ''' <summary>
    ''' Both flags sit in the AdvancedParameters group with VsmMultiplier. Status needs both to be
    ''' True before it will report that group as default.
    ''' </summary>
    Friend EnergyBalance, FlowBalance As Boolean
    Friend CheckRelaxResistance As Boolean
    Friend ResistanceTol As Single
    Friend DisableEnthalpyMatchLogic As Boolean
    Friend UseImprovedStagStaticMethod As Boolean
    Friend PressureMinAllowed As Single
    ''' <summary>
    ''' NFPAmodeOff makes the NFPA group report OptionalDefault and skips the checks on NFPAHWValue
    ''' and NFPAAmbientPressure. Outside Status, this value is reported in difference text only as
    ''' True for NFPAmodeExhaustive and False for every other mode.
    ''' </summary>
    Friend NFPAAccessMode As NFPAmodeEnum
    Friend NFPAHWValue As Single
    Friend NFPAAmbientPressure As Single
    ''' <summary>
    ''' Paired with NFPAAmbientPressure. GetMyDifferencesListRelativeTo lists the two as a single
    ''' entry, number followed by units.
    ''' </summary>
    Friend NFPAAmbientPressureUnits As String
    ''' <summary>
    ''' Unlike the other NFPA fields, which live in GeneralPref, this one is read from and written
    ''' back to ComponentData.OutputData.
    ''' </summary>
    Friend NFPAGroupName As String

#End Region

#Region " Methods "

    ''' <summary>
    ''' Fields are pulled from several global owners (SystemData, SolutionData, GeneralPref,
    ''' OutputData). TransferDataToExternalObjects must write each one back to the same owner.
    ''' </summary>
    Public Sub New()

        ' Values are a snapshot taken at construction. Changes made to the owners afterwards are
        ' not seen by this instance, and edits made here reach the owners only through
        ' TransferDataToExternalObjects.
        AltLossFactorMethod = ComponentData.SystemData.AltLossFactorMethod
        NumPipeThermSections = ComponentData.SolutionData.NumPipeThermSections
        NumHEXThermSections = ComponentData.SolutionData.NumHEXThermSections
        EnergyBalance = ComponentData.SolutionData.EnergyBalance
        FlowBalance = ComponentData.SolutionData.FlowBalance
        VsmMultiplier = ComponentData.SolutionData.VsmMultiplier
        NFPAAccessMode = ComponentData.GeneralPref.NFPAAccessMode
        NFPAHWValue = ComponentData.GeneralPref.NFPAHWValue
        NFPAAmbientPressure = ComponentData.GeneralPref.NFPAAmbientPressure
        NFPAAmbientPressureUnits = ComponentData.GeneralPref.NFPAAmbientPressureUnits
        NFPAGroupName = ComponentData.OutputData.NFPAGroupName

    End Sub

    ''' <summary>
    ''' Only the group(s) selected by SubSection are copied. ArtificialTransientDetection, Threading
    ''' and TransientSolverAdvancedParameters hold no fields, so selecting them copies nothing.
    ''' </summary>
    Friend Overrides Sub CopyMeFrom(ByVal MiscDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)

        ' TryCast gives Nothing for Nothing or for a DataSection of another type. In that case the
        ' whole copy is skipped and this instance is left unchanged, with no exception.
        Dim tempData = TryCast(MiscDataIn, MiscData)

        If tempData IsNot Nothing Then

            With tempData

                ' Each group is tested independently, so ALL_SECTIONS_IN_GROUP runs every block,
                ' while a specific section runs at most one block. A section value not named here
                ' copies nothing.
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.NFPA Then
                    NFPAAccessMode = .NFPAAccessMode
                    NFPAHWValue = .NFPAHWValue
                    NFPAAmbientPressure = .NFPAAmbientPressure
                    NFPAAmbientPressureUnits = .NFPAAmbientPressureUnits
                    NFPAGroupName = .NFPAGroupName
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.JunctionLossModels Then
                    AltLossFactorMethod = .AltLossFactorMethod
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransferSectioning Then
                    NumPipeThermSections = .NumPipeThermSections
                    NumHEXThermSections = .NumHEXThermSections
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ArtificialTransientDetection Then
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Threading Then
                End If

                ' The AdvancedParameters group must hold the same three fields in IsEquivalentTo,
                ' GetMyDifferencesListRelativeTo and TransferDataToExternalObjects. If one
                ' method's grouping changes, the others must change with it.
                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.AdvancedParameters Then
                    EnergyBalance = .EnergyBalance
                    FlowBalance = .FlowBalance
                    VsmMultiplier = .VsmMultiplier
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientSolverAdvancedParameters Then
                    ' for now there are no data items here.

                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Uses the same grouping as CopyMeFrom, so a subsection compare only sees that group's fields.
    ''' </summary>
    Friend Overrides Function IsEquivalentTo(ByVal MiscDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean

        ' Unlike CopyMeFrom, a null argument or one of another type makes the result False rather
        ' than being silently ignored.
        Dim tempData = TryCast(MiscDataIn, MiscData)

        If tempData IsNot Nothing Then

            With tempData

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.NFPA Then

                    ' The method returns at the first mismatch it finds, so the order of these
                    ' checks changes only how much work is done, not the result.
                    If NFPAAccessMode <> .NFPAAccessMode Then Return False
                    If NFPAHWValue <> .NFPAHWValue Then Return False
                    If NFPAAmbientPressure <> .NFPAAmbientPressure Then Return False
                    If NFPAAmbientPressureUnits <> .NFPAAmbientPressureUnits Then Return False
                    If NFPAGroupName <> .NFPAGroupName Then Return False

                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.JunctionLossModels Then

                    If AltLossFactorMethod <> .AltLossFactorMethod Then Return False

                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransferSectioning Then

                    If NumPipeThermSections <> .NumPipeThermSections Then Return False
                    If NumHEXThermSections <> .NumHEXThermSections Then Return False

                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ArtificialTransientDetection Then

                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Threading Then

                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.AdvancedParameters Then

                    If EnergyBalance <> .EnergyBalance Then Return False
                    If FlowBalance <> .FlowBalance Then Return False
                    ' Exact Single comparison: a VsmMultiplier of 2 against 2.01 makes the two
                    ' instances not equivalent.
                    If VsmMultiplier <> .VsmMultiplier Then Return False

                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientSolverAdvancedParameters Then

                End If

            End With

        Else
            Return False
        End If

        ' Reached once every selected group has matched. Selecting Threading,
        ' ArtificialTransientDetection or TransientSolverAdvancedParameters always ends here for
        ' any MiscData argument, because those blocks check nothing.
        Return True

    End Function

    ''' <summary>
    ''' Builds one line for each differing input with GetDifferenceStringForInput, passing the
    ''' argument's value before this instance's value. Groups are visited in the same order as in
    ''' CopyMeFrom. An argument of another type, or Nothing, gives an empty builder.
    ''' </summary>
    Friend Overrides Function GetMyDifferencesListRelativeTo(MiscDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As System.Text.StringBuilder

        Dim sbDiffs As New System.Text.StringBuilder

        Dim tempData = TryCast(MiscDataIn, MiscData)

        If tempData IsNot Nothing Then

            With tempData

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.NFPA Then
                    ' Shows True only for NFPAmodeExhaustive and False for every other mode.
                    If NFPAAccessMode <> .NFPAAccessMode Then sbDiffs.AppendLine(GetDifferenceStringForInput("Enable NFPA", If(.NFPAAccessMode = NFPAmodeEnum.NFPAmodeExhaustive, "True", "False"), If(NFPAAccessMode = NFPAmodeEnum.NFPAmodeExhaustive, "True", "False")))
                    ' NFPAHWValue is passed as a Single, with no formatting applied here.
                    If NFPAHWValue <> .NFPAHWValue Then sbDiffs.AppendLine(GetDifferenceStringForInput("Hazen Williams Value", .NFPAHWValue, NFPAHWValue))
                    ' Pressure and units are reported together whenever either one differs.
                    If (NFPAAmbientPressure <> .NFPAAmbientPressure) Or (NFPAAmbientPressureUnits <> .NFPAAmbientPressureUnits) Then sbDiffs.AppendLine(GetDifferenceStringForInput("Ambient Pressure", .NFPAAmbientPressure & " " & .NFPAAmbientPressureUnits, NFPAAmbientPressure & " " & NFPAAmbientPressureUnits))
                    If NFPAGroupName <> .NFPAGroupName Then sbDiffs.AppendLine(GetDifferenceStringForInput("NFPA Group", .NFPAGroupName, NFPAGroupName))
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.JunctionLossModels Then

                    ' Each side is described by its own method choice, so the listed text matches
                    ' the two instances.
                    If AltLossFactorMethod <> .AltLossFactorMethod Then sbDiffs.AppendLine(GetDifferenceStringForInput("Alternate Junction Loss Factor Method", .JunctionLossModelString, JunctionLossModelString))

                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransferSectioning Then
                    ' The counts are passed as Integers, so a change from 10 to 12 pipe sections
                    ' produces a single "Pipe Thermal Sections" line.
                    If NumPipeThermSections <> .NumPipeThermSections Then sbDiffs.AppendLine(GetDifferenceStringForInput("Pipe Thermal Sections", .NumPipeThermSections, NumPipeThermSections))
                    If NumHEXThermSections <> .NumHEXThermSections Then sbDiffs.AppendLine(GetDifferenceStringForInput("HEX Thermal Sections", .NumHEXThermSections, NumHEXThermSections))
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ArtificialTransientDetection Then
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Threading Then
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.AdvancedParameters Then
                    ' Flow Balance is listed before Energy Balance here, although the other
                    ' methods handle EnergyBalance first. This affects only the order of the
                    ' output lines.
                    If FlowBalance <> .FlowBalance Then sbDiffs.AppendLine(GetDifferenceStringForInput("Flow Balance", .FlowBalance, FlowBalance))
                    If EnergyBalance <> .EnergyBalance Then sbDiffs.AppendLine(GetDifferenceStringForInput("Energy Balance", .EnergyBalance, EnergyBalance))
                    If VsmMultiplier <> .VsmMultiplier Then sbDiffs.AppendLine(GetDifferenceStringForInput("Initial Velocity Guess Ratio V/Vsm", .VsmMultiplier, VsmMultiplier))
                End If

                If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientSolverAdvancedParameters Then
                    ' for now there are no data items here.

                End If

            End With

        End If

        ' The leading newline is added only when something was appended, so a result with no
        ' differences keeps Length 0. For example, a single VsmMultiplier change gives a newline
        ' followed by one line.
        If sbDiffs.Length > 0 Then sbDiffs.Insert(0, vbNewLine)
        Return sbDiffs

    End Function

    ''' <summary>
    ''' Writes each selected group back to the same ComponentData owner the constructor read it
    ''' from. Groups that are not selected leave their global values untouched.
    ''' </summary>
    Friend Overrides Sub TransferDataToExternalObjects(Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)

        If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.NFPA Then
            ComponentData.GeneralPref.NFPAAccessMode = NFPAAccessMode
            ComponentData.GeneralPref.NFPAHWValue = NFPAHWValue
            ComponentData.GeneralPref.NFPAAmbientPressure = NFPAAmbientPressure
            ComponentData.GeneralPref.NFPAAmbientPressureUnits = NFPAAmbientPressureUnits
            ComponentData.OutputData.NFPAGroupName = NFPAGroupName
            ' The NFPA mode is also mirrored to FORMMDI.NFPAMode, so the form-level mode follows
            ' this section.
            FORMMDI.NFPAMode = NFPAAccessMode
        End If

        If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.JunctionLossModels Then

            ' SystemData is the only owner of the junction loss choice. It is written alone so
            ' that JunctionLossModels can be applied without touching any solver settings.
            ComponentData.SystemData.AltLossFactorMethod = AltLossFactorMethod

        End If

        If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.HeatTransferSectioning Then

            ' Both section counts go to SolutionData together, matching the HeatTransferSectioning
            ' grouping used in CopyMeFrom and Status.
            ComponentData.SolutionData.NumPipeThermSections = NumPipeThermSections
            ComponentData.SolutionData.NumHEXThermSections = NumHEXThermSections

        End If

        If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.ArtificialTransientDetection Then
        End If

        If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.Threading Then
        End If

        If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.AdvancedParameters Then
            ' All three AdvancedParameters fields go to SolutionData, the same owner the
            ' constructor read them from.
            ComponentData.SolutionData.FlowBalance = FlowBalance
            ComponentData.SolutionData.EnergyBalance = EnergyBalance
            ComponentData.SolutionData.VsmMultiplier = VsmMultiplier
        End If

        If SubSection = Section.ALL_SECTIONS_IN_GROUP Or SubSection = Section.TransientSolverAdvancedParameters Then
            ' for now there are no data items here.

        End If

    End Sub

    ''' <summary>
    ''' Maps the current field values of one group to a Status. Only NFPA can report Undefined on
    ''' its own; the other single groups return either OptionalDefault or OptionalUserDefined.
    ''' </summary>
    Friend Overrides Function Status(Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status

        Select Case SubSection

            Case Section.NFPA
                ' Hazen-Williams value and pressure are validated only while NFPA is on, and zero
                ' passes. Once NFPA is on and valid, the section is always user-defined, never
                ' default.
                If NFPAAccessMode <> NFPAmodeEnum.NFPAmodeOff Then
                    ' The HW check comes first, but both checks lead to the same result. For
                    ' example, with NFPA on, HW 120 and pressure -5, the result is Undefined; with
                    ' HW 120 and pressure 0, it is OptionalUserDefined.
                    If NFPAHWValue < 0.0 Then
                        Return AnalysisSetup.Status.Undefined
                    End If
                    If NFPAAmbientPressure < 0.0 Then
                        Return AnalysisSetup.Status.Undefined
                    End If
                    Return AnalysisSetup.Status.OptionalUserDefined
                Else
                    Return AnalysisSetup.Status.OptionalDefault
                End If

            Case Section.JunctionLossModels
                ' Example: alternateLossMethod3K gives OptionalUserDefined, and
                ' alternateLossMethodNone gives OptionalDefault.
                Return If(AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodNone, AnalysisSetup.Status.OptionalDefault, AnalysisSetup.Status.OptionalUserDefined)

            ' TransientSolverAdvancedParameters, ArtificialTransientDetection and Threading hold
            ' no fields, so their status is fixed at OptionalDefault.
            Case Section.TransientSolverAdvancedParameters
                Return AnalysisSetup.Status.OptionalDefault

            Case Section.ArtificialTransientDetection
                Return AnalysisSetup.Status.OptionalDefault

            Case Section.Threading
                Return AnalysisSetup.Status.OptionalDefault

            Case Section.HeatTransferSectioning
                ' The default is exactly 10 pipe and 10 heat exchanger sections.
                If (NumPipeThermSections <> 10) Or (NumHEXThermSections <> 10) Then
                    Return AnalysisSetup.Status.OptionalUserDefined
                Else
                    Return AnalysisSetup.Status.OptionalDefault
                End If

            Case Section.AdvancedParameters
                ' The default requires both balances on and VsmMultiplier exactly 2. Any other
                ' combination counts as user-defined.
                If Not FlowBalance Or Not EnergyBalance Then
                    ' Example: FlowBalance False gives OptionalUserDefined no matter what
                    ' EnergyBalance or VsmMultiplier hold.
                    Return AnalysisSetup.Status.OptionalUserDefined
                Else
                    ' Example: both balances True with VsmMultiplier 1.5 gives
                    ' OptionalUserDefined; with exactly 2, it gives OptionalDefault.
                    If VsmMultiplier <> 2 Then
                        Return AnalysisSetup.Status.OptionalUserDefined
                    Else
                        Return AnalysisSetup.Status.OptionalDefault
                    End If
                End If

            ' T starts as Defined and can only change to Undefined. A fully valid group therefore
            ' reports Defined, not OptionalDefault.
            Case Section.ALL_SECTIONS_IN_GROUP

                Dim T As Status = AnalysisSetup.Status.Defined
                Dim i As Section
                ' Walks section values from NFPA through 38, skipping those not valid for the
                ' application. Any status other than Defined, OptionalDefault or
                ' OptionalUserDefined makes the whole group Undefined.
                For i = Section.NFPA To 38
                    ' Each single-section Status call is evaluated on its own, and the loop does
                    ' not stop at the first Undefined. A later valid section cannot set T back to
                    ' Defined. For example, NFPA on with HW -1 turns the whole group Undefined.
                    If IsAnalysisSetupSectionValidForApp(i) Then
                        If Me.Status(i) <> AnalysisSetup.Status.Defined And Me.Status(i) <> AnalysisSetup.Status.OptionalDefault And Me.Status(i) <> AnalysisSetup.Status.OptionalUserDefined Then T = AnalysisSetup.Status.Undefined
                    End If
                Next i
                ' Defined when every checked section returned one of the three accepted statuses,
                ' and Undefined otherwise.
                Return T

        End Select

    End Function

    Private Function xStreamAdvancedParamsStatus() As Status

    End Function

    ''' <summary>
    ''' Returns Nothing for a method value not listed here, and the difference text then shows it
    ''' blank.
    ''' </summary>
    Private Function JunctionLossModelString() As String

        ' Gives the text shown on each side of the "Alternate Junction Loss Factor Method"
        ' difference line. The mapping covers the four alternateLossMethodEnum values listed here,
        ' one text for each.
        Select Case AltLossFactorMethod

            Case alternateLossMethodEnum.alternateLossMethodNone
                Return "1-K (Traditional) Only"

            Case alternateLossMethodEnum.alternateLossMethod3K
                Return "Include 3-K (Darby)"

            Case alternateLossMethodEnum.alternateLossMethodEquivLength_English
                Return "Include Equivalent Lengths (English)"

            Case alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                Return "Include Equivalent Lengths (Metric)"

        End Select

    End Function

    Private Function ArtificialTransientIgnoreFlowString()

    End Function


    Private Function ThreadingString() As String

    End Function


#End Region

#End Region

End Class
End Namespace
