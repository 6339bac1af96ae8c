Partial Module AFTAPI
    Partial Class AFTAPIService

        ''' <summary>The change code of the API's set type (equal to, add to, change by percent).</summary>
        Private Sub MapAPIChangeTypeToChangeCodeEnum(SetInfo As FileIO_Mod.APISetInfo)
            Select Case CType(SetInfo.ChangeCode, SetType)
                Case SetType.AddTo : SetInfo.ChangeCodeEquivalentID = ChangeCodeEnum.chngAddValue
                Case SetType.ChangeByPercentage : SetInfo.ChangeCodeEquivalentID = ChangeCodeEnum.chngChangeByPercent
                Case Else : SetInfo.ChangeCodeEquivalentID = ChangeCodeEnum.chngSetEqualTo
            End Select
        End Sub

    End Class
End Module
