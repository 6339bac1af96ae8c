''' <summary>
''' One output parameter of a result table (pipe, junction, pump summary ...): its place in
''' the parameter array (ID), its names, the unit family its values convert in and how it is
''' shown. Output_Mod.SetUpOutputParamObjects builds the arrays of these objects.
''' </summary>
Public Class OutputParameter

    Public ID As Integer
    Public ObjType As Integer
    ''' <summary>Negative: hidden; 0: available but not shown; 1 or more: shown.</summary>
    Public DisplayStatus As Integer
    Public AppDefault As Integer
    Public CanBeSorted As Boolean
    Public InputType As Boolean
    Public TextOnlyOutput As Boolean
    Public ArchiveTransient As Integer
    Public Selected As Boolean

    Public OutputCtrlName As String = ""
    Public VRText As String = ""
    Public Description As String = ""
    Public UsesUnits As Boolean
    ''' <summary>A UnitTypeEnum value; negative when the parameter has no units.</summary>
    Public UnitType As Integer = -1
    Public OutputGroup As Integer

    Public OutputCtrlNameENGLISH As String = ""
    Public HeaderTextENGLISH As String = ""
    Public VRTextENGLISH As String = ""
    Public DescriptionTextENGLISH As String = ""

    Private HeaderWithoutUnits As String = ""

    ''' <summary>The column header without units, as SetHeaderText last set it.</summary>
    Public ReadOnly Property HeaderNoUnits As String
        Get
            Return HeaderWithoutUnits
        End Get
    End Property

    Public Sub SetHeaderText(ByVal Text As String)
        HeaderWithoutUnits = If(Text, "")
    End Sub

    ''' <summary>The column header on one line, with the units in brackets when the parameter uses units.</summary>
    Public Function HeaderText(ByVal Units As String) As String
        If UsesUnits AndAlso Not String.IsNullOrEmpty(Units) AndAlso Units.Trim <> "" Then
            Return HeaderWithoutUnits & " (" & Units.Trim & ")"
        End If
        Return HeaderWithoutUnits
    End Function

    ''' <summary>
    ''' The column header on three lines: the header split at the blank nearest its middle, then
    ''' the units in brackets (an empty third line when the parameter has no units).
    ''' </summary>
    Public Function HeaderText3Lines(ByVal Units As String) As String
        Dim Line1 As String = HeaderWithoutUnits
        Dim Line2 As String = ""
        Dim Middle As Integer = HeaderWithoutUnits.Length \ 2
        Dim Best As Integer = -1
        For Pos As Integer = 0 To HeaderWithoutUnits.Length - 1
            If HeaderWithoutUnits(Pos) = " "c AndAlso (Best < 0 OrElse Math.Abs(Pos - Middle) < Math.Abs(Best - Middle)) Then Best = Pos
        Next
        If Best > 0 Then
            Line1 = HeaderWithoutUnits.Substring(0, Best)
            Line2 = HeaderWithoutUnits.Substring(Best + 1)
        End If
        Dim Line3 As String = ""
        If UsesUnits AndAlso Not String.IsNullOrEmpty(Units) AndAlso Units.Trim <> "" Then Line3 = "(" & Units.Trim & ")"
        Return Line1 & vbCrLf & Line2 & vbCrLf & Line3
    End Function

End Class
