' Lays out the graph-settings form and keeps its controls in step with the user's choices.
' ResizeMe sizes the tab control against the bottom panel and shows any graph error, either inside
' the tab page (modal) or as an error icon (non-modal); the Shown event and the section collapse
' handlers call it. The change handlers reload the unit lists for the picked slurry parameter,
' then call ValidateMe and set DirtySet. The forces grid and the forces checked list mirror each
' other's check marks; hovering an item shows an HTML tooltip built from its grid row. The grid
' panel can also be moved into a borderless popup form that gives it back when it loses focus.
' Option Compare Text makes every string comparison here case-insensitive, including the Select
' Case parameter names.
Option Compare Text

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each parameter tree is resized first, outside the Try, so tree sizing is not covered by the
    ''' layout suspension or the error handling below.
    ''' </summary>
    Public Sub ResizeMe()
        tvw_ProfileParameters.ResizeTree()
        tvw_TransientPipeParameters.ResizeTree()
        tvw_TransientJunctionParameters.ResizeTree()
        tvw_XTSParameters.ResizeTree()
        tvw_PVSMultiPump.ResizeTree()
        Try

            ' Layout is suspended while sizes change; the Finally block resumes it even if a step
            ' throws, and the empty Catch ignores any exception.
            Me.SuspendLayout()

            Dim pnl As Control = Nothing
            ' The loop does not stop at the first match, so if the selected tab page holds more
            ' than one Panel, the last one in its Controls collection is used.
            For Each c As Control In tab_Specs.SelectedTabPage.Controls
                If TypeOf c Is Panel Then pnl = c
            Next
            If Me.Modal Then
                'old version
                tab_Specs.Dock = DockStyle.Fill
                tab_Specs.BringToFront()

                ' In the modal branch the bottom panel is a fixed 42 px and the tab control's
                ' height is set to end 5 px above it.
                pnlBottom.Height = 42
                tab_Specs.Height = pnlBottom.Top - 5 - tab_Specs.Top

                pnl_Apply.Visible = True
                pnl_Apply.Width = 200
                pnl_Apply.Left = Me.ClientRectangle.Width / 2 - pnl_Apply.Width / 2

                Me.BringToFront()

            Else
                'new version

                If Me.BackColor.Equals(FORMMDI.BackColor) = False Then Me.BackColor = FORMMDI.BackColor

                If tab_Specs.Dock <> DockStyle.None Then tab_Specs.Dock = DockStyle.None
                ' Location, and later Size, are assigned only when they differ from the current
                ' values, which avoids an extra layout pass on every call.
                If Not tab_Specs.Top = 8 Or Not tab_Specs.Left = -1 Then tab_Specs.Location = New Point(-1, 8)

                ' The tab control is made 6 px wider than the form. WHeight is always assigned by
                ' one of the branches below.
                Dim WWidth As Integer = Me.Width + 6
                Dim WHeight As Integer

                pnl_Apply.Visible = True
                pnl_Apply.Width = 100
                pnl_Apply.Left = Me.ClientRectangle.Width / 2 - pnl_Apply.Width / 2

                ' With no panel on the selected page, the tab control fills the form down to the
                ' 42 px bottom strip, with a 2 px overlap. A disabled form also reserves room for
                ' the stacked-graphs label.
                If pnl Is Nothing Then
                    WWidth = Me.Width + 6
                    WHeight = Me.Height - 42 + 2
                    pnlBottom.Height = 42
                    If Not Me.Enabled Then
                        pnlBottom.Height = 42 + lbl_Stacked.Height
                    End If
                Else
                    ' Temp is the height the selected page needs: page top plus panel height plus
                    ' vertical padding plus a 10 px margin. Example: top 20, panel 300, padding 3
                    ' and 3 gives 336. On a 500 px form, 336 is not above 458, so WHeight is 338
                    ' and pnlBottom takes the remaining 164 px.
                    Dim Temp As Integer = (tab_Specs.SelectedTabPage.Top + pnl.Height + tab_Specs.SelectedTabPage.Padding.Top + tab_Specs.SelectedTabPage.Padding.Bottom + 10)
                    'if both the tabcontrol and the panel fit on the form with room to spare, binf the tab control down
                    If Me.Enabled Then
                        ' When the page needs more than the form minus the 42 px strip, the tab
                        ' control is capped and the bottom panel stays at its minimum.
                        If Temp > (Me.Height - 42) Then
                            WHeight = Me.Height - 42 + 2
                            pnlBottom.Height = 42
                        Else
                            WHeight = Temp + 2
                            pnlBottom.Height = Me.Height - Temp
                        End If
                    Else
                        ' When the form is disabled and the stacked label is showing, the label's
                        ' height is also subtracted from the space the tab control may use.
                        If lbl_Stacked.Visible Then
                            If Temp > (Me.Height - 42 - lbl_Stacked.Height) Then
                                WHeight = Me.Height - 42 + 2 - lbl_Stacked.Height
                                pnlBottom.Height = 42 + lbl_Stacked.Height
                            Else
                                WHeight = Temp + 2
                                pnlBottom.Height = Me.Height - Temp
                            End If
                        Else
                            If Temp > (Me.Height - 42) Then
                                WHeight = Me.Height - 42 + 2
                                pnlBottom.Height = 42
                            Else
                                WHeight = Temp + 2
                                pnlBottom.Height = Me.Height - Temp
                            End If
                        End If
                    End If

                End If

                If Not tab_Specs.Width = WWidth Or Not tab_Specs.Height = WHeight Then tab_Specs.Size = New Size(WWidth, WHeight)
                Me.BringToFront()
                pnlBottom.BringToFront()

            End If

            ' The error icon on the apply panel is cleared on every pass and set again below only
            ' in the non-modal branch.
            ErrorProvider1.SetError(pnl_Apply, "")

            If FORMGraph.ErrorMessages.Count > 0 And lbl_Error.Visible = True Then
                lbl_Error.Text = ""
                ' When more than two scenarios are selected for this usage type, the graph's first
                ' error message is not shown. The blank text then lets the disabled-pipes check
                ' run instead.
                If ScenarioIDXsSelected.ContainsKey(FormUsageType) AndAlso ScenarioIDXsSelected(FormUsageType).Count > 2 Then
                    lbl_Error.Text = ""
                Else
                    lbl_Error.Text = FORMGraph.ErrorMessages.Item(0)
                End If
                If lbl_Error.Text = "" Then
                    ProfileDisabledPipesCheck()
                End If
                lbl_Error.AutoSize = True
                lbl_Error.Dock = DockStyle.Top
                ' A maximum height of 0 leaves the auto-sized label free to grow downward while
                ' wrapping at the tab control's width.
                lbl_Error.MaximumSize = New Size(tab_Specs.Width, 0)
                If Me.Modal Then
                    ' In the modal case the label is moved into the selected tab page, where Dock
                    ' Top places it above the other docked controls.
                    tab_Specs.SelectedTabPage.Controls.Add(lbl_Error)
                    lbl_Error.BringToFront()
                Else
                    lbl_Error.Dock = DockStyle.Top
                    lbl_Error.Padding = New Padding(4)
                    lbl_Error.Top = pnl_Apply.Top + pnl_Apply.Height
                    lbl_Error.AutoSize = True
                    lbl_Error.BringToFront()
                    ' In the non-modal case the message goes to the ErrorProvider, so it appears
                    ' as the tooltip of an icon at the apply panel's top right, 8 px out.
                    ErrorProvider1.SetError(pnl_Apply, lbl_Error.Text)
                    ErrorProvider1.SetIconAlignment(pnl_Apply, ErrorIconAlignment.TopRight)
                    ErrorProvider1.SetIconPadding(pnl_Apply, 8)
                End If
            Else
                ProfileDisabledPipesCheck()
            End If

            'To show Pipe and Junction part selection part of Transient Pipes and Transient Junction part. 
            'The code below is a hack to avoid overlapping of check box and text in Transient Pipes and Transient Junction parameters column

            tvw_TransientPipeParameters.clParameter.OptionsColumn.FixedWidth = True
            tvw_TransientJunctionParameters.clParameter.OptionsColumn.FixedWidth = True
            ' The parameter columns are fixed to the width of their time-frame labels minus 12 px,
            ' so they follow the labels on every resize.
            tvw_TransientPipeParameters.clParameter.Width = lbl_TransientPipeTimeFrame.Width - 12
            tvw_TransientJunctionParameters.clParameter.Width = lbl_TransientJunctionsTimeFrame.Width - 12

        Catch ex As Exception

        Finally
            Me.ResumeLayout()
        End Try
    End Sub

    Friend Property GraphParametersString As String

    ''' <summary>
    ''' Fonts are applied before ReLoad fills the controls. Afterwards the apply controls are hidden
    ''' and a red READ-ONLY INFORMATION banner fills Panel5.
    ''' </summary>
    Private Sub GraphDataForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        CommonControls.SetFonts(Me)


        ReLoad()

        btn_Apply.Visible = False


        Dim lbl As New Label
        lbl.ForeColor = Color.Red
        lbl.Text = "READ-ONLY INFORMATION"
        lbl.AutoSize = False
        lbl.Dock = DockStyle.Fill
        lbl.TextAlign = ContentAlignment.MiddleCenter

        pnl_Apply.Visible = False
        Panel5.Controls.Add(lbl)
        lbl.BringToFront()

    End Sub


