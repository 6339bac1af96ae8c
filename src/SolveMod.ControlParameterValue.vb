Option Explicit On

Imports DevExpress.XtraEditors
Imports System.Math
Imports DevExpress.XtraCharts

Partial Module SolveMod

#Region ""

    ''' <summary>
    ''' Determine the appropriate control valve parameter value, given the time and the valve's time profile.
    ''' </summary>
    Friend Function GetControlParameterValue(ByRef jct As Integer, ByRef CurrentTime As Single, ByRef SteadyValue As Single, Optional ByRef FlowType As Integer = -1, Optional ByRef PressureType As Integer = -1, Optional ByRef PressureTypeDiffential As Boolean = False, Optional ByRef ValveWithKData As Boolean = False, Optional ByRef AlwaysUseAbsolute As Boolean = False, Optional ByRef UseYCol As Integer = 1, Optional ByRef EventStartTimeOffset As Single = 0) As Double
        'This function is used for both control valve cv determination and junction node pressure specifications.
        'This function is used to define the apha value for either a valve or a reservoir node pressure specified by time. (The UseYCol value determined the flow of pressure specified)
        'ie for the valve, UseYCol =1 for cv specified by time, = 2 for cv specified flow fuction
        'For the node UseYCol is either P or Hgrade to be returne when their is transient data
        'a different approach was used for the extrapolation or a data value if it falls after the last data record
        'For data where the last value is the user specified value (for example, relative flow) this is assumed to be steady for time after the
        'last input value.  For data that defines values for time of first data up to final scenario time  values outside of this range
        'are set to steady values (not extrapolated)
        Dim Junc As JunctionCommon
        Dim TimeValue As Single
        Dim CVValue As Single
        Dim Interp As Double
        Dim ExtendTime As Boolean
        Dim UseCVValue As Boolean
        Dim CVTemp As Single

        ' Both flags are reset on every call because ExtendTime is only set by the profile lookup.
        UseCVValue = False
        ExtendTime = False

        ' In PFA use mode with a type 1 scenario, every junction except the pulse location keeps
        ' its steady value and its profile is never read.
        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse AndAlso ScenarioMgr.ActiveScenario.ScenarioTypeFlag = 1 AndAlso jct <> PFAParameters.PFAPulseLocationJctIndex Then
            UseCVValue = True
            GoTo LeaveFunct
        End If

        Junc = JctObj(jct)
        If Junc.TransientExists = True Then
            If Junc.AbsoluteTime = 0 Then
                TimeValue = CurrentTime
                If Junc.RepeatTransient(0) = True Then
                    TimeValue = GetRepeatTransientTime(CurrentTime, Junc.TransientData0)
                End If
                'CVtemp is read as a pressure or flow value
                CVTemp = Junc.TransientData0.GetInterpolatedValueSolverUnits(TimeValue, UseYCol, AllowExtrapolation, Junc.StartIndex, ExtendTime, ValveWithKData, False)
                ' A repeating profile never counts as extrapolated, so the flag set later cannot
                ' be raised for it.
                If Junc.RepeatTransient(0) = True Then ExtendTime = False

                ' A lookup at or below the special output flag has no usable value. A relative
                ' profile gets factor 1, which returns the steady value after scaling. Other modes
                ' take the steady value directly.
                If CVTemp <= GetSpecialOutputFlags(0, True) Then
                    'convert back to relative value
                    If Junc.PctDependentValues = 1 And AlwaysUseAbsolute = False Then
                        CVTemp = 1
                    Else
                        CVTemp = SteadyValue
                    End If
                End If

                ' In relative mode the profile holds a factor on the steady value, e.g. steady 2.0
                ' and factor 0.5 give 1.0.
                If Junc.PctDependentValues = 1 And AlwaysUseAbsolute = False Then
                    Interp = SteadyValue * CVTemp
                ElseIf Junc.PctDependentValues = 2 And AlwaysUseAbsolute = False Then   'cv%based on cv flow curve
                    If UseYCol = 2 Then
                        ' The profile gives a fraction open, and times 100 it becomes the percent
                        ' used on the open-percent curve. When UseYCol is 2, column 3 of that
                        ' curve is read instead.
                        Interp = Junc.JValve.OpenPctInfo.GetInterpolatedValue(CVTemp * 100, 3, True, False, 0)
                    Else
                        Interp = Junc.JValve.OpenPctInfo.GetInterpolatedValue(CVTemp * 100, UseYCol, True, False, 0)
                    End If
                Else
                    Interp = CVTemp
                    'Convert from pressure and flow types
                    If PressureType = 0 Or FlowType = 0 Then '...then Interp is flow and must be converted to either cfs or cfm
                        Interp = SolverParameterValue(Interp, FlowType, PressureType, PressureTypeDiffential, Junc.rho, 0)
                    End If
                End If
            Else
                ' Time is measured from the junction's event start, e.g. current 12 s, event start
                ' 10 s and offset 0 give 2 s.
                TimeValue = CurrentTime - Junc.EventStartTime + EventStartTimeOffset
                ' Event flag 1 reads the first profile and its repeat setting, flag 2 reads the
                ' second. Any other flag falls back to the steady value.
                Select Case Junc.TransEventFlag
                    Case 1
                        If Junc.RepeatTransient(0) = True Then
                            TimeValue = GetRepeatTransientTime(TimeValue, Junc.TransientData0)
                        End If
                        CVTemp = Junc.TransientData0.GetInterpolatedValueSolverUnits(TimeValue, UseYCol, AllowExtrapolation, Junc.StartIndex, ExtendTime, ValveWithKData, False)
                        If Junc.RepeatTransient(0) = True Then ExtendTime = False
                        If CVTemp <= GetSpecialOutputFlags(0, True) Then
                            'convert back to relative value
                            If Junc.PctDependentValues = 1 And AlwaysUseAbsolute = False Then
                                CVTemp = 1
                            Else
                                CVTemp = SteadyValue
                            End If
                        End If
                        If Junc.PctDependentValues = 1 And AlwaysUseAbsolute = False Then
                            'use relative time response curve
                            Interp = SteadyValue * CVTemp
                        ElseIf Junc.PctDependentValues = 2 And AlwaysUseAbsolute = False Then
                            ' As in the time-based branch, column 3 of the open-percent curve is
                            ' read when UseYCol is 2.
                            Interp = Junc.JValve.OpenPctInfo.GetInterpolatedValue(CVTemp * 100, If(UseYCol = 2, 3, UseYCol), True, False, 0)
                        Else
                            Interp = CVTemp
                            'Convert from pressure and flow types
                            If PressureType = 0 Or FlowType = 0 Then '...then Interp is flow and must be converted to either cfs or cfm
                                Interp = SolverParameterValue(Interp, FlowType, PressureType, PressureTypeDiffential, Junc.rho, 0)
                            End If
                        End If

                    Case 2
                        If Junc.RepeatTransient(1) = True Then
                            TimeValue = GetRepeatTransientTime(TimeValue, Junc.TransientData1)
                        End If
                        CVTemp = Junc.TransientData1.GetInterpolatedValueSolverUnits(TimeValue, UseYCol, AllowExtrapolation, Junc.StartIndex, ExtendTime, ValveWithKData, False)
                        If Junc.RepeatTransient(1) = True Then ExtendTime = False
                        If CVTemp <= GetSpecialOutputFlags(0, True) Then
                            'convert back to relative value
                            If Junc.PctDependentValues = 1 And AlwaysUseAbsolute = False Then
                                CVTemp = 1
                            Else
                                CVTemp = SteadyValue
                            End If
                        End If
                        If Junc.PctDependentValues = 1 And AlwaysUseAbsolute = False Then
                            'use relative time response curve
                            Interp = SteadyValue * CVTemp
                        ElseIf Junc.PctDependentValues = 2 And AlwaysUseAbsolute = False Then
                            Interp = Junc.JValve.OpenPctInfo.GetInterpolatedValue(CVTemp * 100, If(UseYCol = 2, 3, UseYCol), True, False, 0)
                        Else
                            Interp = CVTemp
                            'Convert from flow and pressure types
                            If PressureType = 0 Or FlowType = 0 Then '...then Interp is flow and must be converted to either cfs or cfm
                                Interp = SolverParameterValue(Interp, FlowType, PressureType, PressureTypeDiffential, JctObj(jct).rho, 0)
                            End If
                        End If
                    Case Else
                        GoTo UseDefaultCv
                End Select
            End If
        Else
UseDefaultCv:
            UseCVValue = True
            GoTo LeaveFunct
        End If

        ' The extrapolated flag is set only while the current time is within the scenario stop
        ' time; later times are not reported.
        If ExtendTime = True Then
            'ExtendTime is a byRef parameter from the transient data Getinterpoloated value which returns true it out of range is allowed
            ' and the values should be extrapolated Normally this applies to any transient response data range except when those are allowed
            'to go negative for example a flow which is negative.  ie T=0, Cv=1.0
            '                                                      T=2 , Cv = .5
            'but when T=5 the interpolated value based on the last 2 points is .1 This woulld be an unrealistic extrapolation
            If CurrentTime <= TransientControl.StopTimeSeconds Then Junc.TransientDataExtrapolated = True
        End If

LeaveFunct:

        ' The PFA path jumps here before Junc is assigned, so the steady-value branch must not
        ' touch Junc.
        If UseCVValue = True Then
            GetControlParameterValue = SteadyValue
        Else
            GetControlParameterValue = Interp
            ' A type 9 junction whose control valve has TransientParameter_Cv 1 gets
            ' TransientState 10 whenever a profile value is returned.
            If Junc.JctType = 9 Then
                If Junc.JControlValve.TransientParameter_Cv = 1 Then
                    Junc.JControlValve.TransientState = 10
                End If
            End If
        End If

    End Function

#End Region
End Module
