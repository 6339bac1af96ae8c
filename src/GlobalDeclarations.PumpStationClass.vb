Option Explicit On

Partial Module GlobalDeclarations

    ''' <summary>
    ''' A pump station for the pump/system curve graphs: the pump junction with its inlet and
    ''' outlet junctions, and per flow point the pump, piping and system head differences.
    ''' </summary>
    Friend Class PumpStationClass
        Friend GroupIndex As Integer
        Friend PumpJctIndex As Integer
        Friend InletJctIndex As Integer
        Friend OutletJctIndex As Integer
        Friend NumFlowPoints As Integer
        Friend FlowPoint() As Single
        Friend PumpdH() As Single
        Friend PipingdH() As Single
        Friend SystemdH() As Single
        Friend dEGL() As Single
        Friend PumpStationPipingdP As RawDataSet
    End Class

End Module
