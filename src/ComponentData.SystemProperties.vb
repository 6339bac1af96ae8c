''' <summary>The variable-property levels and independent variable types of the system data.</summary>
Public Class SystemData_Cls
    ''' <summary>SystemData.VariableProperties: 0 the system's fluid and temperature in every pipe, 1 each pipe its own, 2 and 3 with heat transfer.</summary>
    Public Enum VariablePropertiesLevelEnum
        ''' <summary>
        ''' These are the values stored in the Integer field SystemProperties.VariableProperties.
        ''' </summary>
        SteadyStateOnly = 0
        ConstantProperty = 1
        TemperatureVariableProperty = 2
        ThermodynamicVariableProperty = 3
    End Enum
    Public Enum IndependentVariableTypeEnum
        TemperaturePropertyType = 0
        EnthalpyPropertyType = 1
    End Enum
End Class

Partial Friend Class ComponentData
    ''' <summary>
    ''' The system (analysis setup) data, ComponentData.SystemData: the project fluids and the
    ''' fluid conditions and properties, the ambient conditions and gravity, the transition
    ''' Reynolds numbers and the non-Newtonian and slurry settings.
    ''' </summary>
    Public Class SystemProperties
#Region "Fluid"
        Public DatabaseSource As Integer
        Public NumberOfProjectFluids As Integer
        ''' <summary>
        ''' Slot 0 stays Nothing; fluids are numbered from 1 up to NumberOfProjectFluids, as
        ''' BuildData and ParseData loop over them.
        ''' </summary>
        Public ProjectFluid() As Fluid = {Nothing}
        Public VariableProperties As Integer
        Public ConstantDensity As Boolean
        ''' <summary>
        ''' 21.11111 deg. C is 70 deg. F.
        ''' </summary>
        Public Temperature As Single = 21.11111!
        Public TemperatureUnits As String = "deg. C"
        Public Pressure As Single = 1.0!
        Public PressureUnits As String = "atm"
        Public Density As Single
        Public DensityUnits As String = "kg/m3"
        Public Viscosity As Single
        Public ViscosityUnits As String = "Pa-sec"
        Public VaporPressure As Single
        Public VaporPressureUnits As String = "kPa"
        Public ChempakPhase As Integer
        Public StateModel As Integer
        Public EnthalpyModel As Integer
        Public CompressibilityFactorUser As Single = 1.0!
        Public GammaSource As Integer
        Public GammaUser As Single = 1.4!
        Public GammaAccuracy As Integer
        Public SonicSpeedAccuracy As Integer
        Public InterpolationAccuracy As Integer
        Public FractionUnitsType As Integer
        Public ViscosityData As New ViscosityModelData
        ''' <summary>Bits 1 to 4: the non-Newtonian corrections go to pipe losses, junction K, special losses, polynomials.</summary>
        Public KCorrectForNonnewtonian As Integer
        ''' <summary>Bit n: the corrections apply to junctions of type n.</summary>
        Public KCorrectForNonnewtonianJctsUsed As Integer
        Public KCorrectForNonnewtonianMethod As Integer
        Public ATKFMethod As Integer
        Public UseATKFInTurbulent As Boolean
        Public AltLossFactorMethod As Integer
        Public SlurryType As Integer
        Public SlurryCalcMethod As Integer
#End Region
#Region "Environment"
        Public AmbientPressure As Single = 1.0!
        Public AmbientPressureUnits As String = "atm"
        Public AmbientPressureVariation As Integer
        Public AmbientPressureTable As New RawDataSet
        Public AmbientPressSubZeroDensity As Single
        Public AmbientPressSubZeroDensityUnits As String = "kg/m3"
        Public Gravity As Single = 1.0!
        ''' <summary>
        ''' The laminar and turbulent transition Reynolds numbers start at 2300 and 4000.
        ''' </summary>
        Public ReTransLam As Single = 2300
        Public ReTransTurb As Single = 4000
