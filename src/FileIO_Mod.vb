Imports System.Security
Imports System.Text

''' <summary>File and API exchange: the transient event lists of the model file, the API's object and parameter records and its XML answers.</summary>
Public Module FileIO_Mod

    ''' <summary>
    ''' Reads the transient event lists from the loaded [EVENT LISTS] section that SaveAllEvents
    ''' writes. ErrLocation is cleared, or names a line that is missing.
    ''' </summary>
    Public Sub ReadAllEvents(ByVal FileNum As Integer, ByRef ErrLocation As String)
        ' Found is only read after each GetInputLine call; a value of 0 there marks the requested
        ' key as absent.
        Dim Found As Integer
        Dim Line As String = ""
        ErrLocation = ""
        ' Both lists are emptied first, so a section without events, or a count of 0, leaves no
        ' events from a previously loaded model.
        TransientEventSimpleList.Clear()
        TransientEventMultiConditionList.Clear()
        GetInputLine("NumberOfSimpleEvents", Found, Line, ErrLocation)
        Dim Count As Integer = If(Found > 0, CInteger(Line), 0)
        For i As Integer = 1 To Count
            GetInputLine("Simple Event " & i, Found, Line, ErrLocation)
            ' A saved line such as "Ev,3,1,100,psia,4,,7," splits into 9 fields, the least this
            ' loop accepts; F(6) and F(8) are empty there, so both locations keep their defaults.
            Dim F() As String = Line.Split(","c)
            If Found = 0 OrElse F.Length < 9 Then
                ' The bad line is named and skipped, and reading goes on; when several lines fail,
                ' ErrLocation holds the last one.
                ErrLocation = "Simple Event " & i
                Continue For
            End If
            Dim SimpleEvent As New TransientEventSimple With {.Name = F(0).Trim}
            With SimpleEvent.Data
                .EventParameter = CInteger(F(1))
                .EventOperator = CInteger(F(2))
                ' The value goes through CDecimalRead, the counterpart of the CDecimalWrite used
                ' by SaveAllEvents, before it becomes a Single.
                .EventValue = CSingle(CDecimalRead(F(3)))
                .EventValueUnits = F(4)
                .EventFirstObjectIndex = CInteger(F(5))
                If F(6) <> "" Then .EventFirstLocation = CInteger(F(6))
                .EventSecondObjectIndex = CInteger(F(7))
                If F(8) <> "" Then .EventSecondLocation = CInteger(F(8))
            End With
            ' The trimmed name is the key, so a later line with the same name replaces the earlier
            ' event instead of adding a second one.
            TransientEventSimpleList(SimpleEvent.Name) = SimpleEvent
        Next i
        GetInputLine("NumberOfMultiConditionEvents", Found, Line, ErrLocation)
        Count = If(Found > 0, CInteger(Line), 0)
        For i As Integer = 1 To Count
            GetInputLine("MultiCondition Event " & i, Found, Line, ErrLocation)
            Dim F() As String = Line.Split(","c)
            If Found = 0 OrElse F.Length < 3 Then
                ErrLocation = "MultiCondition Event " & i
                Continue For
            End If
            Dim MultiEvent As New TransientEventMultiCondition With {.Name = F(0).Trim}
            MultiEvent.Oper = CInteger(F(1))
            ' Empty names are dropped, so "A;;B" gives two events and an empty third field gives
            ' an empty list.
            MultiEvent.Events = New List(Of String)(F(2).Split({";"c}, StringSplitOptions.RemoveEmptyEntries))
            TransientEventMultiConditionList(MultiEvent.Name) = MultiEvent
        Next i
    End Sub

    ''' <summary>
    ''' Writes the [EVENT LISTS] section: "NumberOfSimpleEvents= n", then "Simple Event i= name,
    ''' parameter,operator,value,units,first object,first location,second object,second location"
    ''' (an empty location is none); "NumberOfMultiConditionEvents= m", then "MultiCondition Event
    ''' i= name,operator,event name;event name...".
    ''' </summary>
    Public Sub SaveAllEvents(ByVal S As IO.StreamWriter)
        Dim i As Integer
        S.WriteLine()
        S.WriteLine("[EVENT LISTS]")
        S.WriteLine("NumberOfSimpleEvents= " & TransientEventSimpleList.Count.ToString)
        For Each SimpleEvent In TransientEventSimpleList
            i += 1
            With SimpleEvent.Value.Data
                ' String.Join turns the integer fields into text; a location written as "" is read
                ' back as no location.
                S.WriteLine("Simple Event " & i.ToString & "= " & String.Join(",", SimpleEvent.Key, .EventParameter, .EventOperator,
                            CDecimalWrite(ToSTR(.EventValue)), .EventValueUnits, .EventFirstObjectIndex, .EventFirstLocation,
                            .EventSecondObjectIndex, .EventSecondLocation))
            End With
        Next
        S.WriteLine("NumberOfMultiConditionEvents= " & TransientEventMultiConditionList.Count.ToString)
        ' The multi-condition lines are numbered again from 1, matching the separate loop in
        ' ReadAllEvents.
        i = 0
        For Each MultiEvent In TransientEventMultiConditionList
            i += 1
            S.WriteLine("MultiCondition Event " & i.ToString & "= " & MultiEvent.Key & "," & MultiEvent.Value.Oper.ToString & "," &
                        String.Join(";", MultiEvent.Value.Events))
        Next
    End Sub

    '//** The API's records

    Friend Class APIObjectInfo
        Public Type As AFTAPI.ObjectType
        Public Tag As Integer
        Public Index As Integer
        Public JctType As Integer
        Public Name As String = ""
        ''' <summary>
        ''' "None" is the error text an object record starts with.
        ''' </summary>
        Public ObjError As String = "None"
    End Class

    Friend Class APIParameterInfo
        Public ID As Integer
        Public ChangeParamEquivalentID As Integer
        Public Name As String = ""
        Public DataType As String = ""
        Public Value As String = ""
        Public Units As String = ""
        Public TimeStep As Integer
        ''' <summary>
        ''' "None" is the error text a parameter record starts with.
        ''' </summary>
        Public ParamError As String = "None"
    End Class

    ''' <summary>A request to read one parameter of one pipe or junction.</summary>
    Friend Class APIGetInfo
        Public ObjectInfo As New APIObjectInfo
        Public ParamInfo As New APIParameterInfo

        Public Sub New(ByVal ObjectType As AFTAPI.ObjectType, ByVal ObjectTag As Integer, ByVal ParameterID As Integer)
            ObjectInfo.Type = ObjectType
            ObjectInfo.Tag = ObjectTag
            ParamInfo.ID = ParameterID
        End Sub
    End Class

    ''' <summary>A request to change one parameter of one pipe or junction (ChangeCode: how the value applies).</summary>
    Friend Class APISetInfo
        Public ObjectInfo As New APIObjectInfo
        Public ParamInfo As New APIParameterInfo
        Public ChangeCode As Integer
        Public ChangeCodeEquivalentID As Integer
        Public UserValue As Object
        ''' <summary>
        ''' The constructor leaves this field at Nothing.
        ''' </summary>
        Public ParamPreviousValue As Object

        Public Sub New(ByVal ObjectType As AFTAPI.ObjectType, ByVal ObjectTag As Integer, ByVal ParameterID As Integer,
                       ByVal ChangeCode As Integer, ByVal ChangeValue As Object)
            ObjectInfo.Type = ObjectType
            ObjectInfo.Tag = ObjectTag
            ParamInfo.ID = ParameterID
            Me.ChangeCode = ChangeCode
            UserValue = ChangeValue
        End Sub
    End Class

    ''' <summary>Writes XML text element by element; ToString gives the text.</summary>
    Public Class XMLStringWriter
        Private ReadOnly Text As New StringBuilder
        ''' <summary>
        ''' The stack holds the names of the open elements; its depth sets the indentation, two
        ''' spaces for each level.
        ''' </summary>
        Private ReadOnly OpenElements As New Stack(Of String)

        Private Function Attributes(ByVal Attribs As Dictionary(Of String, String)) As String
            If Attribs Is Nothing Then Return ""
            Dim Result As New StringBuilder
            For Each A As KeyValuePair(Of String, String) In Attribs
                ' SecurityElement.Escape replaces the characters &, <, >, " and ' with entities,
                ' and a Nothing value is written as an empty attribute.
                Result.Append(" ").Append(A.Key).Append("=""").Append(SecurityElement.Escape(If(A.Value, ""))).Append("""")
            Next
            Return Result.ToString
        End Function

        Private Sub Indent()
            ' The indent is counted before BeginElement pushes and after EndElement pops, so each
            ' closing tag lines up with its opening tag.
            Text.Append(New String(" "c, 2 * OpenElements.Count))
        End Sub

        Public Sub BeginElement(ByVal Name As String, ByVal NewLine As Boolean, ByVal Attribs As Dictionary(Of String, String))
            Indent()
            Text.Append("<").Append(Name).Append(Attributes(Attribs)).Append(">")
            If NewLine Then Text.AppendLine()
            ' The name is pushed only after the tag is written, so the next element is indented
            ' one level deeper.
            OpenElements.Push(Name)
        End Sub

        ''' <summary>
        ''' A complete element is written in one call and is never pushed, so it always ends its own
        ''' line. For example, BeginElement("Root", True, Nothing), then AddFullElement("A",
        ''' "x&lt;y", Nothing), then EndElement(True) gives "&lt;Root&gt;", "
        ''' &lt;A&gt;x&amp;lt;y&lt;/A&gt;" and "&lt;/Root&gt;" on three lines.
        ''' </summary>
        Public Sub AddFullElement(ByVal Name As String, ByVal Value As String, ByVal Attribs As Dictionary(Of String, String))
            Indent()
            Text.Append("<").Append(Name).Append(Attributes(Attribs)).Append(">")
            Text.Append(SecurityElement.Escape(If(Value, ""))).Append("</").Append(Name).AppendLine(">")
        End Sub

        Public Sub EndElement(ByVal NewLine As Boolean)
            ' An EndElement call with no open element writes nothing.
            If OpenElements.Count = 0 Then Exit Sub
            Dim Name As String = OpenElements.Pop
            Indent()
            Text.Append("</").Append(Name).Append(">")
            If NewLine Then Text.AppendLine()
        End Sub

        Public Sub CloseAllOpenedElements()
            ' Each remaining element is closed on its own line, innermost first.
            Do While OpenElements.Count > 0
                EndElement(True)
            Loop
        End Sub

        Public Overrides Function ToString() As String
            Return Text.ToString
        End Function
    End Class

End Module

''' <summary>Kinds of data kept in the output file.</summary>
Public Module FileIOSharedMod

    Public Enum DataTypeEnum
        ''' <summary>
        ''' The values after GeneralInfo_DT count on from 1, which gives 2 to 5; RunCompleteFlag is
        ''' set to 7 explicitly, so no member has the value 6.
        ''' </summary>
        GeneralInfo_DT = 1
        SpecialValve_DT
        AutoSized_DT
        TransientMessageList_DT
        TransientExtrap_DT
        RunCompleteFlag = 7
    End Enum

End Module
