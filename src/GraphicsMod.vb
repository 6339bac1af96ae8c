' Places pipe labels on the visual report and builds the text shown beside each junction for one
' output parameter group. The pipe routine works from a pipe's first segment, between
' Xwksp(1)/Ywksp(1) and PointEnd, and stores the result as offsets in VRLabelX and VRLabelY. The
' junction routine reads the parameter list for the current visual report image from VisualOutput
' and returns a dictionary keyed by parameter ID. Each entry holds a dictionary keyed by junction
' index whose strings start with the parameter's VRText label and end with a value, text or N/A
' marker. Option Compare Text makes string comparisons here case-insensitive, including the "None"
' unit test.
Option Compare Text

Imports System.Math

Partial Module Graphics
    ''' <summary>
    ''' Works in place on PipeObj(PipeIndex). ScaleRatio scales the label width and the absolute
    ''' label X in every branch except the multi-vertex one.
    ''' </summary>
    Private Sub SetPipeVRLabelLocation(ByVal PipeIndex As Integer, ByVal ScaleRatio As Single)

        'Purpose:   To adjust visual report label locations for pipes so that none drawn overlapping
        '           one another.

        Dim Label1Xloc As Single, Label1YLoc As Single, Label2XLoc As Single, Label2YLoc As Single
        Dim YX_Angle As Single, LabelWidth As Single, Lbl2YWidth As Single

        With PipeObj(PipeIndex)

            ' Runs only while VRLabelX is below -999990; the assignment at the end replaces it, so
            ' an offset already stored is not recomputed on later calls.
            If .VRLabelX < -999990 Then

                ' The label control is found through the pipe's VRIndex, and its width is scaled
                ' so the shifts below are in the same units as the scaled label X.
                LabelWidth = FORMVisual.LBL_ObjText.Item(.VRIndex).Width
                LabelWidth = LabelWidth * ScaleRatio

                ' YX_Angle is the absolute slope angle of the first segment in radians, from 0 to
                ' pi/2, so mirrored directions give the same value.
                If .Ywksp(1) = .PointEnd.Y Then
                    YX_Angle = 0
                ElseIf .Xwksp(1) = .PointEnd.X Then
                    ' A vertical segment is given pi/4 directly rather than computed, which avoids
                    ' the division by a zero X difference in the Atan call.
                    YX_Angle = 3.1415927 / 4
                Else
                    ' Example: a rise of 1 over a run of 4 gives Atan(0.25), about 0.245 rad or 14
                    ' degrees, which falls below the 15 degree threshold used in the branches.
                    YX_Angle = Atan(Math.Abs((.Ywksp(1) - .PointEnd.Y) / (.Xwksp(1) - .PointEnd.X)))
                End If

                Label2YLoc = Label1YLoc - Lbl2YWidth

                ' Pipes with more than two vertices skip the angle logic and use the stored centre
                ' and absolute label values unscaled.
                If .NumVerticies > 2 Then

                    Label2XLoc = .XCenter
                    Label1YLoc = .YCenter
                    Label1Xloc = .AbsoluteLabelX
                    Label2YLoc = .AbsoluteLabelY

                ' The quadrant tests use strict inequalities, so an exactly horizontal or vertical
                ' segment matches none of them and reaches the two final branches.
                ElseIf .Xwksp(1) < .PointEnd.X And .Ywksp(1) < .PointEnd.Y Then '1st quadrant pipe up to right

                    Label2XLoc = .AbsoluteLabelX * ScaleRatio

                    ' Above 15 degrees (about 0.2618 rad) the label stays aligned with the scaled
                    ' X. Below that it is pulled left by part of half its width.
                    If YX_Angle > 15 * 3.1415927 / 180 Then
                        Label1Xloc = Label2XLoc
                    Else
                        ' Worked example: at 10 degrees Sin is 0.1736, so 1.41*0.1736 is 0.245.
                        ' With a scaled width of 100 the shift is (1-0.245)*50, about 37.8 units
                        ' to the left. Near 0 degrees the shift approaches the full half width.
                        Label1Xloc = Label2XLoc - (1 - 1.41 * Sin(YX_Angle)) * LabelWidth / 2
                        Label2YLoc = Label2YLoc - 1.41 * Sin(YX_Angle) * Lbl2YWidth
                    End If

                ElseIf .Xwksp(1) > .PointEnd.X And .Ywksp(1) > .PointEnd.Y Then 'third quadrant pipe down to left


                    Label2XLoc = .AbsoluteLabelX * ScaleRatio
                    Label1Xloc = Label2XLoc
                    If YX_Angle > 15 * 3.1415927 / 180 Then
                        Label1Xloc = Label2XLoc
                    Else
                        Label1Xloc = Label2XLoc - (1 - 1.41 * Sin(YX_Angle)) * LabelWidth / 2
                        Label2YLoc = Label2YLoc - 1.41 * Sin(YX_Angle) * Lbl2YWidth
                    End If

                ElseIf .Xwksp(1) < .PointEnd.X And .Ywksp(1) > .PointEnd.Y Then '2nd quadrant pipe down to right

                    ' In these two branches Label2XLoc keeps the value it already had, and steeper
                    ' pipes shift the label left by its full width instead of keeping it aligned.
                    If YX_Angle > 15 * 3.1415927 / 180 Then
                        Label1Xloc = Label2XLoc - LabelWidth

                    Else
                        Label1Xloc = Label2XLoc - (1 - 1.41 * Sin(YX_Angle)) * LabelWidth / 2
                        Label2YLoc = Label2YLoc - 1.41 * Sin(YX_Angle) * Lbl2YWidth
                    End If

                ElseIf .Xwksp(1) > .PointEnd.X And .Ywksp(1) < .PointEnd.Y Then 'fourth quadrant pipe up to left

                    If YX_Angle > 15 * 3.1415927 / 180 Then
                        Label1Xloc = Label2XLoc - LabelWidth
                    Else
                        Label1Xloc = Label2XLoc - (1 - 1.41 * Sin(YX_Angle)) * LabelWidth / 2
                        Label2YLoc = Label2YLoc - 1.41 * Sin(YX_Angle) * Lbl2YWidth
                    End If

                ' Reached only for an exactly horizontal segment. The label is centred by shifting
                ' it left by half its scaled width.
                ElseIf .Ywksp(1) = .PointEnd.Y Then

                    Label2XLoc = .AbsoluteLabelX * ScaleRatio
                    Label1Xloc = Label2XLoc - (LabelWidth / 2)

                Else

                    ' Reached when the X values match (vertical) or both ends coincide. The label
                    ' keeps the scaled absolute X with no shift.
                    Label2XLoc = .AbsoluteLabelX * ScaleRatio
                    Label1Xloc = Label2XLoc

                End If

                ' Negative positions are clamped to zero before the offsets are taken.
                If Label1Xloc < 0 Then Label1Xloc = 0
                If Label2YLoc < 0 Then Label2YLoc = 0
                ' The stored values are offsets, relative to Label2XLoc for X and to Label1YLoc
                ' for Y, not absolute positions.
                .VRLabelX = Label1Xloc - Label2XLoc
                .VRLabelY = Label2YLoc - Label1YLoc

            End If

        End With


    End Sub

    ''' <summary>
    ''' Builds one text string per junction for each parameter chosen for the current visual report
    ''' image in the given group. When there is no output it uses GetJctInputVars and
    ''' GetJctOutputVars; otherwise it calls the group-specific getter. TimeStep and CallFromRun are
    ''' only passed on to those getters.
    ''' </summary>
    Private Function GetAllSelectedJunctionVRParamValues(ByVal ObjType As ComponentData.objtypesEnum, GroupEnum As VisualReportControl_Form.OutputParamGroupEnum, ByRef TimeStep As Integer, Optional ByVal CallFromRun As Boolean = True) As Dictionary(Of Integer, Dictionary(Of Integer, String))

        'Purpose:   Convert all VR labels to text within string area designated. This is the first 
        '           step in displaying status at junctions. 

        If EXE_Mode Then
            ' In EXE_Mode any run-time error in the rest of the function is skipped and execution
            ' continues at the next statement, so a failed lookup can leave some strings holding
            ' only their label.
            On Error Resume Next
        End If

        Dim JunctionIndex As Integer
        Dim ParamIndex As Integer
        Dim ParamNum As Integer
        Dim UsesUnits As Boolean
        Dim Units As String
        Dim JctIndex As Integer
        Dim VRIndex As Integer
        Dim JctInUnits As String
        ' The outer key is a parameter ID and the inner key is a junction index. The loops below
        ' name the outer key JunctionIndex and fill JunctionNumberArray with the inner junction
        ' indices.
        Dim AllSelectedJunctionDictionary As New Dictionary(Of Integer, Dictionary(Of Integer, String))
        Dim ParamIDArray(,) As Integer
        Dim VRParamUnits(,) As String
        Dim ParamHeaderArray() As Integer
        Dim OutputParamArray As OutputParameter()


        ' Every group array below is indexed first by this image number, so all reads refer to the
        ' image currently shown.
        VRIndex = VisualOutput.CurrentVRImage

        'create and get advanced params for each junction
        ParamHeaderArray = VisualOutput.GetVRNumGroupArray(GroupEnum)
        ' ParamHeaderArray(VRIndex) is the count of selected parameters. ParamIDArray(VRIndex, i)
        ' and VRParamUnits(VRIndex, i) give the ID and unit text of the i-th one, counted from 1.
        ParamIDArray = VisualOutput.GetVRParamIDGroupArray(GroupEnum)
        VRParamUnits = VisualOutput.GetVRUnitsGroupArray(GroupEnum)
        OutputParamArray = VisualReportControl_Form.GetOutputParamGroupFromGroupNumber(GroupEnum)

        Dim SelectedUnitTextDictionary As New Dictionary(Of Integer, String)
        Dim FirstHeader As Boolean = True
        ' ParamCount is increased only during the first parameter (FirstHeader), so it ends up as
        ' the number of junctions that match the group, not the number of parameters.
        Dim ParamCount As Integer = 0

        'add an item for each type of param for a type of component
        For i = 1 To ParamHeaderArray(VRIndex)
            ParamNum = ParamIDArray(VRIndex, i)
            ' Dictionary.Add throws on a repeated key, so each parameter ID must appear once in
            ' the image's list.
            AllSelectedJunctionDictionary.Add(ParamNum, New Dictionary(Of Integer, String))
            For JctIndex = 1 To MaxJctIndex
                ' Each group keeps only junctions of certain JctType codes. Junction groups keep
                ' every index from 1 to MaxJctIndex, while pump, valve, heat exchanger and tank
                ' groups filter by type.
                Select Case GroupEnum
                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, VisualReportControl_Form.OutputParamGroupEnum.paramGroupJctTransient
                        If FirstHeader Then ParamCount += 1
                        ' Each string starts as the parameter's VRText label, or empty when that
                        ' is null or empty; values are appended to it later.
                        AllSelectedJunctionDictionary(ParamNum).Add(JctIndex, If(String.IsNullOrEmpty(OutputParamArray(ParamNum).VRText), "", OutputParamArray(ParamNum).VRText))

                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpTransient
                        If JctObj(JctIndex).JctType = 17 Then
                            If FirstHeader Then ParamCount += 1
                            AllSelectedJunctionDictionary(ParamNum).Add(JctIndex, If(String.IsNullOrEmpty(OutputParamArray(ParamNum).VRText), "", OutputParamArray(ParamNum).VRText))
                        End If

                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveTransient
                        If JctObj(JctIndex).JctType = 8 Or JctObj(JctIndex).JctType = 10 Or JctObj(JctIndex).JctType = 9 Or JctObj(JctIndex).JctType = 21 Or JctObj(JctIndex).JctType = 27 Or JctObj(JctIndex).JctType = 25 Then
                            If FirstHeader Then ParamCount += 1
                            AllSelectedJunctionDictionary(ParamNum).Add(JctIndex, If(String.IsNullOrEmpty(OutputParamArray(ParamNum).VRText), "", OutputParamArray(ParamNum).VRText))
                        End If

                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexTransient
                        If JctObj(JctIndex).JctType = 15 Then
                            If FirstHeader Then ParamCount += 1
                            AllSelectedJunctionDictionary(ParamNum).Add(JctIndex, If(String.IsNullOrEmpty(OutputParamArray(ParamNum).VRText), "", OutputParamArray(ParamNum).VRText))
                        End If

                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankTransient

                        If JctObj(JctIndex).JctType = 2 Then
                            If FirstHeader Then ParamCount += 1
                            AllSelectedJunctionDictionary(ParamNum).Add(JctIndex, If(String.IsNullOrEmpty(OutputParamArray(ParamNum).VRText), "", OutputParamArray(ParamNum).VRText))
                        End If

                End Select

            Next JctIndex

            ' The user-selected unit text for each parameter ID is saved for the units choice in
            ' the output branch.
            SelectedUnitTextDictionary.Add(ParamNum, VRParamUnits(VRIndex, i))
            FirstHeader = False

        Next i

        ' Without output, values come from input data and GetJctOutputVars instead of the
        ' group-specific summary getters.
        If Not ComponentData.OutputData.IsThereOutput Then

            Dim JunctionNumberArray() As Integer


            For Each JunctionIndex In AllSelectedJunctionDictionary.Keys
                ' The array is sized to ParamCount+1 and filled from index 1, so index 0 is
                ' unused. Example: if junctions 3, 7 and 12 qualify, it holds {_, 3, 7, 12} in the
                ' dictionary's enumeration order.
                ReDim JunctionNumberArray(ParamCount)
                Dim K As Integer = 1
                ' Update the collection.
                For Each ParamIndex In AllSelectedJunctionDictionary(JunctionIndex).Keys
                    JunctionNumberArray(K) = ParamIndex
                    K += 1
                Next

                ' Map results for this comp, param type
                If OutputParamArray(JunctionIndex).TextOnlyOutput Then

                    ' TextArray is filled by junction index, so the string for
                    ' JunctionNumberArray(i) is read at that index.
                    Dim TextArray As String() = New String(MaxJctIndex) {}

                    Call GetJctInputVars(TextArray, JunctionIndex, 0, -1)
                    For i As Integer = 1 To ParamCount
                        ' The indexing here differs from the output branch, which reads TextArray
                        ' by position.
                        AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(i)) = AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(i)) & TextArray(JunctionNumberArray(i))
                    Next

                Else
                    ' One getter call is made per junction, and the result is read back at
                    ' position K of a freshly allocated array.
                    For K = 1 To ParamCount

                        Dim [ParamArray] As Double() = New Double(ParamCount) {}

                        'get in units
                        JctInUnits = GetJctInUnits(JunctionIndex)

                        'map results for this comp, param type
                        If ChkInUnits(JunctionNumberArray(K), JunctionIndex) <> "None" Then
                            ' Entries whose ChkInUnits result is "None" are skipped, so their
                            ' string keeps only its label.
                            Call GetJctOutputVars([ParamArray], JunctionIndex, JctInUnits, JunctionNumberArray(K), True, TimeStep, False, 5, True)

                            'adjust units if necessary
                            If OutputParamArray(JunctionIndex).UsesUnits Then JctInUnits = GetCustomDisplayUnit(OutputParamArray(JunctionIndex).UnitType, JctInUnits)

                            ' Values at or below GetSpecialOutputFlags(0, True) count as no result
                            ' and get N/A text. The three numeric branches differ only in whether
                            ' JctInUnits is appended, which happens only when ShowUnits is off.
                            If ComponentData.JctOutputParams(JunctionIndex).UsesUnits And [ParamArray](K) > GetSpecialOutputFlags(0, True) And VisualOutput.ShowUnits Then
                                ' With units output
                                AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) = AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) & FormattedNumber([ParamArray](K), [ParamArray](K), [ParamArray](K), VisualOutput.Digits)

                            ElseIf ComponentData.JctOutputParams(JunctionIndex).UsesUnits And [ParamArray](K) > GetSpecialOutputFlags(0, True) Then
                                ' With units output, show units on first row
                                AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) = AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) & FormattedNumber([ParamArray](K), [ParamArray](K), [ParamArray](K), VisualOutput.Digits) & " " & JctInUnits

                            ElseIf Not ComponentData.JctOutputParams(JunctionIndex).UsesUnits And [ParamArray](K) > GetSpecialOutputFlags(0, True) Then
                                ' No units output
                                AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) = AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) & FormattedNumber([ParamArray](K), [ParamArray](K), [ParamArray](K), VisualOutput.Digits)

                            Else
                                ' N/A
                                AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) = AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) & ToLowerAFT(GetSpecialOutputTextNA())

                            End If
                        End If

                    Next K
                End If
            Next JunctionIndex

        Else ' only view actual variable info

            Dim JunctionNumberArray() As Integer

            ' Rebuilds the junction index array for each parameter key in the same way as the
            ' no-output branch.
            For Each JunctionIndex In AllSelectedJunctionDictionary.Keys
                ReDim JunctionNumberArray(ParamCount)
                Dim K As Integer = 1
                ' Update the collection.
                For Each ParamIndex In AllSelectedJunctionDictionary(JunctionIndex).Keys
                    JunctionNumberArray(K) = ParamIndex
                    K += 1
                Next

                ' Map results for this comp, param type
                If OutputParamArray(JunctionIndex).TextOnlyOutput Then

                    ' Each group's getter fills TextArray for the junctions in
                    ' JunctionNumberArray.
                    Dim TextArray As String() = New String(MaxJctIndex) {}
                    Select Case GroupEnum
                        Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, VisualReportControl_Form.OutputParamGroupEnum.paramGroupJctTransient
                            Call GetJctInputVars(TextArray, JunctionIndex, 0, -1)
                        Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpTransient
                            Call GetPumpSumTextOnlyVars(ParamCount, JunctionNumberArray, TextArray, JunctionIndex, 0)
                        Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveTransient
                            Call GetValveSumTextOnlyVars(ParamCount, JunctionNumberArray, TextArray, JunctionIndex, 0, TimeStep)
                        Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexTransient
                            Call GetHexSumTextOnlyVars(ParamCount, JunctionNumberArray, TextArray, JunctionIndex, 0)
                        Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankTransient
                            Call GetTankSumTextOnlyVars(ParamCount, JunctionNumberArray, TextArray, JunctionIndex, 0)

                    End Select


                    For i As Integer = 1 To ParamCount
                        ' Text is read by position i here, matching the order of
                        ' JunctionNumberArray.
                        AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(i)) = AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(i)) & TextArray(i)
                    Next

                    ' Text-only parameters skip the numeric lookup and formatting below.
                    Continue For

                End If

                    ' One array per parameter holds values for all its junctions at positions 1 to
                    ' ParamCount, filled by a single getter call.
                    Dim [ParamArray] As Double() = New Double(ParamCount) {}
                    'get in units
                    If OutputParamArray(JunctionIndex).UsesUnits Then

                        UsesUnits = True
                        ' The first image with VRParamFilter(1) equal to 0 uses the unit the user
                        ' picked for this parameter; other cases ask GetOutputUnitsForType. A unit
                        ' UnitsExist rejects falls back to the preferred unit for the parameter's
                        ' UnitType.
                        If VRIndex = 1 And VisualOutput.VRParamFilter(1) = 0 Then
                            'first user selected vr image for junctions
                            Units = SelectedUnitTextDictionary(JunctionIndex)
                        Else
                            Units = GetOutputUnitsForType(ObjType, JunctionIndex)
                        End If

                        If Not UnitsExist(Units) Then
                            Units = ComponentData.ParameterData.PreferredUnits(OutputParamArray(JunctionIndex).UnitType)
                        End If

                    Else

                        UsesUnits = False
                        Units = "None"

                    End If

                    'map results for this comp, param type
                    Select Case GroupEnum
                        ' Each getter is given Units before it is swapped for the display unit, so
                        ' values arrive in the unit requested here. Pump summaries also receive
                        ' whether viscous pump corrections exist.
                        Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, VisualReportControl_Form.OutputParamGroupEnum.paramGroupJctTransient
                            Call GetJctOutputVars([ParamArray], JunctionIndex, Units, 0, True, TimeStep, False, 5, CallFromRun)
                        Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpTransient
                        Call GetPumpSumOutputVars(ParamCount, JunctionNumberArray, [ParamArray], JunctionIndex, Units, 0, SolveMod.ViscousPumpCorrectionsExist(0), True, TimeStep, False)
                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveTransient
                        Call GetValveSumOutputVars(ParamCount, JunctionNumberArray, [ParamArray], JunctionIndex, Units, 0, True, TimeStep, False)
                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexTransient
                        Call GetHexSumOutputVars(ParamCount, JunctionNumberArray, [ParamArray], JunctionIndex, Units, 0, True, TimeStep, False)
                    Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankTransient
                        Call GetTankSumOutputVars(ParamCount, JunctionNumberArray, [ParamArray], JunctionIndex, Units, 0, True, TimeStep, False)

                    End Select


                    ' The custom display unit replaces Units only for the appended label text,
                    ' after the values have been fetched.
                    If OutputParamArray(JunctionIndex).UsesUnits Then Units = GetCustomDisplayUnit(OutputParamArray(JunctionIndex).UnitType, Units)

                    For K = 1 To ParamCount

                    ' A leading space separates the value from the VRText label. As in the
                    ' no-output branch, the unit text is appended only when ShowUnits is off.
                    If UsesUnits And VisualOutput.ShowUnits And [ParamArray](K) > GetSpecialOutputFlags(0, True) Then
                        ' With units output
                        AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) = AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) & " " & FormattedNumber([ParamArray](K), [ParamArray](K), [ParamArray](K), VisualOutput.Digits)

                    ElseIf UsesUnits And [ParamArray](K) > GetSpecialOutputFlags(0, True) Then
                        ' With units output, show units on first row
                        AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) = AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) & " " & FormattedNumber([ParamArray](K), [ParamArray](K), [ParamArray](K), VisualOutput.Digits) & " " & Units

                    ElseIf Not UsesUnits And [ParamArray](K) > GetSpecialOutputFlags(0, True) Then
                        ' No units output
                        AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) = AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) & " " & FormattedNumber([ParamArray](K), [ParamArray](K), [ParamArray](K), VisualOutput.Digits)

                    Else
                        ' No output, N/A
                        If JctObj(JunctionNumberArray(K)).SolutionStatus <> 0 Then
                            ' For a junction with a nonzero SolutionStatus, a missing value shows
                            ' the localized "No Solution" status instead of the generic N/A text.
                            AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) = AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) & " " & ToLowerAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", ""))
                        Else
                            AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) = AllSelectedJunctionDictionary(JunctionIndex)(JunctionNumberArray(K)) & " " & ToLowerAFT(GetSpecialOutputTextNA())
                        End If

                    End If

                    Next K

            Next JunctionIndex

        End If


        ' Each string is the label followed by a value, text, or no-result marker; strings for
        ' entries skipped above keep only their label.
        Return AllSelectedJunctionDictionary

    End Function


End Module
