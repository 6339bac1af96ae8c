''' <summary>
''' A loop of solver legs: the legs in order around the loop (Item(i)), the end each leg is
''' entered from (StartingEndpoint), and how the loop's pressure is found (LoopType).
''' </summary>
Public Class Loop_Cls
    Public Enum looptypeEnum
        looptypeNotIsolated = 0
        looptypeNoPressure = 1
        looptypeSetPressure = 2
        looptypeCalcPressure = 3
    End Enum

    Public LoopType As Integer = looptypeEnum.looptypeNotIsolated
    Public PressureJctIndex As Integer
    Private ReadOnly mvarLegs As New List(Of Integer)
    Private ReadOnly mvarEnds As New List(Of Integer)

    Public ReadOnly Property NumLegs As Integer
        Get
            Return mvarLegs.Count
        End Get
    End Property
    ''' <summary>Leg number at position Index (1..NumLegs).</summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Integer
        Get
            If Index < 1 OrElse Index > mvarLegs.Count Then Return 0
            Return mvarLegs(Index - 1)
        End Get
    End Property
    ''' <summary>The end (1 or 2) of the leg at position Index where the loop enters it.</summary>
    Public Function StartingEndpoint(ByVal Index As Integer) As Integer
        If Index < 1 OrElse Index > mvarEnds.Count Then Return 0
        Return mvarEnds(Index - 1)
    End Function
    Public Sub AddLeg(ByVal LegNumber As Integer, ByVal EnteredAtEnd As Integer)
        mvarLegs.Add(LegNumber)
        mvarEnds.Add(EnteredAtEnd)
    End Sub
    ''' <summary>The position (1..n) of LegNumber in the loop, or 0.</summary>
    Public Function LegPositionInLoop(ByVal LegNumber As Integer) As Integer
        Return mvarLegs.IndexOf(LegNumber) + 1
    End Function
    ''' <summary>True when this loop is made of exactly the NumLegsChecked legs of Legs (1-based), in any order.</summary>
    Public Function CheckLoop(ByVal NumLegsChecked As Integer, ByVal Legs() As Integer) As Boolean
        If NumLegsChecked <> mvarLegs.Count Then Return False
        For i As Integer = 1 To NumLegsChecked
            If Not mvarLegs.Contains(Legs(i)) Then Return False
        Next
        Return True
    End Function
    Public Sub dbgPrintLoopInfo(ByVal IncludeFullLegInfo As Boolean)
        Dim Text As String = "Loop: type " & LoopType.ToString & ", pressure junction " & PressureJctIndex.ToString & ", legs"
        For i As Integer = 0 To mvarLegs.Count - 1
            Text &= " " & mvarLegs(i).ToString & If(IncludeFullLegInfo, "(end " & mvarEnds(i).ToString & ")", "")
        Next
        WriteDebugLineToFile(Text, 0, "", 1, 0, False)
    End Sub
End Class
