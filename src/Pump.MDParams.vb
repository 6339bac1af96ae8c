' Partial Pump members that keep a 1-based list of selected parameter IDs (mvarMDParameters, with
' mvarNumMDParameters as its count and slot 0 unused) and build the dictionary of parameters a
' user can choose from. MDParamIndex is the lookup that JctTypeMDParamIsSelected,
' SelectJctTypeMDParamsInListBox and SetJctTypeMDParam all rely on. The other members append to
' the config and seal-drag arrays, which are also 1-based with slot 0 unused, and supply a fixed
' header string.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class Pump
    ''' <summary>
    ''' Fills the caller's dictionary with the pump parameters that can be chosen, keyed by
    ''' PumpParam value. Entries depend on ComplexityLevel, SSLEnabled, transient mode, sizing and
    ''' the MisaVo flag, so the list changes with settings. A key already present makes Add throw,
    ''' which EXE_Mode skips past.
    ''' </summary>
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Int32, String))
        If EXE_Mode Then On Error Resume Next
        With LocalDictionary
            .Add(Pump.PumpParam.SpecialCondition, "Special Condition")
            .Add(Pump.PumpParam.PumpCategory, "Pump Category")
            .Add(Pump.PumpParam.PumpType, "Pump Type")
            .Add(Pump.PumpParam.BleedLinks, "Pump Interstage Bleed Links")
            .Add(Pump.PumpParam.FlowRate, "Flow Rate")
            If ComplexityLevel < 100 Then .Add(Pump.PumpParam.CurrentConfiguration, "Current Configuration")
            .Add(Pump.PumpParam.CurveFit, "Curve Fit Parameters")
            .Add(Pump.PumpParam.PumpConstants, "Pump Curve Constants")
            .Add(Pump.PumpParam.NPSHConstants, "NPSH Curve Constants")
            .Add(Pump.PumpParam.EffPowConstants, "Efficiency/Power Curve Constants")
            .Add(Pump.PumpParam.NPSHExponent, "NPSH Affinity Exponent")
            If ComplexityLevel < 100 Then .Add(Pump.PumpParam.Dens, "Reference Density")
            .Add(Pump.PumpParam.ReferenceInletCond, "Reference Inlet Conditions")
            .Add(Pump.PumpParam.Runout, "Runout Flow")
            .Add(Pump.PumpParam.Speed, "Speed")
            .Add(Pump.PumpParam.ControlSetting, "Pump Control Setting")
            .Add(Pump.PumpParam.ControlType, "Pump Control Type")
            If ComplexityLevel < 100 Then .Add(Pump.PumpParam.Efficiency, "Thermal Efficiency")
            ' These four entries are grouped under one test, so at ComplexityLevel 100 or above
            ' none of them is offered.
            If ComplexityLevel < 100 Then
                .Add(Pump.PumpParam.ViscCorrection, "Viscosity Correction")
                .Add(Pump.PumpParam.NumPumps, "Number of Pumps")
                .Add(Pump.PumpParam.ImpellerRatio, "Impeller Ratio")
                .Add(Pump.PumpParam.CheckValve, "Check Valve Data")
            End If
            If ComplexityLevel < 100 Then .Add(Pump.PumpParam.SubmergedPumpData, "Submerged Pump Data")
            .Add(Pump.PumpParam.PDPumpAccelHead, "PD Pump Acceleration Head")
            .Add(Pump.PumpParam.NPSHRef, "NPSH Reference Elev.")
            .Add(Pump.PumpParam.NominalEfficiency, "Nominal Efficiency")
            .Add(Pump.PumpParam.NominalNPSH, "Nominal NPSH")
            If SSLEnabled Then
                .Add(Pump.PumpParam.CH, "User CH")
                .Add(Pump.PumpParam.CQ, "User CQ")
                .Add(Pump.PumpParam.CE, "User CE")
            End If
            If ShowTransientFeatures() Then 'Excluded in Steady State Mode
                .Add(Pump.PumpParam.FirstDataExists, "First Transient Data Exists")
                .Add(Pump.PumpParam.SecondDataExists, "Second Transient Data Exists")
                .Add(Pump.PumpParam.AbsoluteData, "Absolute Transient Data")
                .Add(Pump.PumpParam.SpecialConditionMD, "Transient Special Condition")
                .Add(Pump.PumpParam.RepeatTransient, "Repeat Transient")
                .Add(Pump.PumpParam.TransientStart, "Transient Start")
                .Add(Pump.PumpParam.FirstMDEvent, "First Event")
                .Add(Pump.PumpParam.SecondMDEvent, "Second Event")
            End If
			If IsAutomatedSizingUsedAny() Then
				.Add(Pump.PumpParam.SizingLevel, "Sizing Level")
				.Add(Pump.PumpParam.DesignRequirementList, "Design Requirement List")
			End If
            If EnableMisaVoFeatures Then
                .Add(Pump.PumpParam.MinimimSpeed, "Minimim Speed")
                .Add(Pump.PumpParam.PipingGroup, "Piping Group")
                .Add(Pump.PumpParam.PORSettings, "POR Settings")
                .Add(Pump.PumpParam.AORSettings, "AOR Settings")
            End If
		End With
	End Sub
	''' <summary>
	''' A result of 0 from MDParamIndex means "not found", because real positions start at 1.
	''' </summary>
	Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
		JctTypeMDParamIsSelected = MDParamIndex(iMDParam) > 0
	End Function
	''' <summary>
	''' Each item's check state is overwritten, so items whose Value is in the selected list become
	''' checked and all others become unchecked.
	''' </summary>
	Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)
		With LocalList
            Dim i As Integer
			For i = 0 To .AFTList.Count - 1
				.SetItemChecked(i, JctTypeMDParamIsSelected(LocalList.AFTList(i).Value))
			Next i
		End With
	End Sub
	''' <summary>
	''' This is a linear scan of slots 1 through the count, returning the first match or 0 if there
	''' is none. For example, with slots {5, 9} and a count of 2, Param 9 gives 2 and Param 7 gives
	''' 0. Param is ByRef but is only read.
	''' </summary>
	Public Function MDParamIndex(ByRef Param As Integer) As Integer
		If EXE_Mode Then On Error Resume Next
		
		Dim i As Integer
		
		MDParamIndex = 0
		For i = 1 To mvarNumMDParameters
			If mvarMDParameters(i) = Param Then
				MDParamIndex = i
				Exit For
			End If
		Next i
		
	End Function
	''' <summary>
	''' Selecting appends Param only if it is absent, so this path never creates duplicates.
	''' Deselecting removes it and keeps the order of the rest. Selecting a present ID or
	''' deselecting an absent one does nothing.
	''' </summary>
	Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
		If EXE_Mode Then On Error Resume Next
		
		Dim i As Integer
		
		i = MDParamIndex(Param)
		
		If Selected = True And i = 0 Then
			mvarNumMDParameters = mvarNumMDParameters + 1
			' The upper bound is set to the new count, so the new ID goes in the last slot and
			' slot 0 stays unused.
			ReDim Preserve mvarMDParameters(mvarNumMDParameters)
			mvarMDParameters(mvarNumMDParameters) = Param
		ElseIf Selected = False And i > 0 Then 
			' Later entries shift down one slot over the removed one. For example, removing 9 from
			' {5, 9, 12} gives i=2, and X=3 copies 12 into slot 2. The ReDim below then drops the
			' duplicated last slot, leaving {5, 12}.
			For X As Integer = i + 1 To mvarNumMDParameters
				mvarMDParameters(X - 1) = mvarMDParameters(X)
			Next X
			mvarNumMDParameters = mvarNumMDParameters - 1
			ReDim Preserve mvarMDParameters(mvarNumMDParameters)
		End If
		
	End Sub
	Public Sub AddPumpConfig()
		If EXE_Mode Then On Error Resume Next
		
		' The new config goes at index mvarNumConfigs, so configs occupy slots 1 through the
		' count.
		mvarNumConfigs = mvarNumConfigs + 1
		
		ReDim Preserve mvarPumpConfig(mvarNumConfigs)
		mvarPumpConfig(mvarNumConfigs) = New PumpConfig
		
	End Sub
	
	Public Sub AddSealDrag(ByRef DragName As String, ByRef DragValue As Single, ByRef DragUnits As String)
		If EXE_Mode Then On Error Resume Next
		
		' Names, values and units sit in three parallel arrays that share the index NumSealDrags.
		' They must be resized together so their indices stay aligned.
		NumSealDrags = NumSealDrags + 1
		If NumSealDrags = 1 Then
			' For the first drag, the arrays are created fresh with plain ReDim. Later drags use
			' ReDim Preserve so that earlier entries are kept.
			ReDim mvarSealDragName(NumSealDrags), mvarSealDrag(NumSealDrags), mvarSealDragUnits(NumSealDrags)
		Else
			ReDim Preserve mvarSealDragName(NumSealDrags), mvarSealDrag(NumSealDrags), mvarSealDragUnits(NumSealDrags)
		End If
		mvarSealDragName(NumSealDrags) = DragName
		mvarSealDrag(NumSealDrags) = DragValue
		mvarSealDragUnits(NumSealDrags) = DragUnits
		
	End Sub

    ''' <summary>
    ''' The returned text is a fixed constant and does not depend on any state of the pump.
    ''' </summary>
    Public Function GetCustomHeader() As String
        Return "[Pump List]"
    End Function
End Class
