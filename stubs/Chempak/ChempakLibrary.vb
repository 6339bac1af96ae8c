' Stand-in for the Chempak fluid property library, an outside product that no registry serves;
' its fluid data need their own licence key. This stand-in holds no fluid data: it answers every
' set-up and property request with "data not available", and the program's wrapper routines
' (Chempak, Chempak_Functions) handle that answer.

''' <summary>The Chempak fluid property library, without its data.</summary>
Public NotInheritable Class ChempakLibrary

    ''' <summary>Error code of every request: the fluid data are not available.</summary>
    Public Const DataNotAvailable As Integer = -1

    Private Sub New()
    End Sub

    ''' <summary>Loads the data of the given fluids from DataPath; False when they are not available.</summary>
    Public Shared Function Setup(ByVal DataPath As String, ByVal FluidIRs() As Long, ByVal NumberOfFluids As Integer, ByRef ErrorCode As Integer) As Boolean
        ErrorCode = DataNotAvailable
        Return False
    End Function

    ''' <summary>A property at pressure and temperature (or another known state); 0 and an error code without data.</summary>
    Public Shared Function PropertyPT(ByVal PropertyIndex As Integer, ByVal Pressure As Double, ByVal Temperature As Double, ByVal KnownState As Integer, ByRef ErrorCode As Integer) As Double
        ErrorCode = DataNotAvailable
        Return 0
    End Function

    ''' <summary>A constant of one pure fluid (molecular weight, critical values); 0 and an error code without data.</summary>
    Public Shared Function PureProperty(ByVal PropertyIndex As Integer, ByVal FluidIR As Long, ByRef ErrorCode As Integer) As Double
        ErrorCode = DataNotAvailable
        Return 0
    End Function

    ''' <summary>Sets the mixture composition (mass or mole fractions) of the loaded fluids.</summary>
    Public Shared Function SetConcentrations(ByVal Fractions() As Double, ByRef ErrorCode As Integer) As Boolean
        ErrorCode = DataNotAvailable
        Return False
    End Function

End Class
