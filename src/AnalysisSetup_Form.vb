''' <summary>
''' Analysis Setup: a page for each section of the model's setup (fluid, environment, cost,
''' miscellaneous), each with a field for each value of the section and the section's status,
''' the laminar and non-Newtonian loss corrections (AS_LaminarNewtonianCorrectionsUC) and the
''' extended loss model options (ExtendedOptions_Form). The pages edit copies: OK transfers every
''' section, Cancel none.
''' </summary>
Friend Class AnalysisSetup_Form
    Inherits Form

    Private ReadOnly Fluid As New AnalysisSetup.FluidPropertiesData
    Private ReadOnly Environment As New AnalysisSetup.EnvironmentalPropertiesData
    Private ReadOnly Cost As New AnalysisSetup.CostData
    Private ReadOnly Corrections As New AS_LaminarNewtonianCorrectionsUC(New AnalysisSetup.FluidPropertiesData) With {.Dock = DockStyle.Fill}
    Private ReadOnly ExtendedOptions As New ExtendedOptions_Form(New AnalysisSetup.MiscData) With {.TopLevel = False, .FormBorderStyle = FormBorderStyle.None, .Dock = DockStyle.Fill, .Visible = True}
    Private ReadOnly Tabs As New TabControl With {.Dock = DockStyle.Fill}
    Private ReadOnly StatusLabels As New List(Of Label)
    Private WithEvents BTN_OK As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Private WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Dim F As ComponentData.SystemProperties = Fluid.LocalFluidData
        Dim Page As TableLayoutPanel = AddPage("Fluid", Fluid)
        If F.NumberOfProjectFluids > 0 Then AddField(Page, "FluidName", F.ProjectFluid(1), "FluidName").ReadOnly = True
        For Each Name As String In {"Temperature", "TemperatureUnits", "Pressure", "PressureUnits", "Density", "DensityUnits", "Viscosity", "ViscosityUnits",
                                    "VaporPressure", "VaporPressureUnits", "StateModel", "CompressibilityFactorUser", "EnthalpyModel", "FractionUnitsType",
                                    "GammaSource", "GammaUser", "GammaAccuracy", "SonicSpeedAccuracy", "InterpolationAccuracy", "VariableProperties", "ConstantDensity"}
            AddField(Page, Name, F, Name)
        Next
        AddField(Page, "ViscosityModel", F.ViscosityData, "wa")
        Page = AddPage("Environment", Environment)
        For Each Name As String In {"AmbientPressureVariation", "AmbientPressure", "AmbientPressureUnits", "AmbientPressureTable", "AmbientPressSubZeroDensity",
                                    "AmbientPressSubZeroDensityUnits", "Gravity", "ReTransLam", "ReTransTurb"}
            AddField(Page, Name, Environment.ci, Name)
        Next
        AddField(AddPage("Cost", Cost), "CostMode", Cost, "CostMode")
        Page = AddPage("Misc", ExtendedOptions.LossModelData)
        For Each Name As String In {"NFPAAccessMode", "NFPAHWValue", "NFPAAmbientPressure", "NFPAAmbientPressureUnits", "NFPAGroupName",
                                    "NumPipeThermSections", "NumHEXThermSections", "FlowBalance", "EnergyBalance", "VsmMultiplier"}
            AddField(Page, Name, ExtendedOptions.LossModelData, Name)
        Next
        Tabs.TabPages.Add("Corrections", "Laminar and Non-Newtonian Corrections")
        Tabs.TabPages.Add("Extended", "Extended Options")
        Tabs.TabPages("Corrections").Controls.Add(Corrections)
        Tabs.TabPages("Extended").Controls.Add(ExtendedOptions)
        Dim Buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        Buttons.Controls.AddRange(New Control() {BTN_OK, BTN_Cancel})
        Controls.Add(Tabs)
        Controls.Add(Buttons)
        Text = "Analysis Setup"
        ClientSize = New Size(640, 520)
        StartPosition = FormStartPosition.CenterParent
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
        RefreshStatus()
    End Sub

    ''' <summary>A page for Section: its status on top, then the fields added to it.</summary>
    Private Function AddPage(ByVal Title As String, ByVal Section As DataSection) As TableLayoutPanel
        Dim Page As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}
        Dim Status As New Label With {.Name = "LBL_Status" & Title, .Tag = Section, .AutoSize = True}
        Page.Controls.Add(Status)
        Page.SetColumnSpan(Status, 2)
        StatusLabels.Add(Status)
        Tabs.TabPages.Add(Title, Title)
        Tabs.TabPages(Title).Controls.Add(Page)
        Return Page
    End Function

    ''' <summary>
    ''' A text box named Name for the field FieldName of Owner, filled from it; each change goes
    ''' into the field (a table as its model-file text) and shows the sections' status again; text
    ''' that is no value of the field is not stored, leaves its page Undefined and refuses OK.
    ''' </summary>
    Private Function AddField(ByVal Page As TableLayoutPanel, ByVal Name As String, ByVal Owner As Object, ByVal FieldName As String) As TextBox
        Dim Field As Reflection.FieldInfo = Owner.GetType.GetField(FieldName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
        Dim Value As Object = Field.GetValue(Owner)
        Dim Box As New TextBox With {.Name = Name, .Width = 300,
            .Text = If(TypeOf Value Is RawDataSet, DirectCast(Value, RawDataSet).BuildDataSetData(False), Convert.ToString(Value))}
        Page.Controls.Add(New Label With {.Text = Name, .AutoSize = True})
        Page.Controls.Add(Box)
        AddHandler Box.TextChanged, Sub()
                                        Dim Typed As String = Box.Text
                                        Box.Tag = Nothing
                                        Try
                                            If Field.FieldType Is GetType(RawDataSet) Then
                                                DirectCast(Field.GetValue(Owner), RawDataSet).ParseDataSetData(Typed, 1, False)
                                            ElseIf Field.FieldType Is GetType(String) Then
                                                Field.SetValue(Owner, Typed)
                                            ElseIf Field.FieldType Is GetType(Boolean) Then
                                                Field.SetValue(Owner, CBoolean(Typed))
                                            ElseIf Field.FieldType.IsEnum Then
                                                Field.SetValue(Owner, [Enum].Parse(Field.FieldType, Typed, True))
                                            Else
                                                Field.SetValue(Owner, Convert.ChangeType(Double.Parse(Typed), Field.FieldType))
                                            End If
                                        Catch ex As Exception
                                            ' Text that is no value of the field leaves the field as it was.
                                            Box.Tag = AnalysisSetup.Status.Undefined
                                        End Try
                                        RefreshStatus()
                                    End Sub
        Return Box
    End Function

    Private Sub RefreshStatus()
        For Each Status As Label In StatusLabels
            Status.Text = "Status: " & If(Status.Parent.Controls.OfType(Of TextBox).Any(Function(B) B.Tag IsNot Nothing), AnalysisSetup.Status.Undefined, DirectCast(Status.Tag, DataSection).Status).ToString
        Next
    End Sub

    Private Sub AnalysisSetup_Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' A modal window disables every other form, the extended options' page among them.
        ExtendedOptions.Enabled = True
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        ' A box whose text is no value of its field refuses OK, as the valve window refuses a loss that is not a number.
        Dim NoValue As TextBox = StatusLabels.SelectMany(Function(S) S.Parent.Controls.OfType(Of TextBox)).FirstOrDefault(Function(B) B.Tag IsNot Nothing)
        If NoValue IsNot Nothing Then
            CautionBox(NoValue.Name & ": """ & NoValue.Text & """ is not a value.")
            NoValue.Focus()
            Exit Sub
        End If
        ' The fluid's transfer takes the whole system data, so the sections that share it follow.
        Fluid.TransferDataToExternalObjects()
        Environment.TransferDataToExternalObjects()
        Corrections.TransferATKFInfo()
        ExtendedOptions.TransferData()
        ExtendedOptions.LossModelData.TransferDataToExternalObjects()
        Cost.TransferDataToExternalObjects()
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
        DialogResult = DialogResult.OK
    End Sub

End Class
