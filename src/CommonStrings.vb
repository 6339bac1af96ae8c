Imports System.Runtime.CompilerServices
Imports System.Text

''' <summary>
''' Text helpers: numbers to text, the comma and line-break placeholders that let free text sit in
''' one comma-separated field of the model file, and the fields of such strings.
''' </summary>
Public Module CommonStrings

    ''' <summary>The character that stands for a comma inside one field of the model file.</summary>
    Private ReadOnly FieldComma As String = Convert.ToChar(21)

    ''' <summary>A value as text (numbers with the local decimal symbol; CDecimalWrite makes them file-ready).</summary>
    Public Function ToSTR(ByVal Value As Object) As String
        If Value Is Nothing Then Return ""
        If TypeOf Value Is Single Then Return CSng(Value).ToString("R")
        If TypeOf Value Is Double Then Return CDbl(Value).ToString("R")
        Return CStr(Value)
    End Function

    <Extension()>
    Public Function ToUpperAFT(ByVal Text As String) As String
        If Text Is Nothing Then Return ""
        Return Text.ToUpper
    End Function

    <Extension()>
    Public Function ToLowerAFT(ByVal Text As String) As String
        If Text Is Nothing Then Return ""
        Return Text.ToLower
    End Function

    ''' <summary>The character code of the first character of Text.</summary>
    Public Function AFTtoAsc(ByVal Text As String) As Integer
        Return AscW(Text)
    End Function

    ''' <summary>True for Nothing, an empty text or blanks only.</summary>
    Public Function EmptyString(ByVal Text As String) As Boolean
        Return String.IsNullOrEmpty(Text) OrElse Text.Trim = ""
    End Function

    ''' <summary>Text in parentheses; LeadingSpace puts a blank before it.</summary>
    Public Function AddParen(ByVal Text As String, Optional ByVal LeadingSpace As Boolean = False) As String
        Return If(LeadingSpace, " (", "(") & Text & ")"
    End Function

    ''' <summary>The text right of the first Count characters ("" when it is shorter).</summary>
    Public Function RightX(ByVal Text As String, ByVal Count As Integer) As String
        If Text Is Nothing OrElse Text.Length <= Count Then Return ""
        Return Text.Substring(Count)
    End Function

    Public Function CountCharacterOccurence(ByVal Text As String, ByVal Character As String) As Integer
        If String.IsNullOrEmpty(Text) Then Return 0
        Return Text.Length - Text.Replace(Character, "").Length
    End Function

    Public Function ReplaceStringWithString(ByVal Text As String, ByVal Find As String, ByVal ReplaceWith As String, Optional ByVal IgnoreCase As Boolean = False) As String
        If String.IsNullOrEmpty(Text) OrElse String.IsNullOrEmpty(Find) Then Return Text
        Return Strings.Replace(Text, Find, ReplaceWith, 1, -1, If(IgnoreCase, CompareMethod.Text, CompareMethod.Binary))
    End Function

    ''' <summary>A number format with Decimals decimals, e.g. 2 gives "0.00".</summary>
    Public Function BuildFormatString(ByVal Decimals As Integer) As String
        If Decimals <= 0 Then Return "0"
        Return "0." & New String("0"c, Decimals)
    End Function

    ''' <summary>A value in the standard short format; FileReady writes a point as decimal symbol.</summary>
    Public Function FormatStandard(ByVal Value As Double, Optional ByVal FileReady As Boolean = False) As String
        Dim Text As String = Value.ToString("G6")
        Return If(FileReady, CDecimalWrite(Text), Text)
    End Function

    ''' <summary>
    ''' A cost in the unit style (1 thousands, 2 millions) with grouping in the format NumFormat,
    ''' right aligned in Width characters (no padding when -1).
    ''' </summary>
    Public Function FormatCostValue(ByVal Value As Double, ByVal UnitStyle As Integer, ByVal Width As Integer, ByVal NumFormat As String) As String
        Dim Fmt As String = If(String.IsNullOrEmpty(NumFormat), "0", NumFormat)
        If UnitStyle > 0 Then Value /= 1000.0# ^ UnitStyle
        Dim Text As String = Value.ToString("#,##" & Fmt)
        If Width > 0 Then Text = Text.PadLeft(Width)
        Return Text
    End Function

    ''' <summary>Prefix and the last part of a scenario path ("Base/A/B" gives "Prefix B").</summary>
    Public Function GetTrimmedScenarioName(ByVal ScenarioPath As String, ByVal Prefix As String) As String
        Dim Name As String = If(ScenarioPath, "")
        Dim Cut As Integer = Name.LastIndexOfAny({"/"c, "\"c})
        If Cut >= 0 Then Name = Name.Substring(Cut + 1)
        Return Prefix & Name.Trim
    End Function

    ''' <summary>Takes " Avg", "(Avg)" and "Average " out of a parameter name.</summary>
    Public Function StripAvg(ByVal Name As String) As String
        If Name Is Nothing Then Return ""
        Return Name.Replace(" (Avg)", "").Replace("(Avg)", "").Replace(" Avg", "").Replace("Average ", "").Trim
    End Function

    ''' <summary>Breaks Text at the blank nearest its middle; SecondLine is "" when there is none.</summary>
    Public Sub SplitTextInTwo(ByVal Text As String, ByRef FirstLine As String, ByRef SecondLine As String)
        Text = If(Text, "").Trim
        Dim Middle As Integer = Text.Length \ 2
        Dim Best As Integer = -1
        For i As Integer = 0 To Text.Length - 1
            If Text(i) = " "c AndAlso (Best < 0 OrElse Math.Abs(i - Middle) < Math.Abs(Best - Middle)) Then Best = i
        Next i
        If Best < 0 Then
            FirstLine = Text : SecondLine = ""
        Else
            FirstLine = Text.Substring(0, Best).Trim : SecondLine = Text.Substring(Best + 1).Trim
        End If
    End Sub

    ''' <summary>Removes repeated entries from Values(1 to Count); Count becomes the number left.</summary>
    Public Sub RemDupsInStrArray(ByRef Values() As String, ByRef Count As Integer, Optional ByVal CaseSensitive As Boolean = False)
        Dim Kept As Integer = 0
        Dim Seen As New HashSet(Of String)(If(CaseSensitive, StringComparer.Ordinal, StringComparer.OrdinalIgnoreCase))
        For i As Integer = 1 To Count
            If Seen.Add(If(Values(i), "")) Then
                Kept += 1
                Values(Kept) = Values(i)
            End If
        Next i
        Count = Kept
    End Sub

    ''' <summary>Empties field FieldNumber (1 is the first) of a separated string.</summary>
    Public Function NullFieldInString(ByVal Text As String, ByVal FieldNumber As Integer, ByVal SepType As GlobalDeclarations.sepTypeEnum) As String
        Dim Sep As Char = SeparatorCharacter(SepType)
        Dim Fields() As String = If(Text, "").Split(Sep)
        If FieldNumber >= 1 And FieldNumber <= Fields.Length Then Fields(FieldNumber - 1) = ""
        Return String.Join(Sep, Fields)
    End Function

    Friend Function SeparatorCharacter(ByVal SepType As GlobalDeclarations.sepTypeEnum) As Char
        Select Case SepType
            Case GlobalDeclarations.sepTypeEnum.SepTypeComma : Return ","c
            Case GlobalDeclarations.sepTypeEnum.septypeColon : Return ":"c
            Case GlobalDeclarations.sepTypeEnum.sepTypeTab : Return ControlChars.Tab
            Case Else : Return " "c
        End Select
    End Function

    ''' <summary>
    ''' Text made fit for one comma-separated field: each comma becomes ReplaceWith (character 21
    ''' when empty). AddFluidComma turns it back. Trim also trims the text.
    ''' </summary>
    Public Function RemoveFluidComma(ByVal Text As String, Optional ByVal ReplaceWith As String = "", Optional ByVal Trim As Boolean = True) As String
        If Text Is Nothing Then Return ""
        If Trim Then Text = Text.Trim
        Return Text.Replace(",", If(ReplaceWith = "", FieldComma, ReplaceWith))
    End Function

    Public Function AddFluidComma(ByVal Text As String, Optional ByVal Trim As Boolean = True) As String
        If Text Is Nothing Then Return ""
        If Trim Then Text = Text.Trim
        Return Text.Replace(FieldComma, ",")
    End Function

    ''' <summary>Line breaks of free text replaced by Placeholder, so the text stays on one line.</summary>
    Public Function RemoveNotesCRLF(ByVal Text As String, ByVal Placeholder As Char, Optional ByVal Trim As Boolean = True) As String
        If Text Is Nothing Then Return ""
        If Trim Then Text = Text.Trim
        Return Text.Replace(vbCrLf, Placeholder).Replace(vbLf, Placeholder)
    End Function

    Public Function AddNotesCRLF(ByVal Text As String, ByVal Placeholder As Char, Optional ByVal Trim As Boolean = True) As String
        If Text Is Nothing Then Return ""
        If Trim Then Text = Text.Trim
        Return Text.Replace(Placeholder, vbCrLf)
    End Function

    Public Function UnitsExist(ByVal UnitName As String) As Boolean
        Return Units_Mod.FindUnit(UnitName) IsNot Nothing
    End Function

End Module
