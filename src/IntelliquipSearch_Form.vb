''' <summary>
''' Lets the user either launch a pump search for the basis pump chosen on the parent suggestion
''' form or pick previously downloaded data files instead. On load, every unit combo box is filled
''' with name/code pairs and preselected from the preferred units, and the frequency list defaults
''' to 60. Search runs Intelliquip, which reads the parent's operating flow, head, NPSHA and density
''' plus the junction and pipe results for that pump, converts each into the units chosen here and
''' appends name/value pairs to a query string handed to LaunchApp. The two data-source option
''' buttons switch between the search path and the file path. Choosing files fills FileInfos and
''' closes with OK, so the caller should read FileInfos only after an OK result.
''' </summary>
Friend Class IntelliquipSearch_Form
	Inherits System.Windows.Forms.Form
	
	Private Enum IQSourceType
		SourceFromIQ ' = 0
		SourceFromFile ' = 1
	End Enum
	
	''' <summary>
	''' Supplies the operating values and the basis pump combo box, and is read first in
	''' Intelliquip, so it must be assigned before Search can be pressed.
	''' </summary>
	Friend Property LocalParentFormPumpSuggest As PumpSuggestForm
	''' <summary>
	''' Nothing until the user confirms the file dialog, then one FileInfo per selected file, in the
	''' order the dialog returns them.
	''' </summary>
	Friend Property FileInfos As System.IO.FileInfo()
	
	''' <summary>
	''' Each value is the parent's figure in base units (CFS, feet, lbm/ft3) times the factor for
	''' the unit text chosen here, formatted through FormattedNumber with 4 and CDecimalWrite, then
	''' appended with its unit code from AFTListSelectedValue, so choosing gal/min sends
	''' unitsFlow=15.
	''' </summary>
	Friend Sub Intelliquip()
		Dim IQ_String, TempString As String
		Dim flowRated, npshaRated, sgRated, unitsFlow, unitsHead, unitsPressure, unitsSG, unitsTemperature, unitsViscosity As Single
		Dim tempMaximum, pressureMaximum As Single
		Dim TempBoolean As Boolean
		
		Dim iq_unitsPressure, iq_unitsTemperature As Integer
		' GetJctOutputVars and GetPipeOutputVars fill this array by index, and only the slot for
		' JCT_index or SegIndex is read back.
		Dim DataArray(MaxJctIndex) As Double
		
		' In EXE_Mode a failing step is skipped and the remaining pairs are still appended, so the
		' launched query can lack a value.
		If EXE_Mode Then On Error Resume Next

		' Nothing for an Integer is 0, so with no basis pump selected JCT_index and SegIndex both
		' stay 0 and every later lookup reads index 0.
		Dim JCT_index As Integer = Nothing
		Dim SegIndex As Integer
		With LocalParentFormPumpSuggest.CMB_BasisPump
			If .SelectedIndex >= 0 Then
				JCT_index = .AFTListSelectedValue
				' The pipe attached at the junction's ToJct position is the one whose viscosity is
				' reported further down.
				SegIndex = JctObj(JCT_index).PipeIndex(CPipePos.ToJct)
			End If
		End With
		
		
		IQ_String = "https://pumpsearch.example/iq.aspx"
		
		With CMB_VolumetricFlow
			' If OperatingFlowCFS were 2 and the factor for the chosen unit 10, flowRated would be
			' 20.
			flowRated = LocalParentFormPumpSuggest.OperatingFlowCFS * Convert_From_CFS(.Text)
			' The "?&" marker begins the query, and every later pair starts with "&".
			IQ_String = IQ_String & "?&flowRated="
			' The same value is passed three times to FormattedNumber, so the result depends on
			' that one number only.
			IQ_String = IQ_String & CDecimalWrite(FormattedNumber(CDouble(ToSTR(flowRated), False, False), CDouble(ToSTR(flowRated), False, False), CDouble(ToSTR(flowRated), False, False), 4))
			IQ_String = IQ_String & "&unitsFlow=" & CMB_VolumetricFlow.AFTListSelectedValue
		End With
		
		With CMB_Head
			unitsHead = LocalParentFormPumpSuggest.OperatingHeadFeet * Convert_From_Feet(.Text)
			IQ_String = IQ_String & "&headRated="
			IQ_String = IQ_String & CDecimalWrite(FormattedNumber(CDouble(ToSTR(unitsHead), False, False), CDouble(ToSTR(unitsHead), False, False), CDouble(ToSTR(unitsHead), False, False), 4))
			IQ_String = IQ_String & "&unitsHead=" & CMB_Head.AFTListSelectedValue
		End With
		
		' NPSHA is sent only when it exceeds the threshold from GetSpecialOutputFlags(0, False);
		' otherwise npshaRated and unitsNPSH are left out. It shares the head units.
		If LocalParentFormPumpSuggest.OperatingNPSHAFeet > GetSpecialOutputFlags(0, False) Then
			With CMB_Head
				npshaRated = LocalParentFormPumpSuggest.OperatingNPSHAFeet * Convert_From_Feet(.Text)
				IQ_String = IQ_String & "&npshaRated="
				IQ_String = IQ_String & CDecimalWrite(FormattedNumber(CDouble(ToSTR(npshaRated), False, False), CDouble(ToSTR(npshaRated), False, False), CDouble(ToSTR(npshaRated), False, False), 4))
				IQ_String = IQ_String & "&unitsNPSH=" & CMB_Head.AFTListSelectedValue
			End With
		End If
		
		With CMB_Density
			' Density is converted into the selected density unit, which may be S.G. water (code
			' 61).
			sgRated = LocalParentFormPumpSuggest.OperatingDensity * Convert_From_lbm_ft3(.Text)
			IQ_String = IQ_String & "&sgRated="
			IQ_String = IQ_String & CDecimalWrite(FormattedNumber(CDouble(ToSTR(sgRated), False, False), CDouble(ToSTR(sgRated), False, False), CDouble(ToSTR(sgRated), False, False), 4))
			IQ_String = IQ_String & "&unitsSG=" & CMB_Density.AFTListSelectedValue
			
			' sgMax repeats the rated value, so the search sees rated and maximum specific gravity
			' as equal.
			IQ_String = IQ_String & "&sgMax="
			IQ_String = IQ_String & CDecimalWrite(FormattedNumber(CDouble(ToSTR(sgRated), False, False), CDouble(ToSTR(sgRated), False, False), CDouble(ToSTR(sgRated), False, False), 4))
			IQ_String = IQ_String & "&unitsSG=" & CMB_Density.AFTListSelectedValue
		End With
		
		' Temperature is added only when a positive system temperature with recognised units
		' exists, and is taken from junction output variable 14 in the selected temperature unit.
		If SystemData.Temperature > 0 And UnitsExist(SystemData.TemperatureUnits) Then
			With CMB_Temperature
				GetJctOutputVars(DataArray, 14, .Text, JCT_index, True, -1, False, 3, True)
				tempMaximum = DataArray(JCT_index)
				IQ_String = IQ_String & "&tempMax="
				IQ_String = IQ_String & CDecimalWrite(FormattedNumber(CDouble(ToSTR(tempMaximum), False, False), CDouble(ToSTR(tempMaximum), False, False), CDouble(ToSTR(tempMaximum), False, False), 4))
				IQ_String = IQ_String & "&unitsTemperature=" & CMB_Temperature.AFTListSelectedValue
			End With
		End If
		
		With CMB_Viscosity
			' Centistokes is computed directly from the pipe's mu and rho. Any other unit text,
			' such as centipoise, is read from pipe output variable 61 in that unit.
			Select Case .Text
				Case "centistokes"
					unitsViscosity = Convert_to_CStoke(PipeObj(SegIndex).mu, PipeObj(SegIndex).rho)
				Case "SSU"
					unitsViscosity = Convert_to_SSU(PipeObj(SegIndex).mu, PipeObj(SegIndex).rho)
				Case Else
					GetPipeOutputVars(DataArray, 61, .Text, SegIndex, False, True, -1, False, 3)
					unitsViscosity = DataArray(SegIndex)
			End Select
			IQ_String = IQ_String & "&viscosityRated="
			IQ_String = IQ_String & CDecimalWrite(FormattedNumber(CDouble(ToSTR(unitsViscosity), False, False), CDouble(ToSTR(unitsViscosity), False, False), CDouble(ToSTR(unitsViscosity), False, False), 4))
			IQ_String = IQ_String & "&unitsViscosity=" & CMB_Viscosity.AFTListSelectedValue
		End With
		
		With CMB_Pressure
			' Suction pressure comes from junction output variable 1 and is sent as both rated and
			' maximum.
			GetJctOutputVars(DataArray, 1, .Text, JCT_index, True, -1, False, 3, True)
			pressureMaximum = DataArray(JCT_index)
			IQ_String = IQ_String & "&pressureSuctionRated="
			IQ_String = IQ_String & CDecimalWrite(FormattedNumber(CDouble(ToSTR(pressureMaximum), False, False), CDouble(ToSTR(pressureMaximum), False, False), CDouble(ToSTR(pressureMaximum), False, False), 4))
			IQ_String = IQ_String & "&unitsPressure=" & CMB_Pressure.AFTListSelectedValue
			
			IQ_String = IQ_String & "&pressureSuctionMax="
			IQ_String = IQ_String & CDecimalWrite(FormattedNumber(CDouble(ToSTR(pressureMaximum), False, False), CDouble(ToSTR(pressureMaximum), False, False), CDouble(ToSTR(pressureMaximum), False, False), 4))
			IQ_String = IQ_String & "&unitsPressure=" & CMB_Pressure.AFTListSelectedValue
		End With
		
		' Sends the selected frequency value, 60 or 50.
		IQ_String = IQ_String & "&hz=" & CDecimalWrite(CMB_Frequency.AFTListSelectedValue)
		
		Dim DebugCode As Integer = 0
		' The working directory is set to the project folder before LaunchApp is called with mode
		' 1.
		Environment.CurrentDirectory = GetDir(ProjectPathName, False)
		TempBoolean = LaunchApp(IQ_String, 1, False, "")
	End Sub
	
	
	Private Sub BTN_Cancel_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
		' A Cancel result leaves FileInfos as it was.
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub
	
	Private Sub BTN_Search_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles BTN_Search.Click
		' Search only builds and launches the query; the form stays open.
		Intelliquip()
	End Sub
	
	Dim IQINISectionHeading As String
	Dim NumHardWiredIQLogins As Long
	Dim DefaultLogin As String
	
	Dim IQLoginDescription() As String
	Dim IQLoginID() As String
	Dim IQLoginPassword() As String
	Dim IQLoginHostname() As String
	Dim IQLoginHardwired() As Boolean
	Dim mvarNumIQLogins As Integer
	Friend DefaultIQHostname As String
	
	Private Sub Form_Initialize_Renamed()
		IQINISectionHeading = "[Intelliquip]"
		DefaultIQHostname = "ieq.intelliquip.com"
		DefaultLogin = ""
	End Sub
	
	Private Sub IntelliquipSearch_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Enter triggers Search only when the user's preference asks for it.
		If GeneralPref.EnterToCloseForm Then
			Me.AcceptButton = BTN_Search
		Else
			Me.AcceptButton = Nothing
		End If
		If EXE_Mode Then On Error Resume Next

		SetFonts(Me)
		AddOrRemoveControlBox(Me, False)
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		
		' Both lists are filled before the frequency frame is enabled.
		LoadUnits()
		LoadFrequency()
		EnableControlsInContainer(Me, FRM_Frequency, True, False, True)
	End Sub
	
	''' <summary>
	''' Every combo gets fixed name/code pairs between BindStart and BindEnd, then selects the
	''' preferred unit from ParameterData.PreferredUnits (slot 0 head, 4 flow, 8 density, 6
	''' pressure, 7 temperature, 19 viscosity). When that unit is absent (index below 0), it selects
	''' an English or metric default based on IsEnglishDefaultUnits.
	''' </summary>
	Private Sub LoadUnits()
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		Dim RetValLong As Integer
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		Dim OKSoFar As Boolean
		With CMB_Head
			.BindStart()
			.AFTListAdd("feet", 17)
			.AFTListAdd("meters", 3)
			.BindEnd()
			' Index 0 is selected first so a value exists even if neither the preferred unit nor
			' the default can be found. A preferred head of "meters" then moves the selection to
			' index 1.
			.SelectedIndex = 0
			RetValLong = Find_ComboBox_ListIndex(CMB_Head, ParameterData.PreferredUnits(0), False, False)
			If RetValLong >= 0 Then
				.SelectedIndex = RetValLong
			ElseIf IsEnglishDefaultUnits() Then 
				OKSoFar = Change_ComboBox_ListIndex(CMB_Head, "feet", False, False, False)
			Else
				OKSoFar = Change_ComboBox_ListIndex(CMB_Head, "meters", False, False, False)
			End If
		End With
		
		With CMB_VolumetricFlow
			.BindStart()
			.AFTListAdd("barrels/day", 43)
			.AFTListAdd("barrels/min", 44)
			.AFTListAdd("ft3/min", 36)
			.AFTListAdd("ft3/sec", 37)
			.AFTListAdd("liter/min", 39)
			.AFTListAdd("liter/sec", 40)
			.AFTListAdd("m3/hr", 1)
			.AFTListAdd("m3/sec", 41)
			.AFTListAdd("gal-UK/min", 42)
			.AFTListAdd("gal/min", 15)
			.BindEnd()
			.SelectedIndex = 0
			RetValLong = Find_ComboBox_ListIndex(CMB_VolumetricFlow, ParameterData.PreferredUnits(4), False, False)
			If RetValLong >= 0 Then
				.SelectedIndex = RetValLong
			ElseIf IsEnglishDefaultUnits() Then 
				OKSoFar = Change_ComboBox_ListIndex(CMB_VolumetricFlow, "ft3/sec", False, False, False)
			Else
				OKSoFar = Change_ComboBox_ListIndex(CMB_VolumetricFlow, "m3/sec", False, False, False)
			End If
		End With
		
		With CMB_Density
			.BindStart()
			.AFTListAdd("lbm/ft3", 64)
			.AFTListAdd("gram/cm3", 62)
			.AFTListAdd("kg/m3", 63)
			.AFTListAdd("lbm/in3", 66)
			.AFTListAdd("lbm/gal", 67)
			.AFTListAdd("S.G. water", 61)
			.BindEnd()
			.SelectedIndex = 0
			RetValLong = Find_ComboBox_ListIndex(CMB_Density, ParameterData.PreferredUnits(8), False, False)
			If RetValLong >= 0 Then
				.SelectedIndex = RetValLong
			ElseIf IsEnglishDefaultUnits() Then 
				OKSoFar = Change_ComboBox_ListIndex(CMB_Density, "lbm/ft3", False, False, False)
			Else
				OKSoFar = Change_ComboBox_ListIndex(CMB_Density, "kg/m3", False, False, False)
			End If
		End With
		
		With CMB_Pressure
			.BindStart()
			.AFTListAdd("bar", 9)
			.AFTListAdd("barG", 7)
			.AFTListAdd("kg/cm2", 47)
			.AFTListAdd("kg/cm2 (g)", 45)
			.AFTListAdd("kPa", 77)
			.AFTListAdd("kPa (g)", 78)
			.AFTListAdd("MPa", 48)
			.AFTListAdd("MPa (g)", 49)
			.AFTListAdd("psia", 23)
			.AFTListAdd("psig", 21)
			.BindEnd()
			.SelectedIndex = 0
			RetValLong = Find_ComboBox_ListIndex(CMB_Pressure, ParameterData.PreferredUnits(6), False, False)
			If RetValLong >= 0 Then
				.SelectedIndex = RetValLong
			ElseIf IsEnglishDefaultUnits() Then 
				OKSoFar = Change_ComboBox_ListIndex(CMB_Pressure, "psig", False, False, False)
			Else
				OKSoFar = Change_ComboBox_ListIndex(CMB_Pressure, "kPa (g)", False, False, False)
			End If
		End With
		
		With CMB_Temperature
			.BindStart()
			.AFTListAdd("deg. C", 8)
			.AFTListAdd("deg. F", 22)
			.AFTListAdd("deg. K", 50)
			.BindEnd()
			.SelectedIndex = 0
			RetValLong = Find_ComboBox_ListIndex(CMB_Temperature, ParameterData.PreferredUnits(7), False, False)
			If RetValLong >= 0 Then
				.SelectedIndex = RetValLong
			ElseIf IsEnglishDefaultUnits() Then 
				OKSoFar = Change_ComboBox_ListIndex(CMB_Temperature, "deg. F", False, False, False)
			Else
				OKSoFar = Change_ComboBox_ListIndex(CMB_Temperature, "deg. C", False, False, False)
			End If
		End With
		
		With CMB_Viscosity
			.BindStart()
			.AFTListAdd("centipoise", 11)
			.AFTListAdd("centistokes", 12)
			.BindEnd()
			.SelectedIndex = 0
			RetValLong = Find_ComboBox_ListIndex(CMB_Viscosity, ParameterData.PreferredUnits(19), False, False)
			If RetValLong >= 0 Then
				.SelectedIndex = RetValLong
			ElseIf IsEnglishDefaultUnits() Then 
				OKSoFar = Change_ComboBox_ListIndex(CMB_Viscosity, "centipoise", False, False, False)
			Else
				OKSoFar = Change_ComboBox_ListIndex(CMB_Viscosity, "centistokes", False, False, False)
			End If
		End With
	End Sub
	
	Private Sub LoadFrequency()
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
		Dim RetValLong As Integer
		
		With CMB_Frequency
			.BindStart()
			.AFTListAdd("60", CInt(60))
			.AFTListAdd("50", CInt(50))
			.BindEnd()
			.SelectedIndex = 0
			' "60" is listed first, so this normally finds index 0. WriteLog is called only when
			' it is not found.
			RetValLong = Find_ComboBox_ListIndex(CMB_Frequency, CStr(60), False, False)
			If RetValLong >= 0 Then
				.SelectedIndex = RetValLong
			Else 
				WriteLog()
			End If
		End With
		
	End Sub

	Private Sub OPT_IQDataSource_IntelliquipWebsite_CheckedChanged( sender As Object,  e As EventArgs) Handles  OPT_IQDataSource_IntelliquipWebsite.CheckedChanged
        ' Website mode enables the units frame and Search and turns off file opening.
        EnableControlsInContainer(Me, FRM_PreferredUnits, True, True, True)
        Me.btn_FileOpen.Enabled = False
        Me.BTN_Search.Enabled = True
        Me.Label1.Enabled = True
    End Sub

    Private Sub OPT_IQDataSource_PreviouslyDownloaded_CheckedChanged( sender As Object,  e As EventArgs) Handles  OPT_IQDataSource_PreviouslyDownloaded.CheckedChanged
        ' File mode disables the units frame and Search, leaving only the file button active.
        EnableControlsInContainer(Me, FRM_PreferredUnits, False, False, True)
        Me.btn_FileOpen.Enabled = True
        Me.BTN_Search.Enabled = False
        Me.Label1.Enabled = False
    End Sub

    Private Sub btn_FileOpen_Click( sender As Object,  e As EventArgs) Handles  btn_FileOpen.Click
        ' Several files can be chosen at once, and the filter lists .iqx, .xml and all files.
        Dim FileOpenDialog As New System.Windows.Forms.OpenFileDialog With
            {
                .ShowReadOnly = False,
                .CheckFileExists = True,
                .CheckPathExists = True,
                .Title = "Import Intelliquip Data Files",
                .Filter = "Intelliquip Transfer (*.iqx)|*.iqx|XML (*.xml)|*.xml|All (*.*)|*.*",
                .FilterIndex =  0,
                .FileName ="*.iqx",
                .Multiselect = True
            }
        Dim rtnValue As DialogResult = FileOpenDialog.ShowDialog
		If rtnValue = System.Windows.Forms.DialogResult.OK Then
            ' Sized to FileNames.Length - 1 so there is exactly one slot per chosen file.
            ' Cancelling the dialog skips this and leaves both the form and FileInfos unchanged.
            ReDim FileInfos(FileOpenDialog.FileNames.Length - 1)
            For i as Integer = 0 To FileOpenDialog.FileNames.Length - 1
                FileInfos(i) = New IO.FileInfo(FileOpenDialog.FileNames(i))
			next
            ' Closing with OK tells the caller that FileInfos now holds the chosen files.
            Me.DialogResult = DialogResult.OK
            Me.close()
        End If
    End Sub

End Class