#End Region

        ''' <summary>Ambient pressure in psia.</summary>
        Public ReadOnly Property PAmbientPSIA As Double
            Get
                Return Units_Mod.ConvertPressure(AmbientPressure, AmbientPressureUnits, "psia", -1)
            End Get
        End Property
        Public ReadOnly Property AmbientPressSubZeroDenity_Lbm_p_ft3 As Double
            Get
                ' Multiplies by the factor Units_Mod.Convert_To_lbm_ft3 gives for the stored
                ' units.
                Return AmbientPressSubZeroDensity * Units_Mod.Convert_To_lbm_ft3(AmbientPressSubZeroDensityUnits)
            End Get
        End Property

        ''' <summary>One project fluid, ASME '97 Water, at 70 deg. F and 1 atm.</summary>
        Public Sub LoadDefaults()
            Dim W As New Fluid
            W.SetAsASMEWater()
            ' Index 0 is kept empty so the single fluid sits at 1, matching NumberOfProjectFluids
            ' = 1.
            ProjectFluid = {Nothing, W}
            NumberOfProjectFluids = 1
            DatabaseSource = FluidDatabaseEnum.StmH2O
            Temperature = 21.11111! : TemperatureUnits = "deg. C"
            Pressure = 1 : PressureUnits = "atm"
            AmbientPressure = 1 : AmbientPressureUnits = "atm"
            Gravity = 1.0! : ReTransLam = 2300 : ReTransTurb = 4000
            ViscosityData = New ViscosityModelData
        End Sub

        ''' <summary>
        ''' Entries are matched against field names as text, so a renamed field drops out of an
        ''' environmental copy without any error.
        ''' </summary>
        Private Shared ReadOnly EnvironmentFields() As String = {"AmbientPressure", "AmbientPressureUnits", "AmbientPressureVariation", "AmbientPressureTable",
            "AmbientPressSubZeroDensity", "AmbientPressSubZeroDensityUnits", "Gravity", "ReTransLam", "ReTransTurb"}

        ''' <summary>Copies the section's fields from Source (EnvironmentalProperties: the ambient data; other sections: everything), fluids and tables as copies.</summary>
        Public Sub CopyMeFrom(ByVal Source As SystemProperties, ByVal SubSection As AnalysisSetup.Section)
            ' Only public instance fields are copied; reference fields are first copied as shared
            ' references, and the steps below replace them.
            For Each F As Reflection.FieldInfo In GetType(SystemProperties).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
                Dim IsEnvironment As Boolean = EnvironmentFields.Contains(F.Name)
                If SubSection = AnalysisSetup.Section.EnvironmentalProperties AndAlso Not IsEnvironment Then Continue For
                ' Outside the environmental section every public field is copied, including the
                ' arrays and objects, before they are replaced below.
                F.SetValue(Me, F.GetValue(Source))
            Next
            ' The table is replaced by a copy in both cases, so the two objects never share one
            ' ambient pressure table.
            AmbientPressureTable = New RawDataSet : AmbientPressureTable.CopyMeFrom(Source.AmbientPressureTable)
            ' An environmental copy ends here, and neither the loop nor this method touches the
            ' fluids or the viscosity data.
            If SubSection = AnalysisSetup.Section.EnvironmentalProperties Then Exit Sub
            ViscosityData = New ViscosityModelData : ViscosityData.CopyMeFrom(Source.ViscosityData)
            ' The new array has the source's length; the source's Nothing slots, such as index 0,
            ' stay Nothing here.
            ProjectFluid = New Fluid(Source.ProjectFluid.Length - 1) {}
            For i As Integer = 0 To Source.ProjectFluid.Length - 1
                If Source.ProjectFluid(i) IsNot Nothing Then
                    ProjectFluid(i) = New Fluid
                    ' Each fluid is a new object filled by CopyMeFrom, so a later edit to the
                    ' source fluid does not reach this copy.
                    ProjectFluid(i).CopyMeFrom(Source.ProjectFluid(i))
                End If
            Next
        End Sub

        ''' <summary>The fields of Obj that a model-file line carries (numbers, text and flags), in their declared order.</summary>
        Private Shared Function FileFields(ByVal Obj As Object) As IEnumerable(Of Reflection.FieldInfo)
            ' Only primitive and String fields go to the line; arrays, tables and other objects do
            ' not. Both writer and reader sort by metadata token, so they take the fields in the
            ' same order.
            Return Obj.GetType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).
                Where(Function(F) F.FieldType.IsPrimitive OrElse F.FieldType Is GetType(String)).OrderBy(Function(F) F.MetadataToken)
        End Function

        Friend Shared Sub AppendFields(ByVal Obj As Object, ByVal Parts As List(Of String))
            For Each F As Reflection.FieldInfo In FileFields(Obj)
                Dim Value As Object = F.GetValue(Obj)
                If F.FieldType Is GetType(String) Then
                    ' Commas in the text are handled by RemoveFluidComma so they cannot split the
                    ' comma-joined line; ReadFields reverses this with AddFluidComma.
                    Parts.Add(RemoveFluidComma(CStr(Value), "", False))
                ElseIf F.FieldType Is GetType(Boolean) Then
                    ' Booleans are written as 1 or 0, and ReadFields reads any text other than "0"
                    ' as True.
                    Parts.Add(If(CBool(Value), "1", "0"))
                Else
                    Parts.Add(CDecimalWrite(ToSTR(Value)))
                End If
            Next
        End Sub

        Friend Shared Sub ReadFields(ByVal Obj As Object, ByVal Parts As Queue(Of String))
            For Each F As Reflection.FieldInfo In FileFields(Obj)
                ' When the line has fewer parts than fields, the remaining fields keep their
                ' current values.
                If Parts.Count = 0 Then Exit Sub
                Dim Text As String = Parts.Dequeue
                If F.FieldType Is GetType(String) Then
                    F.SetValue(Obj, AddFluidComma(Text, False))
                ElseIf F.FieldType Is GetType(Boolean) Then
                    F.SetValue(Obj, Text <> "0")
                Else
                    ' Convert.ChangeType narrows the Double to the field's type. For an Integer
                    ' field that rounds half to even, and a value out of range throws
                    ' OverflowException.
                    F.SetValue(Obj, Convert.ChangeType(CDouble(Text, True), F.FieldType))
                End If
            Next
        End Sub

        ''' <summary>The system data as one model-file line: its fields, then each project fluid's.</summary>
        Public Function BuildData() As String
            Dim Parts As New List(Of String)
            AppendFields(Me, Parts)
            ' The fluids' parts follow the system fields in the same list, in fluid order, so
            ' ParseData reads them back in that order. ProjectFluid must hold at least
            ' NumberOfProjectFluids entries past slot 0.
            For i As Integer = 1 To NumberOfProjectFluids
                ProjectFluid(i).AppendData(Parts)
            Next i
            Return String.Join(",", Parts)
        End Function

        ''' <summary>Takes the system data from a line BuildData wrote.</summary>
        Public Sub ParseData(ByVal Line As String)
            ' The queue is consumed front to back: ReadFields takes the system fields, then each
            ' ReadData takes its fluid's parts.
            Dim Parts As New Queue(Of String)(Line.Split(","c))
            ReadFields(Me, Parts)
            ' NumberOfProjectFluids has already been read by ReadFields as one of the Integer
            ' fields, so the array can be sized from it, with slot 0 left Nothing.
            ProjectFluid = New Fluid(NumberOfProjectFluids) {}
            For i As Integer = 1 To NumberOfProjectFluids
                ProjectFluid(i) = New Fluid
                ProjectFluid(i).ReadData(Parts)
            Next i
        End Sub
    End Class
End Class
