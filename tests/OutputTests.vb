Imports System.IO

Public Class OutputTests

    ' An output parameter's column header carries its units; the pipe parameter IDs that the
    ' graphs use are the solver's pipe output IDs.
    <Fact>
    Public Sub OutputParameterHeaderAndPipeIDs()
        Dim P As New OutputParameter With {.UsesUnits = True}
        P.SetHeaderText("P Static In")
        Assert.Equal("P Static In (psia)", P.HeaderText("psia"))
        Assert.Equal("P Static" & vbCrLf & "In" & vbCrLf & "(psia)", P.HeaderText3Lines("psia"))
        P.UsesUnits = False
        Assert.Equal("P Static In", P.HeaderText("psia"))

        Assert.Equal(CInt(Output_Mod.CompResultType.cVFRate), CInt(PipeOutputParameters.OUT_PIPE_Q_AVG))
        Assert.Equal(CInt(Output_Mod.CompResultType.cPStaticInlet), CInt(PipeOutputParameters.OUT_PIPE_P_IN))
        Assert.Equal(CInt(Output_Mod.CompResultType.cDensityAvg), CInt(PipeOutputParameters.OUT_PIPE_RHO_AVG))
        Assert.Equal(CInt(Output_Mod.CompResultType.cHGLAvg), CInt(PipeOutputParameters.OUT_PIPE_HGL_AVG))
    End Sub

    ' The transient output file gives back what the run wrote: a value by tag, parameter and time
    ' step, and a graph series (values and their times) over a time range.
    <Fact>
    Public Sub TransientOutputFileReadsBackTheRecords()
        Dim PathName As String = Path.Combine(Path.GetTempPath(), "OutputTests_" & Guid.NewGuid.ToString("N") & ".OUT")
        Try
            Dim Writer As New TransientOutputFile
            Writer.StartFile(PathName, 1, 0, 0.5, 2, 4)
            Writer.DefineObjects(TransObjTypeEnum.TransObjTypePipe, {10, 20}, {3, 8}, {-1, -1})
            For r As Integer = 0 To 2
                Writer.AddRecord(TransObjTypeEnum.TransObjTypePipe, New Single(,) {{r, 100 + r}, {r * 2, 200 + r}})
            Next
            Writer.CloseFile(False)

            Dim Reader As New TransientOutputFile
            Assert.True(Reader.OpenPath(PathName))
            Assert.Equal(2, Reader.GetFrequencyForData())
            Assert.Equal(2.0, Reader.GetStopTimeSecondsForData())
            Dim Pipe20 As Integer = Reader.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, 20, 0)
            Assert.Equal(2, Pipe20)
            Assert.Equal(201.0, Reader.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, Pipe20, 8, 0, 2, "None", True, 0))
            Assert.Equal(202.0, Reader.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, Pipe20, 8, 0, -1, "None", True, 0))
            Assert.Equal(2, Reader.GetNearestTimeStepInFile(0.6))

            Dim NumPoints As Integer
            Dim Values() As Single = Nothing, Times() As Single = Nothing
            Reader.GetRangeValues(TransObjTypeEnum.TransObjTypePipe, 1, 3, NumPoints, Values, 1.0, 2.0, -1, -1, "None", True, True, Times)
            Assert.Equal(2, NumPoints)
            Assert.Equal({1.0F, 2.0F}, {Values(1), Values(2)})
            Assert.Equal({1.0F, 2.0F}, {Times(1), Times(2)})
        Finally
            If File.Exists(PathName) Then File.Delete(PathName)
        End Try
    End Sub

    ' A saved graph set comes back with its settings, lists, multi-graph parameters and format.
    <Fact>
    Public Sub GraphSetPropertiesRoundTrip()
        Dim G As New Graph_Cls With {.GraphType = 4, .XUnits = "ft; in", .FlowRateStart = 1.5F, .ShowDesignAlerts = True}
        G.List1.Add("pi000012")
        G.Parameters.Add(3)
        G.Multiparams.Add(New GraphMultiParms With {.Y1 = 8, .Y1UnitsDisplay = "psi(g)", .Y1Maximum = True})
        G.Format.KeepHeader = "My title"
        G.Format.FormatChildList.Add(New CGraphSetFormat With {.KeepY = "Y=1,2"})

        Dim Copy As New Graph_Cls
        Copy.SetProperties(G.GetProperties())

        Assert.Equal(4, Copy.GraphType)
        Assert.Equal("ft; in", Copy.XUnits)
        Assert.Equal(1.5F, Copy.FlowRateStart)
        Assert.True(Copy.ShowDesignAlerts)
        Assert.Equal({"pi000012"}, Copy.List1.ToArray)
        Assert.Equal({3}, Copy.Parameters.ToArray)
        Assert.Equal(8, Copy.Multiparams(0).Y1)
        Assert.Equal("psi(g)", Copy.Multiparams(0).Y1UnitsDisplay)
        Assert.True(Copy.Multiparams(0).Y1Maximum)
        Assert.Equal("My title", Copy.Format.KeepHeader)
        Assert.Equal("Y=1,2", Copy.Format.FormatChildList(0).KeepY)
    End Sub

End Class
