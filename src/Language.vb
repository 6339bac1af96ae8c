Imports System.Xml

''' <summary>
''' The output language. Language 0 is English: every phrase passes through unchanged. Another
''' language reads its phrases from an XML file beside the program (ENGLISH.XML, GERMAN.XML ...,
''' or the user's own file) of elements &lt;Phrase Group="n" Text="English"&gt;translation&lt;/Phrase&gt;;
''' a phrase that the file does not hold stays in English.
''' </summary>
Public Class Language

    Public Enum OutputParamHeadingEnum
        HeadingPipe
        HeadingJunction
    End Enum

    Private Shared ReadOnly LanguageFiles() As String = {"", "GERMAN.XML", "FRENCH.XML", "JAPANESE.XML", "ITALIAN.XML", "PORTUGUESE.XML", "CHINESE.XML", "SPANISH IBERIAN.XML"}
    Private ReadOnly Phrases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public OutputLanguage As Integer
    Public UserFileName As String = ""

    ''' <summary>The name of the user's own language: its file name without the extension.</summary>
    Public ReadOnly Property GetUserLanguage As String
        Get
            Return IO.Path.GetFileNameWithoutExtension(UserFileName)
        End Get
    End Property

    ''' <summary>Reloads the phrases of OutputLanguage (99 is the user's own file).</summary>
    Public Sub UpdateLanguage(Optional ByVal ShowMessages As Boolean = False, Optional ByVal UpdateForms As Boolean = False)
        Phrases.Clear()
        Dim FileName As String = ""
        If OutputLanguage = 99 Then
            FileName = UserFileName
        ElseIf OutputLanguage > 0 And OutputLanguage < LanguageFiles.Length Then
            FileName = LanguageFiles(OutputLanguage)
        End If
        If FileName = "" Then Exit Sub
        FileName = CommonFiles.BuildFilePath(FileName, 1, 0)
        If Not CommonFiles.FileExists(FileName) Then
            If ShowMessages Then Common_Mod.ShowMessage("Language file not found: " & FileName, ButtonsEnum.OKOnly, IconsEnum.Exclamation)
            Exit Sub
        End If
        Dim Doc As New XmlDocument
        Doc.Load(FileName)
        For Each Node As XmlElement In Doc.GetElementsByTagName("Phrase")
            Phrases(Node.GetAttribute("Group") & "|" & Node.GetAttribute("Text")) = Node.InnerText
        Next
    End Sub

    Public Sub GiveUpdateMessage()
        Common_Mod.ShowMessage("The new output language is used from now on. Windows already open keep their text until they are opened again.", ButtonsEnum.OKOnly, IconsEnum.Information)
    End Sub

    ''' <summary>The phrase in the output language; %1 to %6, and the program's markers xxxx, yyyy and zzzz for the first three, are replaced by the parameters.</summary>
    Public Function GetLangString(ByVal Group As GlobalDeclarations.LangGroupEnum, ByVal Phrase As String,
                                  Optional ByVal P1 As String = "", Optional ByVal P2 As String = "", Optional ByVal P3 As String = "",
                                  Optional ByVal P4 As String = "", Optional ByVal P5 As String = "", Optional ByVal P6 As String = "") As String
        Dim Result As String = Nothing
        If Not Phrases.TryGetValue(CInt(Group) & "|" & Phrase, Result) Then Result = Phrase
        Dim Params() As String = {P1, P2, P3, P4, P5, P6}
        Dim Markers() As String = {"xxxx", "yyyy", "zzzz"}
        For i As Integer = 0 To 5
            If Params(i) = "" Then Continue For
            Result = Result.Replace("%" & (i + 1), Params(i))
            If i < Markers.Length Then Result = Result.Replace(Markers(i), Params(i))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Gives output parameter Index its phrases in the output language. False when the language
    ''' holds none for it, so that the caller sets its own English text.
    ''' </summary>
    Public Function SetOutputParameterGroupPhrasesForSingleParameter(ByVal Heading As OutputParamHeadingEnum, ByVal EnglishName As String,
                                                                     ByVal Index As Integer, ByVal Params() As OutputParameter,
                                                                     ByVal Units As String, ByVal ShowMessages As Boolean) As Boolean
        Dim Translated As String = Nothing
        If Not Phrases.TryGetValue("Output" & CInt(Heading) & "|" & EnglishName, Translated) Then Return False
        With Params(Index)
            .OutputCtrlName = Translated
            .SetHeaderText(Translated)
            .Description = Translated
        End With
        Return True
    End Function

End Class

''' <summary>The output languages offered (LanguageObj.OutputLanguage); 99 is the user's own file.</summary>
Public Enum languageNames
    English
    German
    French
    Japanese
    Italian
    Portuguese
    Chinese
    SpanishIberian
    UserDefined = 99
End Enum
