' Handles several file and print actions of the main window. SaveSuperfile and OpenProjectDialog
' work through the save and open dialogs. SaveSuperfile writes a one-line .fsf file.
' OpenProjectDialog offers to save or discard unsaved changes, clears the current model, and then
' loads any chosen name without .fsf through OpenNamedBuildFile. SaveUnitPref and SaveVisualPref
' write "key= value" lines to a StreamWriter passed in by the caller, trapping errors only in
' EXE_Mode, while the print routines differ mainly in the PrimaryWindow and printer-setting
' numbers they set before calling PrintReport. Option Strict Off permits the implicit
' Integer-to-Boolean tests on Err.Number used below.
Option Strict Off
Option Explicit On

Imports System.Management
Imports System.IO
Imports System.Text
Imports EGIS.ShapeFileLib

Partial Module Dialog_Mod

    '========================================================================================
    '= SaveSuperfile: Saves a SuperFile (for initial phase of a transient analysis)
    '========================================================================================
    Friend Sub SaveSuperfile()

        '--- Declarations -------------------------------------------------------------------
        Dim Msg As String
        ' SuperfilePathName holds the target read back from the save dialog, and FileID holds the
        ' VB file number shared by FileOpen, PrintLine and FileClose.
        Dim SuperfilePathName As String
        Dim UserResponse As DialogResult
        Dim FileID As Integer
        Dim vb6headstrings() As String

        '--- Begin --------------------------------------------------------------------------

        If DemoType = 1% Or DemoType = 3% Then

            ' Demo options 1 and 3 stop here before any dialog opens, and the cursor is reset
            ' first so the warning shows with a normal pointer.
            Cursor.Current = Cursors.Default
            Msg = "Cannot create Superfiles with Demo Option " & ToSTR(DemoType) & "."
            Call ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub

        End If

        '--- Get File Save information
        ' Err tells of a failure of the dialog below only when no earlier error is left in it.
        Err.Clear()
        UserResponse = DisplaySaveFileDialog("Create " & AFTAppNameVer & " Superfile", "Fathom Superfile (*.fsf)|*.fsf", ".fsf", "*.fsf")
        ' Cancel returns at once with nothing written, and any other result goes on to the error
        ' check below.
        If UserResponse = DialogResult.Cancel Then
            Exit Sub
        End If

        '--- Check for errors in the File Save dialog box
        If Err.Number Then

            '--- Error found in File Save
            Dim sb As New System.Text.StringBuilder
            ' The message puts the CMDialogErrorCheck text for Err.Number on its own line,
            ' indented six spaces, below a blank line.
            With sb
                .AppendLine("The following error occurred while saving to file:").AppendLine()
                .Append(" "c, 6).AppendLine(CMDialogErrorCheck(Err.Number))

                Call ShowMessage(sb, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End With


        Else

            '--- Save the Superfile
            Cursor.Current = Cursors.WaitCursor
            ReDim vb6headstrings(1)

            '=== SAVE INPUT FILE =====================================================================
            '--- Get the SuperFile path/name
            SuperfilePathName = FORMMDI.CMDialogSave.FileName
            ' FreeFile returns a file number not yet in use, which FileOpen binds to the path;
            ' OpenMode.Output creates the file or empties an existing one, so a superfile of the
            ' same name is overwritten.
            FileID = FreeFile()
            ' The path comes from FORMMDI.CMDialogSave.FileName, not from the return value of the
            ' dialog call.
            FileOpen(FileID, SuperfilePathName, OpenMode.Output)

            '---- Write job header
            PrintLine(FileID, ToUpperAFT(Version.GetAppVersionString(6)) & " SUPERFILE")
            ' The file receives a single line, the upper-cased version string followed by
            ' SUPERFILE, and is closed at once so the file number is released.
            FileClose(FileID)


        End If

    End Sub

    '========================================================================================
    '= SaveUnitPref:
    '========================================================================================
    Friend Sub SaveUnitPref(ByVal StreamWriter As StreamWriter)
        ' Index walks the 44 preferred-unit slots, 0 through 43.
        Dim Index As Integer

        '--- Begin --------------------------------------------------------------------------

        If EXE_Mode Then
            ' Errors are trapped only in EXE_Mode; otherwise they reach the caller. The trap shows
            ' a message and jumps to UnitPreferenceExit, so every line after the failing one is left
            ' unwritten.
            On Error GoTo UnitPreferenceError
        End If

        ' Custom units are written first, ahead of the unit system, SI defaults, filter,
        ' industries, preferred units and unit configuration, in that order; the routine neither
        ' flushes nor closes StreamWriter, which stays with the caller.
        Call WriteCustomUnits(StreamWriter)

        '--- Write the Unit System
        StreamWriter.WriteLine("Unit System= " & ComponentData.ParameterData.UnitSystem)

        '--- Write the SI Defaults
        StreamWriter.WriteLine("SI Defaults= " & ComponentData.ParameterData.SIDefault)

        '--- Write the Unit Filter
        StreamWriter.WriteLine("Unit Filter= " & ComponentData.ParameterData.UnitFilter)

        '--- Write the Unit Industries
        StreamWriter.WriteLine("Unit Industries= " & ConvertListToCommaSepString(ComponentData.ParameterData.UnitIndustries, True))

        '--- Write the Preferred Units
        StreamWriter.Write("Preferred Units= ")
        ' Each PreferredUnits entry from 0 to 43 is written with a comma after it except the last,
        ' so entries A, B, C ... end as "A,B,C,...,Z" with no trailing comma.
        For Index = 0 To 43
            StreamWriter.Write(ComponentData.ParameterData.PreferredUnits(Index))
            If Index < 43 Then StreamWriter.Write(",")
        Next Index
        ' WriteLine with no argument ends the Preferred Units line after the last value.
        StreamWriter.WriteLine()

        '--- Write the Unit configuration
        Call WriteUnitConfig(StreamWriter)

' Both the normal path and the error handler leave through this label.
UnitPreferenceExit:

        ' On Error GoTo 0 turns off the trap set above before leaving; outside EXE_Mode there is
        ' no trap to turn off.
        On Error GoTo 0
        Exit Sub

UnitPreferenceError:

        '--- Unit Preference Error
        Call ShowMessage("Could not write unit preferences file.  Using defaults.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' Resume, rather than a plain GoTo, clears the pending error before going on at the exit
        ' label.
        Resume UnitPreferenceExit

    End Sub

    '========================================================================================
    '= SaveVisualPref:
    '========================================================================================
    Friend Sub SaveVisualPref(ByVal StreamWriter As StreamWriter)
        ' Index walks the three colour maps, 0 to 2, and Index2 walks the entries of one map from
        ' 1 upward.
        Dim Index As Integer
        Dim Index2 As Integer
        Dim VRPrefs As String
        Dim msg As String

        '--- Begin --------------------------------------------------------------------------
        If EXE_Mode Then
            ' As in SaveUnitPref, the trap is set only in EXE_Mode, but here the handler resumes
            ' at the next statement, so one bad value costs only its own line and the writing goes
            ' on.
            On Error GoTo VisualPreferenceError
        End If

        ' Every value written in this routine is read from VisualOutput through this With block.
        With VisualOutput

            '--- VRShowOptions -----------------------------------------------------------------
            VRPrefs = "VRShowOptions= "
            ' Four fixed zeros open the list, and thirteen flags follow, giving 17 comma-separated
            ' fields in all; the last flag has no comma after it.
            VRPrefs = VRPrefs & "0,0,0,0,"
            VRPrefs = VRPrefs & ToSTR(.ShowTitle) & ","
            VRPrefs = VRPrefs & ToSTR(.ShowFilename) & ","
            VRPrefs = VRPrefs & ToSTR(.ShowComment) & ","
            VRPrefs = VRPrefs & ToSTR(.ShowUnits) & ","
            VRPrefs = VRPrefs & ToSTR(.ShowOnFirstPipe) & ","
            VRPrefs = VRPrefs & ToSTR(.UseClosedSymbols) & ","
            VRPrefs = VRPrefs & ToSTR(.UseClosedStyle) & ","

            '--- Write new show options to the file
            VRPrefs = VRPrefs & ToSTR(.ShowBackgroundPicture) & ","
            VRPrefs = VRPrefs & ToSTR(.ShowGrid) & ","
            VRPrefs = VRPrefs & ToSTR(.ShowScenarioName) & ","
            VRPrefs = VRPrefs & ToSTR(.ShowTime) & ","
            VRPrefs = VRPrefs & ToSTR(.VRShowLinkedPipes) & ","
            VRPrefs = VRPrefs & ToSTR(.ShowWkspcSymbols)
            ' The whole set of show options is built up in VRPrefs and written as one line.
            StreamWriter.WriteLine(VRPrefs)

            '--- AutoRefresh -------------------------------------------------------------------
            StreamWriter.WriteLine("AutoRefresh= " & ToSTR(.AutoRefresh))

            '--- VRNumDigits -------------------------------------------------------------------
            StreamWriter.WriteLine("VRNumDigits= " & ToSTR(.Digits))

            '--- Font --------------------------------------------------------------------------
            StreamWriter.WriteLine("VRFont= " & .Font.Name)
            ' Each font takes two lines: the name alone, then size, bold and italic as three
            ' comma-separated values. The title and legend fonts below repeat the same form.
            VRPrefs = "VRFontStyle= " & ToSTR(.Font.Size) & ","
            VRPrefs = VRPrefs & ToSTR(.Font.Bold) & ","
            VRPrefs = VRPrefs & ToSTR(.Font.Italic)
            StreamWriter.WriteLine(VRPrefs)

            '--- TitleFont
            StreamWriter.WriteLine("VRTitleFont= " & .TitleFont.Name)
            VRPrefs = "VRTitleFontStyle= " & ToSTR(.TitleFont.Size) & ","
            VRPrefs = VRPrefs & ToSTR(.TitleFont.Bold) & ","
            VRPrefs = VRPrefs & ToSTR(.TitleFont.Italic)
            StreamWriter.WriteLine(VRPrefs)

            '--- LegendFont
            StreamWriter.WriteLine("VRLegendFont= " & .LegendFont.Name)
            VRPrefs = "VRLegendFontStyle= " & ToSTR(.LegendFont.Size) & ","
            VRPrefs = VRPrefs & ToSTR(.LegendFont.Bold) & ","
            VRPrefs = VRPrefs & ToSTR(.LegendFont.Italic)
            StreamWriter.WriteLine(VRPrefs)

            '--- VRColorMapOption --------------------------------------------------------------
            If .VRColorMapOptions = -1 Then
                StreamWriter.WriteLine("VRColorMapOptions= " & .VRColorMapOptions)
            End If

            '--- VRNumColorMaps ----------------------------------------------------------------
            For Index = 0 To 2
                StreamWriter.WriteLine("VRNumColorMaps" & ToSTR(Index) & "= " & .VRColorMaps(Index))
                ' Not <= 0 means the details below are written only for a count of one or more.
                If Not .VRColorMaps(Index) <= 0 Then
                    StreamWriter.WriteLine("VRColorMapParam" & ToSTR(Index) & "= " & .VRColorMapParam(Index) & ", " & .VRColorMapUnits(Index))
                    StreamWriter.WriteLine("VRColorMapAbsolute" & ToSTR(Index) & "= " & .VRColorMapAbs(Index))
                    VRPrefs = "VRColorMapValue" & ToSTR(Index) & "= "
                    ' Entries run from index 1 to the count. The loop adds all but the last with a
                    ' trailing comma, and the next line adds the last one. For a count of 3 the
                    ' line reads V1,V2,V3; for a count of 1 the loop does not run and only V1 is
                    ' written.
                    For Index2 = 1 To .VRColorMaps(Index) - 1
                        VRPrefs = VRPrefs & ToSTR(.VRColorMapValue(Index, Index2)) & ","
                    Next Index2
                    VRPrefs = VRPrefs & ToSTR(.VRColorMapValue(Index, .VRColorMaps(Index)))
                    StreamWriter.WriteLine(VRPrefs)
                    ' Operations and colours use the same 1-to-count layout as the values line
                    ' above.
                    VRPrefs = "VRColorMapOperation" & ToSTR(Index) & "= "
                    For Index2 = 1 To .VRColorMaps(Index) - 1
                        VRPrefs = VRPrefs & ToSTR(.VRColorMapOper(Index, Index2)) & ","
                    Next Index2
                    VRPrefs = VRPrefs & ToSTR(.VRColorMapOper(Index, .VRColorMaps(Index)))
                    StreamWriter.WriteLine(VRPrefs)
                    VRPrefs = "VRColorMapColor" & ToSTR(Index) & "= "
                    For Index2 = 1 To .VRColorMaps(Index) - 1
                        VRPrefs = VRPrefs & ToSTR(.VRColorMapColor(Index, Index2)) & ","
                    Next Index2
                    VRPrefs = VRPrefs & ToSTR(.VRColorMapColor(Index, .VRColorMaps(Index)))
                    StreamWriter.WriteLine(VRPrefs)
                End If
            Next Index
            '--- Param Filter Write -----------------------------------------------------------
            StreamWriter.WriteLine("VROutputFilter= " & ToSTR(.VRParamFilter(1)))

            '***** For Steady-State Fixed Columns display ****************************************************************************

            VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, "Pipe", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, "Pipe", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT, "PipeHeatTransfer", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT, "PipeHeatTransfer", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry, "PipeSlurry", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry, "PipeSlurry", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing, "PipeSizing", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing, "PipeSizing", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)

            ' Design requirement lines follow only the pipe-sizing, junction, pump and valve
            ' groups; the HEX and Tank groups get none.
            VRPrefs = .GetVRDesignRequirementStringForFileWrite(VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPipes, VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)

            VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, "Jct", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, "Jct", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRDesignRequirementStringForFileWrite(VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsJcts, VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)

            VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, "Pump", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, "Pump", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRDesignRequirementStringForFileWrite(VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsPmps, VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)

            VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, "Valve", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, "Valve", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRDesignRequirementStringForFileWrite(VisualReportControl_Form.DesignRequirementTypeEnum.DesReqsValves, VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)

            VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, "HEX", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, "HEX", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)

            VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, "Tank", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, "Tank", VRModeEnum.ModeSteadyOutput)
            StreamWriter.WriteLine(VRPrefs)

            '***** For Transient Fixed Columns display ****************************************************************************

            If XTSEnabled AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, "Pipe", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, "Pipe", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT, "PipeHeatTransfer", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT, "PipeHeatTransfer", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry, "PipeSlurry", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry, "PipeSlurry", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing, "PipeSizing", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing, "PipeSizing", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, "Jct", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, "Jct", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, "Pump", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, "Pump", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, "Valve", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, "Valve", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, "HEX", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, "HEX", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, "Tank", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
                VRPrefs = .GetVRGroupUnitStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, "Tank", VRModeEnum.ModeTransientOutput)
                StreamWriter.WriteLine(VRPrefs)
            End If

            ' The input section comes last: its filter, then parameter lines for Pipe and Jct
            ' only, with no unit or design requirement lines.
            StreamWriter.WriteLine("VRInputFilter= " & ToSTR(.VRParamFilter(VRModeEnum.ModeInput)))

            VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, "Pipe", VRModeEnum.ModeInput)
            StreamWriter.WriteLine(VRPrefs)
            VRPrefs = .GetVRGroupParamStringForFileWrite(VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, "Jct", VRModeEnum.ModeInput)
            StreamWriter.WriteLine(VRPrefs)
        End With

        ' Exit Sub keeps the normal path from running into the handler below.
        Exit Sub

