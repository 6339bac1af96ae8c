''' <summary>
''' Thermal conductivity of the insulation materials that pipe heat transfer layers can name
''' (ConductivitySourceType > 0). SetupObj reads the material table, Insulation.txt beside the
''' program: one material a line, "name, k1, T1, k2, T2" with k in Btu/hr-ft-R and T in deg. R;
''' the conductivity is interpolated linearly in temperature.
''' </summary>
Public Class InsulationMaterialThermal
    Private ReadOnly mvarNames As New List(Of String)
    Private ReadOnly mvarData As New List(Of Double())

    Public Sub SetupObj()
        mvarNames.Clear() : mvarData.Clear()
        Dim FileName As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Insulation.txt")
        If Not System.IO.File.Exists(FileName) Then Exit Sub
        For Each Line As String In System.IO.File.ReadAllLines(FileName)
            Dim F() As String = Line.Split(","c)
            If F.Length < 5 Then Continue For
            AddMaterial(F(0).Trim, Val(F(1)), Val(F(2)), Val(F(3)), Val(F(4)))
        Next
    End Sub

    Public Sub AddMaterial(ByVal Name As String, ByVal K1 As Double, ByVal T1 As Double, ByVal K2 As Double, ByVal T2 As Double)
        mvarNames.Add(Name)
        mvarData.Add(New Double() {K1, T1, K2, T2})
    End Sub

    ''' <summary>Conductivity (Btu/hr-ft-R) of material 1..n at TemperatureR; 0 for an unknown material.</summary>
    Public Function Conductivity(ByVal MaterialIndex As Integer, ByVal TemperatureR As Double) As Double
        If MaterialIndex < 1 OrElse MaterialIndex > mvarData.Count Then Return 0
        Dim D() As Double = mvarData(MaterialIndex - 1)
        If D(3) = D(1) Then Return D(0)
        Return D(0) + (D(2) - D(0)) * (TemperatureR - D(1)) / (D(3) - D(1))
    End Function
End Class
