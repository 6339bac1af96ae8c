' Writes the contents of the model data window or the output window to a text file, one titled
' section per tab page chosen in that window's print format. SaveOutputFile walks the general,
' pipe, junction and sizing-summary entries in turn. It hands each tab page's first control to
' SaveOutputList or SaveOutputGrid. When the output window's format also asks for model data, a
' first pass writes the model data under a banner, and a second pass writes the output.
' SaveOutputFileAsDialog works out the window, file type and suggested name, then shows a save
' dialog before calling SaveOutputFile; SaveOutputFileDialog reuses the remembered
' OutputFilePathName or falls back to that dialog.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic

Partial Module Dialog_Mod

    ''' <summary>
    ''' Writes the sections of one window, or of both windows in sequence, to FileName. The file
    ''' number is closed at the end, and also before a trapped error is rethrown.
    ''' </summary>
    Friend Sub SaveOutputFile(ByVal FileName As String, ByVal PrimaryWindowFlag As Integer)

        Dim iform As System.Windows.Forms.Form
        Dim iprintformat As PrintFormatProps
        Dim i As Integer
        Dim Message As String
        Dim filenum As Integer
        Dim INFlexGrid As C1FlexGridClassic
        Dim InFileListBox As AFTListBox
        Dim SymbolL As String
        Dim SymbolR As String
        Dim flagprintstartoutput As Boolean
        Dim flagprintstartinput As Boolean
        Dim LineString As String
        Dim TestString As String
        Dim Symbol As String
        Dim PrintedHeadLossExtra As Boolean
        Dim flagprintreferenceodt As Boolean
        ' Wraps the type name of a tab control that is neither a list nor a grid, so the file
        ' shows a quoted name such as 'TextBox' in place of data.
        Dim Q As String = "'"

        ' When EXE_Mode and ErrorTrap are both set, errors are skipped for the whole method and
        ' the CloseOnError handler below is never installed.
        If EXE_Mode And SolveMod.ErrorTrap Then On Error Resume Next

        ' Frames every section title, for example "*** Pipe Input Table *********************".
        SymbolL = "*** "
        SymbolR = " *********************"


        ' The demo check runs before FileOpen, so a blocked save leaves no empty or truncated file
        ' behind.
        If DemoType = DemoTypeEnum.Option1 Then
            If PrimaryWindowFlag = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                Message = "Cannot save Model Data to file in Demo Option 1."
            Else
                Message = "Cannot save output to file in Demo Option 1."
            End If
            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing)
            Exit Sub
        End If


        ' Output mode creates the file or overwrites an existing one from the start.
        filenum = FreeFile()
        FileOpen(filenum, FileName, OpenMode.Output)
        ' Installed only after FileOpen, so an error while opening reaches the caller directly
        ' instead of CloseOnError.
        If Not CBool(EXE_Mode And SolveMod.ErrorTrap) Then On Error GoTo CloseOnError

        'setup to print input data
        flagprintstartoutput = False
        flagprintstartinput = False
        flagprintreferenceodt = False
        PrintedHeadLossExtra = False
        ' Picks the window and print format for the first pass. For the output window with
        ' PrintModelDataExtra set, the flag is switched to the model data window and
        ' flagprintstartinput marks a two-pass save: model data first, output second.
        Select Case PrimaryWindowFlag
            Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                iform = FORMInput
                iprintformat = FORMInput.PrintFormat
            Case PrimaryWindowEnum.OUTPUT_WINDOW
                iprintformat = FORMOutput.PrintFormat
                If FORMOutput.PrintFormat.PrintModelDataExtra Then
                    ' Refills the input form when the workspace has changed, so the model data
                    ' written matches the current workspace.
                    If WorkspaceChangeFlag Then
                        FormInputFillData()
                    End If
                    PrimaryWindowFlag = PrimaryWindowEnum.MODEL_DATA_WINDOW
                    iform = FORMInput
                    iprintformat = FORMInput.PrintFormat
                    flagprintstartinput = True
                Else
                    iform = FORMOutput
                End If
        End Select

        'print input data
        If flagprintstartinput Then
            'print beginning input data
            Symbol = "="
            LineString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "BEGINNING OF INPUT DATA", "", "", "", "", "", "")
            ' If the lookup returns the English key, the 23-character text becomes "== BEGINNING
            ' OF INPUT DATA ==" (29 characters), ruled above and below by 29 "=" signs.
            LineString = StrDup(2, Symbol) & " " & LineString & " " & StrDup(2, Symbol)
            i = LineString.Length
            TestString = StrDup(i, Symbol) 'make the next line as long as the line above
            PrintLine(filenum, TestString)
            PrintLine(filenum, LineString)
            PrintLine(filenum, TestString)
            PrintLine(filenum, "")
            PrintLine(filenum, "")
        End If

        ' Runs once for a single-window save, and twice in the two-pass case; only the Select at
        ' the bottom leaves the loop.
        Do


            With iform

                'print general data
                With iprintformat
                    ' Only entries that are both selected and shown are written, in the
                    ' dictionary's enumeration order.
                    For Each iPrintInfo As PrintInfo In .General.Values
                        With iPrintInfo
                            If .Selected And .Show Then

                                ' A Warnings tab whose list holds a "No Warnings" item is skipped
                                ' completely, including the two trailing blank lines, by jumping
                                ' to NextPrintInfoGen.
                                If .Text = "Warnings" Then
                                    If TypeOf (.TabPage.Controls(0)) Is ListBox Then
                                        Dim tempListBox As ListBox = .TabPage.Controls(0)
                                        For Each item As String In tempListBox.Items
                                            If item = "No Warnings" Then GoTo NextPrintInfoGen
                                        Next
                                    End If
                                End If

                                'make reference its own section"
                                If .Text <> "Model Reference Information" Then
                                    ' A tab page with no controls gets no heading, but the two
                                    ' blank lines below are still written.
                                    If .TabPage.Controls.Count > 0 Then
                                        PrintLine(filenum, SymbolL & .Text & SymbolR)
                                        PrintLine(filenum, "")
                                        If TypeOf (.TabPage.Controls(0)) Is ListBox Then
                                            InFileListBox = .TabPage.Controls(0)
                                            SaveOutputList(filenum, InFileListBox)
                                            PrintLine(filenum, "")
                                        ElseIf TypeOf (.TabPage.Controls(0)) Is C1FlexGridClassic Then
                                            INFlexGrid = .TabPage.Controls(0)
                                            SaveOutputGrid(filenum, INFlexGrid)
                                        Else
                                            PrintLine(filenum, Q & TypeName(.TabPage.Controls(0)) & Q)
                                            PrintLine(filenum, "")
                                        End If
                                    End If
                                Else
                                    ' The reference section comes from OutputData.OutputReference,
                                    ' not from the tab page. The flag survives across both passes,
                                    ' so it is written at most once per file.
                                    If flagprintreferenceodt = False Then
                                        PrintLine(filenum, SymbolL & .Text & SymbolR)
                                        PrintLine(filenum, "")
                                        PrintLine(filenum, OutputData.OutputReference)
                                        flagprintreferenceodt = True
                                    End If
                                End If

                                PrintLine(filenum, "")
                                PrintLine(filenum, "")
                            End If
