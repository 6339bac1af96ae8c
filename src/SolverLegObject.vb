Option Strict On
Option Explicit On

''' <summary>
''' One solver leg: a chain of pipes between two end junctions, built by CreateLegsRecursive.
''' Pipes are numbered 1 to NumPipes and stored signed (negative when the leg runs against the
''' pipe's upstream-to-downstream direction). JctIndex(0) is the starting junction (0 when the
''' leg starts with a pipe: StartingJctMissing) and JctIndex(k) is the junction after pipe k.
''' </summary>
Public Class SolverLegObject

    Public Enum legtypeEnum
        legtypeVariable = 0
        legtypeSet = 1
        legtypeSetExternal = 2
        legtypeSetInternal = 3
        legtypeDependent = 4
        legtypeDependentDirect = 5
        legtypeDependentIndirect = 6
        legtypeSummed = 7
        ' Legs of type 8 and above carry no flow of their own (callers test LegType < 8).
        legtypeClosed = 8
        legtypeTopping = 9
        legtypeSIMPLELOOP = 10
        legtypeComplexloopdependent = 11
        legtypeCOMPLEXLOOPTWOLOOPMASTER = 12
        legsubtypeLOOPTHROUGHTANK = 13
        ' The leg between two pressures whose flow follows from them (CalcFlow_Fathom): the variable leg.
        leg_Dam = legtypeVariable
        leg_Pump = 15
        leg_Orifice = 16
    End Enum

    Public Enum jctstatusEnum
        jctnormal = 0
        jctStraggler = 1
    End Enum

    Public LegType As legtypeEnum = legtypeEnum.legtypeVariable
    Public LegDoneStatus As Integer
    Public FlowLeg As Double
    Public RLeg As Double
    Public IsAPumpInLeg As Boolean
    Public PumpDPArray As Double
    Public JetPumpDPArray As Double
    Public AddedTYPressureInLeg As Double
    Public LegDP_Hydro As Double
    Public FluidIndex As Integer
    Public FluidGroup As Integer
    Public FluidPipeIndex As Integer

    Private ReadOnly mPipes As New List(Of Integer)      ' signed pipe indexes, pipe k at k - 1
    Private ReadOnly mPipeNumbers As New List(Of Integer)
    Private ReadOnly mJcts As New Dictionary(Of Integer, Integer)   ' position -> junction index
    Private ReadOnly mJctNumbers As New Dictionary(Of Integer, Integer)

    ''' <summary>Adds a junction after the pipes added so far (position 0 when there are none).</summary>
    Public Sub AddJct(ByVal JctNumber As Integer, ByVal JctIndex As Integer, ByVal PipeIndexBefore As Integer)
        mJcts(mPipes.Count) = JctIndex
        mJctNumbers(mPipes.Count) = JctNumber
    End Sub

    ''' <summary>Adds a pipe, given signed (negative: the leg runs against the pipe).</summary>
    Public Sub AddPipe(ByVal PipeNumber As Integer, ByVal SignedPipeIndex As Integer)
        mPipes.Add(SignedPipeIndex)
        mPipeNumbers.Add(PipeNumber)
    End Sub

    Public ReadOnly Property NumPipes As Integer
        Get
            Return mPipes.Count
        End Get
    End Property

    Public ReadOnly Property NumJcts As Integer
        Get
            Return mJcts.Count
        End Get
    End Property

    Public ReadOnly Property StartingJctMissing As Boolean
        Get
            Return Not mJcts.ContainsKey(0)
        End Get
    End Property

    Public Function PipeIndexSigned(ByVal Position As Integer) As Integer
        If Position < 1 OrElse Position > mPipes.Count Then Return 0
        Return mPipes(Position - 1)
    End Function

    Public Function PipeIndex(ByVal Position As Integer) As Integer
        Return Math.Abs(PipeIndexSigned(Position))
    End Function

    Public Function LastPipeIndex(ByVal Signed As Boolean) As Integer
        If Signed Then Return PipeIndexSigned(mPipes.Count)
        Return PipeIndex(mPipes.Count)
    End Function

    ''' <summary>+1 when the pipe runs with the leg, -1 against it, 0 when it is not in the leg.</summary>
    Public Function GetPipeDirectionSign(ByVal PipeIndex As Integer) As Integer
        For Each p As Integer In mPipes
            If Math.Abs(p) = Math.Abs(PipeIndex) Then Return Math.Sign(p)
        Next
        Return 0
    End Function

    ''' <summary>Junction at a position of the leg (0 = start, k = after pipe k); 0 when none.</summary>
    Public Function JctIndex(ByVal Position As Integer) As Integer
        Dim j As Integer
        If mJcts.TryGetValue(Position, j) Then Return j
        Return 0
    End Function

    ''' <summary>Junction at end 1 (start) or end 2 (after the last pipe) of the leg; 0 when none.</summary>
    Public Function JctIndexAtEndPoint(ByVal EndPoint As Integer) As Integer
        If EndPoint = 1 Then Return JctIndex(0)
        Return JctIndex(mPipes.Count)
    End Function

    Public ReadOnly Property FirstJctIndex As Integer
        Get
            If mJcts.Count = 0 Then Return 0
            Return mJcts(mJcts.Keys.Min())
        End Get
    End Property

    Public ReadOnly Property LastJctIndex As Integer
        Get
            If mJcts.Count = 0 Then Return 0
            Return mJcts(mJcts.Keys.Max())
        End Get
    End Property

    ''' <summary>The junction at the other end of the leg from JctIndex.</summary>
    Public Function GetOtherJctIndex(ByVal JctIndex As Integer) As Integer
        If JctIndex = FirstJctIndex Then Return LastJctIndex
        Return FirstJctIndex
    End Function

    ''' <summary>Pressure added along the leg: pumps, jet pumps, added tee/wye pressure and hydrostatic head.</summary>
    Public Function dPAddLeg() As Double
        Return PumpDPArray + JetPumpDPArray + AddedTYPressureInLeg + LegDP_Hydro
    End Function

    ''' <summary>Reverses the leg: pipes and junctions in opposite order, pipe directions flipped.</summary>
    Public Sub ReverseLeg()
        Dim n As Integer = mPipes.Count
        Dim jcts As New Dictionary(Of Integer, Integer)(mJcts)
        Dim nums As New Dictionary(Of Integer, Integer)(mJctNumbers)
        mPipes.Reverse()
        mPipeNumbers.Reverse()
        For k As Integer = 0 To n - 1
            mPipes(k) = -mPipes(k)
        Next
        mJcts.Clear()
        mJctNumbers.Clear()
        For Each pos As Integer In jcts.Keys
            mJcts(n - pos) = jcts(pos)
            mJctNumbers(n - pos) = nums(pos)
        Next
        FlowLeg = -FlowLeg
    End Sub

    ''' <summary>Lists the leg's junctions and pipes, to the debug file or the debug output.</summary>
    Public Sub dbgPrintObjList(Optional ByVal SendToGenDebugFile As Boolean = False)
        For pos As Integer = 0 To mPipes.Count
            If mJcts.ContainsKey(pos) Then Emit("J" & mJctNumbers(pos) & " (index " & mJcts(pos) & ")", SendToGenDebugFile)
            If pos < mPipes.Count Then Emit("P" & mPipeNumbers(pos) & " (index " & mPipes(pos) & ")", SendToGenDebugFile)
        Next
        Emit("LegType=" & LegType.ToString() & " FlowLeg=" & FlowLeg & " RLeg=" & RLeg & " dPAddLeg=" & dPAddLeg(), SendToGenDebugFile)
    End Sub

    Public Sub dbgPrintObjsInLeg()
        dbgPrintObjList(False)
    End Sub

    Private Shared Sub Emit(ByVal Line As String, ByVal ToFile As Boolean)
        If ToFile Then
            WriteDebugLineToFile(Line)
        Else
            Debug.WriteLine(Line)
        End If
    End Sub

End Class
