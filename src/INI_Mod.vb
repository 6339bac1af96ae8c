Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text

''' <summary>
''' The program's INI file beside the program: the user's preferences ([GENERAL PREFERENCES],
''' [WORKSPACE PREFERENCES], [PARAMETER PREFERENCES], [UNIT PREFERENCES], [OUTPUT PREFERENCES],
''' [LANGUAGE], [SYSTEM DATA PREFERENCES]) and the recently opened models ([LAST FILES]).
''' A preference object is stored field by field as "Name=Value"; arrays as "a|b|c", a colour as its ARGB number.
''' </summary>
Public Module INI_Mod

    Public Const NumLastFiles As Integer = 8
    ''' <summary>The recently opened models, newest first, from index 1.</summary>
    Public LastFile(NumLastFiles) As String
    ''' <summary>A working fluid used lately, offered again by the start-up window.</summary>
    Public Class RecentFluid
        Public FluidDBType As Integer
        Public Name As String = ""
        Public Pressure As Single
        Public PressureUnits As String = ""
        Public Temperature As Single
        Public TemperatureUnits As String = ""
        ''' <summary>2 when the model with this fluid modelled heat transfer, else 1.</summary>
        Public ModelHT As Integer
    End Class

    Public Const MaxRecentFluids As Integer = 5
    ''' <summary>The recent working fluids, newest first, from index 1 to NumRecentFluids.</summary>
    Public RecentFluidList(MaxRecentFluids) As RecentFluid
    Public NumRecentFluids As Integer
    ''' <summary>True when CheckINIFile found no INI file (the first start).</summary>
    Public INIFileNotFound As Boolean

    Public ReadOnly Property INI_FileName As String
        Get
            Return BuildFilePath(If(AFTAppName = "", "Program", AFTAppName) & ".ini", 1)
        End Get
    End Property

    '//** The file as sections of keys

    Private Function ReadINI() As Dictionary(Of String, Dictionary(Of String, String))
        Return ReadINIFile(INI_FileName)
    End Function

    ''' <summary>The sections of an INI file (names and keys in any case); none where there is no file.</summary>
    Friend Function ReadINIFile(ByVal FileName As String) As Dictionary(Of String, Dictionary(Of String, String))
        Dim Sections As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        If Not File.Exists(FileName) Then Return Sections
        Dim Current As Dictionary(Of String, String) = Nothing
        For Each Line As String In File.ReadAllLines(FileName)
            Dim T As String = Line.Trim
            If T.StartsWith("[") And T.EndsWith("]") Then
                Current = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Sections(T.Substring(1, T.Length - 2).Trim) = Current
            ElseIf Current IsNot Nothing AndAlso T.Contains("=") Then
                Current(T.Substring(0, T.IndexOf("="c)).Trim) = T.Substring(T.IndexOf("="c) + 1).Trim
            End If
        Next
        Return Sections
    End Function

    ''' <summary>Replaces one section of the INI file, keeping the others.</summary>
    Private Sub WriteSection(ByVal Section As String, ByVal Keys As Dictionary(Of String, String))
        Dim Sections As Dictionary(Of String, Dictionary(Of String, String)) = ReadINI()
        Sections(Section) = Keys
        Dim Text As New StringBuilder
        For Each S As KeyValuePair(Of String, Dictionary(Of String, String)) In Sections
            Text.AppendLine("[" & S.Key & "]")
            For Each K As KeyValuePair(Of String, String) In S.Value
                Text.AppendLine(K.Key & "=" & K.Value)
            Next
            Text.AppendLine()
        Next
        File.WriteAllText(INI_FileName, Text.ToString)
    End Sub

    Private Function GetSection(ByVal Section As String) As Dictionary(Of String, String)
        Dim Keys As Dictionary(Of String, String) = Nothing
        If ReadINI().TryGetValue(Section, Keys) Then Return Keys
        Return New Dictionary(Of String, String)
    End Function

    '//** Preference objects stored field by field

    Private Function Storable(ByVal T As Type) As Boolean
        If T.IsArray Then T = T.GetElementType
        Return T.IsPrimitive Or T.IsEnum Or T Is GetType(String) Or T Is GetType(Decimal) Or T Is GetType(Color)
    End Function

    Private Function ToText(ByVal Value As Object) As String
        If Value Is Nothing Then Return ""
        If TypeOf Value Is Array Then
            Dim Parts As New List(Of String)
            For Each V As Object In DirectCast(Value, Array)
                Parts.Add(ToText(V))
            Next
            Return String.Join("|", Parts)
        End If
        If TypeOf Value Is [Enum] Then Return CInt(Value).ToString
        If TypeOf Value Is Color Then Return DirectCast(Value, Color).ToArgb.ToString(CultureInfo.InvariantCulture)
        Return Convert.ToString(Value, CultureInfo.InvariantCulture)
    End Function

    Private Function FromText(ByVal Text As String, ByVal T As Type) As Object
        If T.IsArray Then
            Dim Parts() As String = Text.Split("|"c)
            Dim Result As Array = Array.CreateInstance(T.GetElementType, Parts.Length)
            For i As Integer = 0 To Parts.Length - 1
                Result.SetValue(FromText(Parts(i), T.GetElementType), i)
            Next i
            Return Result
        End If
        If T.IsEnum Then Return [Enum].ToObject(T, Integer.Parse(Text, CultureInfo.InvariantCulture))
        If T Is GetType(Color) Then Return Color.FromArgb(Integer.Parse(Text, CultureInfo.InvariantCulture))
        Return Convert.ChangeType(Text, T, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The members of Obj; a Type stands for the shared members of a class.</summary>
    Private Function Members(ByRef Obj As Object, ByRef Flags As BindingFlags) As Type
        Flags = BindingFlags.Public Or BindingFlags.Static
        If TypeOf Obj Is Type Then
            Dim T As Type = DirectCast(Obj, Type)
            Obj = Nothing
            Return T
        End If
        Flags = Flags Or BindingFlags.Instance
        Return Obj.GetType
    End Function

    Private Function ObjectKeys(ByVal Obj As Object) As Dictionary(Of String, String)
        Dim Keys As New Dictionary(Of String, String)
        If Obj Is Nothing Then Return Keys
        Dim Flags As BindingFlags
        Dim T As Type = Members(Obj, Flags)
        For Each F As FieldInfo In T.GetFields(Flags)
            If Not F.IsLiteral AndAlso Not F.IsInitOnly AndAlso Storable(F.FieldType) Then Keys(F.Name) = ToText(F.GetValue(Obj))
        Next
        For Each P As PropertyInfo In T.GetProperties(Flags)
            If P.CanRead AndAlso P.CanWrite AndAlso P.GetIndexParameters.Length = 0 AndAlso Storable(P.PropertyType) Then Keys(P.Name) = ToText(P.GetValue(Obj, Nothing))
        Next
        Return Keys
    End Function

    Private Sub SetObjectKeys(ByVal Obj As Object, ByVal Keys As Dictionary(Of String, String))
        If Obj Is Nothing Then Exit Sub
        Dim Text As String = Nothing
        Dim Flags As BindingFlags
        Dim T As Type = Members(Obj, Flags)
        For Each F As FieldInfo In T.GetFields(Flags)
            If Not F.IsLiteral AndAlso Not F.IsInitOnly AndAlso Storable(F.FieldType) AndAlso Keys.TryGetValue(F.Name, Text) Then
                Try
                    F.SetValue(Obj, FromText(Text, F.FieldType))
                Catch ex As FormatException
                End Try
            End If
        Next
        For Each P As PropertyInfo In T.GetProperties(Flags)
            If P.CanRead AndAlso P.CanWrite AndAlso P.GetIndexParameters.Length = 0 AndAlso Storable(P.PropertyType) AndAlso Keys.TryGetValue(P.Name, Text) Then
                Try
                    P.SetValue(Obj, FromText(Text, P.PropertyType), Nothing)
                Catch ex As FormatException
                End Try
            End If
        Next
    End Sub

    '//** The routines

    ''' <summary>
    ''' Makes sure the INI file exists: on the first start it is written from the current
    ''' preferences (INIFileNotFound is then True); otherwise the preferences and recent files are
    ''' read from it. ErrorCount is -1 when the file cannot be written (the user is told).
    ''' </summary>
    Public Sub CheckINIFile(ByRef ErrorCount As Integer)
        ErrorCount = 0
        Try
            INIFileNotFound = Not File.Exists(INI_FileName)
            If INIFileNotFound Then
                Write_INI_GeneralPref()
                Write_INI_WorkspacePref()
                Write_INI_ParamPref()
                Write_INI_UnitPref()
                Write_INI_OutputPref()
                Write_INI_Language()
                Write_INI_SystemDataPreferences()
                Write_INI_Lastfiles()
            Else
                SetObjectKeys(ComponentData.GeneralPref, GetSection("GENERAL PREFERENCES"))
                SetObjectKeys(ComponentData.WorkspacePref, GetSection("WORKSPACE PREFERENCES"))
                SetObjectKeys(ComponentData.ParameterData, GetSection("PARAMETER PREFERENCES"))
                SetObjectKeys(ComponentData.OutputData, GetSection("OUTPUT PREFERENCES"))
                SetObjectKeys(LanguageObj, GetSection("LANGUAGE"))
                Read_INI_UnitPref(0)
                Dim Files As Dictionary(Of String, String) = GetSection("LAST FILES")
                For i As Integer = 1 To NumLastFiles
                    Dim Name As String = Nothing
                    LastFile(i) = If(Files.TryGetValue("File" & i, Name), Name, "")
                Next i
                Dim Fluids As Dictionary(Of String, String) = GetSection("RECENT FLUIDS")
                NumRecentFluids = 0
                Dim Text As String = Nothing
                Do While NumRecentFluids < MaxRecentFluids AndAlso Fluids.TryGetValue("Fluid" & (NumRecentFluids + 1), Text)
                    Dim F() As String = Text.Split("|"c)
                    If F.Length < 7 Then Exit Do
                    NumRecentFluids += 1
                    RecentFluidList(NumRecentFluids) = New RecentFluid With {.FluidDBType = CInt(F(0)), .Name = F(1),
                        .Pressure = CSingle(F(2), True), .PressureUnits = F(3), .Temperature = CSingle(F(4), True), .TemperatureUnits = F(5), .ModelHT = CInt(F(6))}
                Loop
            End If
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            ShowMessage("The preferences file " & INI_FileName & " cannot be written: " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ErrorCount = -1
        End Try
    End Sub

    Public Sub Write_INI_GeneralPref()
        WriteSection("GENERAL PREFERENCES", ObjectKeys(ComponentData.GeneralPref))
    End Sub

    Public Sub Write_INI_WorkspacePref()
        WriteSection("WORKSPACE PREFERENCES", ObjectKeys(ComponentData.WorkspacePref))
    End Sub

    Public Sub Write_INI_ParamPref()
        WriteSection("PARAMETER PREFERENCES", ObjectKeys(ComponentData.ParameterData))
    End Sub

    ''' <summary>
    ''' Writes the output preferences; "Pipe Data Order" and "Pipe Data Units" hold the parameter and
    ''' the units of each pipe output column, as the model file writes them, and "Junction Data ..."
    ''' those of the junction output columns.
    ''' </summary>
    Public Sub Write_INI_OutputPref()
        Dim Keys As Dictionary(Of String, String) = ObjectKeys(ComponentData.OutputData)
        With ComponentData.OutputData
            DisplayOrderKeys(Keys, "Pipe Data", .DisplayOrderPipe, .NumPipeParamsUsed)
            DisplayOrderKeys(Keys, "Junction Data", .DisplayOrderJct, .NumJctParamsUsed)
        End With
        WriteSection("OUTPUT PREFERENCES", Keys)
    End Sub

    Private Sub DisplayOrderKeys(ByVal Keys As Dictionary(Of String, String), ByVal Table As String, ByVal Display() As OutputDisplayStruct, ByVal Count As Integer)
        Dim Shown As IEnumerable(Of OutputDisplayStruct) = Display.Skip(1).Take(Count)
        Keys(Table & " Order") = String.Join(",", Shown.Select(Function(D) D.ParamID))
        Keys(Table & " Units") = String.Join(",", Shown.Select(Function(D) D.OutputDisplayUnits))
    End Sub

    ''' <summary>The pipe and junction output columns, and their units, that the INI file keeps; a table it does not keep keeps its columns.</summary>
    Public Sub Read_INI_OutputOrder()
        Dim Keys As Dictionary(Of String, String) = GetSection("OUTPUT PREFERENCES")
        With ComponentData.OutputData
            .NumPipeParamsUsed = ReadDisplayOrder(Keys, "Pipe Data", ComponentData.PipeOutputParams, .DisplayOrderPipe, .NumPipeParamsUsed)
            .NumJctParamsUsed = ReadDisplayOrder(Keys, "Junction Data", ComponentData.JctOutputParams, .DisplayOrderJct, .NumJctParamsUsed)
        End With
    End Sub

    Private Function ReadDisplayOrder(ByVal Keys As Dictionary(Of String, String), ByVal Table As String, ByVal Params() As OutputParameter, ByRef Display() As OutputDisplayStruct, ByVal Count As Integer) As Integer
        Dim Order As String = Nothing
        Dim Units As String = Nothing
        If Not Keys.TryGetValue(Table & " Order", Order) OrElse Not Keys.TryGetValue(Table & " Units", Units) OrElse Order = "" Then Return Count
        Dim IDs() As String = Order.Split(","c)
        Dim Unit() As String = Units.Split(","c)
        Dim ID As Integer
        If IDs.Length <> Unit.Length OrElse Not IDs.All(Function(T) Integer.TryParse(T, ID) AndAlso ID > 0 AndAlso ID < Params.Length) Then Return Count
        ReDim Display(IDs.Length)
        For i As Integer = 1 To IDs.Length
            Display(i).ParamID = CInt(IDs(i - 1))
            Display(i).OutputDisplayUnits = Unit(i - 1)
        Next
        SetOutputParamDisplayStatus(Params, Params.Length - 1, Display, IDs.Length)
        Return IDs.Length
    End Function

    Public Sub Write_INI_Language()
        WriteSection("LANGUAGE", ObjectKeys(LanguageObj))
    End Sub

    ''' <summary>The unit system, unit filter and the preferred unit of each unit type.</summary>
    Public Sub Write_INI_UnitPref()
        Dim Keys As New Dictionary(Of String, String)
        With ComponentData.ParameterData
            Keys("UnitSystem") = ToText(.UnitSystem)
            Keys("SIDefault") = ToText(.SIDefault)
            Keys("UnitFilter") = ToText(.UnitFilter)
            For i As Integer = 0 To UnitFamily.GetUpperBound(0)
                If UnitFamily(i).NumUnits > 0 Then Keys("Units" & i) = .PreferredUnits(i)
            Next i
        End With
        WriteSection("UNIT PREFERENCES", Keys)
    End Sub

    ''' <summary>
    ''' Reads the unit preferences into ParameterData and applies the unit system and filter. With
    ''' no unit preferences in the file, Mode 0 sets the English defaults.
    ''' </summary>
    Public Sub Read_INI_UnitPref(ByVal Mode As Integer)
        Dim Keys As Dictionary(Of String, String) = GetSection("UNIT PREFERENCES")
        Dim Text As String = Nothing
        If Not Keys.ContainsKey("UnitSystem") Then
            If Mode = 0 Then ResetUnitSystem(unitsystemEnum.unitsystemEnglish, False)
            Exit Sub
        End If
        With ComponentData.ParameterData
            ResetUnitSystem(CType(CInt(Keys("UnitSystem")), unitsystemEnum), CBoolean(Keys("SIDefault")))
            If Keys.TryGetValue("UnitFilter", Text) Then
                .UnitFilter = CInt(Text)
                FilterUnits(CType(.UnitFilter, unitcommonlevelEnum))
            End If
            AddIndustryUnitTypes(.UnitIndustries)
            For i As Integer = 0 To UnitFamily.GetUpperBound(0)
                If Keys.TryGetValue("Units" & i, Text) AndAlso UnitFamily(i).GetCustomIndex(Text) > 0 Then .PreferredUnits(i) = Text
            Next i
        End With
    End Sub

    Public Sub Write_INI_SystemDataPreferences()
        Dim Keys As New Dictionary(Of String, String)
        With ComponentData.SystemData
            Keys("KCorrectForNonnewtonian") = ToText(.KCorrectForNonnewtonian)
            Keys("KCorrectForNonnewtonianMethod") = ToText(.KCorrectForNonnewtonianMethod)
            Keys("KCorrectForNonnewtonianJctsUsed") = ToText(.KCorrectForNonnewtonianJctsUsed)
            Keys("UseATKFInTurbulent") = ToText(.UseATKFInTurbulent)
            Keys("ATKFMethod") = ToText(.ATKFMethod)
        End With
        WriteSection("SYSTEM DATA PREFERENCES", Keys)
    End Sub

    ''' <summary>Reads the saved fitting-loss preferences into Data (values missing from the file stay).</summary>
    Public Sub Read_INI_SystemDataPreferences(ByVal Data As Object)
        Dim Keys As Dictionary(Of String, String) = GetSection("SYSTEM DATA PREFERENCES")
        Dim Text As String = Nothing
        If Keys.TryGetValue("KCorrectForNonnewtonian", Text) Then Data.KCorrectForNonnewtonian = CLng(Text)
        If Keys.TryGetValue("KCorrectForNonnewtonianMethod", Text) Then Data.KCorrectForNonnewtonianMethod = CInt(Text)
        If Keys.TryGetValue("KCorrectForNonnewtonianJctsUsed", Text) Then Data.KCorrectForNonnewtonianJctsUsed = CLng(Text)
        If Keys.TryGetValue("UseATKFInTurbulent", Text) Then Data.UseATKFInTurbulent = CBoolean(Text)
        If Keys.TryGetValue("ATKFMethod", Text) Then Data.ATKFMethod = CInt(Text)
    End Sub

    ''' <summary>Puts the open model first in the recent files (once), the others moving down.</summary>
    Public Sub Update_INI_LastFiles()
        If String.IsNullOrEmpty(ProjectPathName) Then Exit Sub
        Dim Files As New List(Of String) From {ProjectPathName}
        For i As Integer = 1 To NumLastFiles
            If Not String.IsNullOrEmpty(LastFile(i)) AndAlso Not String.Equals(LastFile(i), ProjectPathName, StringComparison.OrdinalIgnoreCase) Then Files.Add(LastFile(i))
        Next i
        For i As Integer = 1 To NumLastFiles
            LastFile(i) = If(i <= Files.Count, Files(i - 1), "")
        Next i
    End Sub

    Public Sub Write_INI_Lastfiles()
        Dim Keys As New Dictionary(Of String, String)
        For i As Integer = 1 To NumLastFiles
            Keys("File" & i) = If(LastFile(i), "")
        Next i
        WriteSection("LAST FILES", Keys)
    End Sub

    ''' <summary>
    ''' Puts the working fluid of the open model first in the recent fluids (once, by library and
    ''' name), the others moving down, and writes them to the INI file.
    ''' </summary>
    Public Sub UpdateRecentFluidList()
        Dim Data As ComponentData.SystemProperties = ComponentData.SystemData
        If Data.NumberOfProjectFluids < 1 OrElse Data.ProjectFluid(1) Is Nothing Then Exit Sub
        Dim Current As New RecentFluid With {.FluidDBType = Data.DatabaseSource, .Name = Data.ProjectFluid(1).FluidName,
            .Pressure = Data.Pressure, .PressureUnits = Data.PressureUnits, .Temperature = Data.Temperature, .TemperatureUnits = Data.TemperatureUnits,
            .ModelHT = If(Data.VariableProperties <> 0, 2, 1)}
        Dim Fluids As New List(Of RecentFluid) From {Current}
        For i As Integer = 1 To NumRecentFluids
            If RecentFluidList(i).FluidDBType <> Current.FluidDBType OrElse RecentFluidList(i).Name <> Current.Name Then Fluids.Add(RecentFluidList(i))
        Next i
        NumRecentFluids = Math.Min(Fluids.Count, MaxRecentFluids)
        Dim Keys As New Dictionary(Of String, String)
        For i As Integer = 1 To NumRecentFluids
            RecentFluidList(i) = Fluids(i - 1)
            With RecentFluidList(i)
                Keys("Fluid" & i) = String.Join("|", {ToText(.FluidDBType), .Name, ToText(.Pressure), .PressureUnits, ToText(.Temperature), .TemperatureUnits, ToText(.ModelHT)})
            End With
        Next i
        WriteSection("RECENT FLUIDS", Keys)
    End Sub

End Module
