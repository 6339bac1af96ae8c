Imports System.IO

''' <summary>
''' What the model file carries besides the model itself: the application and project values of
''' its [APPLICATION] section, and the preference sections that SaveBuildFile writes and
''' OpenBuildFile reads back (workspace and its symbols, toolbox, parameters, units, model data).
''' Each reader takes the section NEWLoadHeadingData loaded (StartPos is not used) and leaves
''' ErrString "" when the section was read, or names what is missing.
''' </summary>
Partial Module Dialog_Mod

    '//** Application and project

    ''' <summary>The application's name, written to the model file as "AppName=".</summary>
    Friend AppName As String = AFTAppName
    ''' <summary>The version of the application that first wrote the open model ("Original Version=").</summary>
    Friend ProjectOrigAppVer As String = ""
    ''' <summary>The model file whose lock this session holds (LockBuildFile).</summary>
    Friend ProjectPathNamePrev As String = ""
    ''' <summary>True once the workspace has changed since it was last drawn or saved.</summary>
    Friend WorkspaceChangeFlag As Boolean
    ''' <summary>Groups are the workspace's own, not kept per scenario, when True.</summary>
    Friend AllowGeneralScenarioGroups As Boolean
    ''' <summary>The most pipes a scenario may hold; this edition sets no limit.</summary>
    Friend MaxAllowedPipes As Integer = Integer.MaxValue
    ''' <summary>Help opens web pages (HelpSource) rather than the help file when True.</summary>
    Friend UseURLHelpLinks As Boolean
    ''' <summary>The cost library (DatabaseObj) whose section headings the model file uses.</summary>
    Private Const DBJUNCTIONSTATE As Integer = 1
    ''' <summary>Saves the model every few minutes (FORMMDI.TIM_AutoSave).</summary>
    Friend AutoSaveObj As AutoSave
    ''' <summary>The model-data parameters shown for pipes (its MD parameters).</summary>
    Friend GeneralPipeDataObj As New Pipe_Cls

    ''' <summary>The application's name and version, as in "Fathom 9.0".</summary>
    Friend ReadOnly Property AFTAppNameVer As String
        Get
            Return AFTAppName & " " & GetAppVersionString(9)
        End Get
    End Property

    ''' <summary>The folder of the open model ("" for an untitled one).</summary>
    Friend ReadOnly Property ProjectDir As String
        Get
            Dim Cut As Integer = If(ProjectPathName, "").LastIndexOfAny({"\"c, "/"c})
            Return If(Cut < 0, "", ProjectPathName.Substring(0, Cut))
        End Get
    End Property

    ''' <summary>The main window's caption: the application, the model's name and, when it has changes, a star.</summary>
    Friend Sub SetWindowCaptions()
        FORMMDI.Text = AFTAppName & " - " & If(String.IsNullOrEmpty(ProjectName), "Untitled", ProjectName) &
            If(ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved, "", " *")
    End Sub

    ''' <summary>
    ''' FileName cut to MaxLength characters for showing: its start up to the first folder, "...",
    ''' and as much of its end as fits.
    ''' </summary>
    Friend Function TrimFileName(ByVal FileName As String, ByVal MaxLength As Integer) As String
        If FileName Is Nothing OrElse FileName.Length <= MaxLength Then Return FileName
        Dim Head As String = FileName.Substring(0, FileName.IndexOfAny({"\"c, "/"c}, FileName.IndexOfAny({"\"c, "/"c}) + 1) + 1)
        If Head.Length + 3 >= MaxLength Then Head = ""
        Return Head & "..." & FileName.Substring(FileName.Length - (MaxLength - Head.Length - 3))
    End Function

    Private ReadOnly RecentFileLinks As New List(Of DevExpress.XtraBars.BarItemLink)

    ''' <summary>The recent models that still exist, at the end of the File menu; choosing one opens it.</summary>
    Friend Sub Update_LastFileOnMenus()
        For Each Link As DevExpress.XtraBars.BarItemLink In RecentFileLinks
            FORMMDI.ts_File.ItemLinks.Remove(Link)
        Next
        RecentFileLinks.Clear()
        For i As Integer = 1 To NumLastFiles
            If Not FileExists(LastFile(i)) Then Continue For
            Dim FileName As String = LastFile(i)
            Dim Item As New AFTBarButtonItem With {.Caption = "&" & ToSTR(RecentFileLinks.Count + 1) & " " & TrimFileName(FileName, 60)}
            AddHandler Item.ItemClick, Sub() OpenProjectDialog(FileName)
            RecentFileLinks.Add(FORMMDI.ts_File.ItemLinks.Add(Item))
        Next i
        If RecentFileLinks.Count > 0 Then RecentFileLinks(0).BeginGroup = True
    End Sub

    ''' <summary>The edit commands for the primary window in front: copying is for output and graphs.</summary>
    Friend Sub UpdateEditMenus()
        FORMMenus.tb_Edit_Copy.Enabled = FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.OUTPUT_WINDOW OrElse FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
    End Sub

    ''' <summary>The workspace labels take the workspace font of the preferences.</summary>
    Friend Sub UpdateWorkspaceLabelFonts()
        FORMWorkspace.DiagramWS.Font = ComponentData.WorkspacePref.WkspFont
    End Sub

    ''' <summary>Draws the workspace labels again (Mode 0: of every pipe and junction).</summary>
    Friend Sub UpdateWorkspaceLabels(ByVal Mode As Integer)
        FORMWorkspace.DiagramWS.Invalidate()
    End Sub

    '//** Workspace preferences and symbols

    Friend Sub SaveWorkspacePref(ByVal StreamWriter As StreamWriter)
        With ComponentData.WorkspacePref
            StreamWriter.WriteLine("PipeDrawMode= " & ToSTR(.PipeDrawMode))
            StreamWriter.WriteLine("ShowGrid= " & CBooleanWrite(.ShowGrid))
            StreamWriter.WriteLine("BackgroundPictureScaling= " & ToSTR(.BackgroundPictureScaling))
            StreamWriter.WriteLine("PipeColor= " & ToSTR(ColorTranslator.ToOle(.PipeColor)))
            StreamWriter.WriteLine("JctLabelColor= " & ToSTR(ColorTranslator.ToOle(.JctLabelColor)))
            StreamWriter.WriteLine("ClosedJctColor= " & ToSTR(ColorTranslator.ToOle(.ClosedJctColor)))
            StreamWriter.WriteLine("ClosedPipeStyle= " & ToSTR(.ClosedPipeStyle))
            StreamWriter.WriteLine("UseClosedSymbols= " & CBooleanWrite(.UseClosedSymbols))
            StreamWriter.WriteLine("JctIconStyle= " & ToSTR(.JctIconStyle))
            StreamWriter.WriteLine("WorkspaceFont= " & FontToString(.WkspFont))
        End With
    End Sub

    Friend Sub SaveWorkspaceSymbPref(ByVal StreamWriter As StreamWriter)
        With ComponentData.WorkspacePref
            StreamWriter.WriteLine("ClosedJctSymbol= " & .ClosedJctSymbol)
            StreamWriter.WriteLine("ClosedPipeSymbol= " & .ClosedPipeSymbol)
            StreamWriter.WriteLine("PipeFittingSymbol= " & .PipeFittingSymbol)
            StreamWriter.WriteLine("GSCGoalSymbol= " & .GSCGoal)
            StreamWriter.WriteLine("GSCVariableSymbol= " & .GSCVariable)
        End With
    End Sub

    ''' <summary>The value of Key in the loaded section, or Nothing when the section has no such key.</summary>
    Private Function SectionValue(ByVal Key As String) As String
        Dim LineNum As Integer
        Dim Value As String = Nothing
        GetInputLine(Key, LineNum, Value, "")
        Return If(LineNum > 0, Value, Nothing)
    End Function

    Friend Sub WorkspacePrefRead(ByVal StartPos As Integer, ByRef ErrString As String)
        Dim Value As String
        ErrString = ""
        If SectionValue("PipeDrawMode") Is Nothing Then
            ErrString = "Reading Workspace Preferences"
            Exit Sub
        End If
        With ComponentData.WorkspacePref
            .PipeDrawMode = CInteger(SectionValue("PipeDrawMode"))
            Value = SectionValue("ShowGrid") : If Value IsNot Nothing Then .ShowGrid = CBoolean(Value)
            Value = SectionValue("BackgroundPictureScaling") : If Value IsNot Nothing Then .BackgroundPictureScaling = CInteger(Value)
            Value = SectionValue("PipeColor") : If Value IsNot Nothing Then .PipeColor = ColorTranslator.FromOle(CInteger(Value))
            Value = SectionValue("JctLabelColor") : If Value IsNot Nothing Then .JctLabelColor = ColorTranslator.FromOle(CInteger(Value))
            Value = SectionValue("ClosedJctColor") : If Value IsNot Nothing Then .ClosedJctColor = ColorTranslator.FromOle(CInteger(Value))
            Value = SectionValue("ClosedPipeStyle") : If Value IsNot Nothing Then .ClosedPipeStyle = CInteger(Value)
            Value = SectionValue("UseClosedSymbols") : If Value IsNot Nothing Then .UseClosedSymbols = CBoolean(Value)
            Value = SectionValue("JctIconStyle") : If Value IsNot Nothing Then .JctIconStyle = CInteger(Value)
            Value = SectionValue("WorkspaceFont")
            If Not String.IsNullOrEmpty(Value) Then .WkspFont = CType(New FontConverter().ConvertFromInvariantString(Value), Font)
        End With
    End Sub

    Friend Sub WorkspaceFlowSymbolRead(ByVal StartPos As Integer, ByRef ErrString As String)
        Dim Value As String
        With ComponentData.WorkspacePref
            Value = SectionValue("ClosedJctSymbol") : If Value IsNot Nothing Then .ClosedJctSymbol = Value
            Value = SectionValue("ClosedPipeSymbol") : If Value IsNot Nothing Then .ClosedPipeSymbol = Value
            Value = SectionValue("PipeFittingSymbol") : If Value IsNot Nothing Then .PipeFittingSymbol = Value
            Value = SectionValue("GSCGoalSymbol") : If Value IsNot Nothing Then .GSCGoal = Value
            Value = SectionValue("GSCVariableSymbol") : If Value IsNot Nothing Then .GSCVariable = Value
        End With
    End Sub

    '//** Toolbox

    ''' <summary>The comma-separated integers of Key's line (none when the line is missing or empty).</summary>
    Private Function SectionIntegers(ByVal Key As String) As Integer()
        Dim Value As String = SectionValue(Key)
        If String.IsNullOrEmpty(Value) Then Return {}
        Return Array.ConvertAll(Value.Split(","c), Function(Item As String) CInteger(Item))
    End Function

    ''' <summary>
    ''' Reads the toolbox lines SaveToolboxPref writes: the tools used in their order (positions
    ''' 1, 2, ...) and the ones put aside (positions -1, -2, ...), with their icons, rotations and
    ''' colours. Tools the file does not name keep their place.
    ''' </summary>
    Friend Sub ToolboxPrefRead(ByVal StartPos As Integer, ByRef ErrString As String)
        ErrString = ""
        If SectionValue("ToolsUsed") Is Nothing Then
            ErrString = "Reading Toolbox Preferences"
            Exit Sub
        End If
        For Each Used As Boolean In {True, False}
            Dim Prefix As String = If(Used, "Tool", "ToolsNotUsed")
            Dim Tools() As Integer = SectionIntegers(If(Used, "ToolsUsed", "ToolsNotUsed"))
            Dim Icons() As Integer = SectionIntegers(Prefix & "Icons")
            Dim Rotations() As Integer = SectionIntegers(Prefix & "IconRotation")
            Dim Colors() As Integer = SectionIntegers(Prefix & "IconColor")
            For i As Integer = 0 To Tools.Length - 1
                If Tools(i) < 1 Or Tools(i) > ToolboxData.GetUpperBound(0) Then Continue For
                With ToolboxData(Tools(i))
                    .Position = If(Used, i + 1, -(i + 1))
                    If i < Icons.Length Then .UserDefaultIcon = Icons(i)
                    If i < Rotations.Length Then .UserDefaultRotation = Rotations(i)
                    If i < Colors.Length Then .UserDefaultColor = ColorTranslator.FromOle(Colors(i))
                End With
            Next i
        Next
        Dim Value As String = SectionValue("ShowShortcutButton")
        If Value IsNot Nothing Then ToolboxData(1).ShowShortcutButton = CBoolean(Value)
        Value = SectionValue("ShowShortcutLabel")
        If Value IsNot Nothing Then ToolboxData(1).ShowShortcutLabel = CBoolean(Value)
    End Sub

    ''' <summary>
    ''' Numbers the toolbox without gaps, keeping its order: the tools in use from 1, the ones put
    ''' aside from -1, as SaveToolboxPref needs them.
    ''' </summary>
    Friend Sub ArrangeWorkspaceToolbox()
        For Each Sign As Integer In {1, -1}
            Dim Tools As New List(Of Integer)
            For i As Integer = 1 To ToolboxData.GetUpperBound(0)
                If Math.Sign(ToolboxData(i).Position) = Sign Then Tools.Add(i)
            Next i
            Tools.Sort(Function(A As Integer, B As Integer) Math.Abs(ToolboxData(A).Position).CompareTo(Math.Abs(ToolboxData(B).Position)))
            For k As Integer = 0 To Tools.Count - 1
                ToolboxData(Tools(k)).Position = Sign * (k + 1)
            Next k
        Next
    End Sub

    '//** Parameter preferences

    Friend Sub ParamPrefRead(ByVal StartPos As Integer, ByRef ErrString As String)
        Dim Value As String
        ErrString = ""
        If SectionValue("HGL/Pressure") Is Nothing Then
            ErrString = "Reading Parameter Preferences"
            Exit Sub
        End If
        With ComponentData.ParameterData
            .PressureType = CInteger(SectionValue("HGL/Pressure"))
            Value = SectionValue("Flow Rate") : If Value IsNot Nothing Then .FlowType = CInteger(Value)
            Value = SectionValue("Power/Efficiency") : If Value IsNot Nothing Then .PowerEffType = CInteger(Value)
            Value = SectionValue("Loss Model") : If Value IsNot Nothing Then .LossType = CInteger(Value)
            Value = SectionValue("Elevation Specified") : If Value IsNot Nothing Then .ElevationSpecified = CBoolean(Value)
            Value = SectionValue("Default Elevation")
            If Value IsNot Nothing Then
                Dim Parts() As String = Value.Split(","c)
                .DefaultElevation = CSingle(Parts(0), True)
                If Parts.Length > 1 Then .DefaultElevationUnits = Parts(1).Trim
            End If
            Value = SectionValue("TankUseElev") : If Value IsNot Nothing Then .TankDefaultUseElevation = CBoolean(Value)
            Value = SectionValue("Always Control") : If Value IsNot Nothing Then .ControlValveDefaultAlwaysControl = CBoolean(Value)
            Value = SectionValue("PipeDesign") : If Value IsNot Nothing Then .DesignFactorPipe = CSingle(Value, True)
            Value = SectionValue("PipeDesignLosses") : If Value IsNot Nothing Then .DesignFactorPipeLosses = CSingle(Value, True)
            Value = SectionValue("PipeDesignHeatTransfer") : If Value IsNot Nothing Then .DesignFactorHeatTransfer = CSingle(Value, True)
            Value = SectionValue("JctDesign") : If Value IsNot Nothing Then .DesignFactorJct = CSingle(Value, True)
            Value = SectionValue("PumpDesign") : If Value IsNot Nothing Then .DesignFactorPump = CSingle(Value, True)
            Value = SectionValue("UseLastPipe") : If Value IsNot Nothing Then .UseLastPipeAsDefault = CBoolean(Value)
            Value = SectionValue("LastMaterial") : If Value IsNot Nothing Then .LastMaterial = Value
            Value = SectionValue("LastSize") : If Value IsNot Nothing Then .LastSize = Value
            Value = SectionValue("LastType") : If Value IsNot Nothing Then .LastType = Value
            Value = SectionValue("DefaultMaterial") : If Value IsNot Nothing Then .DefaultMaterial = Value
            Value = SectionValue("MaxDataPointsInTablesThisModel") : If Value IsNot Nothing Then .MaxDataPointsInTablesThisModel = CInteger(Value)
        End With
    End Sub

    '//** Unit preferences

    ''' <summary>The custom unit names, "Custom Unit n= unit type,unit,custom name", after their count.</summary>
    Friend Sub WriteCustomUnits(ByVal StreamWriter As StreamWriter)
        Dim Lines As New List(Of String)
        For i As Integer = 0 To UnitFamily.GetUpperBound(0)
            For k As Integer = 1 To UnitFamily(i).NumUnits
                If UnitFamily(i).UnitType(k).CustomName <> "" Then Lines.Add(ToSTR(i) & "," & UnitFamily(i).UnitType(k).Name & "," & UnitFamily(i).UnitType(k).CustomName)
            Next k
        Next i
        StreamWriter.WriteLine("Number Custom Units= " & ToSTR(Lines.Count))
        For n As Integer = 1 To Lines.Count
            StreamWriter.WriteLine("Custom Unit " & ToSTR(n) & "= " & Lines(n - 1))
        Next n
    End Sub

    ''' <summary>Which units each unit type offers: "Unit Config n= status of unit 1,status of unit 2,...".</summary>
    Friend Sub WriteUnitConfig(ByVal StreamWriter As StreamWriter)
        For i As Integer = 0 To UnitFamily.GetUpperBound(0)
            Dim Status As New List(Of String)
            For k As Integer = 1 To UnitFamily(i).NumUnits
                Status.Add(ToSTR(UnitFamily(i).UnitType(k).Status))
            Next k
            StreamWriter.WriteLine("Unit Config " & ToSTR(i) & "= " & String.Join(",", Status))
        Next i
    End Sub

    ''' <summary>Reads the unit lines SaveUnitPref writes. FromINI is not used: the model file is read.</summary>
    Friend Sub UnitPrefRead(ByVal StartPos As Integer, ByRef ErrString As String, ByVal FromINI As Boolean)
        Dim Value As String
        ErrString = ""
        If SectionValue("Unit System") Is Nothing Then
            ErrString = "Reading Unit Preferences"
            Exit Sub
        End If
        For n As Integer = 1 To CInteger(SectionValue("Number Custom Units"))
            Dim Parts() As String = If(SectionValue("Custom Unit " & ToSTR(n)), "").Split(","c)
            If Parts.Length < 3 Then Continue For
            Dim UnitType As Integer = CInteger(Parts(0))
            If UnitType < 0 Or UnitType > UnitFamily.GetUpperBound(0) Then Continue For
            Dim k As Integer = UnitFamily(UnitType).GetCustomIndex(Parts(1).Trim)
            If k > 0 Then UnitFamily(UnitType).UnitType(k).CustomName = Parts(2).Trim
        Next n
        With ComponentData.ParameterData
            .UnitSystem = CInteger(SectionValue("Unit System"))
            Value = SectionValue("SI Defaults") : If Value IsNot Nothing Then .SIDefault = CBoolean(Value)
            Value = SectionValue("Unit Filter") : If Value IsNot Nothing Then .UnitFilter = CInteger(Value)
            Value = SectionValue("Unit Industries")
            .UnitIndustries.Clear()
            If Not String.IsNullOrEmpty(Value) Then
                For Each Industry As String In Value.Split(","c)
                    If Industry.Trim <> "" Then .UnitIndustries.Add(CInteger(Industry))
                Next
            End If
            Value = SectionValue("Preferred Units")
            If Value IsNot Nothing Then
                Dim Units() As String = Value.Split(","c)
                For i As Integer = 0 To Math.Min(Units.Length, .PreferredUnits.Length) - 1
                    If Units(i).Trim <> "" Then .PreferredUnits(i) = Units(i).Trim
                Next i
            End If
        End With
        For i As Integer = 0 To UnitFamily.GetUpperBound(0)
            Value = SectionValue("Unit Config " & ToSTR(i))
            If String.IsNullOrEmpty(Value) Then Continue For
            Dim Status() As String = Value.Split(","c)
            For k As Integer = 1 To Math.Min(Status.Length, UnitFamily(i).NumUnits)
                UnitFamily(i).UnitType(k).Status = CInteger(Status(k - 1))
            Next k
        Next i
    End Sub

    ''' <summary>Every preferred unit is offered, whatever the unit system or filter hides.</summary>
    Friend Sub MakeAllPreferredUnitsAvailable()
        With ComponentData.ParameterData
            For i As Integer = 0 To Math.Min(.PreferredUnits.GetUpperBound(0), UnitFamily.GetUpperBound(0))
                Dim k As Integer = UnitFamily(i).GetCustomIndex(.PreferredUnits(i))
                If k > 0 Then UnitFamily(i).UnitType(k).Status = 1
            Next i
        End With
    End Sub

    '//** Model data preferences

    ''' <summary>Reads the model data lines SaveMDPref writes. AppNum and FileVersion name the file's writer.</summary>
    Friend Sub MDPrefRead(ByVal StartPos As Integer, ByRef ErrString As String, ByVal AppNum As Integer, ByVal FileVersion As Single)
        Dim Value As String
        ErrString = ""
        If SectionValue("MDDisplayType") Is Nothing Then
            ErrString = "Reading Model Data Preferences"
            Exit Sub
        End If
        GeneralPipeDataObj.ReadMDParams(If(SectionValue("Pipe Parameters"), ""))
        If AllJctTypeObj Is Nothing Then AllJctTypeObj = New JunctionCommon
        For JctType As Integer = 1 To 29
            Value = SectionValue("Junction Parameters(" & ToSTR(JctType) & ")")
            If String.IsNullOrEmpty(Value) Then Continue For
            For Each Param As String In Value.Split(","c)
                AllJctTypeObj.SetMDParam(JctType, CInteger(Param), True)
            Next
        Next JctType
        With ComponentData.MDPref
            .MDDisplayType = CInteger(SectionValue("MDDisplayType"))
            Dim Colors() As Integer = SectionIntegers("MDScenario Colors")
            For i As Integer = 1 To If(Colors.Length > 0, Math.Min(Colors(0), Colors.Length - 1), 0)
                .ScenarioColors(i) = ColorTranslator.FromOle(Colors(i))
            Next i
            Value = SectionValue("GridHeaderColor") : If Value IsNot Nothing Then .HeaderColor = ColorTranslator.FromOle(CInteger(Value))
            Value = SectionValue("GridFixedColumnColor") : If Value IsNot Nothing Then .FixedColColor = ColorTranslator.FromOle(CInteger(Value))
            Value = SectionValue("ShowGridsBW") : If Value IsNot Nothing Then .ShowGridsBW = CBoolean(Value)
            Value = SectionValue("MDChangeType") : If Value IsNot Nothing Then .DataChangeType = CInteger(Value)
            Value = SectionValue("MDChangeColor") : If Value IsNot Nothing Then .DataChangeColor = ColorTranslator.FromOle(CInteger(Value))
            Value = SectionValue("PipeElevStyle") : If Value IsNot Nothing Then .PipeElevStyle = CInteger(Value)
            Value = SectionValue("ShowJctCurveData") : If Value IsNot Nothing Then .ShowJctRawData = CBoolean(Value)
            Value = SectionValue("ShowDesignAlerts") : If Value IsNot Nothing Then .ShowDesignAlerts = CBoolean(Value)
            Value = SectionValue("IncludeBillOfMaterials") : If Value IsNot Nothing Then .IncludeBillOfMaterials = CBoolean(Value)
            Value = SectionValue("Show Jct Connectors") : If Value IsNot Nothing Then .ShowJctConnectors = CBoolean(Value)
        End With
    End Sub

End Module
