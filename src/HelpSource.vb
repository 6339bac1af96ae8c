' Builds one lookup from every HelpEnum topic to a help entry, then opens entries on request. The
' shared RENVEVIAHelp instance's constructor clears the debug log, deserializes HelpLinks.xml,
' matches the running assembly name and major version to a project record, and fills the
' dictionary from the XML items. It then adds a default entry for each topic the XML lacks. Each
' RENVEVIAHelpItem holds its parent, so OpenHelpFile reads OfflineMode, the PDF paths and sibling
' entries at call time. Most load and launch problems go to the debug log instead of being raised.
Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization
Module HelpSource
    ''' <summary>
    ''' Single shared instance; its constructor does all loading, so the topics are in place before
    ''' any caller reads it.
    ''' </summary>
    Friend RENVEVIAHelp As New RENVEVIAHelpClass
    ''' <summary>
    ''' Keys are filled only by SetUpRENVEVIAHelpObject, which leaves one item per HelpEnum value;
    ''' when the XML names a topic twice, the first item wins.
    ''' </summary>
    Friend Class RENVEVIAHelpClass
        Inherits Dictionary(Of HelpEnum, RENVEVIAHelpItem)
        ''' <summary>
        ''' GetMatchingHelpData compares these member names as text against each HelpData Type, so
        ''' renaming a member stops it matching its XML entries.
        ''' </summary>
        Private Enum HelpDataType
            URL
            PDFNamedDestination
            HoverHTML
            DisplayHTML
        End Enum

        ''' <summary>
        ''' Set only by DeserializeXMLHelp; _XMLLoaded stays False if the file cannot be opened or
        ''' parsed, which sends setup to its fallback branch.
        ''' </summary>
        Private _XMLHelp As XMLHelp
        Private _XMLLoaded As Boolean

        ''' <summary>
        ''' Relative name handed to DeleteFile and WriteDebugLineToFile; setup deletes it first, so
        ''' the log holds only messages from the latest setup onward.
        ''' </summary>
        Private _DebugFile As String = "HelpFileDebug.txt"

        Friend DisplayExceptionsAsAssertionFailures As Boolean = False

        ''' <summary>
        ''' Resolved by BuildFilePath when the instance is created, before the constructor body runs
        ''' setup; changing it later matters only if DeserializeXMLHelp runs again.
        ''' </summary>
        Friend XMLHelpPath As String = BuildFilePath("HelpLinks.xml", 1, 0)
        ''' <summary>
        ''' These stay Nothing when the matched project gives no path for that unit system, and
        ''' OpenHelpFile then finds no file there.
        ''' </summary>
        Friend PDFHelpPathEnglish As String
        Friend PDFHelpPathMetric As String
        ''' <summary>
        ''' Each new item's constructor copies this into URL, so the items built while the XML
        ''' failed to load open this page.
        ''' </summary>
        Friend HardcodedFallbackURL As String = "https://docs.example/helpdocs/Home.htm"
        ''' <summary>
        ''' Read on every OpenHelpFile call, so switching it takes effect without rebuilding any
        ''' entry.
        ''' </summary>
        Friend OfflineMode As Boolean = False

        Friend Sub New()
            SetUpRENVEVIAHelpObject()
        End Sub

        ''' <summary>
        ''' The exception message and stack trace are appended straight onto Message with no
        ''' separator, then written as one debug line.
        ''' </summary>
        Friend Sub WriteToHelpLog(Message As String, Optional ex As Exception = Nothing)
            If ex IsNot Nothing Then
                Message &= ex.Message
                Message &= ex.StackTrace
            End If
            WriteDebugLineToFile(Message, 0, _DebugFile, 1, 0, False)
        End Sub

        ''' <summary>
        ''' Opening and parsing are tried separately: a file that cannot be opened returns early,
        ''' and a parse failure is logged. In both cases _XMLLoaded stays False.
        ''' </summary>
        Friend Sub DeserializeXMLHelp()

            Dim serializer As XmlSerializer
            Dim CurrentXMLURLFile As StreamReader

            Try
                CurrentXMLURLFile = New StreamReader(XMLHelpPath)
            Catch ex As Exception
                WriteToHelpLog("There was a problem loading the HelpLinks.xml file. Could not create stream.", ex)
                Exit Sub
            End Try

            Try
                serializer = New XmlSerializer(GetType(XMLHelp))
                _XMLHelp = serializer.Deserialize(CurrentXMLURLFile)
                _XMLLoaded = True
            Catch ex As Exception
                WriteToHelpLog("There was a problem loading the HelpLinks.xml file. Could not deserialize XML.", ex)
            End Try

            ' Reached after both a successful parse and a parse failure, so the file handle is
            ' released either way.
            If CurrentXMLURLFile IsNot Nothing Then CurrentXMLURLFile.Close()
        End Sub

        Friend Sub SetUpRENVEVIAHelpObject()

            Dim BaseURL As String, DefaultProjectURL As String, DefaultURL As String
            Dim DefaultProjectPDFEngPath As String, DefaultProjectPDFMetPath As String

            'empty out the file 
            DeleteFile(_DebugFile)

            'Deserialize XML
            DeserializeXMLHelp()

            ' With loaded XML, URLs are built from the matching project record; otherwise every
            ' topic gets a bare item carrying only the hard-coded fallback URL.
            If _XMLLoaded Then

                'Find the project that matches in the XML file so we can get the BaseURL and DefaultURLs
                BaseURL = "" : DefaultProjectURL = "" : DefaultURL = "" : DefaultProjectPDFEngPath = "" : DefaultProjectPDFMetPath = ""
                Dim ProjectNotFound As Boolean = True

                For Each XMLProject In _XMLHelp.Project

                    If XMLProject.AppName = My.Application.Info.AssemblyName AndAlso XMLProject.AppVersion = My.Application.Info.Version.Major Then
                        BaseURL = _XMLHelp.BaseURL & XMLProject.RootURL
                        DefaultProjectURL = BaseURL & XMLProject.DefaultURL
                        ProjectNotFound = False
                        DefaultProjectPDFEngPath = XMLProject.PDFEnglish
                        DefaultProjectPDFMetPath = XMLProject.PDFMetric
                        Exit For
                    End If

                Next

                ' Without a matching project BaseURL stays empty, so item URLs below are used
                ' exactly as written, and topics with no URL open the XML's FallbackURL.
                If ProjectNotFound Then
                    DefaultProjectURL = _XMLHelp.FallbackURL
                    WriteToHelpLog($"The project for App={My.Application.Info.AssemblyName}, Version={My.Application.Info.Version.Major} was not found.")
                End If
                ' Each PDF path is resolved only when the project gives one; an empty value leaves
                ' the matching field unchanged and is only logged.
                If String.IsNullOrEmpty(DefaultProjectPDFEngPath) Then
                    WriteToHelpLog($"The English Unit PDF for App={My.Application.Info.AssemblyName}, Version={My.Application.Info.Version.Major} was not found.")
                Else
                    PDFHelpPathEnglish = BuildFilePath(DefaultProjectPDFEngPath, 1, 0)

                End If

                If String.IsNullOrEmpty(DefaultProjectPDFMetPath) Then
                    WriteToHelpLog($"The Metric Unit PDF for App={My.Application.Info.AssemblyName}, Version={My.Application.Info.Version.Major} was not found.")
                Else
                    PDFHelpPathMetric = BuildFilePath(DefaultProjectPDFMetPath, 1, 0)
                End If

                'itemize through the helplinks.xml file and build a dictionary with keys matching the helpenum
                Dim RENVEVIAHelpItem As RENVEVIAHelpItem = Nothing
                Dim myHelpEnum As HelpEnum
                ' Enum text is parsed ignoring case; an item whose text does not parse is logged
                ' and skipped, and its topic later gets a default entry.
                For Each XMLItem In _XMLHelp.Item

                    If [Enum].TryParse(XMLItem.Enum, True, myHelpEnum) Then 'This will return enum as long as it's an active enum

                        RENVEVIAHelpItem = New RENVEVIAHelpItem(Me, myHelpEnum)
                        RENVEVIAHelpItem.URL = GetMatchingHelpData(XMLItem, HelpDataType.URL)
                        If String.IsNullOrEmpty(RENVEVIAHelpItem.URL) Then
                            RENVEVIAHelpItem.URL = DefaultProjectURL 'if the xml encounters an empty url, then use the default project url
                        Else
                            RENVEVIAHelpItem.URL = BaseURL & RENVEVIAHelpItem.URL 'if the xml has a url then prefix the base url
                        End If
                        ' PDFLink, HoverHTML and DisplayHTML get no prefix or default, so they
                        ' stay empty when no HelpData entry matches.
                        RENVEVIAHelpItem.PDFLink = GetMatchingHelpData(XMLItem, HelpDataType.PDFNamedDestination)
                        RENVEVIAHelpItem.HoverHTML = GetMatchingHelpData(XMLItem, HelpDataType.HoverHTML)
                        RENVEVIAHelpItem.DisplayHTML = GetMatchingHelpData(XMLItem, HelpDataType.DisplayHTML)

                    Else
                        WriteToHelpLog($"The XML Item ({XMLItem.Enum}) refers to a non-existent enum")
                        Continue For
                    End If

                    ' Only the first item for a topic is kept; later ones are logged and dropped.
                    If ContainsKey(myHelpEnum) Then
                        WriteToHelpLog($"The XML Item ({myHelpEnum}) is a duplicate key")
                    Else
                        Add(myHelpEnum, RENVEVIAHelpItem)
                    End If

                Next

                'Now cycle through each enum and check each to make sure they have an entry. If not, make one anyways to avoid the index out of bounds error
                Dim TempRENVEVIAHelpItem As RENVEVIAHelpItem
                ' Topics the XML never named, including the negative no-help values, get
                ' DefaultProjectURL with empty PDF and HTML fields, and each gap is logged.
                For Each HelpEnum As HelpEnum In [Enum].GetValues(GetType(HelpEnum))
                    If Not ContainsKey(HelpEnum) Then
                        TempRENVEVIAHelpItem = New RENVEVIAHelpItem(Me, HelpEnum)
                        TempRENVEVIAHelpItem.URL = DefaultProjectURL
                        Add(HelpEnum, TempRENVEVIAHelpItem)
                        WriteToHelpLog($"The XML file did not have an entry for ({HelpEnum})")
                    End If
                Next

            Else

                'Something with the XML didnt load so we will make an entry for every enum to make sure the dictionary isnt accessed with a nonexistent key
                Dim TempRENVEVIAHelpItem As RENVEVIAHelpItem
                ' Add has no ContainsKey guard here, so this branch expects an empty dictionary,
                ' as it is on the constructor's call; a filled one makes Add throw
                ' ArgumentException.
                For Each HelpEnum As HelpEnum In [Enum].GetValues(GetType(HelpEnum))
                    TempRENVEVIAHelpItem = New RENVEVIAHelpItem(Me, HelpEnum)
                    Add(HelpEnum, TempRENVEVIAHelpItem)
                Next

            End If

        End Sub

        ''' <summary>
        ''' Scans the item's HelpData entries of the requested Type. An exact AppName and
        ''' major-version match returns at once. Otherwise an entry for this app with AppVersion "0"
        ''' beats the last "Default" entry, and "" comes back when neither exists. Example: with
        ''' major version 10 and entries (Default, "a"), (this app, 0, "b") and (this app, 9, "c"),
        ''' the result is "b"; adding (this app, 10, "d") anywhere makes it "d".
        ''' </summary>
        Private Function GetMatchingHelpData(XMLItem As XMLHelpItem, Type As HelpDataType) As String
            Dim GeneralData As String = ""
            Dim DefaultData As String = ""

            For Each HelpData In XMLItem.HelpData

                If HelpData.Type = Type.ToString Then

                    If HelpData.AppName = My.Application.Info.AssemblyName AndAlso HelpData.AppVersion = My.Application.Info.Version.Major Then
                        'we have an exact match
                        Return HelpData.Data
                    ElseIf HelpData.AppName = "Default" Then
                        GeneralData = HelpData.Data
                    End If
                    If HelpData.AppName = My.Application.Info.AssemblyName AndAlso HelpData.AppVersion = "0" Then
                        DefaultData = HelpData.Data
                    End If

                End If
            Next

            If String.IsNullOrEmpty(DefaultData) Then
                Return GeneralData
            Else
                Return DefaultData
            End If
        End Function
    End Class

    ''' <summary>
    ''' One topic's help data, plus the parent it reads OfflineMode, the PDF paths and sibling
    ''' entries from when opened.
    ''' </summary>
    Friend Class RENVEVIAHelpItem
        Private _RENVEVIAHelp As RENVEVIAHelpClass
        Private _Enum As HelpEnum

        '' Entry data
        Friend DisplayHTML As String
        Friend HoverHTML As String
        Friend PDFLink As String
        Friend URL As String  'this has to be set, hardcodedfallback will be better than nothing, but it should be set

        ''' <summary>
        ''' URL starts at the parent's HardcodedFallbackURL, so an item has a link even when setup
        ''' assigns none; setup overwrites it when the XML supplies one.
        ''' </summary>
        Friend Sub New(RENVEVIAHelpParentClass As RENVEVIAHelpClass, AssociatedEnum As HelpEnum)
            _RENVEVIAHelp = RENVEVIAHelpParentClass
            _Enum = AssociatedEnum
            URL = _RENVEVIAHelp.HardcodedFallbackURL
        End Sub

        ''' <summary>
        ''' Offline, opens a PDF, at the named destination when PDFLink is set; online, opens URL.
        ''' Launch failures are logged, not raised.
        ''' </summary>
        Friend Sub OpenHelpFile()
            If _RENVEVIAHelp.OfflineMode Then

                Dim PDFPath As String = ""

                ' English is chosen only when its file exists and this PDFLink is not the same
                ' string object as the Examples_Overview_Metric entry's. That lookup works because
                ' setup gives every topic an entry, and And evaluates both operands.
                If FileExists(_RENVEVIAHelp.PDFHelpPathEnglish) And (PDFLink IsNot _RENVEVIAHelp.Item(HelpEnum.Examples_Overview_Metric).PDFLink) Then
                    PDFPath = _RENVEVIAHelp.PDFHelpPathEnglish
                Else
                    PDFPath = _RENVEVIAHelp.PDFHelpPathMetric
                End If

                ' The message names both PDF locations and the PDF_Downloads topic's URL, and
                ' passes HelpEnum.None as its topic; execution then continues to the launch
                ' attempts.
                If Not File.Exists(PDFPath) Then
                    ShowMessage($"The offline help file PDF does not exist in ({_RENVEVIAHelp.PDFHelpPathEnglish}) or ({_RENVEVIAHelp.PDFHelpPathMetric}). Please go to ({_RENVEVIAHelp.Item(HelpEnum.PDF_Downloads).URL}) for instructions and download links.", MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, CType(-1, HelpEnum), MessageBoxDefaultButton.Button1, Nothing)
                End If

                If Not String.IsNullOrEmpty(PDFLink) Then

                    Try
                        Dim PDFProc As New ProcessStartInfo
                        Dim StartPDF As New Process

                        PDFProc.FileName = "AcroRd32.exe"

                        ' Example: PDFLink "PipeSpec" and PDFPath "C:\h\Help.pdf" give the
                        ' arguments  /A "pagemode=bookmarks&nameddest=PipeSpec" "C:\h\Help.pdf",
                        ' which open the bookmarks pane at that destination.
                        PDFProc.Arguments = String.Format("  /A ""pagemode=bookmarks&nameddest=" & PDFLink & """ """ & PDFPath & """", PDFLink, PDFPath)
                        StartPDF.StartInfo = PDFProc

                        StartPDF.Start()
                        ' Dispose releases only the Process object; the started reader keeps
                        ' running.
                        StartPDF.Dispose()
                    Catch ex As Exception

                        ' If the reader cannot start, LaunchApp opens the PDF without the
                        ' destination; a throw from that fallback is logged as well.
                        Try
                            _RENVEVIAHelp.WriteToHelpLog($"Launching acrobat to the named destination ({PDFLink}) for the enum ({_Enum.ToString}) failed.", ex)
                            If Not LaunchApp(PDFPath, 1, False, "") Then _RENVEVIAHelp.WriteToHelpLog("Backup launch of pdf failed.")

                        Catch ex2 As Exception

                            _RENVEVIAHelp.WriteToHelpLog("Backup launch of pdf failed.", ex2)

                        End Try

                    End Try


                Else

                    ' With no named destination, the PDF simply opens at its start.
                    Try
                        If Not LaunchApp(PDFPath, 1, False, "") Then _RENVEVIAHelp.WriteToHelpLog("Launching offline pdf failed.")
                    Catch ex As Exception
                        _RENVEVIAHelp.WriteToHelpLog("Launching offline pdf failed.", ex)
                    End Try


                End If

            Else

                Try
                    ' LaunchApp hands the URL to the desktop's opener, so it opens in the default browser.
                    If Not LaunchApp(URL, 1, False, "") Then _RENVEVIAHelp.WriteToHelpLog($"There was a problem launching the URL: {URL}")
                Catch ex As Exception
                    _RENVEVIAHelp.WriteToHelpLog($"There was a problem launching the URL: {URL}", ex)
                End Try

            End If
        End Sub

    End Class

    ''' <summary>
    ''' Topic keys for the help dictionary. XML items name these members by text, so renaming one
    ''' sends its XML item to the not-found log and leaves the topic on the default URL.
    ''' </summary>
    Friend Enum HelpEnum
        Home 'keep this at zero so the default will be home

        Additional_Minor_Losses
        Annotations
        Area_Change_Specifications_Window
        Bill_of_Materials
        Branch_Specifications_Window
        Checklist_Topic
        Control_Valve_Specifications_Window
        Pump_Configuration
        Adding_Custom_Junction_Data_to_the_Component_Database
        Database_Manager
        Dead_End_Specifications_Window
        Editing_the_Component_Database
        Bend_Specifications_Window
        Workspace_Find
        Assigned_Flow_Specifications_Window
        Adding_Custom_Fluid_Properties_to_the_Fluid_Database
        General_Component_Specifications_Window
        Global_Junction_Editing
        Global_Pipe_Editing
        Select_Graph_Data_Window
        Creating_and_Managing_Saved_Groups
        Heat_Exchanger_Specifications_Window
        Model_Data_Control_Window
        Adding_Custom_Pipe_Insulations_to_the_Insulation_Database
        Solution_Progress_Window
        Jet_Pump_Specifications_Window
        Adding_Custom_Pipe_Materials_to_the_Material_Database
        Orifice_Specifications_Window
        Output_Control_Window
        Pipe_Specifications_Window
        Pipe_Segments
        Assigned_Pressure_Specifications_Window
        The_Role_of_Pressure_Junctions
        Print_Preview_Special
        Renumbering_the_Workspace_Objects
        Reservoir_Tank_Specifications_Window
        Scale_flip_Workspace_Description
        Scenario_Manager
        Screen_Specifications_Window
        Select_Special
        Browsing_Content_of_Databases
        Solution_Control
        Sort_Tables
        Spray_Discharge_Specifications_Window
        System_Properties
        Tee_Wye_Specifications_Window
        Valve_Specifications_Window
        Venturi_Specifications_Window
        Visual_Report_Control
        Volume_Balance_Specifications_Window
        Copy_Graphics
        Export_as_Picture
        Resistance_Curves_As_General_Polynomials
        Moving_Pipe_and_Junction_Labels
        Information_on_Software_Installation
        Open_Model_Using_Last_Scenario
        Open_Menu
        Merging_Models
        Save_Graph_Data_As
        Save_Graph_As
        Save_Output_As
        Save_As
        Load_Background_Picture
        Running_Models_in_Batch_Mode
        Print_Menu
        Duplicate_Special
        Poor_Pump_Curve_Fits
        Database_Verification_Window
        Fluid_Properties_for_Pipes
        Transfer_Results_to_Initial_Guesses
        Raw_Data_Changes
        Warnings
        Keyboard_Shortcuts_for_Workspace
        Suggest_Pump
        Check_Valve_Specifications_Window
        Relief_Valve_Specifications_Window
        Three_Way_Valve_Specifications_Window
        Undefined_Objects_Window
        Cost_Settings_Window
        Fluid_Groups
        Converting_models_and_databases_from_RENVEVIA_Fathom_or_Mercury
        Energy_Cost_Database
        Importing_Excel_Data
        Save_Model_Data_As
        Customizing_Additional_Pipe_Losses
        Control_Valve_Failure_Action_if_Setpoint_Not_Achievable
        Customize_Units
        Cost_Summary_Window
        Tips_for_Using_Orthogonal_Drawing_Features
        Pump_vs_System_Curve_Methods
        Chempak_Data_Not_Found
        Compressor_Fan_Configuration
        Pump_Compressor_Fan_Specifications_Window
        Separator_Specifications_Window
        Poor_Compressor_Fan_Curve_Fits
        Gas_Accumulator_Specifications_Window
        Liquid_Accumulator_Specifications_Window
        Surge_Tank_Specifications_Window
        Air_Valve_Specifications_Window
        Steady_Solution_Control
        Weir_Specifications_Window
        Turbine_Specifications_Window
        Interstage_Bleed_Pump
        Pump_Acceleration_Head
        Design_Alerts
        Multi_Condition_Events
        Excel_Export_Manager
        Buried_Pipes
        REFPROP_Mixtures_Liquid
        Connected_Pipe_Material_Databases
        Convective_Heat_Transfer
        Simulated_Performance_Curve
        Transient_Data
        Total_Rotating_Inert
        FourQuad_Selection
        FourQuad_Reference_Point
        FourQuad_Data_Suggestion
        Chempak_Technical_Information
        Waterhammer_Assistant
        Optimization_Summary_Window
        Section_Pipes
        Pipe_Optimization_Parameters_Window
        Output_File_Time_Frame
        Combining_Pipes
        Exporting_Force_Data
        General_Junction_Optimization_Parameters_Window
        Including_Friction_And_Momentum
        Optimization_Control_Window
        WarningsAboutForceCalculations
        SpecificSpeedInformation
        Diameter_Window
        Advanced_Optimization_Control_window
        Pipe_Size_Range_Set_Definition
        Pipe_Linking_Definition
        Maximum_Cost_Group_Definition
        Constraint_Set_Definition
        Optimizing_Duct_Systems
        Optimization_Assistant
        Kbase_Build_Window
        Cost_Database_Window
        Scale_Tables
        Using_Cost_Databases
        Cost_Database_Overview
        Maximum_Cost_Group
        Cost_Application_Manager
        Transient_Control_Window
        Examples_Overview
        Goal_Seek_and_Control_Adjustments
        Goal_Seek_and_Control_Manager
        Estimating_M_From_Recorded_Data
        Solids_Databases
        System_Properties_with_NSL
        System_Properties_ATKF_Info
        Reference_Density
        Quick_Graph_Formatting
        Detailed_Graph_Formatting
        Reference_Inlet_Conditions
        Module_Overview
        Estimating_Swing_Check_Valve_Inertia
        Estimating_Swing_Check_Valve_Submerged_Weight
        CheckValve_DecelerationData
        Bend_3_K
        GIS_Import
        Bend_EquivLen
        UserOptions_WaterHammer
        Defining_Force_Sets
        UserOptions_Units
        UserOptions_WorkSpace
        UserOptions_Parameters
        Caesar_Import
        PCF_Import
        EPA_Import
        Goal_Seek_And_Control_Inconsistencies
        Combine_Split_Pipes
        UserOptions_NFPA
        PFAPanel_UC_Help_Button
        Pulsation_Setup_Window
        PFA_Section_Pipes
        ANS_Introduction
        Sizing_Level
        Objective_Fundamentals
        Cost_Overview
        Initial_and_Recurring_Costs
        Sizing_Objective_Panel
        Automatically_Selected_Pipe_Size
        Cost_Report
        Common_Size_Group
        Size_Cost_Assignments_Panel
        Candidate_Set_Fundamentals
        Candidate_Set_Panel
        Design_Requirement_Fundamentals
        Boundaries_vs_Design_Requirements
        Design_Requirement_Panel
        Engineering_Database
        Assign_Cost_Databases_Panel
        Discrete_vs_Continuous_Fundamentals
        Search_Methods
        Sizing_Method_Panel
        Dependent_Design_Cases_Panel
        Model_Diagnostic_Window
        Scenario_Comparison_Tool
        UserOptions_Overview
        UserOptions_Files
        UserOptions_Sizing_Preferences
        Print_Format_Export_File_Menu
        Print_Format_Content_Tools_Menu
        ''' <summary>
        ''' When the offline PDF is missing, OpenHelpFile shows this topic's URL.
        ''' </summary>
        PDF_Downloads
        PAT_Configuration
        Creating_Mixtures
        Pipe_Drawing_Mode_Options
        ''' <summary>
        ''' OpenHelpFile compares an item's PDFLink with this entry's to route that topic to the
        ''' metric PDF.
        ''' </summary>
        Examples_Overview_Metric
        Environmental_Properties
        MOC_Steady_Solution
        Simulation_Mode
        Advanced_Transient_Parametrs
        Overview_of_Help
        Goals_Panel
        Heat_Transfer_Panel
        Heat_Transfer_Sectioning_Panel
        Iterations_Panel
        Numerical_Controls_Panel
        Tolerance_Panel
        Variables_Panel
        Viscosity_Model_Panel
        Slurry_Model_Panel
        Carrier_Fluid_Panel
        Solids_Definition_Panel
        Slurry_Definition_Panel
        Junction_Loss_Models_Panel
        Advanced_Parameters_Panel
        Sizing_Summary_Panel
        Simulation_Duration_Panel
        Pipes_and_Junctions_Panel
        Analysis_Setup_Overview
        Pressure_Temperature_Limits_Panel
        Multiple_Fluids
        Output_Stations_Panel
        Output_Junctions_Panel
        Cavitation_Panel
        Transient_Friction_Panel
        PD_Pump_Settings_Panel
        Artificial_Transient_Detection_Panel
        Threading_Panel
        Rheological_Data_Type
        Homogeneous_Scale_Up
        Power_Law
        Bingham_Plastic
        Herschel_Bulkley
        Update_Fluids
        TransientHeatTransfer
        LongRunTime_General
        LongRunTime_Long_And_Short_Pipes
        LongRunTime_Combine_Pipes
        LongRunTime_Many_Unique_Lengths
        LongRunTime_Many_Sections_Controlling_Pipe
        LongRunTime_Very_Short_Pipe
        LongRunTime_Many_Time_Steps
        LongRunTime_Intense_Calculations
        ZeroLengthConnectorRestrictions
        SupersonicFlow
        JoinPipesForm
        ' The names callers pass for no help topic; each keeps its own value, as every value is a
        ' key of the help dictionary.
        None = -1
        UseDefault = -2
        NoHelp = -3
        helpNone = -4
    End Enum


End Module