#Region " CHANGE PROCEDURES "
    Private Sub ControlsClick(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Walks every control in tab order, from the form itself until GetNextControl returns Nothing,
    ''' skipping labels and panels. Removing the handler before adding it keeps repeated calls from
    ''' attaching ControlsClick more than once.
    ''' </summary>
    Private Sub InitializeClickHandlers()
        Dim ctl As Control = Me
        Do
            ctl = Me.GetNextControl(ctl, True)
            If ctl Is Nothing Then Exit Do
            If TypeOf ctl Is Label Or TypeOf ctl Is Panel Then
                Continue Do
            End If
            RemoveHandler ctl.Click, AddressOf ControlsClick
            AddHandler ctl.Click, AddressOf ControlsClick
        Loop
    End Sub

    ''' <summary>
    ''' SelectedIndex -1 means the selection was cleared, so nothing is reloaded or validated. Each
    ''' parameter name loads its own Y-unit list. The pump curve can be enabled only for the Total
    ''' parameters, and only when SlurryPumpsExistAllHaveCurves is true; otherwise it is unchecked
    ''' and disabled.
    ''' </summary>
    Private Sub cmb_SlurryPressureParameter_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        If cmb_SlurryPressureParameter.SelectedIndex = -1 Then Exit Sub
        Select Case cmb_SlurryPressureParameter.AFTListSelectedNameText()
            Case "Head Frictional"
                Load_Length_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowPumpCurve.Enabled = False
                chk_SlurryShowWaterCurve.Enabled = True

            Case "Head Total"
                Load_Length_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.Enabled = SlurryPumpsExistAllHaveCurves
                chk_SlurryShowWaterCurve.Enabled = True

            ' Im and Jm leave the water-curve checkbox exactly as it was, unlike every other case.
            Case "Im", "Jm"
                Load_HeadGradient_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowPumpCurve.Enabled = False

            Case "Pressure Frictional"
                Load_PressureDifferential_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowPumpCurve.Enabled = False
                chk_SlurryShowWaterCurve.Enabled = True

            Case "Pressure Total"
                Load_PressureDifferential_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.Enabled = SlurryPumpsExistAllHaveCurves
                chk_SlurryShowWaterCurve.Enabled = True


            ' SEC is the only parameter that unchecks and disables both the pump-curve and
            ' water-curve options.
            Case "SEC"
                Load_SEC_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowPumpCurve.Enabled = False
                chk_SlurryShowWaterCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowWaterCurve.Enabled = False

            Case "Tau"
                Load_PressureAbsolute_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowPumpCurve.Enabled = False
                chk_SlurryShowWaterCurve.Enabled = True

        End Select
        ' A name matching no case leaves the units and checkboxes unchanged, but the form is still
        ' validated and marked dirty.
        ValidateMe()
        DirtySet = True
    End Sub

    Private Sub cmb_SlurryFlowParameter_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        If cmb_SlurryFlowParameter.SelectedIndex = -1 Then Exit Sub
        ' The inverse-time label is hidden first, so it shows only while 8V/D is picked, paired
        ' with the time-unit list.
        lbl_SlurryInverseTime.Visible = False
        Select Case cmb_SlurryFlowParameter.AFTListSelectedNameText()
            Case "Mass Flowrate"
                Load_MassFlowRate_Units(cmb_SlurryXUnits)
            Case "Velocity"
                Load_Velocity_Units(cmb_SlurryXUnits)
            Case "Volumetric Flowrate"
                Load_VolumetricFlowRate_Units(cmb_SlurryXUnits)
            Case "8V/D"
                Load_Time_Units(cmb_SlurryXUnits)
                lbl_SlurryInverseTime.Visible = True
        End Select
        ValidateMe()
        DirtySet = True
    End Sub

    ''' <summary>
    ''' These handlers all follow the same pattern: revalidate, then set DirtySet so the change is
    ''' recorded as unsaved.
    ''' </summary>
    Private Sub txt_SlurryStart_TextChanged(sender As System.Object, e As System.EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub

    Private Sub txt_SlurryEnd_TextChanged(sender As System.Object, e As System.EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub

    Private Sub cmb_SlurryDataPoints_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub


    Private Sub chk_SlurryShowWaterCurve_CheckedChanged(sender As System.Object, e As System.EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub

    Private Sub chk_SlurryShowPumpCurve_CheckedChanged(sender As System.Object, e As System.EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub

    Private Sub chklst_XTSObjects_ItemCheck(sender As System.Object, e As System.EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub


    Private Sub txt_XTSTimeRangeStart_TextChanged(sender As System.Object, e As System.EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub

    Private Sub txt_XTSTimeRangeStop_TextChanged(sender As System.Object, e As System.EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub

    Private Sub chk_XTSDesignAlerts_CheckedChanged(sender As System.Object, e As System.EventArgs)
        ValidateMe()
        DirtySet = True
    End Sub


    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs)
        Close()
    End Sub


    ''' <summary>
    ''' GraphProcessStart is paired with GraphProcessEnd in Finally, so the end call runs even when
    ''' ShowGraph throws. The form closes only if it is modal and ShowGraph returned True.
    ''' </summary>
    Private Sub btnApplyTop_Click(sender As System.Object, e As System.EventArgs)
        Try
            FORMMDI.GraphList.GraphProcessStart(False)
            If ShowGraph("") Then
                Me.Cursor = Cursors.Default
                If Modal Then Close()
            End If
        Catch ex As Exception
            ShowMessage(ex, Me, "")
        Finally
            FORMMDI.GraphList.GraphProcessEnd(False, False)
        End Try
    End Sub

    Private Sub GraphDataForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Layout is run again once the form is shown, when its final size is known.
        ResizeMe()
    End Sub


#End Region

    ''' <summary>
    ''' The header row supplies the names from column 1 onward, with everything from the first "("
    ''' cut off: "Force (lbf)" becomes "Force ". The given row supplies the values. The first pair's
    ''' value becomes the bold title and is removed before the rest are turned into a table. The
    ''' grid needs at least two columns, or tdata(0) fails.
    ''' </summary>
    Public Function GetForceTooltip(row As Integer) As String

        Dim retstr As String
        Dim tdata As New List(Of String())
        For i As Integer = 1 To GRD_ForcesGraphData.Cols - 1
            Dim strar As String() = New String() {CStr(GRD_ForcesGraphData.Cell(CellPropertySettings.flexcpText, 0, i)), ""}
            If strar(0).Contains("(") Then strar(0) = strar(0).Substring(0, strar(0).IndexOf("("))
            tdata.Add(strar)
        Next

        ' List index i maps to grid column i + 1, so each value lines up with the header taken
        ' from that same column.
        For i = 0 To GRD_ForcesGraphData.Cols - 2
            tdata(i)(1) = GRD_ForcesGraphData.Cell(CellPropertySettings.flexcpText, row, i + 1)
        Next

        retstr = "<TABLE cellpadding=4><TR><TD><strong>" & tdata(0)(1) & "</strong></TD><TR><TD>"
        tdata.RemoveAt(0)
        retstr += ToHTMLTable(tdata, "1", " width=""100%"" style=""width:100%; border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", " style=""vertical-align: top; horizontal-align: center; border: 1px solid #DBDBDB"" ")

        retstr += "</TD></TR></TABLE>"
        Return retstr

    End Function

    Private Sub AftCheckedListBox1_MouseLeave(sender As Object, e As EventArgs)
        ' Clearing lasttip lets the same tooltip show again on the next hover.
        tip.HideToolTipHTML()
        lasttip = ""
    End Sub

    ''' <summary>
    ''' Item index maps to grid row index + 1, because row 0 is the header. The tooltip is rebuilt
    ''' on every mouse move but redrawn only when its HTML changes. It is placed 200 px left of the
    ''' form, level with the forces tab.
    ''' </summary>
    Private Sub chklst_Forces_MouseMove(sender As Object, e As MouseEventArgs)
        Dim index As Int32
        index = chklst_Forces.IndexFromPoint(e.Location)
        If index > -1 Then
            chklst_Forces.SelectedIndex = index
            Dim xtip As String
            xtip = GetForceTooltip(index + 1)
            If xtip = lasttip Then Exit Sub
            tip.ShowToolTipHTML(xtip, FORMMDI, Me.PointToScreen(New Point(-200, tab_Forces.Top)), 200)
            lasttip = xtip
            Me.ActiveControl = chklst_Forces
        Else
            tip.HideToolTipHTML()
            lasttip = ""
        End If

    End Sub

    ''' <summary>
    ''' frmF is created once and reused. The grid panel is moved out of the form into this
    ''' borderless 800 x 160 popup, placed 168 px (height 160 plus an 8 px gap) above the forces
    ''' list. The Deactivate handler added here is removed in frmFLostFocus, so each showing
    ''' attaches it only once.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs)
        If frmF Is Nothing Then frmF = New Form
        frmF.Padding = New Padding(1)
        frmF.Controls.Add(pnl_ForceGrid)
        frmF.BackColor = Color.Gray
        GRD_ForcesGraphData.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        pnl_ForceGrid.Visible = True
        pnl_ForceGrid.Dock = DockStyle.Fill
        pnl_ForceGrid.Height = 0

        frmF.FormBorderStyle = FormBorderStyle.None
        frmF.MinimizeBox = False
        frmF.MaximizeBox = False
        frmF.ControlBox = False
        frmF.Width = 800
        frmF.Height = 160
        frmF.StartPosition = FormStartPosition.Manual
        If Modal Then
            frmF.Top = chklst_Forces.PointToScreen(New Point(0, 0)).Y - 160 - 8
            frmF.Left = Me.Location.X
        Else
            frmF.Top = chklst_Forces.PointToScreen(New Point(0, 0)).Y - 160 - 8
            frmF.Left = Me.PointToScreen(Me.Location).X + Me.Width - frmF.Width - 5
        End If
        AddHandler frmF.Deactivate, AddressOf frmFLostFocus
        frmF.Show()
    End Sub
    ''' <summary>
    ''' Hides the popup and returns the grid panel to pnl_ForcesAll, docked at the top and sent to
    ''' the back of the z-order, so the next Button7 click can move it out again.
    ''' </summary>
    Public Sub frmFLostFocus(o As Object, e As EventArgs)
        If frmF Is Nothing Then Exit Sub
        RemoveHandler frmF.Deactivate, AddressOf frmFLostFocus
        frmF.Hide()
        pnl_ForceGrid.Visible = False
        pnl_ForcesAll.Controls.Add(pnl_ForceGrid)
        pnl_ForceGrid.Dock = DockStyle.Top
        pnl_ForceGrid.SendToBack()
    End Sub

    Private Sub GRD_ForcePairGraphData_AfterEdit(sender As Object, e As RowColEventArgs)
        SetForceCheckList()
    End Sub

    ''' <summary>
    ''' Grid row i (from 1) maps to list item i - 1. The check mark in column 0 of each row sets the
    ''' matching item's check state.
    ''' </summary>
    Public Sub SetForceCheckList()
        For i As Integer = 1 To GRD_ForcesGraphData.Rows - 1
            If GRD_ForcesGraphData.Cell(CellPropertySettings.flexcpChecked, i, 0) = CheckEnum.Checked Then
                chklst_Forces.SetItemChecked(i - 1, True)
            Else
                chklst_Forces.SetItemChecked(i - 1, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' This is the reverse mapping: item e.Index writes its new check state into column 0 of grid
    ''' row e.Index + 1.
    ''' </summary>
    Private Sub AftCheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs)
        If e.NewValue = CheckState.Checked Then
            GRD_ForcesGraphData.Cell(CellPropertySettings.flexcpChecked, e.Index + 1, 0) = CheckEnum.Checked
        Else
            GRD_ForcesGraphData.Cell(CellPropertySettings.flexcpChecked, e.Index + 1, 0) = CheckEnum.Unchecked
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        ' These buttons forward to the grid-pair select all / none / invert handlers, passing
        ' Nothing for both arguments.
        BTN_SelectGridPair_All_Click(Nothing, Nothing)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs)
        BTN_SelectGridPair_None_Click(Nothing, Nothing)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs)
        BTN_SelectGridPair_Invert_Click(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Collapsing a section changes the available height, so the form is laid out again before the
    ''' label text and combo boxes are refreshed.
    ''' </summary>
    Private Sub lbl_TransientJunctionsParameterY1_Collapse(collapsed As Boolean)
        ResizeMe()

        lbl_TransientJunctionsParameterY1.UpdateText()
        cmb_TransientJunctionsParameter.Invalidate()
        cmb_TransientJunctionsParameterY2.Invalidate()
        cmb_TransientJunctionsYUnits.Invalidate()
        cmb_TransientJunctionsY2Units.Invalidate()
    End Sub
    Private Sub lbl_TransientPipeParameterY1_Collapse(collapsed As Boolean)

        ResizeMe()

        lbl_TransientPipeParameterY1.UpdateText()
        cmb_TransientPipeParameters.Invalidate()
        cmb_TransientPipeParametersY2.Invalidate()
        cmb_TransientPipeYUnits.Invalidate()
        cmb_TransientPipeYUnitsY2.Invalidate()
    End Sub

    Private Sub lbl_ProfileParameter_Collapse(collapsed As Boolean)
        ResizeMe()

        lbl_ProfileParameter.UpdateText()
        cmb_ProfileParameters.Invalidate()
        cmb_ProfileYUnits.Invalidate()
    End Sub
    Private Sub lbl_XTSParameters_Collapse(collapsed As Boolean)
        ResizeMe()
        lbl_XTSParameters.UpdateText()
        cmb_XTSParameterY.Invalidate()
        cmb_XTSParameterY.Invalidate()
        cmb_XTSYUnits.Invalidate()
        cmb_XTSY2Units.Invalidate()
    End Sub

    Private Sub pnl_Profile_Paint(sender As Object, e As PaintEventArgs)

    End Sub

    Private Sub tab_Specs_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The transient time boxes only revalidate; unlike the slurry and XTS handlers, they leave
    ''' DirtySet unchanged.
    ''' </summary>
    Private Sub txt_TransientPipeStartTime_TextChanged(sender As Object, e As EventArgs) Handles txt_TransientPipeStartTime.TextChanged
        ValidateMe()
    End Sub

    Private Sub txt_TransientPipeStoptime_TextChanged(sender As Object, e As EventArgs) Handles txt_TransientPipeStoptime.TextChanged
        ValidateMe()
    End Sub

    Private Sub txt_TransientJunctionsStartTime_TextChanged(sender As Object, e As EventArgs) Handles txt_TransientJunctionsStartTime.TextChanged
        ValidateMe()
    End Sub

    Private Sub txt_TransientJunctionsStoptime_TextChanged(sender As Object, e As EventArgs) Handles txt_TransientJunctionsStoptime.TextChanged
        ValidateMe()
    End Sub

    Private Sub pnl_TransientJunction_Paint(sender As Object, e As PaintEventArgs)

    End Sub


    Private Sub tvw_ProfileParameters_Changed()
        ValidateMe()
    End Sub


    ''' <summary>
    ''' Select Case True takes the first branch whose sender test is true. A divider is drawn 3 px
    ''' left of the stop-time box over the panel's full height, and the slurry range adds a second
    ''' one left of its start label. With no matching sender, ctrl stays Nothing and the exception
    ''' from the first DrawLine is swallowed, so nothing is drawn.
    ''' </summary>
    Private Sub tl_Paint(sender As Object, e As PaintEventArgs) Handles tl_SlurryRange.Paint
        Dim ctrl As Control
        Dim ctrl2 As Control
        Try

            Select Case True
                Case sender Is tl_TransientJunctionTimes
                    ctrl = Me.txt_TransientJunctionsStoptime
                Case sender Is tl_TransientPipeTimes
                    ctrl = Me.txt_TransientPipeStoptime
                Case sender Is tl_ForcesTimes
                    ctrl = Me.txt_Stoptimeforce
                Case sender Is tl_PvSFlowRateUser
                    ctrl = Me.txt_PvSFlowEnd
                Case sender Is tl_XTSTimes
                    ctrl = Me.txt_XTSTimeRangeStop
                Case sender Is tl_SlurryRange
                    ctrl = txt_SlurryEnd
                    ctrl2 = lbl_SlurryStart
            End Select
            e.Graphics.DrawLine(Pens.DarkGray, ctrl.Location.X - 3, 0, ctrl.Location.X - 3, sender.Height)
            If ctrl2 Is Nothing Then Exit Sub
            e.Graphics.DrawLine(Pens.DarkGray, ctrl2.Location.X - 3, 0, ctrl2.Location.X - 3, sender.Height)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Toggles both transient-pipe headers together; their visibility always ends up matching.
    ''' </summary>
    Private Sub lbl_TransientPipeSelect_Click(sender As Object, e As EventArgs)
        If lbl_TransientPipeSectionHeader.Visible = True Then
            lbl_TransientPipeSectionHeader.Visible = False
            lbl_TransientPipeSelectPipeStationsHeader.Visible = False

        Else
            lbl_TransientPipeSectionHeader.Visible = True
            lbl_TransientPipeSelectPipeStationsHeader.Visible = True
        End If

    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        frmF.Hide()
    End Sub

    Private Sub mnuGenerateReset_Click(sender As Object, e As EventArgs)

        ' The two menu items differ only in the flag passed to Generate: False here, True below.
        Generate(False)
    End Sub

    Private Sub mnuGenerate_Click(sender As Object, e As EventArgs)

        Generate(True)
    End Sub

    Private Sub tvw_ProfileParameters_Load(sender As Object, e As EventArgs)

    End Sub


    Private Sub lbl_Error_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub lbl_Error_Paint(sender As Object, e As PaintEventArgs)
    End Sub
    Private Sub lbl_Stacked_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The label's background is cleared to white in every case. Its text is drawn, in red and
    ''' inset 10 px, only when it is disabled and more than one graph exists. The text is placed
    ''' inside e.ClipRectangle, the area being repainted, not the label's full bounds.
    ''' </summary>
    Private Sub lbl_Stacked_Paint(sender As Object, e As PaintEventArgs)

        If lbl_Stacked.Enabled = True Then
            e.Graphics.Clear(Color.White)
        Else
            If FORMGraph.GetGraphs.Count > 1 Then
                e.Graphics.Clear(Color.White)
                Dim r As RectangleF = CType(e.ClipRectangle, RectangleF)
                r.Inflate(-10, -10)
                e.Graphics.DrawString(lbl_Stacked.Text, lbl_Stacked.Font, Brushes.Red, r)
            Else
                e.Graphics.Clear(Color.White)
            End If
        End If
    End Sub
End Class
