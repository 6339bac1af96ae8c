' Holds the graph form's list-box event handlers and two shared lookups that turn a pipe or
' junction output parameter into the profile-graph quantity used to plot it. The lookups are pure
' switch tables and share no state with the handlers. The handlers keep the form's button states
' in step with what is selected, raise the DirtySet and DirtyLegend flags, and in some cases call
' ValidateMe so the form's checks run again. The profile-pipe checked list is customised so that
' indeterminate items cannot be toggled and are drawn in gray. Option Compare Text makes every
' string comparison with = or Like in this file case-insensitive.
Option Compare Text

Imports System.Math
Imports C1.Win.C1Report
Imports GlobalDeclarations
Imports GlobalDeclarations.GlobalSubs_VB
Imports GlobalDeclarations.GlobalArrays_VB
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml.Serialization

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picker list for transient junctions. LST_Junctions_SelectedIndexChanged reads the Value of
    ''' its first item to decide whether a selection is accepted.
    ''' </summary>
    Public WithEvents lst_TransientJunctionsSelect As AFTListBox
    ''' <summary>
    ''' Add button for transient junctions. LST_Junctions_SelectedIndexChanged enables it, and
    ''' LST_Junctions_DoubleClick passes it as the sender when it invokes the add-click handler.
    ''' </summary>
    Public WithEvents btn_TransientJunctionsAddJunction As System.Windows.Forms.Button
    ''' <summary>
    ''' Checked list of pipes for the profile graph. Its ItemCheck and DrawItem handlers below treat
    ''' the Indeterminate state as a locked, grayed-out item.
    ''' </summary>
    Public WithEvents chklst_ProfilePipes As AFTCheckedListBox

