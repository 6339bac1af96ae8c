Option Strict Off

''' <summary>
''' What the graphs share: the graph window being drawn into, the progress window of a long graph
''' calculation, the graph type icons, and the operating regions of pumps on pump curves.
''' </summary>
Public Class Graph

    ''' <summary>The progress window of a graph calculation, with a Cancel button.</summary>
    Public Shared FormGraphCancel As New GraphCancelWindow
    ''' <summary>The graph type icons of the Select Graph Data tabs (blank placeholders).</summary>
    Public Shared GraphIcons As ImageList = NewGraphIcons()
    ''' <summary>The offset of the icon set in GraphIcons.</summary>
    Public Shared GraphIconsloaded As Integer = 0

    ''' <summary>Makes a graph the one the graph routines draw into.</summary>
    Public Shared Sub SetGraphForm(ByVal GraphForm As Graph_UC)
        FORMGraph = GraphForm
    End Sub

    Private Shared Function NewGraphIcons() As ImageList
        Dim Icons As New ImageList With {.ImageSize = New Size(16, 16)}
        For i As Integer = 0 To 10
            Icons.Images.Add(New Bitmap(16, 16))
        Next
        Return Icons
    End Function

    Public Class GraphCancelWindow
        Inherits Form

        Private ReadOnly StatusLabel As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly CancelButton1 As New Button With {.Text = "Cancel", .Dock = DockStyle.Bottom}

        ''' <summary>True once Cancel was pressed, until the window is hidden.</summary>
        Public DisplayStatusCancel As Boolean

        Public Sub New()
            Text = "Graph"
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            ClientSize = New Size(360, 80)
            StartPosition = FormStartPosition.CenterScreen
            Controls.Add(StatusLabel)
            Controls.Add(CancelButton1)
            AddHandler CancelButton1.Click, Sub() DisplayStatusCancel = True
        End Sub

        ''' <summary>Shows the text (and the window when ShowWindow); an empty text hides the window and clears Cancel.</summary>
        Public Sub DisplayStatus(ByVal Status As String, ByVal ShowWindow As Boolean)
            If String.IsNullOrEmpty(Status) Then
                Hide()
                DisplayStatusCancel = False
                Exit Sub
            End If
            StatusLabel.Text = Status
            If ShowWindow AndAlso Not Visible Then Show()
            Application.DoEvents()
        End Sub
    End Class

    ''' <summary>
    ''' Collects, while pump curves are drawn point by point, the points of each pump curve that lie
    ''' in the pump's allowable (AOR) and preferred (POR) operating regions, and draws them as
    ''' series of their own.
    ''' </summary>
    Public Class AORPORProcessor

        Public Enum PumpSpeedEnum
            None = 0
            FullSpeed = 1
            MinSpeed = 2
        End Enum

        Private Class PumpCurve
            Public JctIndex As Integer
            Public Speed As PumpSpeedEnum
            Public Corrected As Boolean
            Public AORLow, AORHigh, PORLow, PORHigh As Double
            Public AORPoints As New List(Of PointF)
            Public PORPoints As New List(Of PointF)
            Public Finished As Boolean
        End Class

        Private ReadOnly Curves As New List(Of PumpCurve)

        Public Sub Clear()
            Curves.Clear()
        End Sub

        Private Function Find(ByVal JctIndex As Integer, ByVal Speed As PumpSpeedEnum, ByVal Corrected As Boolean) As PumpCurve
            Return Curves.Find(Function(C) C.JctIndex = JctIndex AndAlso C.Speed = Speed AndAlso C.Corrected = Corrected)
        End Function

        ''' <summary>
        ''' Starts a pump curve: its POR from the pump's BEP flow and its configuration's POR
        ''' percentages, its AOR from the configuration's flows at the speed, both in the graph's
        ''' flow units (volumetric or mass by FlowType 0 or 1).
        ''' </summary>
        Public Sub AddPump(ByVal JctIndex As Integer, ByVal Speed As PumpSpeedEnum, ByVal Corrected As Boolean, ByVal FlowUnits As String, ByVal FlowType As Integer, ByVal SpeedFactor As Single)
            Dim C As PumpCurve = Find(JctIndex, Speed, Corrected)
            If C Is Nothing Then
                C = New PumpCurve With {.JctIndex = JctIndex, .Speed = Speed, .Corrected = Corrected}
                Curves.Add(C)
            End If
            C.AORPoints.Clear() : C.PORPoints.Clear() : C.Finished = False
            C.AORLow = 0 : C.AORHigh = 0 : C.PORLow = 0 : C.PORHigh = 0
            With JctObj(JctIndex).JPump
                Dim Config As PumpConfig = .PumpConfig(.CurrentConfig)
                If Config Is Nothing Then Exit Sub
                Dim ToGraphUnits As Double = If(FlowType = 1, Convert_from_lbm_s(FlowUnits), Convert_From_CFS(FlowUnits))
                Dim BEP As Double = .GetBEP(Speed) * ToGraphUnits
                If Config.PORUpper > 0 Then
                    C.PORLow = BEP * Math.Max(Config.PORLower, 0) / 100
                    C.PORHigh = BEP * Config.PORUpper / 100
                End If
                Dim AORUnits As Double = If(FlowType = 1, Convert_To_lbm_s(Config.AORFlowUnits), Convert_To_CFS(Config.AORFlowUnits)) * ToGraphUnits
                If Speed = PumpSpeedEnum.MinSpeed Then
                    C.AORLow = Config.AORLowFlowMinSpeed * AORUnits
                    C.AORHigh = Config.AORHighFlowMinSpeed * AORUnits
                Else
                    C.AORLow = Config.AORLowFlowFullSpeed * AORUnits * If(SpeedFactor > 0, SpeedFactor, 1)
                    C.AORHigh = Config.AORHighFlowFullSpeed * AORUnits * If(SpeedFactor > 0, SpeedFactor, 1)
                End If
            End With
        End Sub

        ''' <summary>Takes the point last added to the pump's series into the regions it lies in.</summary>
        Public Sub ProcessPoints(ByVal JctIndex As Integer, ByVal PumpSeries As Object, ByVal Speed As PumpSpeedEnum, ByVal Corrected As Boolean)
            Dim C As PumpCurve = Find(JctIndex, Speed, Corrected)
            If C Is Nothing OrElse C.Finished OrElse PumpSeries Is Nothing OrElse PumpSeries.Points.Count = 0 Then Exit Sub
            Dim Point As Object = PumpSeries.Points(PumpSeries.Points.Count - 1)
            Dim Flow As Single = CSng(Point.NumericalArgument)
            Dim Head As Single = CSng(Point.Values(0))
            If C.AORHigh > 0 AndAlso Flow >= C.AORLow AndAlso Flow <= C.AORHigh Then C.AORPoints.Add(New PointF(Flow, Head))
            If C.PORHigh > 0 AndAlso Flow >= C.PORLow AndAlso Flow <= C.PORHigh Then C.PORPoints.Add(New PointF(Flow, Head))
        End Sub

        ''' <summary>Ends a pump curve: later points are not taken.</summary>
        Public Sub FinalizePoints(ByVal JctIndex As Integer, ByVal Speed As PumpSpeedEnum, ByVal Corrected As Boolean)
            Dim C As PumpCurve = Find(JctIndex, Speed, Corrected)
            If C IsNot Nothing Then C.Finished = True
        End Sub

        ''' <summary>The AOR and POR series of the pumps whose AOR or POR is to be shown.</summary>
        Public Function FinalizeSeries(ByVal Pumps As GraphMultiPumps) As List(Of DevExpress.XtraCharts.Series)
            Dim Result As New List(Of DevExpress.XtraCharts.Series)
            If Pumps Is Nothing Then Return Result
            For Each P As GraphMultiPump In Pumps
                For Each C As PumpCurve In Curves
                    If C.JctIndex <> P.index Then Continue For
                    If P.showAOR AndAlso C.AORPoints.Count > 0 Then Result.Add(NewRegionSeries(C.AORPoints, P.Tag & ":AOR"))
                    If P.showPOR AndAlso C.PORPoints.Count > 0 Then Result.Add(NewRegionSeries(C.PORPoints, P.Tag & ":POR"))
                Next
            Next
            Return Result
        End Function

        Private Shared Function NewRegionSeries(ByVal Points As List(Of PointF), ByVal Legend As String) As DevExpress.XtraCharts.Series
            Dim S As DevExpress.XtraCharts.Series = FORMGraph.GraphSeriesSwiftNew()
            For Each Pt As PointF In Points
                FORMGraph.GraphSeriesAddPoint(S, Pt.X, Pt.Y, True)
            Next
            S.LegendText = Legend
            Return S
        End Function

    End Class

End Class