VisualPreferenceError:

        '--- Visual Preference Error
        msg = "Could not write visual preferences file.  Using defaults."
        Call ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' Resume Next goes back to the statement after the one that failed, so this message can
        ' appear once for each failing statement.
        Resume Next

    End Sub

    '========================================================================================
    '= OpenProjectDialog: Displays the open project dialog (none for a FileName given, such as a recent model)
    '========================================================================================
    Friend Sub OpenProjectDialog(Optional ByVal FileName As String = "")

        '--- Declarations -------------------------------------------------------------------
        Dim SavedPathName As String
        ' CancelPressed is read after SaveProjectDialog returns, to decide whether the open goes
        ' ahead.
        Dim CancelPressed As Boolean
        Dim answer As DialogResult

        '--- Begin --------------------------------------------------------------------------
        SavedPathName = ProjectName

        '--- Check if model has been saved and project data file checked for program errors
        If (ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput Or ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired) And Not ViewerVersion And Not DemoType = 4 Then
            ' The prompt appears only for the two not-saved flags, and never in the viewer version
            ' or in demo option 4. The name shown is the one captured before a new file is chosen.
            Dim sb As New StringBuilder
            sb.Append("Save changes to '").Append(SavedPathName).AppendLine("'?")
            ' Button3 of YesNoCancel is Cancel, so pressing Enter leaves the current model
            ' untouched.
            answer = ShowMessage(sb, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, , , MessageBoxDefaultButton.Button3)
            If answer = DialogResult.Cancel Then
                Exit Sub
            ElseIf answer = DialogResult.Yes Then
                'User wants to save model
                Call SaveProjectDialog(CancelPressed, True)
                ' If the save itself is cancelled, the open is abandoned before anything is
                ' cleared.
                If (CancelPressed = True) Then Exit Sub
            Else
                'if user chooses not to save then all such related unsaved output files have to be deleted.
                ComponentData.ScenarioMgr.ActiveScenario.ScenarioDataSavedFlag = False
                ' Choosing No marks the active scenario as unsaved and has the scenario manager
                ' delete the unsaved output files before the new model replaces the current one.
                ComponentData.ScenarioMgr.DeleteAllUnSavedOutFiles()
            End If
        End If

        '--- Check for File Open dialog errors, return if error or cancel
        If FileName <> "" Then
            ' A given name skips the browse dialog, and the project name is the text after the
            ' last backslash or slash. For C:\Models\Plant.fsf that is Plant.fsf; with no
            ' separator, LastIndexOfAny returns -1 and the whole string is kept.
            ProjectPathName = FileName
            ProjectName = FileName.Substring(FileName.LastIndexOfAny({"\"c, "/"c}) + 1)
        ElseIf BrowseToFile("Open Model", ProjectPathName, ProjectName) <> DialogResult.OK Then
            ' Any browse result other than OK stops here, before the current model is cleared.
            Exit Sub
        End If

        '--- Clear PFD
        Call ClearModelObjects()

        '--- Clear Output Windows
        Call ClearOutputWindows(False, False, False, False, False)

        '--- Initialize settings
        Call InitializeProjectObjects()

        ' The test is case-sensitive and matches .fsf anywhere in the name. A match loads nothing
        ' here, while any other name goes to OpenNamedBuildFile.
        If ProjectName.IndexOf(".fsf") >= 0 Then
        Else
            OpenNamedBuildFile()
        End If

        '--- Set to Workspace Window
        Call FORMWorkspace.SaveLastWorkspaceView(False)

        ' The undefined-object lists are reloaded last, after the model has been loaded and the
        ' workspace view set.
        FORMWorkspace.UndefinedObjectsForm1.LoadListBoxes()


    End Sub


    '========================================================================================
    '= OpenSuperfile_DEAD:  OBSOLETE FUNCTION
    '========================================================================================
    Friend Function OpenSuperfile_DEAD() As Boolean

    End Function
    '========================================================================================
    '= PrintGraphDialog: Displays the print graph dialog
    '========================================================================================
    Friend Sub PrintGraphDialog()

        '--- Begin --------------------------------------------------------------------------

        If DemoType = 1 Then

            ' Only demo option 1 blocks graph printing; every other value falls through to
            ' printing.
            Call ShowMessage("You cannot print graphs in Demo Option 1.", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Else

            '--- Print the graph, if no problems initializing the printer
            Call SetBasicPrinterProperties(0)
            ' The graph uses PrimaryWindow 4; the other print routines in this module use 1, 2, 3
            ' and 5.
            Print_Form.PrimaryWindow = 4
            Call PrintReport()
            Cursor.Current = Cursors.Default

        End If

    End Sub
    '========================================================================================
    '= PrintInputDialog: Displays the print input data dialog
    '========================================================================================
    Friend Sub PrintInputDialog()

        '--- Begin --------------------------------------------------------------------------
        Print_Form.PrimaryWindow = 2
        ' Input printing has no demo check, unlike the graph, output and visual report routines.
        Call SetBasicPrinterProperties(0)
        Call PrintReport()
        Cursor.Current = Cursors.Default

    End Sub

    '========================================================================================
    '= PrintOutputDialog: Displays the print output dialog
    '========================================================================================
    Friend Sub PrintOutputDialog()


        '--- Begin --------------------------------------------------------------------------
        If DemoType = 1 Then

            Call ShowMessage("You cannot print output in Demo Option 1.", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Else

            ' Output printing uses PrimaryWindow 3 and printer setting 0, the same setting as
            ' input and graph printing.
            Print_Form.PrimaryWindow = 3
            Call SetBasicPrinterProperties(0)
            Call PrintReport()
            Cursor.Current = Cursors.Default
        End If


    End Sub

    '========================================================================================
    '= PrintSetupDialog: Displays the print setup dialog
    '========================================================================================
    Friend Sub PrintSetupDialog()

        '--- Begin --------------------------------------------------------------------------
        With FORMMDI.CMDialogPrint
            ' ShowHelp adds the Help button to the print dialog, and the dialog's result is never
            ' read.
            .ShowHelp = True
            .ShowDialog()
        End With

        ' Unlike in SaveSuperfile, Err is not cleared before the dialog, so these checks read
        ' whatever Err holds when it returns; error number 2 ends the routine with no message.
        If Err.Number = 2 Then Exit Sub

        ' Any other nonzero number is reported as a warning, using the CMDialogErrorCheck text.
        If Err.Number Then

            '--- Error found in Print Setup
            Dim sb As New System.Text.StringBuilder
            With sb
                .AppendLine("The following error occurred while accessing printer setup:").AppendLine()
                .Append(" "c, 6).AppendLine(CMDialogErrorCheck(Err.Number))

                Call ShowMessage(sb, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End With

        End If

    End Sub

    '========================================================================================
    '= PrintVisualResultsDialog: Displays the print visual report dialog
    '========================================================================================
    Friend Sub PrintVisualResultsDialog()


        '--- Begin --------------------------------------------------------------------------
        If DemoType = 1 Then

            Call ShowMessage("You cannot print Visual Report window in Demo Option 1.", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Else

            '--- Print VR, if no problems initializing the printer
            Print_Form.PrimaryWindow = 5
            ' The visual report is the only print routine here that passes 5 to
            ' SetBasicPrinterProperties; the workspace passes 1 and the rest pass 0.
            Call SetBasicPrinterProperties(5)
            Call PrintReport()
            Cursor.Current = Cursors.Default

        End If

    End Sub
    '========================================================================================
    '= PrintWorkspaceDialog: Displays the print workspace dialog
    '========================================================================================
    Friend Sub PrintWorkspaceDialog()

        '--- Declarations -------------------------------------------------------------------
        Dim PrintWorkspaceForm As Print_Form

        '--- Begin --------------------------------------------------------------------------
        Try

            '--- Create a workspace printing instance
            PrintWorkspaceForm = New Print_Form

            '--- Print the workspace
            PrintWorkspaceForm.PrimaryWindow = 1
            ' Any exception from printing is caught and reported, and the cursor is reset in the
            ' handler.
            Call SetBasicPrinterProperties(1)
            ' The PrimaryWindow value of 1 goes to the new local instance, not to Print_Form as in
            ' the other print routines.
            Call PrintReport()
            Cursor.Current = Cursors.Default

        Catch ex As Exception
            ' The cursor is also reset in the handler, because an exception skips the reset above.
            Cursor.Current = Cursors.Default
            Call ShowMessage(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the main window for a save. It can show a new cancel form with a saving message,
    ''' then disables the MDI controls, both toolbars and the activation of six docked documents;
    ''' nothing here turns them back on.
    ''' </summary>
    Public Sub SaveProcessStart(Optional SuppressCancelForm As Boolean = False)

        If Not SuppressCancelForm Then
            'show cancel form with model saving message
            formCancel = New Cancel_Form
            formCancel.Show()
            formCancel.ShowGenericMessage(AFTAppName, "Saving model. Please wait...", False)
            formCancel.BringToFront()
        End If
        ' The wait cursor is set whenever a cancel form exists. With SuppressCancelForm True, an
        ' existing formCancel still gets it; with no form, the step is skipped.
        If formCancel IsNot Nothing Then formCancel.Cursor = Cursors.WaitCursor

        ' disable any buttons that shouldn't be used during saving
        FORMMDIControls.Enabled = False
        AFTBarEnable(FORMMDI.ts_Main, False)
        AFTBarEnable(FORMMDI.tsb_Common, False)

        'prevent activating the documents while saving
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.SIZING_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False

    End Sub

End Module
