' Stand-in for the REFPROP fluid property library, an outside product that no registry serves.
' It holds no fluid data: every fluid is reported as not found and every property request
' returns 0 with an error text; the solver's fluid set-up (ConfigureProjectFluidCompositionArrays)
' stops a run that needs it.

''' <summary>The REFPROP fluid property calls the solver makes, without the library's data.</summary>
Public NotInheritable Class RefProp

    Public Const DataNotAvailableText As String = "REFPROP fluid data are not available."

    Public Enum DynamicPropertyEnum
        Density = 0
        Enthalpy = 1
        Cp = 2
        Viscosity = 3
        ThermalConductivity = 4
        BETA = 5
    End Enum

    Private Sub New()
    End Sub

    ''' <summary>True when the library holds data of the fluid (by name or identifier).</summary>
    Public Shared Function FluidIsAvailable(ByVal Fluid As String) As Boolean
        Return False
    End Function

    ''' <summary>Composition array of a single fluid given by its identifier.</summary>
    Public Shared Sub ConfigCompositionArray_SingleFLuid(ByVal FluidID As Object, ByRef Composition() As Double)
        Composition = New Double() {1.0}
    End Sub

    Public Shared Function GetProperty_FromPT(ByVal PropertyType As DynamicPropertyEnum, ByVal Pressure As Double, ByVal Temperature As Double,
                                              ByVal Composition() As Double, ByVal Phase As Integer, ByVal Metric As Boolean,
                                              ByVal Saturated As Boolean, ByRef ErrorText As String) As Double
        ErrorText = DataNotAvailableText
        Return 0
    End Function

    Public Shared Function GetT_FromPh(ByVal Pressure As Double, ByVal Enthalpy As Double, ByVal Composition() As Double,
                                       ByVal Phase As Integer, ByVal Metric As Boolean, ByRef ErrorText As String) As Double
        ErrorText = DataNotAvailableText
        Return 0
    End Function

    Public Shared Function GetVaporPressure_FromT(ByVal Temperature As Double, ByVal Composition() As Double) As Double
        Return 0
    End Function

    ''' <summary>Range limits of the fluid's data at a pressure; 0 (no range) without data.</summary>
    Public Shared Function GetMinTemp_FromPandPhase(ByVal Pressure As Double, ByVal Composition() As Double, ByVal Phase As Integer) As Double
        Return 0
    End Function

    Public Shared Function GetMaxTemp_FromPandPhase(ByVal Pressure As Double, ByVal Composition() As Double, ByVal Phase As Integer) As Double
        Return 0
    End Function

End Class
