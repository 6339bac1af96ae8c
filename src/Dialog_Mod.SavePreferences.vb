' Writes preference sections as plain text lines to a StreamWriter supplied by the caller, and
' runs the Save and Save As flow for the project file. The section writers cover print page
' layouts, the graph format, the toolbox layout, parameter defaults and fitting-loss favorites.
' They only write lines: the caller opens and closes the writer and picks the order of sections.
' Save As first resets the scenario output file names and negates NumBackups. It then calls
' SaveBuildFile, locks the file, restores NumBackups and, in two demo modes, refreshes the
' recent-file list and the captions.
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Runtime.InteropServices

Partial Module Dialog_Mod

#Region "FILE IO FUNCTIONS-Saving"

    ''' <summary>
    ''' Each key line holds "Key=0," and then the value for PrintPageConfigs(1) through (5),
    ''' separated by commas with none after the last. A reader that splits on commas gets six
    ''' fields, and field 0 is the placeholder 0. On Error Resume Next skips a failing statement and
    ''' carries on with the next, so the later lines are still written.
    ''' </summary>
    Friend Sub SavePrintPageConfig(ByVal StreamWriter As IO.StreamWriter)
        On Error Resume Next

        StreamWriter.Write("BoxFont=0,")
        ' Font text can contain commas and line breaks, which would split the comma list or the
        ' line-per-key layout. Commas become character code 20 and CRLF pairs become code 21, so
        ' the reader must reverse both swaps. For example, "Arial, 10pt" is written as "Arial" +
        ' Chr(20) + " 10pt". Only the two-character CRLF pair is replaced.
        StreamWriter.Write(FontToString(PrintPageConfigs(1).BoxFont).Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(FontToString(PrintPageConfigs(2).BoxFont).Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(FontToString(PrintPageConfigs(3).BoxFont).Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(FontToString(PrintPageConfigs(4).BoxFont).Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(FontToString(PrintPageConfigs(5).BoxFont).Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)))
        StreamWriter.WriteLine()

        StreamWriter.Write("BoxHeight=0,")
        StreamWriter.Write(PrintPageConfigs(1).BoxHeight & ",")
        StreamWriter.Write(PrintPageConfigs(2).BoxHeight & ",")
        StreamWriter.Write(PrintPageConfigs(3).BoxHeight & ",")
        StreamWriter.Write(PrintPageConfigs(4).BoxHeight & ",")
        StreamWriter.Write(PrintPageConfigs(5).BoxHeight)
        StreamWriter.WriteLine()

        StreamWriter.Write("BoxMiddleText=0,")
        ' Box text goes through the same code 20 and code 21 substitution as the fonts, because
        ' user text can hold commas or line breaks.
        StreamWriter.Write(PrintPageConfigs(1).BoxMiddleText.Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(PrintPageConfigs(2).BoxMiddleText.Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(PrintPageConfigs(3).BoxMiddleText.Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(PrintPageConfigs(4).BoxMiddleText.Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)) & ",")
        StreamWriter.Write(PrintPageConfigs(5).BoxMiddleText.Replace(",", Convert.ToChar(20)).Replace(vbCrLf, Convert.ToChar(21)))
        StreamWriter.WriteLine()

        StreamWriter.Write("BoxPosition=0,")
        ' Enum values are written as their integer value, so the reader has to convert them back
        ' by number rather than by name.
        StreamWriter.Write(CInt(PrintPageConfigs(1).BoxPosition) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(2).BoxPosition) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(3).BoxPosition) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(4).BoxPosition) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(5).BoxPosition))
        StreamWriter.WriteLine()

        StreamWriter.Write("ImagePath=0,")
        StreamWriter.Write(PrintPageConfigs(1).ImagePath & ",")
        StreamWriter.Write(PrintPageConfigs(2).ImagePath & ",")
        StreamWriter.Write(PrintPageConfigs(3).ImagePath & ",")
        StreamWriter.Write(PrintPageConfigs(4).ImagePath & ",")
        StreamWriter.Write(PrintPageConfigs(5).ImagePath)
        StreamWriter.WriteLine()

        StreamWriter.Write("Landscape=0,")
        StreamWriter.Write(PrintPageConfigs(1).Landscape & ",")
        StreamWriter.Write(PrintPageConfigs(2).Landscape & ",")
        StreamWriter.Write(PrintPageConfigs(3).Landscape & ",")
        StreamWriter.Write(PrintPageConfigs(4).Landscape & ",")
        StreamWriter.Write(PrintPageConfigs(5).Landscape)
        StreamWriter.WriteLine()

        StreamWriter.Write("LineColor=0,")
        ' ColorTranslator.ToOle gives the Win32 integer with red in the low byte, so reading a
        ' value back needs ColorTranslator.FromOle, and alpha is not kept. Pure red is written as
        ' 255 and pure blue as 16711680.
        StreamWriter.Write(ColorTranslator.ToOle(PrintPageConfigs(1).LineColor) & ",")
        StreamWriter.Write(ColorTranslator.ToOle(PrintPageConfigs(2).LineColor) & ",")
        StreamWriter.Write(ColorTranslator.ToOle(PrintPageConfigs(3).LineColor) & ",")
        StreamWriter.Write(ColorTranslator.ToOle(PrintPageConfigs(4).LineColor) & ",")
        StreamWriter.Write(ColorTranslator.ToOle(PrintPageConfigs(5).LineColor))
        StreamWriter.WriteLine()

        StreamWriter.Write("LineStyle=0,")
        StreamWriter.Write(CInt(PrintPageConfigs(1).LineStyle) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(2).LineStyle) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(3).LineStyle) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(4).LineStyle) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(5).LineStyle))
        StreamWriter.WriteLine()

        StreamWriter.Write("LineWidth=0,")
        StreamWriter.Write(PrintPageConfigs(1).LineWidth & ",")
        StreamWriter.Write(PrintPageConfigs(2).LineWidth & ",")
        StreamWriter.Write(PrintPageConfigs(3).LineWidth & ",")
        StreamWriter.Write(PrintPageConfigs(4).LineWidth & ",")
        StreamWriter.Write(PrintPageConfigs(5).LineWidth)
        StreamWriter.WriteLine()

        StreamWriter.Write("marginBottom=0,")
        StreamWriter.Write(PrintPageConfigs(1).marginBottom & ",")
        StreamWriter.Write(PrintPageConfigs(2).marginBottom & ",")
        StreamWriter.Write(PrintPageConfigs(3).marginBottom & ",")
        StreamWriter.Write(PrintPageConfigs(4).marginBottom & ",")
        StreamWriter.Write(PrintPageConfigs(5).marginBottom)
        StreamWriter.WriteLine()

        StreamWriter.Write("marginLeft=0,")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(1).marginLeft) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(2).marginLeft) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(3).marginLeft) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(4).marginLeft) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(5).marginLeft))
        StreamWriter.WriteLine()

        StreamWriter.Write("marginRight=0,")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(1).marginRight) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(2).marginRight) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(3).marginRight) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(4).marginRight) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(5).marginRight))
        StreamWriter.WriteLine()

        StreamWriter.Write("marginTop=0,")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(1).marginTop) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(2).marginTop) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(3).marginTop) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(4).marginTop) & ",")
        StreamWriter.Write(CDecimalWrite(PrintPageConfigs(5).marginTop))
        StreamWriter.WriteLine()

        StreamWriter.Write("Scaling=0,")
        StreamWriter.Write(PrintPageConfigs(1).Scaling & ",")
        StreamWriter.Write(PrintPageConfigs(2).Scaling & ",")
        StreamWriter.Write(PrintPageConfigs(3).Scaling & ",")
        StreamWriter.Write(PrintPageConfigs(4).Scaling & ",")
        StreamWriter.Write(PrintPageConfigs(5).Scaling)
        StreamWriter.WriteLine()

        StreamWriter.Write("StretchImage=0,")
        StreamWriter.Write(PrintPageConfigs(1).StretchImage & ",")
        StreamWriter.Write(PrintPageConfigs(2).StretchImage & ",")
        StreamWriter.Write(PrintPageConfigs(3).StretchImage & ",")
        StreamWriter.Write(PrintPageConfigs(4).StretchImage & ",")
        StreamWriter.Write(PrintPageConfigs(5).StretchImage)
        StreamWriter.WriteLine()
        StreamWriter.Write("PaperKind=0,")
        StreamWriter.Write(CInt(PrintPageConfigs(1).PaperKind) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(2).PaperKind) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(3).PaperKind) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(4).PaperKind) & ",")
        StreamWriter.Write(CInt(PrintPageConfigs(5).PaperKind))
        StreamWriter.WriteLine()

        ' A line holding one space follows the fourteen key lines and separates this block from
        ' whatever the caller writes next.
        StreamWriter.WriteLine(" ")
    End Sub

    Friend Sub SaveGraphConfig(ByVal StreamWriter As System.IO.StreamWriter)
        On Error Resume Next

        ' The graph format can span several lines, so each CRLF becomes character code 21 to keep
        ' it on one line. The key is written with a space before the equals sign, and a blank line
        ' follows.
        StreamWriter.WriteLine("CurrentGraphFormat =" & CurrentGraphFormat.Replace(vbCrLf, Convert.ToChar(21)))
        StreamWriter.WriteLine()

    End Sub

    ''' <summary>
    ''' ToolboxData(1) to (29) describe tools by tool number. A Position above 0 is the tool's slot
    ''' in the toolbox. A negative Position puts the tool in the saved-but-unused list at slot
    ''' -Position. A Position of 0 leaves the tool out of both lists.
    ''' </summary>
    Friend Sub SaveToolboxPref(ByVal StreamWriter As System.IO.StreamWriter)

        'Prepare data
        If EXE_Mode Then
            ' Errors are skipped only in EXE_Mode; otherwise they go to the caller.
            On Error Resume Next
        End If

        Dim NumTools As Integer
        Dim i As Integer
        For i = 1 To 29
            If ToolboxData(i).Position > 0 Then NumTools += 1
        Next i

        StreamWriter.WriteLine("NumberOfToolsUsed=" & NumTools)

        Dim IconArray() As Integer
        Dim RotationArray() As Integer
        Dim ColorArray() As Integer
        Dim ToolArray() As Integer
        ReDim ToolArray(29)
        ReDim IconArray(29)
        ReDim RotationArray(29)
        ReDim ColorArray(29)

        ' The arrays are indexed by slot, not by tool number, so each list comes out in toolbox
        ' order. If tool 5 is at position 1 and tool 2 at position 2, the line is "ToolsUsed=5,2".
        ' The output loops read slots 1 to NumTools, so used positions are expected to be exactly
        ' 1..NumTools. Positions above 29 would fall outside the arrays.
        For i = 1 To 29
            With ToolboxData(i)
                If .Position > 0 Then
                    ToolArray(.Position) = i
                    IconArray(.Position) = .UserDefaultIcon
                    RotationArray(.Position) = .UserDefaultRotation
                    ColorArray(.Position) = ColorTranslator.ToOle(.UserDefaultColor)
                End If
            End With
        Next i

        'Save data
        Dim output As String = "ToolsUsed="
        For i = 1 To NumTools
            ' A comma goes before each item after the first, so there is none at the end. With
            ' NumTools = 0 the line is just "ToolsUsed=". The four lists run in parallel: item k
            ' of each belongs to the same slot.
            If i > 1 Then output = output & ","
            output = output & ToSTR(ToolArray(i))
        Next i
        output = output & ""
        StreamWriter.WriteLine(output)

        output = "ToolIcons="
        For i = 1 To NumTools
            If i > 1 Then output = output & ","
            output = output & ToSTR(IconArray(i))
        Next i
        output = output & ""
        StreamWriter.WriteLine(output)

        output = "ToolIconRotation="
        For i = 1 To NumTools
            If i > 1 Then output = output & ","
            output = output & ToSTR(RotationArray(i))
        Next i
        output = output & ""
        StreamWriter.WriteLine(output)

        output = "ToolIconColor="
        For i = 1 To NumTools
            If i > 1 Then output = output & ","
            output = output & ToSTR(ColorArray(i))
        Next i
        output = output & ""
        StreamWriter.WriteLine(output)

        'Prepare data for SavedTools that Are Not Used
        Dim NumToolsNotUsed As Integer
        For i = 1 To 29
            ' A tool is counted as unused only when IsJctTypeValidForApp returns True for its tool
            ' number, and the fill loop below uses the same test so that the count and the lists
            ' match. VB's And evaluates both sides.
            If ToolboxData(i).Position < 0 And IsJctTypeValidForApp(i) Then NumToolsNotUsed += 1
        Next i

        StreamWriter.WriteLine("NumberOfToolsNotUsed=" & NumToolsNotUsed)

        ' With no unused tools, only the count line is written and the four NotUsed lines are left
        ' out, so a reader must check the count first. The used-tool lines above are written even
        ' when they are empty.
        If NumToolsNotUsed > 0 Then
            ' ReDim without Preserve clears the arrays, so entries from the used-tool pass cannot
            ' show up in the unused lists.
            ReDim ToolArray(29)
            ReDim IconArray(29)
            ReDim RotationArray(29)
            ReDim ColorArray(29)

            For i = 1 To 29
                With ToolboxData(i)
                    If .Position < 0 And IsJctTypeValidForApp(i) Then
                        ' A Position of -3 puts the tool in unused slot 3.
                        Dim index As Integer = -.Position
                        ToolArray(index) = i
                        IconArray(index) = .UserDefaultIcon
                        RotationArray(index) = .UserDefaultRotation
                        ColorArray(index) = ColorTranslator.ToOle(.UserDefaultColor)
                    End If
                End With
            Next i

            'Save data
            output = "ToolsNotUsed="
            For i = 1 To NumToolsNotUsed
                If i > 1 Then output = output & ","
                output = output & ToSTR(ToolArray(i))
            Next i
            output = output & ""
            StreamWriter.WriteLine(output)

            output = "ToolsNotUsedIcons="
            For i = 1 To NumToolsNotUsed
                If i > 1 Then output = output & ","
                output = output & ToSTR(IconArray(i))
            Next i
            output = output & ""
            StreamWriter.WriteLine(output)

            output = "ToolsNotUsedIconRotation="
            For i = 1 To NumToolsNotUsed
                If i > 1 Then output = output & ","
                output = output & ToSTR(RotationArray(i))
            Next i
            output = output & ""
            StreamWriter.WriteLine(output)

            output = "ToolsNotUsedIconColor="
            For i = 1 To NumToolsNotUsed
                If i > 1 Then output = output & ","
                output = output & ToSTR(ColorArray(i))
            Next i
            output = output & ""
            StreamWriter.WriteLine(output)

        End If
        ' The shortcut flags are read from ToolboxData(1) alone and written as integers, so True
        ' is stored as -1 and False as 0.
        StreamWriter.WriteLine("ShowShortcutButton=" & CInt(ToolboxData(1).ShowShortcutButton))
        StreamWriter.WriteLine("ShowShortcutLabel=" & CInt(ToolboxData(1).ShowShortcutLabel))

    End Sub

    ''' <summary>
    ''' Each line is "Key= value", with a space after the equals sign that the reader has to trim.
    ''' SaveFileSpecific adds one more line at the end.
    ''' </summary>
    Friend Sub SaveParamPref(ByVal StreamWriter As System.IO.StreamWriter, ByVal SaveFileSpecific As Boolean)

        'Prepare data
        If EXE_Mode Then
            On Error Resume Next
        End If

        With ParameterData

            StreamWriter.WriteLine("HGL/Pressure= " & .PressureType)
            StreamWriter.WriteLine("Flow Rate= " & .FlowType)
            StreamWriter.WriteLine("Power/Efficiency= " & .PowerEffType)
            StreamWriter.WriteLine("Loss Model= " & .LossType)
            StreamWriter.WriteLine("Elevation Specified= " & .ElevationSpecified)
            ' The elevation value and its trimmed units share one line, separated by ", ", so the
            ' reader splits on the comma to get both parts.
            StreamWriter.WriteLine("Default Elevation= " & CDecimalWrite(CStr(ToSTR(.DefaultElevation))) & ", " & .DefaultElevationUnits.Trim)
            StreamWriter.WriteLine("TankUseElev= " & CBooleanWrite(.TankDefaultUseElevation))
            StreamWriter.WriteLine("Always Control= " & CBooleanWrite(.ControlValveDefaultAlwaysControl))

            StreamWriter.WriteLine("PipeDesign= " & CDecimalWrite(CStr(ToSTR(.DesignFactorPipe))))
            StreamWriter.WriteLine("PipeDesignLosses= " & CDecimalWrite(CStr(ToSTR(.DesignFactorPipeLosses))))
            StreamWriter.WriteLine("PipeDesignHeatTransfer= " & CDecimalWrite(CStr(ToSTR(.DesignFactorHeatTransfer))))
            StreamWriter.WriteLine("JctDesign= " & CDecimalWrite(CStr(ToSTR(.DesignFactorJct))))
            StreamWriter.WriteLine("PumpDesign= " & CDecimalWrite(CStr(ToSTR(.DesignFactorPump))))

            StreamWriter.WriteLine("UseLastPipe= " & CStr(ToSTR(.UseLastPipeAsDefault)))
            StreamWriter.WriteLine("LastMaterial= " & CStr(.LastMaterial))
            StreamWriter.WriteLine("LastSize= " & CStr(.LastSize))
            StreamWriter.WriteLine("LastType= " & CStr(.LastType))
            StreamWriter.WriteLine("DefaultMaterial= " & CStr(.DefaultMaterial))

            ' The data-point limit is written only when the caller passes SaveFileSpecific as
            ' True; other saves leave this key out.
            If SaveFileSpecific Then
                StreamWriter.WriteLine("MaxDataPointsInTablesThisModel= " & CStr(.MaxDataPointsInTablesThisModel))
            End If
        End With
    End Sub

    ''' <summary>
    ''' The loop steps through every enum value from addlossCatElbow to addlossCatUserdefined, so
    ''' any member that falls in that numeric range is saved. Each line is the category text from
    ''' GetAddLossCatText with 0, then " = ", then that category's favorite string. The writer is
    ''' passed ByRef but is never reassigned.
    ''' </summary>
    Friend Sub SaveFittingAndLossesFavorites(ByRef StreamWriter As System.IO.StreamWriter)
        'Save the Addlosses Favorites
        Dim tmpstring As String
        For i As FittingLossItem.addlossCatEnum = FittingLossItem.addlossCatEnum.addlossCatElbow To FittingLossItem.addlossCatEnum.addlossCatUserdefined
            tmpstring = AddLossMgr.GetAddLossCatText(i, 0)
            tmpstring &= " = " & AddLossMgr(i).BuildFavoriteString
            StreamWriter.WriteLine(tmpstring)
        Next
    End Sub

    Friend Sub SaveProjectAsDialog(ByRef Cancel_Op As Boolean, Optional ByVal ShowStatusMsgs As Boolean = True)
        Dim NewPathLength As Integer
        Dim tmpDialogResult As System.Windows.Forms.DialogResult
        Dim tempProjectName As String
        Dim tempProjectPathName As String

        ' When the demo check fails, the sub returns without touching Cancel_Op, so the caller
        ' keeps whatever value it passed in.
        If CheckDemoFileSave() = False Then
            Exit Sub
        End If

        'Need to save for error recovery
        tempProjectName = ProjectName
        tempProjectPathName = ProjectPathName

        Dim DialogTitle As String = "Save As"
        Dim DialogFilter As String = "Contoso Fathom (*.fth)|*.fth"
        Dim DefaultExt As String = ".fth"
        Dim DefaultFileName As String = "*.fth"
        ' A project still named "Untitled" gets an empty suggested file name; otherwise the
        ' current name is offered.
        If ProjectName <> "Untitled" Then
            DefaultFileName = ProjectName
        Else
            DefaultFileName = ""
        End If

        ' The dialog opens in the current directory, and the chosen path is then read from
        ' FORMMDI.CMDialogSave.
        tmpDialogResult = DisplaySaveFileDialog(DialogTitle, DialogFilter, DefaultExt, DefaultFileName, Nothing, Environment.CurrentDirectory, True)

        ' Any result other than OK, such as Cancel, stops here with the project name and path
        ' unchanged.
        If tmpDialogResult <> Windows.Forms.DialogResult.OK Then
            'Clear the AutoSaveStarted attribute since the save was cancelled
            Cancel_Op = True
            AutoSaveObj.AutoSaveStarted = False
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        NewPathLength = Len(FORMMDI.CMDialogSave.FileName)
        ProjectPathName = FORMMDI.CMDialogSave.FileName
        ' ProjectName is taken from the path starting just after the last backslash or slash. For
        ' "C:\Models\Plant.fth" the last backslash is at index 9, so RightX receives 10.
        ProjectName = RightX(FORMMDI.CMDialogSave.FileName, FORMMDI.CMDialogSave.FileName.LastIndexOfAny({"\"c, "/"c}) + 1)
        ' The model under its new name keeps its results in output files of its own.
        For i As Integer = 1 To ScenarioMgr.NumScenarios : ScenarioMgr.Scenario(i).ScenarioOutputFileName = "" : ScenarioMgr.Scenario(i).TransientOutputFileName = "" : Next
        ' Blank output file names are set for every scenario before ClearDuplicateOutFiles runs,
        ' and both steps happen before the build file is written under the new name.
        ScenarioMgr.ClearDuplicateOutFiles()

        'Temporarily set NumBackups to negative so first save will just be a single save (i.e. no backups)
        GeneralPref.NumBackups = -GeneralPref.NumBackups

        ' NumBackups is negated before this call and again after LockBuildFile, so a value of 0
        ' stays 0. If the restoring line is skipped, the sign stays flipped for every later save.
        SaveBuildFile(0, 0, True, ShowStatusMsgs, True, Nothing)

        ' The lock is taken after the save, on the new ProjectPathName.
        LockBuildFile(True, "")
        'Set back to positive
        GeneralPref.NumBackups = -GeneralPref.NumBackups

        ' The recent-file list and captions change in the stand-alone program and in this demo
        ' mode. The INI list is updated before the menus and the INI write, which depend on it.
        If DemoType = DemoTypeEnum.UpdateFileName Or DemoType = DemoTypeEnum.stndAlone Then
            'Assure INI file is updated properly when a file is saved
            Update_INI_LastFiles()
            Update_LastFileOnMenus()
            Write_INI_Lastfiles()
            UpdateRecentFluidList()
            SetWindowCaptions()
        End If
        ' The wait cursor is reset only on this path; the earlier exits return before it is set.
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' The name is compared uppercased and trimmed, so "untitled " also goes to Save As, which asks
    ''' for a file name. A named project is saved in place with NumBackups unchanged, so backups
    ''' follow the preference, unlike the first save in Save As. Cancel_Op is cleared here because
    ''' this path cannot be cancelled.
    ''' </summary>
    Friend Sub SaveProjectDialog(ByRef Cancel_Op As Boolean, Optional ByVal ShowStatusMsgs As Boolean = True)
        If (ToUpperAFT(ProjectName)).Trim = "UNTITLED" Then
            SaveProjectAsDialog(Cancel_Op, ShowStatusMsgs := ShowStatusMsgs)
        Else
            Cancel_Op = False
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            SaveBuildFile(0, 0, True, ShowStatusMsgs, True, Nothing)
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Writes only a blank line and the "[REFERENCE]" header; no entries follow in this sub.
    ''' </summary>
    Private Sub SaveReferences(ByVal StreamWriter As System.IO.StreamWriter)
        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[REFERENCE]")
    End Sub

#End Region

End Module
