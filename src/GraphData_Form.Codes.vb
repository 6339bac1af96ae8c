''' <summary>The codes the graph calculations of the window pass to the model, the solver and the output.</summary>
Partial Friend Class GraphData_Form

    ''' <summary>
    ''' Output parameter IDs the system curves read junction results with. The static head taken off
    ''' the total head (EGL) is the junction's elevation (a tank's liquid level), so a system curve
    ''' gives the pressure at the junction, as head or as pressure, against the flow.
    ''' </summary>
    Friend Enum GetOutputVarIndexNum As Integer
        jout_Pi_PStatic = JctOutputParameters.OUT_JCT_ELEV_IN
        jout_Po_PStatic = JctOutputParameters.OUT_JCT_ELEV_OUT
        jout_Pi_HTotal = JctOutputParameters.OUT_JCT_EGL_IN
        jout_Po_HTotal = JctOutputParameters.OUT_JCT_EGL_OUT
        jout_Qm_AtJct = JctOutputParameters.OUT_JCT_MASS_FLOW
        jout_Qj = JctOutputParameters.OUT_JCT_VOL_FLOW
    End Enum

    ''' <summary>The flow through a junction, by volume and by mass.</summary>
    Friend Enum PropertyCodes As Integer
        Jct_WtFlowInLink_Code = JctOutputParameters.OUT_JCT_M_THRU
        Jct_VolumeFlowInLink_Code = JctOutputParameters.OUT_JCT_Q_THRU
    End Enum

    ''' <summary>The pipe results the transient data graph offers first.</summary>
    Friend Enum PipeOutputs As Integer
        flow_avg_this_step = PipeOutputParameters.OUT_PIPE_Q_AVG
        velocity = PipeOutputParameters.OUT_PIPE_V_AVG
        press_diff_avg_this_step = PipeOutputParameters.OUT_PIPE_DP
        transient_head = PipeOutputParameters.OUT_PIPE_HGL_IN
    End Enum

    Friend Enum PumpSummaryOutputs As Integer
        transient_NPSHa = pumpsumOutputEnum.pumpsumNPSHA
    End Enum

    ''' <summary>The junction types the system curves treat apart (JunctionCommon.JctType).</summary>
    Friend Enum JctDataType As Integer
        jctSinkorSource = 3
        jctFlowControl = 9
        jctMultiConsPump = 17
    End Enum

    ''' <summary>A junction's special condition while a system curve is swept: turned off.</summary>
    Friend Enum spTypeConditionNumber As Integer
        spTypeCond_SystemCurve = 2
    End Enum

    ''' <summary>How a junction is saved before a system curve and put back after it: whole.</summary>
    Friend Enum CopyJunctionCallType As Integer
        copySystemCurve = 5
    End Enum

    ''' <summary>The flow type of a pump curve (volume, which a rho-normalized curve gives) and of an assigned flow.</summary>
    Friend Enum HeadCapacityFlowType As Integer
        headflow_rho_normalized = 0
    End Enum

    Friend Enum RENVEVIAFlowType As Integer
        flow_cfs = 0
        flow_lbm_s = 1
    End Enum

    ''' <summary>SystemData.VariableProperties: off.</summary>
    Friend Enum VariablePropertyType As Integer
        PropOFF = 0
    End Enum

    ''' <summary>How the scenario manager puts archived results back (ScenarioMgr.UnarchiveOutput).</summary>
    Friend Enum AccessType As Integer
        aReadOnly = 1
    End Enum

    Friend Enum ScenarioOutputType As Integer
        Distributed = 2
    End Enum

    ''' <summary>The value column of a data set that interpolation reads (RawDataSet.GetInterpolatedValue).</summary>
    Friend Enum ValueType As Integer
        eFlowValue = 1
    End Enum

    ''' <summary>The window whose steps show graph progress, under the name this window uses.</summary>
    Private ReadOnly Property FormGraphCancel As Graph.GraphCancelWindow
        Get
            Return Graph.FormGraphCancel
        End Get
    End Property

    ''' <summary>The junction transient parameters (ComponentData.JctTransGraphOutputParams).</summary>
    Private ReadOnly Property JctTransGraphOutputParams As OutputParameter()
        Get
            Return ComponentData.JctTransGraphOutputParams
        End Get
    End Property

    ''' <summary>Whether the selected solutions graph is offered.</summary>
    Friend ShowSolutionsGraph As Boolean = True

End Class