#Region "Form variables and Form Subs"


    ''' <summary>
    ''' Maps a pipe output parameter to the profile quantity it is plotted as. Inlet, outlet and
    ''' average variants of one quantity all map to the same profile. For example, OUT_PIPE_P_IN,
    ''' OUT_PIPE_P_OUT and OUT_PIPE_P_AVG each return GraphProfilePressureStatic.
    ''' </summary>
    Friend Shared Function ConvertPipeOutputParametersGraphProfileEnum(PipeOutputParam As PipeOutputParameters) As GraphProfileEnum
        Dim RtnVal As GraphProfileEnum = CType(-1, GraphProfileEnum)
        ' This overwrites the -1 initial value, so the function never returns -1. Any parameter
        ' whose Case below is empty, or that is not listed at all, returns GraphProfileVelocity.
        ' For example, OUT_PIPE_DP and OUT_PIPE_MACH_AVG both come back as Velocity.
        RtnVal = GraphProfileEnum.GraphProfileVelocity
        ' A VB Select Case never falls through. A Case line with no statement matches its value
        ' and then leaves the Select, keeping the Velocity default.
        Select Case PipeOutputParam
            Case PipeOutputParameters.OUT_PIPE_Q_IN : RtnVal = GraphProfileEnum.GraphProfileVolumetricFlowrate
            Case PipeOutputParameters.OUT_PIPE_Q_OUT : RtnVal = GraphProfileEnum.GraphProfileVolumetricFlowrate
            Case PipeOutputParameters.OUT_PIPE_Q_AVG : RtnVal = GraphProfileEnum.GraphProfileVolumetricFlowrate
            Case PipeOutputParameters.OUT_PIPE_MDOT : RtnVal = GraphProfileEnum.GraphProfileMassFlowrate
            Case PipeOutputParameters.OUT_PIPE_V_IN : RtnVal = GraphProfileEnum.GraphProfileVelocity
            Case PipeOutputParameters.OUT_PIPE_V_OUT : RtnVal = GraphProfileEnum.GraphProfileVelocity
            Case PipeOutputParameters.OUT_PIPE_V_AVG : RtnVal = GraphProfileEnum.GraphProfileVelocity
            Case PipeOutputParameters.OUT_PIPE_P_IN : RtnVal = GraphProfileEnum.GraphProfilePressureStatic
            Case PipeOutputParameters.OUT_PIPE_P_OUT : RtnVal = GraphProfileEnum.GraphProfilePressureStatic
            Case PipeOutputParameters.OUT_PIPE_P_AVG : RtnVal = GraphProfileEnum.GraphProfilePressureStatic
            Case PipeOutputParameters.OUT_PIPE_PO_IN : RtnVal = GraphProfileEnum.GraphProfilePressureStagnation
            Case PipeOutputParameters.OUT_PIPE_PO_OUT : RtnVal = GraphProfileEnum.GraphProfilePressureStagnation
            Case PipeOutputParameters.OUT_PIPE_PO_AVG : RtnVal = GraphProfileEnum.GraphProfilePressureStagnation
            ' The maximum and minimum pressures are plotted on the same static-pressure profile as
            ' the inlet and outlet pressures.
            Case PipeOutputParameters.OUT_PIPE_PMAX : RtnVal = GraphProfileEnum.GraphProfilePressureStatic
            Case PipeOutputParameters.OUT_PIPE_PMIN : RtnVal = GraphProfileEnum.GraphProfilePressureStatic
            ' This run of empty cases, from the pressure drops through the gradient terms, assigns
            ' nothing, so each of them yields the Velocity default.
            Case PipeOutputParameters.OUT_PIPE_PDYN
            Case PipeOutputParameters.OUT_PIPE_DP
            Case PipeOutputParameters.OUT_PIPE_DPF
            Case PipeOutputParameters.OUT_PIPE_DPC
            Case PipeOutputParameters.OUT_PIPE_DPA
            Case PipeOutputParameters.OUT_PIPE_DPG
            Case PipeOutputParameters.OUT_PIPE_DPO
            Case PipeOutputParameters.OUT_PIPE_DPODX
            Case PipeOutputParameters.OUT_PIPE_DPFDX
            Case PipeOutputParameters.OUT_PIPE_DPGDX
            Case PipeOutputParameters.OUT_PIPE_DHFDX
            Case PipeOutputParameters.OUT_PIPE_HGL_IN : RtnVal = GraphProfileEnum.GraphProfileHGL
            Case PipeOutputParameters.OUT_PIPE_HGL_OUT : RtnVal = GraphProfileEnum.GraphProfileHGL
            Case PipeOutputParameters.OUT_PIPE_HGL_AVG : RtnVal = GraphProfileEnum.GraphProfileHGL
            Case PipeOutputParameters.OUT_PIPE_EGL_IN : RtnVal = GraphProfileEnum.GraphProfileEGL
            Case PipeOutputParameters.OUT_PIPE_EGL_OUT : RtnVal = GraphProfileEnum.GraphProfileEGL
            Case PipeOutputParameters.OUT_PIPE_EGL_AVG : RtnVal = GraphProfileEnum.GraphProfileEGL
            Case PipeOutputParameters.OUT_PIPE_DH
            ' Static and stagnation temperatures share one temperature profile. Only the wall and
            ' outer-surface temperatures further down get profiles of their own.
            Case PipeOutputParameters.OUT_PIPE_T_IN : RtnVal = GraphProfileEnum.GraphProfileTemperature
            Case PipeOutputParameters.OUT_PIPE_T_OUT : RtnVal = GraphProfileEnum.GraphProfileTemperature
            Case PipeOutputParameters.OUT_PIPE_T_AVG : RtnVal = GraphProfileEnum.GraphProfileTemperature
            Case PipeOutputParameters.OUT_PIPE_TO_IN : RtnVal = GraphProfileEnum.GraphProfileTemperature
            Case PipeOutputParameters.OUT_PIPE_TO_OUT : RtnVal = GraphProfileEnum.GraphProfileTemperature
            Case PipeOutputParameters.OUT_PIPE_TO_AVG : RtnVal = GraphProfileEnum.GraphProfileTemperature
            Case PipeOutputParameters.OUT_PIPE_DTO
            Case PipeOutputParameters.OUT_PIPE_ENTH_IN
            Case PipeOutputParameters.OUT_PIPE_ENTH_OUT
            Case PipeOutputParameters.OUT_PIPE_ENTH_AVG
            Case PipeOutputParameters.OUT_PIPE_ENTHO_IN
            Case PipeOutputParameters.OUT_PIPE_ENTHO_OUT
            Case PipeOutputParameters.OUT_PIPE_ENTHO_AVG
            Case PipeOutputParameters.OUT_PIPE_DENTHO
            Case PipeOutputParameters.OUT_PIPE_S_IN
            Case PipeOutputParameters.OUT_PIPE_S_OUT
            Case PipeOutputParameters.OUT_PIPE_S_AVG
            Case PipeOutputParameters.OUT_PIPE_DSO
            Case PipeOutputParameters.OUT_PIPE_RHO_IN
            Case PipeOutputParameters.OUT_PIPE_RHO_OUT
            Case PipeOutputParameters.OUT_PIPE_RHO_AVG
            Case PipeOutputParameters.OUT_PIPE_RHO_O_IN
            Case PipeOutputParameters.OUT_PIPE_RHO_O_OUT
            Case PipeOutputParameters.OUT_PIPE_RHO_O_AVG
            Case PipeOutputParameters.OUT_PIPE_CONC_MASS
            Case PipeOutputParameters.OUT_PIPE_CONC_MOLE
            Case PipeOutputParameters.OUT_PIPE_CONC_VOL
            Case PipeOutputParameters.OUT_PIPE_MU_IN
            Case PipeOutputParameters.OUT_PIPE_MU_OUT
            Case PipeOutputParameters.OUT_PIPE_MU_AVG
            Case PipeOutputParameters.OUT_PIPE_KT_IN
            Case PipeOutputParameters.OUT_PIPE_KT_OUT
            Case PipeOutputParameters.OUT_PIPE_KT_AVG
            Case PipeOutputParameters.OUT_PIPE_CP_IN
            Case PipeOutputParameters.OUT_PIPE_CP_OUT
            Case PipeOutputParameters.OUT_PIPE_CP_AVG
            Case PipeOutputParameters.OUT_PIPE_VP
            Case PipeOutputParameters.OUT_PIPE_QRATE
            Case PipeOutputParameters.OUT_PIPE_QFLUX
            ' Wall temperature has its own profile enum, separate from the fluid temperature
            ' above.
            Case PipeOutputParameters.OUT_PIPE_TWALL_IN : RtnVal = GraphProfileEnum.GraphProfileTemperatureWall
            Case PipeOutputParameters.OUT_PIPE_TWALL_OUT : RtnVal = GraphProfileEnum.GraphProfileTemperatureWall
            Case PipeOutputParameters.OUT_PIPE_TWALL_AVG : RtnVal = GraphProfileEnum.GraphProfileTemperatureWall
            Case PipeOutputParameters.OUT_PIPE_R_WALL
            Case PipeOutputParameters.OUT_PIPE_A_IN
            Case PipeOutputParameters.OUT_PIPE_A_OUT
            Case PipeOutputParameters.OUT_PIPE_A_AVG
            Case PipeOutputParameters.OUT_PIPE_E_IN
            Case PipeOutputParameters.OUT_PIPE_E_OUT
            Case PipeOutputParameters.OUT_PIPE_HCONV_INT
            Case PipeOutputParameters.OUT_PIPE_U_TOT
            Case PipeOutputParameters.OUT_PIPE_HTAREA
            Case PipeOutputParameters.OUT_PIPE_MACH_IN
            Case PipeOutputParameters.OUT_PIPE_MACH_OUT
            Case PipeOutputParameters.OUT_PIPE_MACH_AVG
            ' The friction factor has a single parameter with no inlet, outlet or average
            ' variants, so this is its only mapping.
            Case PipeOutputParameters.OUT_PIPE_FF : RtnVal = GraphProfileEnum.GraphProfileFrictionFactor
            Case PipeOutputParameters.OUT_PIPE_RN_IN : RtnVal = GraphProfileEnum.GraphProfileReynoldsNumber
            Case PipeOutputParameters.OUT_PIPE_RN_OUT : RtnVal = GraphProfileEnum.GraphProfileReynoldsNumber
            Case PipeOutputParameters.OUT_PIPE_RN_AVG : RtnVal = GraphProfileEnum.GraphProfileReynoldsNumber
            Case PipeOutputParameters.OUT_PIPE_PR_IN
            Case PipeOutputParameters.OUT_PIPE_PR_OUT
            Case PipeOutputParameters.OUT_PIPE_PR_AVG
            Case PipeOutputParameters.OUT_PIPE_Z_IN
            Case PipeOutputParameters.OUT_PIPE_Z_OUT
            Case PipeOutputParameters.OUT_PIPE_Z_AVG
            Case PipeOutputParameters.OUT_PIPE_GAMMA_IN
            Case PipeOutputParameters.OUT_PIPE_GAMMA_OUT
            Case PipeOutputParameters.OUT_PIPE_GAMMA_AVG
            Case PipeOutputParameters.OUT_PIPE_KF
            Case PipeOutputParameters.OUT_PIPE_KC
            Case PipeOutputParameters.OUT_PIPE_KTOTAL
            Case PipeOutputParameters.OUT_PIPE_L
            Case PipeOutputParameters.OUT_PIPE_D
            Case PipeOutputParameters.OUT_PIPE_AREA
            Case PipeOutputParameters.OUT_PIPE_EPS
            Case PipeOutputParameters.OUT_PIPE_VISC_MODEL
            Case PipeOutputParameters.OUT_PIPE_TAMB
            Case PipeOutputParameters.OUT_PIPE_HTMODEL
            Case PipeOutputParameters.OUT_PIPE_FLUID
            Case PipeOutputParameters.OUT_PIPE_JCT
            Case PipeOutputParameters.OUT_PIPE_MAT
            Case PipeOutputParameters.OUT_PIPE_SIZE
            Case PipeOutputParameters.OUT_PIPE_SCH
            Case PipeOutputParameters.OUT_PIPE_NAME
            Case PipeOutputParameters.OUT_PIPE_STATUS
            Case PipeOutputParameters.OUT_PIPE_OPT_MAT_DEAD
            Case PipeOutputParameters.OUT_PIPE_OPT_SIZE_DEAD
            Case PipeOutputParameters.OUT_PIPE_OPT_SCH_DEAD
            Case PipeOutputParameters.OUT_PIPE_OPT_D_DEAD
            Case PipeOutputParameters.OUT_PIPE_OPT_AREA_DEAD
            Case PipeOutputParameters.OUT_PIPE_OPT_COST
            Case PipeOutputParameters.OUT_PIPE_OPT_LINK_DEAD
            Case PipeOutputParameters.OUT_PIPE_TSAT_IN
            Case PipeOutputParameters.OUT_PIPE_TSAT_OUT
            Case PipeOutputParameters.OUT_PIPE_TSUPHEAT_IN
            Case PipeOutputParameters.OUT_PIPE_TSUPHEAT_OUT
            Case PipeOutputParameters.OUT_PIPE_HDYN
            ' Residence time and, just below, inlet and outlet elevation are the only geometric or
            ' time quantities in this table with a profile.
            Case PipeOutputParameters.OUT_PIPE_RESIDENCE : RtnVal = GraphProfileEnum.GraphProfileResidenceTime
            Case PipeOutputParameters.OUT_PIPE_EQIV_LEN
            Case PipeOutputParameters.OUT_PIPE_ELEV_IN : RtnVal = GraphProfileEnum.GraphProfileElevation
            Case PipeOutputParameters.OUT_PIPE_ELEV_OUT : RtnVal = GraphProfileEnum.GraphProfileElevation
            Case PipeOutputParameters.OUT_PIPE_DSGNFCT
            Case PipeOutputParameters.OUT_PIPE_DSGNFCT_LOSS
            Case PipeOutputParameters.OUT_PIPE_DSGNFCT_HT
            Case PipeOutputParameters.OUT_PIPE_SV_IN
            Case PipeOutputParameters.OUT_PIPE_SV_OUT
            Case PipeOutputParameters.OUT_PIPE_SV_AVG
            ' The accumulated-flow variants reuse the ordinary volumetric and mass flow profiles.
            ' A caller cannot tell them apart from the plain flows by the returned value alone.
            Case PipeOutputParameters.OUT_PIPE_Q_ACC : RtnVal = GraphProfileEnum.GraphProfileVolumetricFlowrate
            Case PipeOutputParameters.OUT_PIPE_MDOT_ACC : RtnVal = GraphProfileEnum.GraphProfileMassFlowrate
            Case PipeOutputParameters.OUT_PIPE_DPFC
            Case PipeOutputParameters.OUT_PIPE_MODEL_STATUS
            Case PipeOutputParameters.OUT_PIPE_SOLUTION_STATUS
            Case PipeOutputParameters.OUT_PIPE_SPECIAL_COND
            Case PipeOutputParameters.OUT_PIPE_SUBMERGENCE_IN
            Case PipeOutputParameters.OUT_PIPE_SUBMERGENCE_OUT
            Case PipeOutputParameters.OUT_PIPE_DEPTH_IN
            Case PipeOutputParameters.OUT_PIPE_DEPTH_OUT
            Case PipeOutputParameters.OUT_PIPE_SUBMERGENCE_IN_MARGIN
            Case PipeOutputParameters.OUT_PIPE_SUBMERGENCE_OUT_MARGIN
            Case PipeOutputParameters.OUT_PIPE_DT
            Case PipeOutputParameters.OUT_PIPE_SCALE_FACTOR
            Case PipeOutputParameters.OUT_PIPE_FLUID_VOL
            Case PipeOutputParameters.OUT_PIPE_HEDSTROM_NUMBER
            Case PipeOutputParameters.OUT_PIPE_WAVESPEED
            Case PipeOutputParameters.OUT_PIPE_PAMBIENT_IN
            Case PipeOutputParameters.OUT_PIPE_PAMBIENT_OUT
            Case PipeOutputParameters.OUT_PIPE_ADJ_RESISTANCE
            Case PipeOutputParameters.OUT_PIPE_PMAX_GAGE
            Case PipeOutputParameters.OUT_PIPE_PMIN_GAGE
            Case PipeOutputParameters.OUT_PIPE_COMMUNICATION_TIME
            Case PipeOutputParameters.OUT_PIPE_EFF_HAZEN_WILLIAMS
            Case PipeOutputParameters.OUT_PIPE_VP_MARGIN_MIN
            ' Outer-surface temperature is the last mapped group. Any parameter after it, or any
            ' value not listed here, falls to the Velocity default.
            Case PipeOutputParameters.OUT_PIPE_TOUTERSURF_IN : RtnVal = GraphProfileEnum.GraphProfileTemperatureOuterSurf
            Case PipeOutputParameters.OUT_PIPE_TOUTERSURF_OUT : RtnVal = GraphProfileEnum.GraphProfileTemperatureOuterSurf
            Case PipeOutputParameters.OUT_PIPE_TOUTERSURF_AVG : RtnVal = GraphProfileEnum.GraphProfileTemperatureOuterSurf
        End Select
        ' The result is always a defined profile member, because the default was set before the
        ' Select.
        Return RtnVal
    End Function

    ''' <summary>
    ''' Junction counterpart of the pipe lookup. Unlike that one, it keeps the -1 initial value for
    ''' unmapped parameters. OUT_JCT_VOL_FLOW returns GraphProfileVolumetricFlowrate, but
    ''' OUT_JCT_Q_THRU and OUT_JCT_H_IN return CType(-1, GraphProfileEnum), which callers must be
    ''' ready to receive.
    ''' </summary>
    Friend Shared Function ConvertJctOutputParametersGraphProfileEnum(JctOutputParam As JctOutputParameters) As GraphProfileEnum
        ' No default is assigned after this, so -1 is the value returned for every empty or
        ' unlisted Case.
        Dim RtnVal As GraphProfileEnum = CType(-1, GraphProfileEnum)

        Select Case JctOutputParam
            Case JctOutputParameters.OUT_JCT_P_IN : RtnVal = GraphProfileEnum.GraphProfilePressureStatic
            Case JctOutputParameters.OUT_JCT_P_OUT : RtnVal = GraphProfileEnum.GraphProfilePressureStatic
            Case JctOutputParameters.OUT_JCT_PO_IN : RtnVal = GraphProfileEnum.GraphProfilePressureStagnation
            Case JctOutputParameters.OUT_JCT_PO_OUT : RtnVal = GraphProfileEnum.GraphProfilePressureStagnation
            ' The pressure differences map to the same profiles as absolute pressure: DP to static
            ' and DPO to stagnation. The pipe table instead sends its DP and DPO to the Velocity
            ' default.
            Case JctOutputParameters.OUT_JCT_DP : RtnVal = GraphProfileEnum.GraphProfilePressureStatic
            Case JctOutputParameters.OUT_JCT_DPO : RtnVal = GraphProfileEnum.GraphProfilePressureStagnation
            Case JctOutputParameters.OUT_JCT_HGL_IN : RtnVal = GraphProfileEnum.GraphProfileHGL
            Case JctOutputParameters.OUT_JCT_HGL_OUT : RtnVal = GraphProfileEnum.GraphProfileHGL
            Case JctOutputParameters.OUT_JCT_EGL_IN : RtnVal = GraphProfileEnum.GraphProfileEGL
            Case JctOutputParameters.OUT_JCT_EGL_OUT : RtnVal = GraphProfileEnum.GraphProfileEGL
            ' OUT_JCT_DH has an empty Case, so it returns -1 even though the HGL and EGL
            ' parameters on either side of it are mapped.
            Case JctOutputParameters.OUT_JCT_DH
            Case JctOutputParameters.OUT_JCT_T_IN : RtnVal = GraphProfileEnum.GraphProfileTemperature
            Case JctOutputParameters.OUT_JCT_T_OUT : RtnVal = GraphProfileEnum.GraphProfileTemperature
            Case JctOutputParameters.OUT_JCT_TO_IN : RtnVal = GraphProfileEnum.GraphProfileTemperature
            Case JctOutputParameters.OUT_JCT_TO_OUT : RtnVal = GraphProfileEnum.GraphProfileTemperature
            ' The stagnation temperature difference is grouped with the plain temperatures on the
            ' temperature profile.
            Case JctOutputParameters.OUT_JCT_DTO : RtnVal = GraphProfileEnum.GraphProfileTemperature
            Case JctOutputParameters.OUT_JCT_H_IN
            Case JctOutputParameters.OUT_JCT_H_OUT
            Case JctOutputParameters.OUT_JCT_HO_IN
            Case JctOutputParameters.OUT_JCT_HO_OUT
            Case JctOutputParameters.OUT_JCT_DHO
            Case JctOutputParameters.OUT_JCT_S_IN
            Case JctOutputParameters.OUT_JCT_S_OUT
            Case JctOutputParameters.OUT_JCT_SO_IN
            Case JctOutputParameters.OUT_JCT_SO_OUT
            Case JctOutputParameters.OUT_JCT_SHO
            ' Both the junction mass flow and the through mass flow map to the mass-flowrate
            ' profile. Through volumetric flow, two lines down, stays unmapped.
            Case JctOutputParameters.OUT_JCT_MASS_FLOW : RtnVal = GraphProfileEnum.GraphProfileMassFlowrate
            Case JctOutputParameters.OUT_JCT_VOL_FLOW : RtnVal = GraphProfileEnum.GraphProfileVolumetricFlowrate
            Case JctOutputParameters.OUT_JCT_M_THRU : RtnVal = GraphProfileEnum.GraphProfileMassFlowrate
            Case JctOutputParameters.OUT_JCT_Q_THRU
            Case JctOutputParameters.OUT_JCT_CONC_MASS
            Case JctOutputParameters.OUT_JCT_CONC_MOLE
            Case JctOutputParameters.OUT_JCT_CONC_VOL
            Case JctOutputParameters.OUT_JCT_SONIC
            Case JctOutputParameters.OUT_JCT_HEAT_RATE
            ' The inlet elevation is mapped here and the outlet elevation further down. Both
            ' return GraphProfileElevation.
            Case JctOutputParameters.OUT_JCT_ELEV_IN : RtnVal = GraphProfileEnum.GraphProfileElevation
            Case JctOutputParameters.OUT_JCT_TYPE
            Case JctOutputParameters.OUT_JCT_K
            Case JctOutputParameters.OUT_JCT_PIPE
            Case JctOutputParameters.OUT_JCT_NAME
            Case JctOutputParameters.OUT_JCT_STATUS
            Case JctOutputParameters.OUT_JCT_OPT_CUSTNAME
            Case JctOutputParameters.OUT_JCT_OPT_COST
            Case JctOutputParameters.OUT_JCT_OPT_LINK
            ' Among the _REST parameters, only pressure, temperature and velocity are mapped.
            ' H_REST, RHO_REST and MACH_REST return -1.
            Case JctOutputParameters.OUT_JCT_P_REST : RtnVal = GraphProfileEnum.GraphProfilePressureStatic
            Case JctOutputParameters.OUT_JCT_T_REST : RtnVal = GraphProfileEnum.GraphProfileTemperature
            Case JctOutputParameters.OUT_JCT_H_REST
            Case JctOutputParameters.OUT_JCT_RHO_REST
            Case JctOutputParameters.OUT_JCT_V_REST : RtnVal = GraphProfileEnum.GraphProfileVelocity
            Case JctOutputParameters.OUT_JCT_MACH_REST
            Case JctOutputParameters.OUT_JCT_ELEV_OUT : RtnVal = GraphProfileEnum.GraphProfileElevation
            Case JctOutputParameters.OUT_JCT_DPF
            Case JctOutputParameters.OUT_JCT_DPG
            Case JctOutputParameters.OUT_JCT_DSGNFCT
            ' The accumulated flow variants mirror the plain flows above. Q_THRU_ACC is unmapped,
            ' matching Q_THRU.
            Case JctOutputParameters.OUT_JCT_MASS_FLOW_ACC : RtnVal = GraphProfileEnum.GraphProfileMassFlowrate
            Case JctOutputParameters.OUT_JCT_VOL_FLOW_ACC : RtnVal = GraphProfileEnum.GraphProfileVolumetricFlowrate
            Case JctOutputParameters.OUT_JCT_M_THRU_ACC : RtnVal = GraphProfileEnum.GraphProfileMassFlowrate
            Case JctOutputParameters.OUT_JCT_Q_THRU_ACC
            Case JctOutputParameters.OUT_JCT_MODEL_STATUS
            Case JctOutputParameters.OUT_JCT_SOLUTION_STATUS
            Case JctOutputParameters.OUT_JCT_SPECIAL_COND
            Case JctOutputParameters.OUT_JCT_STATE
            Case JctOutputParameters.OUT_JCT_SUB_TYPE
            Case JctOutputParameters.OUT_JCT_PAMBIENT_IN
            Case JctOutputParameters.OUT_JCT_PAMBIENT_OUT
            Case JctOutputParameters.OUT_JCT_EQIV_LEN
        End Select

        ' The return is either a mapped profile member or -1 cast to the enum.
        Return RtnVal
    End Function


    Private Sub CHK_Friction_CheckStateChanged_DEAD(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sets DirtyLegend on every check-state change, whether the box was checked or unchecked. The
    ''' new state is not read here.
    ''' </summary>
    Private Sub CHK_ShowLegend_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        DirtyLegend = True
    End Sub

    Private Sub CMD_ForceWarningHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Handles selection changes in chklst_PvSControlValves. It only sets DirtySet. Unlike the
    ''' profile-pipe handler, it does not call ValidateMe.
    ''' </summary>
    Private Sub LST_ControlValves_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chklst_PvSControlValves.SelectedIndexChanged
        DirtySet = True
    End Sub

    ''' <summary>
    ''' Acts only while lst_TransientJunctions is empty. When that list has items, a selection in
    ''' the picker changes nothing here. Select Case True is used here as a single If.
    ''' </summary>
    Private Sub LST_Junctions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Select Case True
            Case lst_TransientJunctions.Items.Count = 0
                With lst_TransientJunctionsSelect
                    If .Items.Count > 0 Then
                        ' Only the first picker item is checked, not the one just selected. If its
                        ' Value is negative, the picker selection is cleared and the method
                        ' returns before any button state is changed.
                        If lst_TransientJunctionsSelect.Items(0).Value < 0 Then
                            .SelectedIndex = -1
                            Exit Sub
                        End If
                    End If
                    ' With nothing yet chosen, adding is allowed and removing is not. Clearing the
                    ' chosen list's selection keeps it from pointing at a stale entry.
                    btn_TransientJunctionsAddJunction.Enabled = True
                    btn_TransientJunctionsRemoveJunction.Enabled = False
                    lst_TransientJunctions.SelectedIndex = -1
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Reuses the add-button click path, passing the button itself as the sender so the handler
    ''' receives the same arguments as a real click.
    ''' </summary>
    Private Sub LST_Junctions_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        BTN_AddJunction_Click(btn_TransientJunctionsAddJunction, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Locks indeterminate items. When the current state is Indeterminate, the requested new state
    ''' is overridden, so a click leaves the item as it was. Checked and unchecked items toggle
    ''' normally.
    ''' </summary>
    Private Sub chklst_ProfilePipes_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs)
        If e.CurrentValue = CheckState.Indeterminate Then
            e.NewValue = CheckState.Indeterminate
        End If
    End Sub
    ''' <summary>
    ''' Owner-draws each profile-pipe entry's text. The background is painted first so that the
    ''' selection highlight sits under the text rather than over it.
    ''' </summary>
    Private Sub chklst_ProfilePipes_Drawitem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.DrawBackground()
        ' Indeterminate items, which the ItemCheck handler keeps from changing, are drawn in
        ' DimGray to set them apart. All other items are drawn in black. Each item's name member
        ' is read late-bound from the Object in Items.
        If chklst_ProfilePipes.GetItemCheckState(e.Index) = CheckState.Indeterminate Then
            e.Graphics.DrawString(chklst_ProfilePipes.Items(e.Index).name, e.Font, Brushes.DimGray, e.Bounds)
        Else
            e.Graphics.DrawString(chklst_ProfilePipes.Items(e.Index).name, e.Font, Brushes.Black, e.Bounds)
        End If
    End Sub
    ''' <summary>
    ''' The set is marked dirty before ValidateMe runs, so any change to the profile-pipe selection
    ''' both flags the set and re-runs the form's checks.
    ''' </summary>
    Private Sub LST_PipesProfile_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        DirtySet = True
        ValidateMe()
    End Sub


    ''' <summary>
    ''' Enables the remove button on any selection change. It does not look at SelectedIndex, so the
    ''' button is enabled even when the change leaves no item selected.
    ''' </summary>
    Private Sub LST_TransientJunctions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        btn_TransientJunctionsRemoveJunction.Enabled = True
    End Sub

    ''' <summary>
    ''' The remove button follows the selection: it is enabled for an index of 0 or more and
    ''' disabled for -1. ValidateMe then runs on every change, including one that clears the
    ''' selection.
    ''' </summary>
    Private Sub LST_TransientPipeSections_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lst_TransientPipeSections.SelectedIndexChanged
        If lst_TransientPipeSections.SelectedIndex >= 0 Then
            btn_TransientPipeSelectRemovePipe.Enabled = True
        Else
            btn_TransientPipeSelectRemovePipe.Enabled = False
        End If
        ValidateMe()
    End Sub
#End Region

End Class
