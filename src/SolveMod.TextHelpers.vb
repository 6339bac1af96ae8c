Option Explicit On

''' <summary>Small text helpers of the solver's output and file lines.</summary>
Partial Module SolveMod

    ''' <summary>The separator character of a separator type.</summary>
    Friend Function GetSepTypeCharacter(ByVal SepType As sepTypeEnum) As String
        Select Case SepType
            Case sepTypeEnum.SepTypeComma
                Return ","
            Case sepTypeEnum.septypeColon
                Return ":"
            Case sepTypeEnum.sepTypeTab
                Return vbTab
            Case Else
                Return " "
        End Select
    End Function

End Module
