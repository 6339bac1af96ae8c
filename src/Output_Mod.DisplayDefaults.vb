''' <summary>The application's default columns of the output tables.</summary>
Partial Module Output_Mod

    ''' <summary>
    ''' Shows in each output table the parameters that the catalogue (SetUpOutputParamObjects)
    ''' ranks with an AppDefault, in that order, each in the preferred units of its unit type: the
    ''' columns of a new model until the user or a model file chooses others. The pipe and junction
    ''' columns the user chose last, which the INI file keeps, take their place.
    ''' </summary>
    Friend Sub LoadOutputDisplayDefaults()
        With OutputData
            .NumPipeParamsUsed = DefaultDisplayOrder(PipeOutputParams, .DisplayOrderPipe)
            .NumPipeTransParamsUsed = DefaultDisplayOrder(PipeTransOutputParams, .DisplayOrderPipeTrans)
            .NumJctParamsUsed = DefaultDisplayOrder(JctOutputParams, .DisplayOrderJct)
            .NumJctTransParamsUsed = DefaultDisplayOrder(JctTransOutputParams, .DisplayOrderJctTrans)
            .NumSlurryParamsUsed = DefaultDisplayOrder(SlurryOutputParams, .DisplayOrderSlurry)
            .NumSlurryTransParamsUsed = DefaultDisplayOrder(SlurryTransOutputParams, .DisplayOrderSlurryTrans)
            .NumPumpSumParamsUsed = DefaultDisplayOrder(PumpSumOutputParams, .DisplayOrderPumpSum)
            .NumPumpTransSumParamsUsed = DefaultDisplayOrder(PumpTransSumOutputParams, .DisplayOrderPumpTrans)
            .NumValveSumParamsUsed = DefaultDisplayOrder(ValveSumOutputParams, .DisplayOrderValveSum)
            .NumValveTransSumParamsUsed = DefaultDisplayOrder(ValveTransSumOutputParams, .DisplayOrderValveTrans)
            .NumTankSumParamsUsed = DefaultDisplayOrder(TankSumOutputParams, .DisplayOrderTankSum)
            .NumTankTransSumParamsUsed = DefaultDisplayOrder(TankTransSumOutputParams, .DisplayOrderTankTrans)
            .NumHexSumParamsUsed = DefaultDisplayOrder(HexSumOutputParams, .DisplayOrderHexSum)
            .NumHexTransSumParamsUsed = DefaultDisplayOrder(HexTransSumOutputParams, .DisplayOrderHexTrans)
        End With
        Read_INI_OutputOrder()
    End Sub

    ''' <summary>Fills Display (from 1) with the ranked parameters of Params, marks them shown in Params and returns their number.</summary>
    Private Function DefaultDisplayOrder(ByVal Params() As OutputParameter, ByRef Display() As OutputDisplayStruct) As Integer
        Dim Ranked As List(Of OutputParameter) = (From P In Params
                                                  Where P IsNot Nothing AndAlso P.AppDefault > 0 AndAlso P.DisplayStatus <> CompDisplayType.cDisplayHidden
                                                  Order By P.AppDefault).ToList()
        ReDim Display(Ranked.Count)
        For i As Integer = 1 To Ranked.Count
            Display(i).ParamID = Ranked(i - 1).ID
            Display(i).OutputDisplayUnits = If(Ranked(i - 1).UsesUnits, ParameterData.PreferredUnits(Ranked(i - 1).UnitType), "")
        Next
        SetOutputParamDisplayStatus(Params, Params.Length - 1, Display, Ranked.Count)
        Return Ranked.Count
    End Function

End Module