NextPrintInfoGen:
                        End With
                    Next
                End With

                'print pipe data
                With iprintformat
                    ' The "Pipes" tab is titled by the current pass. The same tab yields "Pipe
                    ' Input Table" in the model data pass and "Pipe Output Table" in the output
                    ' pass.
                    For Each iPrintInfo As PrintInfo In .Pipe.Values
                        With iPrintInfo
                            If .Selected And .Show Then
                                If .TabPage.Controls.Count > 0 Then
                                    If .TabPage.Text = "Pipes" Then
                                        If PrimaryWindowFlag = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
                                            PrintLine(filenum, SymbolL & "Pipe Input Table" & SymbolR)
                                        Else
                                            PrintLine(filenum, SymbolL & "Pipe Output Table" & SymbolR)
                                        End If
                                    Else
                                        PrintLine(filenum, SymbolL & .TabPage.Text & SymbolR)
                                    End If
                                    PrintLine(filenum, "")
                                    If TypeOf (.TabPage.Controls(0)) Is ListBox Then
                                        InFileListBox = .TabPage.Controls(0)
                                        SaveOutputList(filenum, InFileListBox)
                                        PrintLine(filenum, "")
                                        PrintLine(filenum, "")
                                        PrintLine(filenum, "")
                                    ElseIf TypeOf (.TabPage.Controls(0)) Is C1FlexGridClassic Then
                                        INFlexGrid = .TabPage.Controls(0)
                                        SaveOutputGrid(filenum, INFlexGrid)
                                        ' Batch mode drops one blank line after a pipe grid, so
                                        ' batch files are more compact.
                                        If BatchMode = False Then
                                            PrintLine(filenum, "")
                                        End If
                                    End If
                                    PrintLine(filenum, "")
                                    PrintLine(filenum, "")
                                End If
                            End If
                        End With
                    Next
                End With

                'print junction data
                With iprintformat
                    For Each iPrintInfo As PrintInfo In .Junction.Values
                        With iPrintInfo
                            If .Selected And .Show Then
                                ' Multiple Losses entries write nothing, even when selected.
                                If .TabPage.Text = "Multiple Losses" Then
                                Else
                                    If .TabPage.Controls.Count > 0 Then
                                        ' In batch mode, junction tables are written with no
                                        ' heading and no blank lines before them.
                                        If BatchMode = False Then
                                            PrintLine(filenum, "")
                                            If .TabPage.Text = "All Junctions" Then
                                                PrintLine(filenum, SymbolL & "All Junction Table" & SymbolR)
                                            ElseIf .TabPage.Text = "Transient" Then
                                                PrintLine(filenum, SymbolL & "Junction Transient Data" & SymbolR)
                                            Else
                                                PrintLine(filenum, SymbolL & .TabPage.Text & " Table" & SymbolR)
                                            End If
                                            PrintLine(filenum, "")
                                        End If

                                        If TypeOf (.TabPage.Controls(0)) Is ListBox Then
                                            InFileListBox = .TabPage.Controls(0)
                                            SaveOutputList(filenum, InFileListBox)
                                        ElseIf TypeOf (.TabPage.Controls(0)) Is C1FlexGridClassic Then
                                            INFlexGrid = .TabPage.Controls(0)
                                            SaveOutputGrid(filenum, INFlexGrid)
                                        End If

                                        PrintLine(filenum, "")
                                        PrintLine(filenum, "")
                                    End If
                                End If
                            End If
                        End With
                    Next
                End With

                'print special data
                If (IsAutomatedSizingUsedAny()) And (FormSizingSummary IsNot Nothing) Then
                    ' The sizing summary is written only when automated sizing is in use and its
                    ' form exists. Its text comes from BuildTreeData, not from a tab control.
                    With iprintformat
                        For Each iPrintInfo As PrintInfo In .Special.Values
                            With iPrintInfo
                                If .Selected And .Show Then
                                    If .Text = "Sizing Summary" Then
                                        PrintLine(filenum, "")
                                        PrintLine(filenum, SymbolL & "Sizing Summary" & SymbolR)
                                        PrintLine(filenum, "")
                                        Dim tmpString As String()
                                        ' Splitting on CR and then removing LF turns CRLF text
                                        ' into clean lines. For example, "A" CR LF "B" splits into
                                        ' "A" and LF "B", which are written as "A" and "B".
                                        tmpString = FormSizingSummary.BuildTreeData().Split(vbCr)
                                        For Each line As String In tmpString
                                            PrintLine(filenum, line.Replace(Convert.ToChar(10), ""))
                                        Next
                                        PrintLine(filenum, "")
                                    End If
                                End If
                            End With
                        Next
                    End With
                End If

                If IsAutomatedSizingUsedAny() Then
                End If

                ' Decides whether to loop again. Only the model data pass of a two-pass save
                ' continues: it writes the output banner and then switches the flag, form and
                ' format to the output window. In the next pass the flag is OUTPUT_WINDOW, so Case
                ' Else ends the loop. flagprintstartoutput also stops a third pass.
                Select Case PrimaryWindowFlag
                    Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                        If flagprintstartinput Then
                            If FORMOutput.PrintFormat.PrintModelDataExtra And (Not flagprintstartoutput) Then
                                'print beginning output data
                                PrintLine(filenum, "") 'blank line
                                PrintLine(filenum, "") 'blank line
                                Symbol = "="
                                LineString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "BEGINNING OF OUTPUT DATA", "", "", "", "", "", "")
                                LineString = New String(Symbol, 2) & " " & LineString & " " & New String(Symbol, 2)
                                i = LineString.Length
                                TestString = New String(Symbol, i) 'make the next line as long as the line above
                                PrintLine(filenum, TestString)
                                PrintLine(filenum, LineString)
                                PrintLine(filenum, TestString)
                                PrintLine(filenum, "")
                                PrintLine(filenum, "")
                                ' Set before the flag changes, so the banner can never be written
                                ' twice.
                                flagprintstartoutput = True
                                PrimaryWindowFlag = PrimaryWindowEnum.OUTPUT_WINDOW
                                iform = My.Forms.Output_Form
                                iprintformat = FORMOutput.PrintFormat
                            Else
                                Exit Do
                            End If
                        Else
                            Exit Do
                        End If
                    Case Else
                        Exit Do
                End Select
            End With
        Loop
        ' References are dropped and the file closed only after both passes have finished.
        iform = Nothing
        INFlexGrid = Nothing
        InFileListBox = Nothing
        FileClose(filenum)
        Exit Sub

