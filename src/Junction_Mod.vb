''' <summary>Junction helpers: connected pipes, lists of junctions, exit pressures and parameter texts.</summary>
Public Module Junction_Mod

    ''' <summary>The index of the Nth pipe connected to a junction (0 when it has fewer pipes).</summary>
    Public Function GetNthPipeIndex(ByVal JctIndex As Integer, ByVal N As Integer, ByRef IsOrificeLeg As Boolean) As Integer
        If JctIndex < 1 Or JctIndex > MaxJctIndex Then Return 0
        If N < 1 Or N > JctObj(JctIndex).NumberOfPipes Then Return 0
        Return JctObj(JctIndex).PipeIndex(N)
    End Function

    ''' <summary>
    ''' Converts a junction's exit value into psia. Pressure units give the pressure itself; length
    ''' units give a head of the junction's fluid, measured from the elevation of junction node
    ''' Node unless it is a hydraulic grade line (pressuretypeEnum.TYPE_HGL, measured from datum).
    ''' </summary>
    Public Function ConvertExitValueToPressure(ByVal JctIndex As Integer, ByVal PressureType As Integer, ByVal Value As Double,
                                               ByVal Units As String, ByVal Node As Integer) As Double
        If IsUnitsInFamily(UnitTypeEnum.utPressure, Units) Or IsUnitsInFamily(UnitTypeEnum.utPressureDrop, Units) Then
            Return ConvertPressure(Value, Units, "")
        End If
        Dim HeadFeet As Double = Value * Convert_To_Feet(Units)
        If PressureType = GlobalDeclarations.pressuretypeEnum.TYPE_HGL Then HeadFeet -= JctObj(JctIndex).JctElevation(Node)
        Return ConvertPressure(HeadFeet, "feet", "", JctObj(JctIndex).rho)
    End Function

    ''' <summary>Positions in a junction's pipe list: the pipe that comes to the junction (a pump's suction pipe).</summary>
    Public Enum CPipePos
        ToJct = 1
    End Enum

    '//** Load types of LoadJctsIntoList: all junctions, or the junction type of a summary
    Public Const LoadJctsAll_j As Integer = 0
    Public Const LoadJctsTank As Integer = JunctionCommon.JunctionType.Tank
    Public Const LoadJctsValveResults_j As Integer = JunctionCommon.JunctionType.Valve
    Public Const LoadJctsHeatExch_j As Integer = JunctionCommon.JunctionType.HeatExchanger
    Public Const LoadJctsPumpPnts_j As Integer = JunctionCommon.JunctionType.Pump

    ''' <summary>
    ''' Adds junctions of type JType (0 all) to a list control as "number and name" items valued
    ''' by junction number, ordered by number when SortByNumber. ClearList starts a new list; the
    ''' callers load several types into one list by clearing only on the first call.
    ''' SelectNumber selects that junction's item.
    ''' </summary>
    Public Sub LoadJctsIntoList(ByVal List As Object, ByVal JType As Integer, ByVal SelectedOnly As Boolean, ByVal SelectNumber As Integer,
                                ByVal TransientOutputOnly As Boolean, ByVal NumbersOnly As Boolean, ByVal ClearList As Boolean,
                                ByVal SortByNumber As Boolean)
        If ClearList Then List.AFTList.Clear()
        Dim Order() As Integer = Nothing
        If SortByNumber Then
            CommonSort.SortedObjects(ComponentData.objtypesEnum.objtypeJct, CommonSort.sortsetEnum.sortsetAll, MaxJctIndex, Order)
        Else
            ReDim Order(MaxJctIndex)
            For i As Integer = 1 To MaxJctIndex
                Order(i) = i
            Next i
        End If
        For k As Integer = 1 To MaxJctIndex
            With JctObj(Order(k))
                If JType <> 0 AndAlso .JctType <> JType Then Continue For
                If SelectedOnly And Not .Selected Then Continue For
                If TransientOutputOnly And Not .TransientOutput Then Continue For
                List.AFTListAdd(If(NumbersOnly, "J" & .Number, .NumberAndName(True, 1, False)), .Number)
                If .Number = SelectNumber And SelectNumber > 0 Then List.AFTListSetSelectedItem(.Number, True)
            End With
        Next k
    End Sub

    ''' <summary>
    ''' The arrangement of a tee's three pipes that fits the workspace. Each pipe points out of the
    ''' junction to one side (0 top, 1 right, 2 bottom, 3 left) by its vertex next to the junction.
    ''' The branch c is the pipe beside the straight run a-b; unturned, a is left, b right and c
    ''' below, and Rotation (0 to 3 quarter turns clockwise) turns c to its side. The run keeps its
    ''' pipe order, and Flipped tells that a lies right of the turned tee. Arrangement(1 to 3) are
    ''' the signed pipe numbers a, b, c; NumArranged is 3, or 0 when no tee shape fits the pipes.
    ''' </summary>
    Public Sub DetermineAutoArrangement(ByVal JctIndex As Integer, ByRef Arrangement() As Integer, ByRef Rotation As Integer,
                                        ByRef Flipped As Boolean, ByRef NumArranged As Integer)
        NumArranged = 0
        Dim Side(3) As Integer
        With JctObj(JctIndex)
            If .NumberOfPipes <> 3 Then Exit Sub
            For k As Integer = 1 To 3
                Dim P As Pipe_Cls = PipeObj(Math.Abs(.PipeIndex(k)))
                If P.NumVerticies < 2 Then Exit Sub
                Dim V As Integer = If(P.UpstreamJctIndex = JctIndex, 2, P.NumVerticies - 1)
                Dim DX As Single = P.Xwksp(V) - .CenterX, DY As Single = P.Ywksp(V) - .CenterY
                If DX = 0 AndAlso DY = 0 Then Exit Sub
                Side(k) = If(Math.Abs(DX) >= Math.Abs(DY), If(DX > 0, 1, 3), If(DY > 0, 2, 0))
            Next k
            For C As Integer = 3 To 1 Step -1
                Dim A As Integer = If(C = 1, 2, 1), B As Integer = If(C = 3, 2, 3)
                If (Side(A) + 2) Mod 4 <> Side(B) OrElse Side(C) = Side(A) OrElse Side(C) = Side(B) Then Continue For
                Rotation = (Side(C) + 2) Mod 4
                Flipped = Side(A) <> (Rotation + 3) Mod 4
                Arrangement(1) = .PipeNumber(A) : Arrangement(2) = .PipeNumber(B) : Arrangement(3) = .PipeNumber(C)
                NumArranged = 3
                Exit Sub
            Next C
        End With
    End Sub

    '//** Texts

    ''' <summary>The flow parameter of a flow type (0 volumetric, 1 mass); Form 1 is the short form.</summary>
    Public Function FlowParameterText(ByVal FlowType As Integer, Optional ByVal Form As Integer = 0) As String
        Select Case FlowType
            Case 1 : Return If(Form = 1, "Mass Flow", "Mass Flow Rate")
            Case Else : Return If(Form = 1, "Vol. Flow", "Volumetric Flow Rate")
        End Select
    End Function

    ''' <summary>
    ''' The pressure parameter of a pressure type as the graph window's pressure type boxes list them
    ''' (0 head, 1 pressure: the stagnation pressure); Form 2 names the rise (as on pump curves), Form
    ''' 1 the drop. Abbreviated gives the short form.
    ''' </summary>
    Public Function PressureParameterText(ByVal PressureType As Integer, Optional ByVal Form As Integer = 0, Optional ByVal Style As Integer = 0,
                                          Optional ByVal Abbreviated As Boolean = False) As String
        Dim Text As String
        Select Case PressureType
            Case 0 : Text = "Head"
            Case Else : Text = If(Abbreviated, "P Stag.", "Stagnation Pressure")
        End Select
        Select Case Form
            Case 1 : Text &= " Drop"
            Case 2 : Text &= " Rise"
        End Select
        Return Text
    End Function

    ''' <summary>Equivalent length fittings of the elbow family: 0 standard 45 deg., 1 standard 90 deg., 2 long radius 90 deg.</summary>
    Public Function EquivLengthLossTypeText_Elbows(ByVal Index As Integer) As String
        Return TextAt({"Elbow, Standard 45 Degree", "Elbow, Standard 90 Degree", "Elbow, Long Radius 90 Degree"}, Index)
    End Function

    Public Function EquivLengthLossTypeText_Tees(ByVal Index As Integer) As String
        Return TextAt({"Tee, Flow Through Branch"}, Index)
    End Function

    ''' <summary>Entrance and exit fittings: 0 and 1 the two pipe entrances, 2 the pipe exit.</summary>
    Public Function EquivLengthLossTypeText_Valves(ByVal Index As Integer) As String
        Return TextAt({"Pipe Entrance, Sharp Edged", "Pipe Entrance, Inward Projecting", "Pipe Exit"}, Index)
    End Function

    ''' <summary>Acceleration head constant C of a positive displacement pump by its number of plungers.</summary>
    Public Function Get_PDAccHead_C_Text(ByVal PumpType As Integer) As String
        Return TextAt({"Simplex Single Acting", "Simplex Double Acting", "Duplex Single Acting", "Duplex Double Acting",
                       "Triplex", "Quintuplex", "Septuplex", "Nonuplex", "User Specified"}, PumpType)
    End Function

    ''' <summary>Acceleration head factor K of the liquid pumped.</summary>
    Public Function Get_PDAccHead_K_Text(ByVal FluidType As Integer) As String
        Return TextAt({"Hot Oil", "Most Hydrocarbons", "Amine, Glycol, Water", "Deaerated Water", "User Specified"}, FluidType)
    End Function

    Private Function TextAt(ByVal Texts() As String, ByVal Index As Integer) As String
        If Index < 0 Or Index > Texts.GetUpperBound(0) Then Return ""
        Return Texts(Index)
    End Function

    ''' <summary>
    ''' The Darby 3-K constants (K1, Ki, Kd) of elbows and bends, by the table row LossType: 0-8 the 90
    ''' deg. elbows (threaded standard and long radius; flanged or welded r/D 1, 2, 4 and 6; mitered
    ''' with 1, 2 and 3 welds), 9-12 the 45 deg. elbows (threaded standard, long radius, mitered with
    ''' 1 and 2 welds) and 13-15 the 180 deg. bends (threaded close return, flanged, all with r/D
    ''' 1.5). Any other row gives three zeros (16 is the user's own constants).
    ''' </summary>
    Public Sub Darby3KLossTypeValues_Elbows(ByVal LossType As Integer, ByRef K1 As Single, ByRef Ki As Single, ByRef Kd As Single)
        Darby3KRow(LossType, {800, 800, 800, 800, 800, 800, 1000, 800, 800, 500, 500, 500, 500, 1000, 1000, 1000},
                   {0.14, 0.071, 0.091, 0.056, 0.066, 0.075, 0.27, 0.068, 0.035, 0.071, 0.052, 0.086, 0.052, 0.23, 0.12, 0.1},
                   {4, 4.2, 4, 3.9, 3.9, 4.2, 4, 4.1, 4.2, 4.2, 4, 4, 4, 4, 4, 4}, K1, Ki, Kd)
    End Sub

    ''' <summary>
    ''' The Darby 3-K constants of valves by the table row LossType: 0 angle valve 45 deg., 1 angle
    ''' valve 90 deg., 2 globe valve, 3-5 plug valve (branch flow, straight through, three-way flow
    ''' through), 6 gate valve, 7 ball valve, 8 diaphragm (dam type), 9 swing check and 10 lift check
    ''' valve. Any other row gives three zeros (11 is the user's own constants).
    ''' </summary>
    Public Sub Darby3KLossTypeValues_Valves(ByVal LossType As Integer, ByRef K1 As Single, ByRef Ki As Single, ByRef Kd As Single)
        Darby3KRow(LossType, {950, 1000, 1500, 500, 300, 300, 300, 300, 1000, 1500, 2000},
                   {0.25, 0.69, 1.7, 0.41, 0.084, 0.14, 0.037, 0.017, 0.69, 0.46, 2.85},
                   {4, 4, 3.6, 4, 3.9, 4, 3.9, 3.5, 4.9, 4, 3.8}, K1, Ki, Kd)
    End Sub

    Private Sub Darby3KRow(ByVal Row As Integer, ByVal K1s() As Single, ByVal Kis() As Single, ByVal Kds() As Single, ByRef K1 As Single, ByRef Ki As Single, ByRef Kd As Single)
        If Row < 0 OrElse Row > K1s.GetUpperBound(0) Then
            K1 = 0 : Ki = 0 : Kd = 0
        Else
            K1 = K1s(Row) : Ki = Kis(Row) : Kd = Kds(Row)
        End If
    End Sub

    ''' <summary>True for the junction type numbers this program has (those of JunctionCommon.JunctionType).</summary>
    Public Function IsJctTypeValidForApp(ByVal JctType As Integer) As Boolean
        Return [Enum].IsDefined(GetType(JunctionCommon.JunctionType), JctType)
    End Function

End Module
