' Prepares the data for a slurry system curve and checks the time window for the transient water
' hammer graphs on this form. SetupSlurryInfo first checks for settling slurry mode and a single
' flow path. It then asks SetupSlurryPath to order the flowing pipes and junctions through
' FindFlowPath and checks that every path pipe has the same diameter. When all checks pass, it
' stores the first path pipe's flow, velocity, diameter, density and slurry outputs in the
' form-level Slurry fields; when one fails, it sets SlurryUnavailableMsg instead.
' StartStop_Time_Status checks the start and stop text boxes of the pipe or junction transient
' view and fills blanks with zero; on the first bad value it clears that box, warns, focuses it
' and returns False.
Imports System.Collections.Generic
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Data
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars.Ribbon.ViewInfo
Imports Northwoods.GoXtra
Imports C1.C1Report
Imports System.IO

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "Form Number 108 - Transient Draw Graph - WaterHammer: Pressure Pipe"
#End Region
#Region "Form Number 108 - Transient Draw Graph - WaterHammer: Pressure Junctions"

#End Region

    ''' <summary>
    ''' Returns True only when every check passes: settling slurry mode, a single-path model, a path
    ''' found by SetupSlurryPath, and equal pipe diameters. Each failure returns False with a reason
    ''' in SlurryUnavailableMsg, which is cleared first so an old reason never survives a success.
    ''' Callers should read the Slurry fields only on True, because the early exits leave them at -1
    ''' or at values from an earlier call.
    ''' </summary>
    Private Function SetupSlurryInfo() As Boolean
        Dim pathidx As Integer, k As Integer, i As Integer
        Static SlurryPipePath As List(Of Integer)
        Static SlurryJctPath As List(Of Integer)
        Dim pidx As Integer
        Dim jidx As Integer
        Dim DiaechangeSolver As diaChangeEnum
        Dim cpct As Single
        Dim Dia1 As Single
        Dim DiaSuggest As Single
        ' Both lists are rebuilt on every call, so nothing from an earlier path carries over;
        ' SetupSlurryPath fills them through its ByRef parameters.
        SlurryPipePath = New List(Of Integer)
        SlurryJctPath = New List(Of Integer)
        SlurryUnavailableMsg = ""
        If Workspace_Mod.SlurryMode <> slurrymodeEnum.slurrymodeSettling Then
            SetupSlurryInfo = False
            SlurryUnavailableMsg = "Not slurry Mode."
            Exit Function
        End If
        If SolveMod.ModelIsSinglePath = False Then
            SetupSlurryInfo = False
            SlurryUnavailableMsg = "There are multiple pipe paths. A slurry system curve can only be generated using a single path."
            Exit Function
        End If
        ' These two are set to -1 before the path search, so a failed path or a diameter mismatch
        ' leaves them at -1 rather than at values from an earlier call.
        SlurryVsm = -1
        SlurryMdot = -1
        ' Mode and single path were already checked above, so False here in practice means no pipe
        ' carries flow or FindFlowPath returned a message, yet both cases are reported with the
        ' multiple-path text.
        If SetupSlurryPath(SlurryPipePath, SlurryJctPath) = False Then
            SetupSlurryInfo = False
            SlurryUnavailableMsg = "There are multiple pipe paths. A slurry system curve can only be generated using a single path."
        Else
            ' All diameters and the area below are read with the reduced-diameter solver choice,
            ' so the equality check and the velocity use the same basis.
            DiaechangeSolver = diaChangeEnum.diaSolverReduced
            ' The reference pipe is taken from position 1 of the ordered list; position 0 is not
            ' read here.
            pidx = Workspace_Mod.PipeIndexFromTag(SlurryPipePath.Item(1))
            Dia1 = PipeObj(pidx).IDFeet(DiaechangeSolver)
            ' Compares each later path pipe with the first through NearRealNumbers at 0.999; one
            ' mismatch ends the setup before any flow value is stored.
            For i = 2 To SlurryPipePath.Count - 1
                pidx = Workspace_Mod.PipeIndexFromTag(SlurryPipePath.Item(i))
                If CommonNumbers.NearRealNumbers(PipeObj(pidx).IDFeet(DiaechangeSolver), Dia1, 0.999) = False Then
                    SetupSlurryInfo = False
                    SlurryUnavailableMsg = "The pipes are different diameters. A slurry system curve needs to have all pipes be the same diameter."
                    Exit Function
                End If
            Next
            ' On a single path with one diameter, the first pipe serves as the representative pipe
            ' for flow, velocity and slurry outputs.
            pidx = Workspace_Mod.PipeIndexFromTag(SlurryPipePath.Item(1))
            ' Abs drops the flow sign, so the mass flow and the Q and V derived from it are
            ' positive. Worked numbers, assuming lbm/sec and lbm/ft3: 10 lbm/sec at rho 62.4 gives
            ' Q ≈ 0.160 ft3/sec; a 0.3333 ft ID has an area of about 0.0873 ft2, so SlurryV ≈ 1.84
            ' ft/sec.
            SlurryMdot = Math.Abs(PipeObj(pidx).OutputFlowPipe)
            SlurryQ = SlurryMdot / PipeObj(pidx).rho 'ft3/sec
            SlurryV = SlurryQ / PipeObj(pidx).Area(DiaechangeSolver) 'ft/sec
            ' Vsm50 is treated as meters/sec and converted to ft/sec to match SlurryV's units; Abs
            ' keeps it positive.
            SlurryVsm = Math.Abs(PipeObj(pidx).SLROutput_Vsm50) * Convert_to_FPS("meters/sec")
            SlurryID = PipeObj(pidx).IDFeet(DiaechangeSolver) 'ft
            ' Density comes from the system-wide setting rather than the pipe's rho, converted
            ' from its chosen units to lbm/ft3.
            SlurryRho = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
            SlurrySs = PipeObj(pidx).SLROutput_Ss
            SlurryCvd = PipeObj(pidx).SLROutput_Cvd

            '5. All pumps have the exact same curve with the same N. Because pumps in parallel/series don't share the same curves, we assume they do not.
            SlurryPumpsExistAllHaveCurves = False
            ' The flag stays False when the path has no curve-type pump. A non-controlling curve
            ' pump sets it True, but any controlling curve pump forces False and ends the scan,
            ' even after earlier pumps set True. Pumps of other types are skipped. Example: a
            ' non-controlling curve pump followed by a controlling curve pump gives False.
            For k = 1 To SlurryPipePath.Count
                jidx = Workspace_Mod.JctIndexFromTag(SlurryJctPath.Item(k))
                If JctObj(jidx).JctType = CompTypeEnum.compjctTypePump Then
                    If JctObj(jidx).JPump.PumpType = PumpTypeEnum.PumpTypeCurve Then
                        If JctObj(jidx).JPump.IsPumpControlling = False Then
                            SlurryPumpsExistAllHaveCurves = True
                        Else
                            SlurryPumpsExistAllHaveCurves = False
                            Exit For
                        End If
                    End If
                End If
            Next
            ' Reached only after the diameter check passes; the pump flag has no effect on this
            ' result.
            SetupSlurryInfo = True
        End If
    End Function

    ''' <summary>
    ''' Builds the ordered pipe and junction tag lists for the flowing path. The mode and
    ''' single-path checks repeat those in SetupSlurryInfo, so this function can also be called on
    ''' its own. Returns False when a check fails, when no pipe has flow, or when FindFlowPath
    ''' leaves any text in msg; the ByRef lists are filled only by FindFlowPath.
    ''' </summary>
    Private Function SetupSlurryPath(ByRef PipePathTagsOrdered As List(Of Integer), ByRef JctPathTagsOrdered As List(Of Integer)) As Boolean
        Dim pidx As Integer
        Dim PipeTagsWithFlow As List(Of Integer)
        Dim msg As String = ""
        PipeTagsWithFlow = New List(Of Integer)
        If Workspace_Mod.SlurryMode <> slurrymodeEnum.slurrymodeSettling Then Return False
        If SolveMod.ModelIsSinglePath = False Then Return False
        ' Collects the Number tags, not the array indexes, of pipes with nonzero flow in either
        ' direction across indexes 1 to MaxPipeIndex; a pipe with exactly zero flow is left out of
        ' the path search.
        For pidx = 1 To MaxPipeIndex
            If Math.Abs(PipeObj(pidx).OutputFlowPipe) > 0.0! Then
                PipeTagsWithFlow.Add(PipeObj(pidx).Number)
            End If
        Next
        If PipeTagsWithFlow.Count = 0 Then Return False
        msg = ""
        ' FindFlowPath orders the flowing pipes into the two ByRef lists; any non-empty msg it
        ' returns is treated as failure, and the remaining arguments are fixed here.
        FindFlowPath(PipeTagsWithFlow, PipePathTagsOrdered, JctPathTagsOrdered, msg, False, Nothing, False)
        If Not String.IsNullOrEmpty(msg) Then 'msg is passed ByRef
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Checks the transient graph start and stop times for the current usage type. Usage types
    ''' other than the two water hammer ones return True untouched. The checks run in a fixed order:
    ''' start parse and sign, stop parse and sign, start against stop, then each against the
    ''' transient control stop time.
    ''' </summary>
    Private Function StartStop_Time_Status() As Boolean
        Dim TransStopTime As Single
        Dim d_out As Single
        Dim msg As String
        StartStop_Time_Status = True
        Select Case mFormUsageType
            Case formusageEnum.formusageTransientWHPipeData
                ' A blank start is replaced by 0 and then passes the later checks as zero. d_out
                ' only serves TryParse; the value used in the checks is reread with
                ' CommonNumbers.CSingle.
                If String.IsNullOrEmpty(txt_TransientPipeStartTime.Text) Then
                    txt_TransientPipeStartTime.Text = "0"
                ElseIf Single.TryParse(txt_TransientPipeStartTime.Text, d_out) = False Then
                    txt_TransientPipeStartTime.Text = ""
                    msg = "Only real numbers are allowed for the start time. Please enter a new start time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientPipeStartTime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                ElseIf CommonNumbers.CSingle(txt_TransientPipeStartTime.Text) < 0 Then
                    txt_TransientPipeStartTime.Text = ""
                    msg = "The start time cannot be negative. Please enter a new start time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientPipeStartTime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                End If
                ' A blank stop also becomes 0, so leaving both boxes blank gives 0 and 0, which
                ' fails the equality check below and clears the stop box.
                If String.IsNullOrEmpty(txt_TransientPipeStoptime.Text) Then
                    txt_TransientPipeStoptime.Text = "0"
                ElseIf Single.TryParse(txt_TransientPipeStoptime.Text, d_out) = False Then
                    txt_TransientPipeStoptime.Text = ""
                    msg = "Only real numbers are allowed for the stop time. Please enter a new stop time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientPipeStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                ElseIf CommonNumbers.CSingle(txt_TransientPipeStoptime.Text) < 0 Then
                    txt_TransientPipeStoptime.Text = ""
                    msg = "The stop time cannot be negative. Please enter a new stop time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientPipeStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                End If
                ' Start must be strictly below stop. Example: a start of 2 with a blank stop
                ' becomes stop 0, so 2 > 0 fails and only the stop box is cleared.
                If CommonNumbers.CSingle(txt_TransientPipeStartTime.Text) > CommonNumbers.CSingle(txt_TransientPipeStoptime.Text) Then
                    txt_TransientPipeStoptime.Text = ""
                    msg = "The stop time cannot be less than the start time. Please enter a new stop time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientPipeStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                ElseIf CommonNumbers.CSingle(txt_TransientPipeStartTime.Text) = CommonNumbers.CSingle(txt_TransientPipeStoptime.Text) Then
                    txt_TransientPipeStoptime.Text = ""
                    msg = "The stop time must be greater than the start time. Please enter a new stop time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientPipeStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                Else
                    'You don't need to check the start time between TC and GD. You could have transient at a later start time 
                    'then a baseline initial condition run. So you could start a trans start time later.
                    'most stopping time in GD should be less or equal to the stopping time on TC
                    TransStopTime = TransientControl.StopTimeSeconds * Units_Mod.GetConversionFactor(UOM.Time, "Seconds", cmb_TransientPipeXUnits.AFTListSelectedNameText)
                    ' The limit is the transient control stop time converted from seconds into the
                    ' unit picked in the X-units list, so it is compared in the same unit as the
                    ' typed values. A start equal to the limit passes, because only a greater
                    ' value fails.
                    If CommonNumbers.CSingle(txt_TransientPipeStartTime.Text) > TransStopTime Then
                        txt_TransientPipeStartTime.Text = ""
                        msg = "The start time must be less than the transient control stop time. Please enter a new start time."
                        ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        txt_TransientPipeStartTime.Focus()
                        StartStop_Time_Status = False
                        Exit Function
                    End If
                    ' The same limit is computed again for the stop check; a stop exactly equal to
                    ' the transient control stop time is accepted.
                    TransStopTime = TransientControl.StopTimeSeconds * Units_Mod.GetConversionFactor(UOM.Time, "Seconds", cmb_TransientPipeXUnits.AFTListSelectedNameText)
                    If CommonNumbers.CSingle(txt_TransientPipeStoptime.Text) > TransStopTime Then
                        txt_TransientPipeStoptime.Text = ""
                        msg = "The stop time must be less than the transient control stop time. Please enter a new stop time."
                        ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        txt_TransientPipeStoptime.Focus()
                        StartStop_Time_Status = False
                        Exit Function
                    Else
                    End If
                End If
            ' Mirrors the pipe branch, using the junction text boxes and the junction X-units
            ' list, with the same order and the same messages.
            Case formusageEnum.formusageTransientWHJctData
                If String.IsNullOrEmpty(txt_TransientJunctionsStartTime.Text) Then
                    txt_TransientJunctionsStartTime.Text = "0"
                ElseIf Single.TryParse(txt_TransientJunctionsStartTime.Text, d_out) = False Then
                    txt_TransientJunctionsStartTime.Text = ""
                    msg = "Only real numbers are allowed for the start time. Please enter a new start time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientJunctionsStartTime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                ElseIf CommonNumbers.CSingle(txt_TransientJunctionsStartTime.Text) < 0 Then
                    txt_TransientJunctionsStartTime.Text = ""
                    msg = "The start time cannot be negative. Please enter a new start time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientJunctionsStartTime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                End If
                If String.IsNullOrEmpty(txt_TransientJunctionsStoptime.Text) Then
                    txt_TransientJunctionsStoptime.Text = "0"
                ElseIf Single.TryParse(txt_TransientJunctionsStoptime.Text, d_out) = False Then
                    txt_TransientJunctionsStoptime.Text = ""
                    msg = "Only real numbers are allowed for the stop time. Please enter a new stop time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientJunctionsStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                ElseIf CommonNumbers.CSingle(txt_TransientJunctionsStoptime.Text) < 0 Then
                    txt_TransientJunctionsStoptime.Text = ""
                    msg = "The stop time cannot be negative. Please enter a new stop time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientJunctionsStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                End If
                If CommonNumbers.CSingle(txt_TransientJunctionsStartTime.Text) > CommonNumbers.CSingle(txt_TransientJunctionsStoptime.Text) Then
                    txt_TransientJunctionsStoptime.Text = ""
                    msg = "The stop time cannot be less than the start time. Please enter a new stop time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientJunctionsStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                ElseIf CommonNumbers.CSingle(txt_TransientJunctionsStartTime.Text) = CommonNumbers.CSingle(txt_TransientJunctionsStoptime.Text) Then
                    txt_TransientJunctionsStoptime.Text = ""
                    msg = "The stop time must be greater than the start time. Please enter a new stop time."
                    ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientJunctionsStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                Else
                    ' Converts the transient control stop time into the junction view's selected
                    ' time unit before comparing, as in the pipe branch.
                    TransStopTime = TransientControl.StopTimeSeconds * Units_Mod.GetConversionFactor(UOM.Time, "Seconds", cmb_TransientJunctionsXUnits.AFTListSelectedNameText)
                    If CommonNumbers.CSingle(txt_TransientJunctionsStartTime.Text) > TransStopTime Then
                        txt_TransientJunctionsStartTime.Text = ""
                        msg = "The start time must be less than the transient control stop time. Please enter a new start time."
                        ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        txt_TransientJunctionsStartTime.Focus()
                        StartStop_Time_Status = False
                        Exit Function
                    End If
                    TransStopTime = TransientControl.StopTimeSeconds * Units_Mod.GetConversionFactor(UOM.Time, "Seconds", cmb_TransientJunctionsXUnits.AFTListSelectedNameText)
                    ' A stop equal to the limit passes; only a larger value clears the box and
                    ' returns False.
                    If CommonNumbers.CSingle(txt_TransientJunctionsStoptime.Text) > TransStopTime Then
                        txt_TransientJunctionsStoptime.Text = ""
                        msg = "The stop time must be less than the transient control stop time. Please enter a new stop time."
                        ShowMessage(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                        txt_TransientJunctionsStoptime.Focus()
                        StartStop_Time_Status = False
                        Exit Function
                    Else
                    End If
                End If
        End Select
    End Function


End Class