CloseOnError:
        ' The exception is captured before On Error GoTo 0 clears Err. The file is then closed and
        ' the original error rethrown to the caller.
        Dim SaveError As Exception = Err.GetException()
        On Error GoTo 0
        FileClose(filenum)
        Throw SaveError

    End Sub

    ''' <summary>
    ''' Saves the window in front through a save dialog. The model data window uses the .inp type
    ''' and any other window uses .dat.
    ''' </summary>
    Public Sub SaveOutputFileAsDialog()
        Dim ResultDialogBox As System.Windows.Forms.DialogResult
        Dim defaultext As String
        Dim SaveAsString As String
        Dim Filter As String
        Dim DefaultExtension As String
        Dim SelectedFileName As String
        ' The model data window saves the model data; any other window in front saves the output.
        Dim Window As Integer = If(FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.MODEL_DATA_WINDOW, PrimaryWindowEnum.MODEL_DATA_WINDOW, PrimaryWindowEnum.OUTPUT_WINDOW)


        If Window = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
            defaultext = "inp"
        Else
            defaultext = "dat"
        End If

        If Window = PrimaryWindowEnum.MODEL_DATA_WINDOW Then
            SaveAsString = "Save Model Data As"
            ' The filter pairs the application name with the single extension, for example "
            ' Output (*.dat)|*.dat" after the name.
            Filter = AFTAppName & " Input (*." & defaultext & ")|*." & defaultext
        Else
            SaveAsString = "Save Output As"
            Filter = AFTAppName & " Output (*." & defaultext & ")|*." & defaultext
        End If

        DefaultExtension = "." & defaultext

        ' Suggests the project's base name with the chosen extension when the project name ends in
        ' one of the six recognised four-character extensions. For example, "Plant.fth" saved from
        ' the output window suggests "Plant.dat"; any other name suggests "*.dat".
        If (ProjectName <> "Untitled") And ((ProjectName.Substring(ProjectName.Length - 4) = ".fth") Or (ProjectName.Substring(ProjectName.Length - 4) = ".aro") Or (ProjectName.Substring(ProjectName.Length - 4) = ".imp") Or (ProjectName.Substring(ProjectName.Length - 4) = ".xtr")) Then
            'convert the project extension to default extension
            SelectedFileName = ProjectName.Substring(0, ProjectName.Length - 4) & "." & defaultext
        ElseIf (ProjectName <> "Untitled") And ((ProjectName.Substring(ProjectName.Length - 4) = ".mrc") Or (ProjectName.Substring(ProjectName.Length - 4) = ".ttn")) Then
            'convert ".mrc" or ".ttn" to default extension
            SelectedFileName = ProjectName.Substring(0, ProjectName.Length - 4) & "." & defaultext
        Else
            SelectedFileName = "*." & defaultext
        End If

        ' Cancel returns without touching OutputFilePathName or writing anything.
        ResultDialogBox = DisplaySaveFileDialog(SaveAsString, Filter, DefaultExtension, SelectedFileName, Nothing, Nothing, True)
        If ResultDialogBox = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' A nonzero Err.Number left after the dialog is reported here. CMDialogErrorCheck turns
        ' the number into text, indented by six spaces, and nothing is saved.
        If Err.Number Then
            Dim sb As New System.Text.StringBuilder()
            sb.AppendLine("The following error occurred while saving to file:")
            sb.AppendLine()
            sb.Append(" "c, 6).AppendLine(CMDialogErrorCheck(Err.Number))
            ShowMessage(sb, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing)
        Else
            'No error occured, continue with the operations
            Cursor.Current = Cursors.WaitCursor

            If (Window = PrimaryWindowEnum.OUTPUT_WINDOW) Then 'output window
                ' Only output saves are remembered, so a later quick save through
                ' SaveOutputFileDialog writes the output to this path; model data saves leave the
                ' remembered path unchanged.
                OutputFilePathName = FORMMDI.CMDialogSave.FileName
            End If
            ' Saving can take a while, so the wait cursor stays on until SaveOutputFile returns.
            ' If that call throws, the cursor is not reset here.
            SaveOutputFile(
                FORMMDI.CMDialogSave.FileName,
                Window
            )
            Cursor.Current = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Saves the FileName provided. If OutputFilePathName contains a valid path and file name then OutputFilePathName is used for saving.
    ''' </summary>
    ''' <remarks>OutputFilePathName will only contain a valid path and file name if the user saved the file using Save As or Save. If the user loads a project file then the OutputFilePathName will contain the orginal project file and not the orginal output file since we do not save the orginal output file path/name in the FTH file.</remarks>
    Friend Sub SaveOutputFileDialog()


        ' A quick save always writes the output window to the remembered path, whatever window is
        ' in front. With no remembered path, it goes through the Save As dialog, which picks the
        ' window itself.
        If Not String.IsNullOrEmpty(OutputFilePathName) Then
            Cursor.Current = Cursors.WaitCursor
            SaveOutputFile(OutputFilePathName, PrimaryWindowEnum.OUTPUT_WINDOW)
            Cursor.Current = Cursors.Default
        Else
            SaveOutputFileAsDialog()
        End If

    End Sub

End Module
