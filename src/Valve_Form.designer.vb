Partial Class Valve_Form
    Inherits System.Windows.Forms.Form



    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        BTN_FillXtFromOpenPctTable = New System.Windows.Forms.Button()
        OPT_XtSource_OpenPct = New System.Windows.Forms.RadioButton()
        TIM_ButtonFlash = New System.Windows.Forms.Timer(components)
        BTN_OK = New System.Windows.Forms.Button()
        BTN_Jump = New System.Windows.Forms.Button()
        FRM_Pipes = New System.Windows.Forms.GroupBox()
        LBL_UpstreamPipe = New System.Windows.Forms.Label()
        LBL_DownstreamPipe = New System.Windows.Forms.Label()
        LBL_ConnectedPipe_Upstream = New System.Windows.Forms.Label()
        LBL_ConnectedPipe_Downstream = New System.Windows.Forms.Label()
        BTN_Cancel = New System.Windows.Forms.Button()
        BTN_Help = New System.Windows.Forms.Button()
        FRM_Elevation = New System.Windows.Forms.GroupBox()
        CHK_ElevationSame = New System.Windows.Forms.CheckBox()
        TXT_ElevationOut = New System.Windows.Forms.TextBox()
        CMB_ElevationUnits = New AFTUnitComboBox()
        TXT_Elevation = New System.Windows.Forms.TextBox()
        LBL_ElevationOut = New System.Windows.Forms.Label()
        LBL_ElevationIn = New System.Windows.Forms.Label()
        TAB_Specs = New AFTTab()
        TAB_LossModel = New AFTTabPage()
        _FRM_TabFolder_0 = New System.Windows.Forms.Panel()
        CHK_RedPortLoss = New System.Windows.Forms.CheckBox()
        FRM_RedPortLoss = New System.Windows.Forms.GroupBox()
        CMB_RedPortUnits = New AFTUnitComboBox()
        CMB_RedPortType = New AFTComboBox()
        LBL_RedPortType = New System.Windows.Forms.Label()
        LBL_OutletAngle = New System.Windows.Forms.Label()
        LBL_InletAngle = New System.Windows.Forms.Label()
        LBL_PortDia = New System.Windows.Forms.Label()
        CHK_AngleSame = New System.Windows.Forms.CheckBox()
        TXT_OutletAngle = New System.Windows.Forms.TextBox()
        TXT_InletAngle = New System.Windows.Forms.TextBox()
        TXT_PortDia = New System.Windows.Forms.TextBox()
        IMG_RedPortType = New System.Windows.Forms.PictureBox()
        FRM_LossSource = New System.Windows.Forms.GroupBox()
        LBL_OptionalTabNote = New System.Windows.Forms.Label()
        OPT_FromOpenPctTable = New System.Windows.Forms.RadioButton()
        OPT_FixedLoss = New System.Windows.Forms.RadioButton()
        TXT_PctOpen = New System.Windows.Forms.TextBox()
        LBL_PctOpen = New System.Windows.Forms.Label()
        TAB_Curve = New AFTTab()
        TAB_Curve_LossMultipliers = New AFTTabPage()
        Panel1 = New System.Windows.Forms.Panel()
        BTN_EditLossGrid = New AFTButtonSplit()
        mEditGrid = New System.Windows.Forms.ContextMenuStrip(components)
        mPaste = New System.Windows.Forms.ToolStripMenuItem()
        mClear = New System.Windows.Forms.ToolStripMenuItem()
        mImport = New System.Windows.Forms.ToolStripMenuItem()
        mCopy = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        mAddTime = New System.Windows.Forms.ToolStripMenuItem()
        mCvVsTime = New System.Windows.Forms.ToolStripMenuItem()
        mCvVsOpenPct = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        mChangeMaxDataPoints = New System.Windows.Forms.ToolStripMenuItem()
        LBL_MultiplierDiameterUnits = New System.Windows.Forms.Label()
        GRD_LossMultiplier = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        LBL_OptionalColor = New System.Windows.Forms.Label()
        CMB_MultiplierDiameterUnits = New AFTUnitComboBox()
        TXT_Check = New System.Windows.Forms.TextBox()
        BTN_GetNominalID = New System.Windows.Forms.Button()
        BTN_ScaleMultiplier = New System.Windows.Forms.Button()
        TAB_Curve_Graph = New AFTTabPage()
        Panel2 = New System.Windows.Forms.Panel()
        GRA_Curve = New AFTGraph()
        LBL_MaxAxis = New System.Windows.Forms.Label()
        TXT_MaxAxisValue = New System.Windows.Forms.TextBox()
        BTN_UpdateGraph = New System.Windows.Forms.Button()
        TAB_Curve_ParametersAndConstants = New AFTTabPage()
        Panel3 = New System.Windows.Forms.Panel()
        GRD_Constants = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        IMG_Equation = New System.Windows.Forms.PictureBox()
        LBL_EquivLengthModified_Units = New System.Windows.Forms.Label()
        LBL_EquivLengthTable_Units = New System.Windows.Forms.Label()
        TXT_Loss3 = New System.Windows.Forms.TextBox()
        TXT_Loss2 = New System.Windows.Forms.TextBox()
        TXT_BaseArea = New System.Windows.Forms.TextBox()
        LBL_GenericValveMessage = New System.Windows.Forms.Label()
        CHK_ExitValve = New System.Windows.Forms.CheckBox()
        CMB_IDUnits = New AFTUnitComboBox()
        TXT_ID = New System.Windows.Forms.TextBox()
        BTN_IDInfo = New System.Windows.Forms.Button()
        BTN_FDInfo = New System.Windows.Forms.Button()
        BTN_FLInfo = New System.Windows.Forms.Button()
        BTN_CVGuide = New System.Windows.Forms.Button()
        TXT_FD = New System.Windows.Forms.TextBox()
        TXT_FL = New System.Windows.Forms.TextBox()
        TXT_xt = New System.Windows.Forms.TextBox()
        CHK_Special = New System.Windows.Forms.CheckBox()
        FRM_RestrictedArea = New System.Windows.Forms.GroupBox()
        CMB_RestrictedAreaUnits = New AFTUnitComboBox()
        TXT_RestrictedArea = New System.Windows.Forms.TextBox()
        FRM_BaseAreaType = New System.Windows.Forms.GroupBox()
        CMB_UserBaseAreaUnits = New AFTUnitComboBox()
        TXT_UserBaseArea = New System.Windows.Forms.TextBox()
        CMB_BaseAreaType = New AFTComboBox()
        FRM_ValveSource = New System.Windows.Forms.GroupBox()
        OPT_ValveSource_EquivLength = New System.Windows.Forms.RadioButton()
        BTN_AltLossInfo = New System.Windows.Forms.Button()
        CMB_AltLoss = New AFTComboBox()
        OPT_ValveSource_Darby3K = New System.Windows.Forms.RadioButton()
        CMB_GenericValves = New AFTComboBox()
        OPT_ValveSource_User = New System.Windows.Forms.RadioButton()
        OPT_ValveSource_Handbook = New System.Windows.Forms.RadioButton()
        TXT_Loss = New System.Windows.Forms.TextBox()
        FRM_LossModel = New System.Windows.Forms.GroupBox()
        OPT_Loss_KvConstant = New System.Windows.Forms.RadioButton()
        BTN_CVInfo = New System.Windows.Forms.Button()
        BTN_Constants = New System.Windows.Forms.Button()
        OPT_Loss_CvConstant = New System.Windows.Forms.RadioButton()
        OPT_Loss_KConstant = New System.Windows.Forms.RadioButton()
        OPT_Loss_ResistanceCurve = New System.Windows.Forms.RadioButton()
        OPT_Loss_EquivLength = New System.Windows.Forms.RadioButton()
        LBL_IDOptional = New System.Windows.Forms.Label()
        LBL_ID = New System.Windows.Forms.Label()
        LBL_FDOptional = New System.Windows.Forms.Label()
        LBL_FLOptional = New System.Windows.Forms.Label()
        LBL_FD = New System.Windows.Forms.Label()
        LBL_FL = New System.Windows.Forms.Label()
        LBL_xt = New System.Windows.Forms.Label()
        LBL_Loss = New System.Windows.Forms.Label()
        FRM_ValveDef = New System.Windows.Forms.GroupBox()
        LBL_Abbreviations_Miller = New System.Windows.Forms.Label()
        LBL_Abbreviations_Abbreviations = New System.Windows.Forms.Label()
        LBL_Abbreviations_Dia = New System.Windows.Forms.Label()
        LBL_Abbreviations_PctOpen = New System.Windows.Forms.Label()
        LBL_Abbreviations_AreaRatio = New System.Windows.Forms.Label()
        LBL_Abbreviations_Degrees = New System.Windows.Forms.Label()
        LBL_Abbreviations_Crane = New System.Windows.Forms.Label()
        LBL_Abbreviations_Idelchik = New System.Windows.Forms.Label()
        FRM_ExitValve = New System.Windows.Forms.GroupBox()
        TXT_BackTemperature = New System.Windows.Forms.TextBox()
        CMB_BackTemperatureUnits = New AFTUnitComboBox()
        CMB_BackPressureUnits = New AFTUnitComboBox()
        TXT_BackPressure = New System.Windows.Forms.TextBox()
        OPT_BackPressureType_Pressure = New System.Windows.Forms.RadioButton()
        OPT_BackPressureType_Head = New System.Windows.Forms.RadioButton()
        LBL_BackTemperature = New System.Windows.Forms.Label()
        LBL_BackPressure = New System.Windows.Forms.Label()
        LBL_Image = New System.Windows.Forms.Label()
        IMG_3KEquation = New System.Windows.Forms.PictureBox()
        LBL_Loss3 = New System.Windows.Forms.Label()
        LBL_Loss2 = New System.Windows.Forms.Label()
        LBL_EquivLength_Note = New System.Windows.Forms.Label()
        PNL_ReducedPortLarge = New System.Windows.Forms.Panel()
        TAB_Transient = New AFTTabPage()
        _FRM_TabFolder_1 = New System.Windows.Forms.Panel()
        FRM_XtSource = New System.Windows.Forms.GroupBox()
        OPT_XtSource_User = New System.Windows.Forms.RadioButton()
        FRM_ApplyTransient = New System.Windows.Forms.GroupBox()
        OPT_ApplyTransient_None = New System.Windows.Forms.RadioButton()
        OPT_ApplyTransient_Ignore = New System.Windows.Forms.RadioButton()
        FRM_Event = New System.Windows.Forms.GroupBox()
        OPT_StartTransient_DualCyclic = New System.Windows.Forms.RadioButton()
        OPT_StartTransient_Time = New System.Windows.Forms.RadioButton()
        OPT_StartTransient_Single = New System.Windows.Forms.RadioButton()
        OPT_StartTransient_DualSequential = New System.Windows.Forms.RadioButton()
        TAB_Event = New AFTTab()
        TAB_Event_FirstEvent = New AFTTabPage()
        FRM_EventTab_FirstEvent = New System.Windows.Forms.Panel()
        CMB_EventParameter_FirstEvent = New AFTComboBox()
        CMB_EventValueUnits_FirstEvent = New AFTUnitComboBox()
        TXT_EventValue_FirstEvent = New System.Windows.Forms.TextBox()
        CMB_EventFirstLocation_FirstEvent = New AFTComboBox()
        CMB_EventFirstObject_FirstEvent = New AFTComboBox()
        CMB_EventSecondLocation_FirstEvent = New AFTComboBox()
        CMB_EventSecondObject_FirstEvent = New AFTComboBox()
        CMB_EventOperator_FirstEvent = New AFTComboBox()
        LBL_EventParameter_FirstEvent = New System.Windows.Forms.Label()
        LBL_EventValue_FirstEvent = New System.Windows.Forms.Label()
        LBL_EventFirstObject_FirstEvent = New System.Windows.Forms.Label()
        LBL_EventSecondObject_FirstEvent = New System.Windows.Forms.Label()
        LBL_Operator_FirstEvent = New System.Windows.Forms.Label()
        TAB_Event_SecondEvent = New AFTTabPage()
        FRM_EventTab_SecondEvent = New System.Windows.Forms.Panel()
        CMB_EventOperator_SecondEvent = New AFTComboBox()
        CMB_EventSecondObject_SecondEvent = New AFTComboBox()
        CMB_EventSecondLocation_SecondEvent = New AFTComboBox()
        CMB_EventFirstObject_SecondEvent = New AFTComboBox()
        CMB_EventFirstLocation_SecondEvent = New AFTComboBox()
        TXT_EventValue_SecondEvent = New System.Windows.Forms.TextBox()
        CMB_EventValueUnits_SecondEvent = New AFTUnitComboBox()
        CMB_EventParameter_SecondEvent = New AFTComboBox()
        LBL_Operator_SecondEvent = New System.Windows.Forms.Label()
        LBL_EventSecondObject_SecondEvent = New System.Windows.Forms.Label()
        LBL_EventFirstObject_SecondEvent = New System.Windows.Forms.Label()
        LBL_EventValue_SecondEvent = New System.Windows.Forms.Label()
        LBL_EventParameter_SecondEvent = New System.Windows.Forms.Label()
        FRM_TransientData = New System.Windows.Forms.GroupBox()
        OPT_AbsoluteTransient_OpenPct = New System.Windows.Forms.RadioButton()
        OPT_AbsoluteTransient_Absolute = New System.Windows.Forms.RadioButton()
        OPT_AbsoluteTransient_Relative = New System.Windows.Forms.RadioButton()
        TAB_TransientData = New AFTTab()
        TAB_TransientData_FirstTransient = New AFTTabPage()
        FRM_TransientTab_FirstTransient = New System.Windows.Forms.Panel()
        BTN_EditTransGrid_FirstTransient = New AFTButtonSplit()
        BTN_ShowGraph_FirstTransient = New System.Windows.Forms.Button()
        CHK_RepeatTransient_FirstTransient = New System.Windows.Forms.CheckBox()
        GRD_TransientData_FirstTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        TAB_TransientData_SecondTransient = New AFTTabPage()
        FRM_TransientTab_SecondTransient = New System.Windows.Forms.Panel()
        BTN_EditTransGrid_SecondTransient = New AFTButtonSplit()
        CHK_RepeatTransient_SecondTransient = New System.Windows.Forms.CheckBox()
        BTN_ShowGraph_SecondTransient = New System.Windows.Forms.Button()
        GRD_TransientData_SecondTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        TAB_Optional = New AFTTabPage()
        _FRM_TabFolder_2 = New System.Windows.Forms.Panel()
        FRM_OpenPct = New System.Windows.Forms.GroupBox()
        BTN_EditPctOpenGrid = New AFTButtonSplit()
        BTN_CreateCVVS = New System.Windows.Forms.Button()
        BTN_ShowCVOpenPctGraph = New System.Windows.Forms.Button()
        CMB_AutofillGrid = New AFTComboBox()
        BTN_AutofillGrid = New System.Windows.Forms.Button()
        TXT_CheckOpenPct = New System.Windows.Forms.TextBox()
        CMB_FlowAreaUnits = New AFTUnitComboBox()
        GRD_PctOpen = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        LBL_OpenPctOptionalData = New System.Windows.Forms.Label()
        LBL_Autofill = New System.Windows.Forms.Label()
        LBL_FlowAreaUnits = New System.Windows.Forms.Label()
        FRM_SpecialCondition = New System.Windows.Forms.GroupBox()
        OPT_SpecialCondition_Closed = New System.Windows.Forms.RadioButton()
        OPT_SpecialCondition_None = New System.Windows.Forms.RadioButton()
        FRM_Display = New System.Windows.Forms.GroupBox()
        CHK_DisplayName = New System.Windows.Forms.CheckBox()
        CHK_DisplayNumber = New System.Windows.Forms.CheckBox()
        FRM_InitialPressure = New System.Windows.Forms.GroupBox()
        TXT_InitialPressure = New System.Windows.Forms.TextBox()
        CMB_InitialPressureUnits = New AFTUnitComboBox()
        OPT_InitialPressure_Pressure = New System.Windows.Forms.RadioButton()
        OPT_InitialPressure_Head = New System.Windows.Forms.RadioButton()
        CMB_InitialTemperatureUnits = New AFTUnitComboBox()
        TXT_InitialTemperature = New System.Windows.Forms.TextBox()
        LBL_InitialPressure = New System.Windows.Forms.Label()
        LBL_InitialTemperature = New System.Windows.Forms.Label()
        FRM_Design = New System.Windows.Forms.GroupBox()
        TXT_DesignFactorJct = New System.Windows.Forms.TextBox()
        LBL_DesignFactorJct = New System.Windows.Forms.Label()
        FRM_Icon = New System.Windows.Forms.GroupBox()
        CHK_DefaultIconSize = New System.Windows.Forms.CheckBox()
        CMB_IconSize = New AFTComboBox()
        BTN_ChangeIcon = New System.Windows.Forms.Button()
        LBL_IconSize = New System.Windows.Forms.Label()
        IMG_Icon = New System.Windows.Forms.PictureBox()
        CHK_GroveFlexFlo = New System.Windows.Forms.CheckBox()
        FRM_GroveFlexFlo = New System.Windows.Forms.GroupBox()
        CMB_GroveFlexFloUnits = New AFTUnitComboBox()
        LBL_GroveFlexFlo = New System.Windows.Forms.Label()
        TAB_DesignAlerts = New AFTTabPage()
        _FRM_DesignAlerts = New System.Windows.Forms.Panel()
        Label3 = New System.Windows.Forms.Label()
        BTN_DAInvert = New System.Windows.Forms.Button()
        BTN_DAAll = New System.Windows.Forms.Button()
        BTN_DANone = New System.Windows.Forms.Button()
        BTN_DAManager = New System.Windows.Forms.Button()
        LST_DesignAlerts = New AFTCheckedListBox()
        TAB_Sizing = New AFTTabPage()
        _FRM_TabFolder_3 = New System.Windows.Forms.Panel()
        BTN_Constraints = New System.Windows.Forms.Button()
        BTN_SizingSummary = New System.Windows.Forms.Button()
        BTN_SelectConstraint_None = New System.Windows.Forms.Button()
        BTN_SelectConstraint_All = New System.Windows.Forms.Button()
        BTN_SelectConstraint_Invert = New System.Windows.Forms.Button()
        LST_Constraints = New AFTCheckedListBox()
        BTN_SetJctCost = New System.Windows.Forms.Button()
        LST_CostsInfo = New AFTListBox()
        FRM_Sizing = New System.Windows.Forms.GroupBox()
        OPT_IncludeCost_All = New System.Windows.Forms.RadioButton()
        OPT_IncludeCost_CostReportOnly = New System.Windows.Forms.RadioButton()
        OPT_IncludeCost_DoNotInclude = New System.Windows.Forms.RadioButton()
        LBL_Constraints = New System.Windows.Forms.Label()
        LBL_CostDBDesc = New System.Windows.Forms.Label()
        TAB_Notes = New AFTTabPage()
        _FRM_TabFolder_4 = New System.Windows.Forms.Panel()
        TXT_Notes = New System.Windows.Forms.TextBox()
        BTN_ClearText = New System.Windows.Forms.Button()
        TAB_Status = New AFTTabPage()
        _FRM_TabFolder_5 = New System.Windows.Forms.Panel()
        LST_Undefined = New AFTListBox()
        LBL_Undefined = New System.Windows.Forms.Label()
        IMG_LargeRedPortType = New System.Windows.Forms.PictureBox()
        LBL_ReadOnly = New System.Windows.Forms.Label()
        LBL_JctNumber = New System.Windows.Forms.Label()
        LBL_SameAs = New System.Windows.Forms.Label()
        LBL_Name = New System.Windows.Forms.Label()
        LBL_CustomList = New System.Windows.Forms.Label()
        TXT_JctNumber = New System.Windows.Forms.TextBox()
        CMB_SameAs = New AFTComboBox()
        CMB_Name = New AFTComboBox()
        CMB_CustomList = New AFTComboBox()
        FLY_ReducedPortLarge = New DevExpress.Utils.FlyoutPanel()
        FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl()
        TIM_Flyout = New System.Windows.Forms.Timer(components)
        FRM_Pipes.SuspendLayout()
        FRM_Elevation.SuspendLayout()
        CType(TAB_Specs, System.ComponentModel.ISupportInitialize).BeginInit()
        TAB_Specs.SuspendLayout()
        TAB_LossModel.SuspendLayout()
        _FRM_TabFolder_0.SuspendLayout()
        FRM_RedPortLoss.SuspendLayout()
        CType(IMG_RedPortType, System.ComponentModel.ISupportInitialize).BeginInit()
        FRM_LossSource.SuspendLayout()
        CType(TAB_Curve, System.ComponentModel.ISupportInitialize).BeginInit()
        TAB_Curve.SuspendLayout()
        TAB_Curve_LossMultipliers.SuspendLayout()
        Panel1.SuspendLayout()
        mEditGrid.SuspendLayout()
        CType(GRD_LossMultiplier, System.ComponentModel.ISupportInitialize).BeginInit()
        TAB_Curve_Graph.SuspendLayout()
        Panel2.SuspendLayout()
        CType(GRA_Curve, System.ComponentModel.ISupportInitialize).BeginInit()
        TAB_Curve_ParametersAndConstants.SuspendLayout()
        Panel3.SuspendLayout()
        CType(GRD_Constants, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(IMG_Equation, System.ComponentModel.ISupportInitialize).BeginInit()
        FRM_RestrictedArea.SuspendLayout()
        FRM_BaseAreaType.SuspendLayout()
        FRM_ValveSource.SuspendLayout()
        FRM_LossModel.SuspendLayout()
        FRM_ValveDef.SuspendLayout()
        FRM_ExitValve.SuspendLayout()
        CType(IMG_3KEquation, System.ComponentModel.ISupportInitialize).BeginInit()
        TAB_Transient.SuspendLayout()
        _FRM_TabFolder_1.SuspendLayout()
        FRM_XtSource.SuspendLayout()
        FRM_ApplyTransient.SuspendLayout()
        FRM_Event.SuspendLayout()
        CType(TAB_Event, System.ComponentModel.ISupportInitialize).BeginInit()
        TAB_Event.SuspendLayout()
        TAB_Event_FirstEvent.SuspendLayout()
        FRM_EventTab_FirstEvent.SuspendLayout()
        TAB_Event_SecondEvent.SuspendLayout()
        FRM_EventTab_SecondEvent.SuspendLayout()
        FRM_TransientData.SuspendLayout()
        CType(TAB_TransientData, System.ComponentModel.ISupportInitialize).BeginInit()
        TAB_TransientData.SuspendLayout()
        TAB_TransientData_FirstTransient.SuspendLayout()
        FRM_TransientTab_FirstTransient.SuspendLayout()
        CType(GRD_TransientData_FirstTransient, System.ComponentModel.ISupportInitialize).BeginInit()
        TAB_TransientData_SecondTransient.SuspendLayout()
        FRM_TransientTab_SecondTransient.SuspendLayout()
        CType(GRD_TransientData_SecondTransient, System.ComponentModel.ISupportInitialize).BeginInit()
        TAB_Optional.SuspendLayout()
        _FRM_TabFolder_2.SuspendLayout()
        FRM_OpenPct.SuspendLayout()
        CType(GRD_PctOpen, System.ComponentModel.ISupportInitialize).BeginInit()
        FRM_SpecialCondition.SuspendLayout()
        FRM_Display.SuspendLayout()
        FRM_InitialPressure.SuspendLayout()
        FRM_Design.SuspendLayout()
        FRM_Icon.SuspendLayout()
        CType(IMG_Icon, System.ComponentModel.ISupportInitialize).BeginInit()
        FRM_GroveFlexFlo.SuspendLayout()
        TAB_DesignAlerts.SuspendLayout()
        _FRM_DesignAlerts.SuspendLayout()
        TAB_Sizing.SuspendLayout()
        _FRM_TabFolder_3.SuspendLayout()
        FRM_Sizing.SuspendLayout()
        TAB_Notes.SuspendLayout()
        _FRM_TabFolder_4.SuspendLayout()
        TAB_Status.SuspendLayout()
        _FRM_TabFolder_5.SuspendLayout()
        CType(IMG_LargeRedPortType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FLY_ReducedPortLarge, System.ComponentModel.ISupportInitialize).BeginInit()
        FLY_ReducedPortLarge.SuspendLayout()
        CType(FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        FlyoutPanelControl1.SuspendLayout()
        SuspendLayout()
        '
        'BTN_FillXtFromOpenPctTable
        '
        BTN_FillXtFromOpenPctTable.BackColor = System.Drawing.SystemColors.ButtonFace
        BTN_FillXtFromOpenPctTable.Enabled = False
        BTN_FillXtFromOpenPctTable.Location = New System.Drawing.Point(12, 59)
        BTN_FillXtFromOpenPctTable.Name = "BTN_FillXtFromOpenPctTable"
        BTN_FillXtFromOpenPctTable.Size = New System.Drawing.Size(94, 23)
        BTN_FillXtFromOpenPctTable.TabIndex = 4
        BTN_FillXtFromOpenPctTable.Text = "Fill Xt from table"
        ToolTip1.SetToolTip(BTN_FillXtFromOpenPctTable, "Fill the Xt values automatically by using the open % table")
        BTN_FillXtFromOpenPctTable.UseVisualStyleBackColor = False
        '
        'OPT_XtSource_OpenPct
        '
        OPT_XtSource_OpenPct.BackColor = System.Drawing.SystemColors.Control
        OPT_XtSource_OpenPct.Cursor = System.Windows.Forms.Cursors.Default
        OPT_XtSource_OpenPct.ForeColor = System.Drawing.SystemColors.ControlText
        OPT_XtSource_OpenPct.Location = New System.Drawing.Point(6, 36)
        OPT_XtSource_OpenPct.Name = "OPT_XtSource_OpenPct"
        OPT_XtSource_OpenPct.RightToLeft = System.Windows.Forms.RightToLeft.No
        OPT_XtSource_OpenPct.Size = New System.Drawing.Size(107, 19)
        OPT_XtSource_OpenPct.TabIndex = 3
        OPT_XtSource_OpenPct.TabStop = True
        OPT_XtSource_OpenPct.Tag = "1"
        OPT_XtSource_OpenPct.Text = "Open % Table"
        ToolTip1.SetToolTip(OPT_XtSource_OpenPct, "Enables transient table to fill Xt values directly from open % table (makes open &% table required input)")
        OPT_XtSource_OpenPct.UseVisualStyleBackColor = False
        '
        'TIM_ButtonFlash
        '
        TIM_ButtonFlash.Interval = 250
        '
        'BTN_OK
        '
        BTN_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        BTN_OK.BackColor = System.Drawing.SystemColors.Control
        BTN_OK.Cursor = System.Windows.Forms.Cursors.Default
        BTN_OK.ForeColor = System.Drawing.SystemColors.ControlText
        BTN_OK.Image = My.Resources.Resources.renvevia16_check
        BTN_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        BTN_OK.Location = New System.Drawing.Point(701, 6)
        BTN_OK.Name = "BTN_OK"
        BTN_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        BTN_OK.Size = New System.Drawing.Size(85, 27)
        BTN_OK.TabIndex = 0
        BTN_OK.Text = "&OK"
        BTN_OK.UseVisualStyleBackColor = False
        '
        'BTN_Jump
        '
        BTN_Jump.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        BTN_Jump.BackColor = System.Drawing.SystemColors.Control
        BTN_Jump.Cursor = System.Windows.Forms.Cursors.Default
        BTN_Jump.ForeColor = System.Drawing.SystemColors.ControlText
        BTN_Jump.Image = My.Resources.Resources.renvevia16_object_rotate_right
        BTN_Jump.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        BTN_Jump.Location = New System.Drawing.Point(701, 62)
        BTN_Jump.Name = "BTN_Jump"
        BTN_Jump.RightToLeft = System.Windows.Forms.RightToLeft.No
        BTN_Jump.Size = New System.Drawing.Size(85, 27)
        BTN_Jump.TabIndex = 2
        BTN_Jump.Text = "     &Jump..."
        BTN_Jump.UseVisualStyleBackColor = False
        '
        'FRM_Pipes
        '
        FRM_Pipes.BackColor = System.Drawing.SystemColors.Control
        FRM_Pipes.Controls.Add(LBL_UpstreamPipe)
        FRM_Pipes.Controls.Add(LBL_DownstreamPipe)
        FRM_Pipes.Controls.Add(LBL_ConnectedPipe_Upstream)
        FRM_Pipes.Controls.Add(LBL_ConnectedPipe_Downstream)
        FRM_Pipes.ForeColor = System.Drawing.SystemColors.ControlText
        FRM_Pipes.Location = New System.Drawing.Point(353, 2)
        FRM_Pipes.Name = "FRM_Pipes"
        FRM_Pipes.Padding = New System.Windows.Forms.Padding(0)
        FRM_Pipes.RightToLeft = System.Windows.Forms.RightToLeft.No
        FRM_Pipes.Size = New System.Drawing.Size(203, 48)
        FRM_Pipes.TabIndex = 13
        FRM_Pipes.TabStop = False
        '
        'LBL_UpstreamPipe
        '
        LBL_UpstreamPipe.AutoSize = True
        LBL_UpstreamPipe.BackColor = System.Drawing.Color.Transparent
        LBL_UpstreamPipe.Cursor = System.Windows.Forms.Cursors.Default
        LBL_UpstreamPipe.ForeColor = System.Drawing.SystemColors.ControlText
        LBL_UpstreamPipe.Location = New System.Drawing.Point(8, 11)
        LBL_UpstreamPipe.Name = "LBL_UpstreamPipe"
        LBL_UpstreamPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        LBL_UpstreamPipe.Size = New System.Drawing.Size(79, 13)
        LBL_UpstreamPipe.TabIndex = 0
        LBL_UpstreamPipe.Text = "Upstream Pipe:"
        '
        'LBL_DownstreamPipe
        '
        LBL_DownstreamPipe.AutoSize = True
        LBL_DownstreamPipe.BackColor = System.Drawing.Color.Transparent
        LBL_DownstreamPipe.Cursor = System.Windows.Forms.Cursors.Default
        LBL_DownstreamPipe.ForeColor = System.Drawing.SystemColors.ControlText
        LBL_DownstreamPipe.Location = New System.Drawing.Point(8, 29)
        LBL_DownstreamPipe.Name = "LBL_DownstreamPipe"
        LBL_DownstreamPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        LBL_DownstreamPipe.Size = New System.Drawing.Size(93, 13)
        LBL_DownstreamPipe.TabIndex = 2
        LBL_DownstreamPipe.Text = "Downstream Pipe:"
        '
        'LBL_ConnectedPipe_Upstream
        '
        LBL_ConnectedPipe_Upstream.BackColor = System.Drawing.SystemColors.Control
        LBL_ConnectedPipe_Upstream.Cursor = System.Windows.Forms.Cursors.Default
        LBL_ConnectedPipe_Upstream.ForeColor = System.Drawing.SystemColors.ControlText
        LBL_ConnectedPipe_Upstream.Location = New System.Drawing.Point(149, 11)
        LBL_ConnectedPipe_Upstream.Name = "LBL_ConnectedPipe_Upstream"
        LBL_ConnectedPipe_Upstream.RightToLeft = System.Windows.Forms.RightToLeft.No
        LBL_ConnectedPipe_Upstream.Size = New System.Drawing.Size(43, 14)
        LBL_ConnectedPipe_Upstream.TabIndex = 1
        LBL_ConnectedPipe_Upstream.Text = "1"
        LBL_ConnectedPipe_Upstream.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_ConnectedPipe_Downstream
        '
        LBL_ConnectedPipe_Downstream.BackColor = System.Drawing.SystemColors.Control
        LBL_ConnectedPipe_Downstream.Cursor = System.Windows.Forms.Cursors.Default
        LBL_ConnectedPipe_Downstream.ForeColor = System.Drawing.SystemColors.ControlText
        LBL_ConnectedPipe_Downstream.Location = New System.Drawing.Point(149, 29)
        LBL_ConnectedPipe_Downstream.Name = "LBL_ConnectedPipe_Downstream"
        LBL_ConnectedPipe_Downstream.RightToLeft = System.Windows.Forms.RightToLeft.No
        LBL_ConnectedPipe_Downstream.Size = New System.Drawing.Size(43, 14)
        LBL_ConnectedPipe_Downstream.TabIndex = 3
        LBL_ConnectedPipe_Downstream.Text = "2"
        LBL_ConnectedPipe_Downstream.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'BTN_Cancel
        '
        BTN_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
        BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        BTN_Cancel.Image = My.Resources.Resources.renvevia16_db_cancel_2
        BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        BTN_Cancel.Location = New System.Drawing.Point(701, 34)
        BTN_Cancel.Name = "BTN_Cancel"
        BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        BTN_Cancel.Size = New System.Drawing.Size(85, 27)
        BTN_Cancel.TabIndex = 1
        BTN_Cancel.Text = "     Cancel"
        BTN_Cancel.UseVisualStyleBackColor = False
        '
        'BTN_Help
        '
        BTN_Help.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        BTN_Help.BackColor = System.Drawing.SystemColors.Control
        BTN_Help.Cursor = System.Windows.Forms.Cursors.Default
        BTN_Help.ForeColor = System.Drawing.SystemColors.ControlText
        BTN_Help.Image = My.Resources.Resources.renvevia16_Help
        BTN_Help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        BTN_Help.Location = New System.Drawing.Point(701, 90)
        BTN_Help.Name = "BTN_Help"
        BTN_Help.RightToLeft = System.Windows.Forms.RightToLeft.No
        BTN_Help.Size = New System.Drawing.Size(85, 27)
        BTN_Help.TabIndex = 3
        BTN_Help.Text = "&Help"
        BTN_Help.UseVisualStyleBackColor = False
        '
        'FRM_Elevation
        '
        FRM_Elevation.BackColor = System.Drawing.SystemColors.Control
        FRM_Elevation.Controls.Add(CHK_ElevationSame)
        FRM_Elevation.Controls.Add(TXT_ElevationOut)
        FRM_Elevation.Controls.Add(CMB_ElevationUnits)
        FRM_Elevation.Controls.Add(TXT_Elevation)
        FRM_Elevation.Controls.Add(LBL_ElevationOut)
        FRM_Elevation.Controls.Add(LBL_ElevationIn)
        FRM_Elevation.ForeColor = System.Drawing.SystemColors.ControlText
        FRM_Elevation.Location = New System.Drawing.Point(353, 52)
        FRM_Elevation.Name = "FRM_Elevation"
        FRM_Elevation.Padding = New System.Windows.Forms.Padding(0)
        FRM_Elevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        FRM_Elevation.Size = New System.Drawing.Size(203, 67)
        FRM_Elevation.TabIndex = 14
        FRM_Elevation.TabStop = False
        FRM_Elevation.Text = "Ele&vation"
        '
        'CHK_ElevationSame
        '
        CHK_ElevationSame.BackColor = System.Drawing.SystemColors.Control
        CHK_ElevationSame.Cursor = System.Windows.Forms.Cursors.Default
        CHK_ElevationSame.ForeColor = System.Drawing.SystemColors.ControlText
        CHK_ElevationSame.Location = New System.Drawing.Point(107, 44)
        CHK_ElevationSame.Name = "CHK_ElevationSame"
        CHK_ElevationSame.RightToLeft = System.Windows.Forms.RightToLeft.No
        CHK_ElevationSame.Size = New System.Drawing.Size(91, 17)
        CHK_ElevationSame.TabIndex = 5
        CHK_ElevationSame.Text = "Same as Inlet"
        CHK_ElevationSame.UseVisualStyleBackColor = False
        '
        'TXT_ElevationOut
        '
        TXT_ElevationOut.AcceptsReturn = True
        TXT_ElevationOut.BackColor = System.Drawing.SystemColors.Window
        TXT_ElevationOut.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_ElevationOut.ForeColor = System.Drawing.SystemColors.WindowText
        TXT_ElevationOut.Location = New System.Drawing.Point(41, 41)
        TXT_ElevationOut.MaxLength = 0
        TXT_ElevationOut.Name = "TXT_ElevationOut"
        TXT_ElevationOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_ElevationOut.Size = New System.Drawing.Size(63, 20)
        TXT_ElevationOut.TabIndex = 4
        '
        'CMB_ElevationUnits
        '
        CMB_ElevationUnits.BackColor = System.Drawing.SystemColors.Window
        CMB_ElevationUnits.Cursor = System.Windows.Forms.Cursors.Default
        CMB_ElevationUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CMB_ElevationUnits.ForeColor = System.Drawing.SystemColors.WindowText
        CMB_ElevationUnits.Location = New System.Drawing.Point(107, 18)
        CMB_ElevationUnits.Name = "CMB_ElevationUnits"
        CMB_ElevationUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        CMB_ElevationUnits.Size = New System.Drawing.Size(91, 21)
        CMB_ElevationUnits.TabIndex = 2
        '
        'TXT_Elevation
        '
        TXT_Elevation.AcceptsReturn = True
        TXT_Elevation.BackColor = System.Drawing.SystemColors.Window
        TXT_Elevation.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_Elevation.ForeColor = System.Drawing.SystemColors.WindowText
        TXT_Elevation.Location = New System.Drawing.Point(41, 18)
        TXT_Elevation.MaxLength = 0
        TXT_Elevation.Name = "TXT_Elevation"
        TXT_Elevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_Elevation.Size = New System.Drawing.Size(63, 20)
        TXT_Elevation.TabIndex = 1
        '
        'LBL_ElevationOut
        '
        LBL_ElevationOut.BackColor = System.Drawing.SystemColors.Control
        LBL_ElevationOut.Cursor = System.Windows.Forms.Cursors.Default
        LBL_ElevationOut.ForeColor = System.Drawing.SystemColors.ControlText
        LBL_ElevationOut.Location = New System.Drawing.Point(6, 45)
        LBL_ElevationOut.Name = "LBL_ElevationOut"
        LBL_ElevationOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        LBL_ElevationOut.Size = New System.Drawing.Size(38, 15)
        LBL_ElevationOut.TabIndex = 3
        LBL_ElevationOut.Text = "Outlet:"
        '
        'LBL_ElevationIn
        '
        LBL_ElevationIn.BackColor = System.Drawing.SystemColors.Control
        LBL_ElevationIn.Cursor = System.Windows.Forms.Cursors.Default
        LBL_ElevationIn.ForeColor = System.Drawing.SystemColors.ControlText
        LBL_ElevationIn.Location = New System.Drawing.Point(6, 21)
        LBL_ElevationIn.Name = "LBL_ElevationIn"
        LBL_ElevationIn.RightToLeft = System.Windows.Forms.RightToLeft.No
        LBL_ElevationIn.Size = New System.Drawing.Size(33, 15)
        LBL_ElevationIn.TabIndex = 0
        LBL_ElevationIn.Text = "Inlet:"
        '
        'TAB_Specs
        '
        TAB_Specs.Alignment = System.Windows.Forms.TabAlignment.Top
        TAB_Specs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        TAB_Specs.Controls.Add(TAB_LossModel)
        TAB_Specs.Controls.Add(TAB_Transient)
        TAB_Specs.Controls.Add(TAB_Optional)
        TAB_Specs.Controls.Add(TAB_DesignAlerts)
        TAB_Specs.Controls.Add(TAB_Sizing)
        TAB_Specs.Controls.Add(TAB_Notes)
        TAB_Specs.Controls.Add(TAB_Status)
        TAB_Specs.ImageList = Nothing
        TAB_Specs.Location = New System.Drawing.Point(10, 124)
        TAB_Specs.Name = "TAB_Specs"
        TAB_Specs.SelectedIndex = 5
        TAB_Specs.SelectedTab = TAB_Notes
        TAB_Specs.SelectedTabPage = TAB_LossModel
        TAB_Specs.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[True]
        TAB_Specs.ShowTabs = True
        TAB_Specs.Size = New System.Drawing.Size(783, 525)
        TAB_Specs.TabIndex = 15
        TAB_Specs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {TAB_LossModel, TAB_Transient, TAB_Optional, TAB_DesignAlerts, TAB_Sizing, TAB_Notes, TAB_Status})
        TAB_Specs.TabsSpacing = 0
        '
        'TAB_LossModel
        '
        TAB_LossModel.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        TAB_LossModel.Appearance.PageClient.Options.UseBackColor = True
        TAB_LossModel.Controls.Add(_FRM_TabFolder_0)
        TAB_LossModel.Name = "TAB_LossModel"
        TAB_LossModel.Size = New System.Drawing.Size(781, 500)
        TAB_LossModel.TabVisible = True
        TAB_LossModel.Text = "&Loss Model"
        '
        '_FRM_TabFolder_0
        '
        _FRM_TabFolder_0.BackColor = System.Drawing.SystemColors.Control
        _FRM_TabFolder_0.Controls.Add(CHK_RedPortLoss)
        _FRM_TabFolder_0.Controls.Add(FRM_RedPortLoss)
        _FRM_TabFolder_0.Controls.Add(FRM_LossSource)
        _FRM_TabFolder_0.Controls.Add(TAB_Curve)
        _FRM_TabFolder_0.Controls.Add(LBL_EquivLengthModified_Units)
        _FRM_TabFolder_0.Controls.Add(LBL_EquivLengthTable_Units)
        _FRM_TabFolder_0.Controls.Add(TXT_Loss3)
        _FRM_TabFolder_0.Controls.Add(TXT_Loss2)
        _FRM_TabFolder_0.Controls.Add(TXT_BaseArea)
        _FRM_TabFolder_0.Controls.Add(LBL_GenericValveMessage)
        _FRM_TabFolder_0.Controls.Add(CHK_ExitValve)
        _FRM_TabFolder_0.Controls.Add(CMB_IDUnits)
        _FRM_TabFolder_0.Controls.Add(TXT_ID)
        _FRM_TabFolder_0.Controls.Add(BTN_IDInfo)
        _FRM_TabFolder_0.Controls.Add(BTN_FDInfo)
        _FRM_TabFolder_0.Controls.Add(BTN_FLInfo)
        _FRM_TabFolder_0.Controls.Add(BTN_CVGuide)
        _FRM_TabFolder_0.Controls.Add(TXT_FD)
        _FRM_TabFolder_0.Controls.Add(TXT_FL)
        _FRM_TabFolder_0.Controls.Add(TXT_xt)
        _FRM_TabFolder_0.Controls.Add(CHK_Special)
        _FRM_TabFolder_0.Controls.Add(FRM_RestrictedArea)
        _FRM_TabFolder_0.Controls.Add(FRM_BaseAreaType)
        _FRM_TabFolder_0.Controls.Add(FRM_ValveSource)
        _FRM_TabFolder_0.Controls.Add(TXT_Loss)
        _FRM_TabFolder_0.Controls.Add(FRM_LossModel)
        _FRM_TabFolder_0.Controls.Add(LBL_IDOptional)
        _FRM_TabFolder_0.Controls.Add(LBL_ID)
        _FRM_TabFolder_0.Controls.Add(LBL_FDOptional)
        _FRM_TabFolder_0.Controls.Add(LBL_FLOptional)
        _FRM_TabFolder_0.Controls.Add(LBL_FD)
        _FRM_TabFolder_0.Controls.Add(LBL_FL)
        _FRM_TabFolder_0.Controls.Add(LBL_xt)
        _FRM_TabFolder_0.Controls.Add(LBL_Loss)
        _FRM_TabFolder_0.Controls.Add(FRM_ValveDef)
        _FRM_TabFolder_0.Controls.Add(FRM_ExitValve)
        _FRM_TabFolder_0.Controls.Add(LBL_Image)
        _FRM_TabFolder_0.Controls.Add(IMG_3KEquation)
        _FRM_TabFolder_0.Controls.Add(LBL_Loss3)
        _FRM_TabFolder_0.Controls.Add(LBL_Loss2)
        _FRM_TabFolder_0.Controls.Add(LBL_EquivLength_Note)
        _FRM_TabFolder_0.Controls.Add(PNL_ReducedPortLarge)
        _FRM_TabFolder_0.Cursor = System.Windows.Forms.Cursors.Default
        _FRM_TabFolder_0.Dock = System.Windows.Forms.DockStyle.Fill
        _FRM_TabFolder_0.ForeColor = System.Drawing.SystemColors.ControlText
        _FRM_TabFolder_0.Location = New System.Drawing.Point(0, 0)
        _FRM_TabFolder_0.Name = "_FRM_TabFolder_0"
        _FRM_TabFolder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        _FRM_TabFolder_0.Size = New System.Drawing.Size(781, 500)
        _FRM_TabFolder_0.TabIndex = 0
        _FRM_TabFolder_0.Text = "Frame1"
        '
        'CHK_RedPortLoss
        '
        CHK_RedPortLoss.AutoSize = True
        CHK_RedPortLoss.Location = New System.Drawing.Point(385, 91)
        CHK_RedPortLoss.Name = "CHK_RedPortLoss"
        CHK_RedPortLoss.Size = New System.Drawing.Size(128, 17)
        CHK_RedPortLoss.TabIndex = 26
        CHK_RedPortLoss.Text = "Reduced Port Losses"
        CHK_RedPortLoss.UseVisualStyleBackColor = True
        '
        'FRM_RedPortLoss
        '
        FRM_RedPortLoss.Controls.Add(CMB_RedPortUnits)
        FRM_RedPortLoss.Controls.Add(CMB_RedPortType)
        FRM_RedPortLoss.Controls.Add(LBL_RedPortType)
        FRM_RedPortLoss.Controls.Add(LBL_OutletAngle)
        FRM_RedPortLoss.Controls.Add(LBL_InletAngle)
        FRM_RedPortLoss.Controls.Add(LBL_PortDia)
        FRM_RedPortLoss.Controls.Add(CHK_AngleSame)
        FRM_RedPortLoss.Controls.Add(TXT_OutletAngle)
        FRM_RedPortLoss.Controls.Add(TXT_InletAngle)
        FRM_RedPortLoss.Controls.Add(TXT_PortDia)
        FRM_RedPortLoss.Controls.Add(IMG_RedPortType)
        FRM_RedPortLoss.Enabled = False
        FRM_RedPortLoss.Location = New System.Drawing.Point(376, 92)
        FRM_RedPortLoss.Name = "FRM_RedPortLoss"
        FRM_RedPortLoss.Size = New System.Drawing.Size(398, 135)
        FRM_RedPortLoss.TabIndex = 25
        FRM_RedPortLoss.TabStop = False
        '
        'CMB_RedPortUnits
        '
        CMB_RedPortUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CMB_RedPortUnits.FormattingEnabled = True
        CMB_RedPortUnits.Location = New System.Drawing.Point(170, 50)
        CMB_RedPortUnits.Name = "CMB_RedPortUnits"
        CMB_RedPortUnits.Size = New System.Drawing.Size(91, 21)
        CMB_RedPortUnits.TabIndex = 4
        '
        'CMB_RedPortType
        '
        CMB_RedPortType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CMB_RedPortType.FormattingEnabled = True
        CMB_RedPortType.Location = New System.Drawing.Point(104, 24)
        CMB_RedPortType.Name = "CMB_RedPortType"
        CMB_RedPortType.Size = New System.Drawing.Size(157, 21)
        CMB_RedPortType.TabIndex = 1
        '
        'LBL_RedPortType
        '
        LBL_RedPortType.AutoSize = True
        LBL_RedPortType.Location = New System.Drawing.Point(6, 28)
        LBL_RedPortType.Name = "LBL_RedPortType"
        LBL_RedPortType.Size = New System.Drawing.Size(64, 13)
        LBL_RedPortType.TabIndex = 0
        LBL_RedPortType.Text = "Valve Type:"
        '
        'LBL_OutletAngle
        '
        LBL_OutletAngle.AutoSize = True
        LBL_OutletAngle.Location = New System.Drawing.Point(6, 103)
        LBL_OutletAngle.Name = "LBL_OutletAngle"
        LBL_OutletAngle.Size = New System.Drawing.Size(68, 13)
        LBL_OutletAngle.TabIndex = 7
        LBL_OutletAngle.Text = "Outlet Angle:"
        '
        'LBL_InletAngle
        '
        LBL_InletAngle.AutoSize = True
        LBL_InletAngle.Location = New System.Drawing.Point(6, 79)
        LBL_InletAngle.Name = "LBL_InletAngle"
        LBL_InletAngle.Size = New System.Drawing.Size(60, 13)
        LBL_InletAngle.TabIndex = 5
        LBL_InletAngle.Text = "Inlet Angle:"
        '
        'LBL_PortDia
        '
        LBL_PortDia.AutoSize = True
        LBL_PortDia.Location = New System.Drawing.Point(6, 54)
        LBL_PortDia.Name = "LBL_PortDia"
        LBL_PortDia.Size = New System.Drawing.Size(95, 13)
        LBL_PortDia.TabIndex = 2
        LBL_PortDia.Text = "Port Diameter (d1):"
        '
        'CHK_AngleSame
        '
        CHK_AngleSame.AutoSize = True
        CHK_AngleSame.Location = New System.Drawing.Point(171, 101)
        CHK_AngleSame.Name = "CHK_AngleSame"
        CHK_AngleSame.Size = New System.Drawing.Size(90, 17)
        CHK_AngleSame.TabIndex = 9
        CHK_AngleSame.Text = "Same as Inlet"
        CHK_AngleSame.UseVisualStyleBackColor = True
        '
        'TXT_OutletAngle
        '
        TXT_OutletAngle.Location = New System.Drawing.Point(104, 99)
        TXT_OutletAngle.Name = "TXT_OutletAngle"
        TXT_OutletAngle.Size = New System.Drawing.Size(63, 20)
        TXT_OutletAngle.TabIndex = 8
        '
        'TXT_InletAngle
        '
        TXT_InletAngle.BackColor = System.Drawing.SystemColors.Window
        TXT_InletAngle.Location = New System.Drawing.Point(104, 75)
        TXT_InletAngle.Name = "TXT_InletAngle"
        TXT_InletAngle.Size = New System.Drawing.Size(63, 20)
        TXT_InletAngle.TabIndex = 6
        '
        'TXT_PortDia
        '
        TXT_PortDia.AcceptsReturn = True
        TXT_PortDia.Location = New System.Drawing.Point(104, 50)
        TXT_PortDia.Name = "TXT_PortDia"
        TXT_PortDia.Size = New System.Drawing.Size(63, 20)
        TXT_PortDia.TabIndex = 3
        '
        'IMG_RedPortType
        '
        IMG_RedPortType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        IMG_RedPortType.Location = New System.Drawing.Point(267, 17)
        IMG_RedPortType.Name = "IMG_RedPortType"
        IMG_RedPortType.Size = New System.Drawing.Size(122, 106)
        IMG_RedPortType.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        IMG_RedPortType.TabIndex = 1
        IMG_RedPortType.TabStop = False
        IMG_RedPortType.Visible = False
        '
        'FRM_LossSource
        '
        FRM_LossSource.Controls.Add(LBL_OptionalTabNote)
        FRM_LossSource.Controls.Add(OPT_FromOpenPctTable)
        FRM_LossSource.Controls.Add(OPT_FixedLoss)
        FRM_LossSource.Controls.Add(TXT_PctOpen)
        FRM_LossSource.Controls.Add(LBL_PctOpen)
        FRM_LossSource.Location = New System.Drawing.Point(201, 137)
        FRM_LossSource.Name = "FRM_LossSource"
        FRM_LossSource.Size = New System.Drawing.Size(169, 102)
        FRM_LossSource.TabIndex = 5
        FRM_LossSource.TabStop = False
        FRM_LossSource.Text = "Loss Source"
        '
        'LBL_OptionalTabNote
        '
        LBL_OptionalTabNote.AutoSize = True
        LBL_OptionalTabNote.Location = New System.Drawing.Point(24, 53)
        LBL_OptionalTabNote.Name = "LBL_OptionalTabNote"
        LBL_OptionalTabNote.Size = New System.Drawing.Size(92, 13)
        LBL_OptionalTabNote.TabIndex = 2
        LBL_OptionalTabNote.Text = " (on Optional Tab)"
        '
        'OPT_FromOpenPctTable
        '
        OPT_FromOpenPctTable.AutoSize = True
        OPT_FromOpenPctTable.Location = New System.Drawing.Point(11, 38)
        OPT_FromOpenPctTable.Name = "OPT_FromOpenPctTable"
        OPT_FromOpenPctTable.Size = New System.Drawing.Size(147, 17)
        OPT_FromOpenPctTable.TabIndex = 1
        OPT_FromOpenPctTable.TabStop = True
        OPT_FromOpenPctTable.Text = "From Open Percent Table"
        OPT_FromOpenPctTable.UseVisualStyleBackColor = True
        '
        'OPT_FixedLoss
        '
        OPT_FixedLoss.AutoSize = True
        OPT_FixedLoss.Location = New System.Drawing.Point(11, 17)
        OPT_FixedLoss.Name = "OPT_FixedLoss"
        OPT_FixedLoss.Size = New System.Drawing.Size(66, 17)
        OPT_FixedLoss.TabIndex = 0
        OPT_FixedLoss.TabStop = True
        OPT_FixedLoss.Text = "Fixed Cv"
        OPT_FixedLoss.UseVisualStyleBackColor = True
        '
        'TXT_PctOpen
        '
        TXT_PctOpen.AcceptsReturn = True
        TXT_PctOpen.BackColor = System.Drawing.SystemColors.Window
        TXT_PctOpen.Cursor = System.Windows.Forms.Cursors.IBeam
        TXT_PctOpen.ForeColor = System.Drawing.SystemColors.WindowText
        TXT_PctOpen.Location = New System.Drawing.Point(80, 73)
        TXT_PctOpen.MaxLength = 0
        TXT_PctOpen.Name = "TXT_PctOpen"
        TXT_PctOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        TXT_PctOpen.Size = New System.Drawing.Size(67, 20)
        TXT_PctOpen.TabIndex = 4
        '
        'LBL_PctOpen
        '
        LBL_PctOpen.BackColor = System.Drawing.SystemColors.Control
        LBL_PctOpen.Cursor = System.Windows.Forms.Cursors.Default
        LBL_PctOpen.ForeColor = System.Drawing.SystemColors.ControlText
        LBL_PctOpen.Location = New System.Drawing.Point(31, 76)
        LBL_PctOpen.Name = "LBL_PctOpen"
        LBL_PctOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        LBL_PctOpen.Size = New System.Drawing.Size(49, 15)
        LBL_PctOpen.TabIndex = 3
        LBL_PctOpen.Text = "% &Open:"
        '
        'TAB_Curve
        '
        TAB_Curve.Alignment = System.Windows.Forms.TabAlignment.Bottom
        TAB_Curve.Controls.Add(TAB_Curve_LossMultipliers)
        TAB_Curve.Controls.Add(TAB_Curve_Graph)
        TAB_Curve.Controls.Add(TAB_Curve_ParametersAndConstants)
        TAB_Curve.HeaderLocation = DevExpress.XtraTab.TabHeaderLocation.Bottom
        TAB_Curve.ImageList = Nothing
        TAB_Curve.Location = New System.Drawing.Point(347, 233)
        TAB_Curve.Name = "TAB_Curve"
        TAB_Curve.SelectedIndex = 0
        TAB_Curve.SelectedTab = TAB_Curve_LossMultipliers
        TAB_Curve.SelectedTabPage = TAB_Curve_LossMultipliers
        TAB_Curve.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[True]
        TAB_Curve.ShowTabs = True
        TAB_Curve.Size = New System.Drawing.Size(420, 166)
        TAB_Curve.TabIndex = 22
        TAB_Curve.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {TAB_Curve_LossMultipliers, TAB_Curve_Graph, TAB_Curve_ParametersAndConstants})
        TAB_Curve.TabsSpacing = 0
        '
        'TAB_Curve_LossMultipliers
        '
        TAB_Curve_LossMultipliers.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        TAB_Curve_LossMultipliers.Appearance.PageClient.Options.UseBackColor = True
        TAB_Curve_LossMultipliers.Controls.Add(Panel1)
        TAB_Curve_LossMultipliers.Name = "TAB_Curve_LossMultipliers"
        TAB_Curve_LossMultipliers.Size = New System.Drawing.Size(418, 141)
        TAB_Curve_LossMultipliers.TabVisible = True
        TAB_Curve_LossMultipliers.Text = "  Loss Multi&pliers  "
        '
        'Panel1
        '
        Panel1.BackColor = System.Drawing.SystemColors.Control
        Panel1.Controls.Add(BTN_EditLossGrid)
        Panel1.Controls.Add(LBL_MultiplierDiameterUnits)
        Panel1.Controls.Add(GRD_LossMultiplier)
        Panel1.Controls.Add(LBL_OptionalColor)
        Panel1.Controls.Add(CMB_MultiplierDiameterUnits)
        Panel1.Controls.Add(TXT_Check)
        Panel1.Controls.Add(BTN_GetNominalID)
        Panel1.Controls.Add(BTN_ScaleMultiplier)
        Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Panel1.Location = New System.Drawing.Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New System.Drawing.Size(418, 141)
        Panel1.TabIndex = 224
        '
        'BTN_EditLossGrid
        '
        BTN_EditLossGrid.BackColor = System.Drawing.SystemColors.ButtonFace
        BTN_EditLossGrid.ContextMenuStrip = mEditGrid
        BTN_EditLossGrid.Image = My.Resources.Resources.renvevia16_Table_Draw
        BTN_EditLossGrid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        BTN_EditLossGrid.Location = New System.Drawing.Point(237, 82)
        BTN_EditLossGrid.Name = "BTN_EditLossGrid"
        BTN_EditLossGrid.Size = New System.Drawing.Size(129, 23)
        BTN_EditLossGrid.SplitMenu = Nothing
        BTN_EditLossGrid.SplitMenuStrip = mEditGrid
        BTN_EditLossGrid.TabIndex = 184
        BTN_EditLossGrid.TabStop = False
        BTN_EditLossGrid.Text = "         Edit Table"
        BTN_EditLossGrid.UseVisualStyleBackColor = False
        '
        'mEditGrid
        '
        mEditGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {mPaste, mClear, mImport, mCopy, ToolStripSeparator1, mAddTime, mCvVsTime, mCvVsOpenPct, ToolStripSeparator2, mChangeMaxDataPoints})
        mEditGrid.Name = "ContextMenuStrip1"
        mEditGrid.Size = New System.Drawing.Size(292, 192)
        '
        'mPaste
        '
        mPaste.Image = My.Resources.Resources.renvevia16_Paste
        mPaste.Name = "mPaste"
        mPaste.Size = New System.Drawing.Size(291, 22)
        mPaste.Text = "&Paste"
        '
        'mClear
        '
        mClear.Image = My.Resources.Resources.renvevia16_Eraser_2
        mClear.Name = "mClear"
        mClear.Size = New System.Drawing.Size(291, 22)
        mClear.Text = "Clear All Data"
        '
        'mImport
        '
        mImport.Name = "mImport"
        mImport.Size = New System.Drawing.Size(291, 22)
        mImport.Text = "Import From File..."
        '
        'mCopy
        '
        mCopy.Image = My.Resources.Resources.renvevia16_Copy
        mCopy.Name = "mCopy"
        mCopy.Size = New System.Drawing.Size(291, 22)
        mCopy.Text = "C&opy to Clipboard"
        '
        'ToolStripSeparator1
        '
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New System.Drawing.Size(288, 6)
        '
        'mAddTime
        '
        mAddTime.Name = "mAddTime"
        mAddTime.Size = New System.Drawing.Size(291, 22)
        mAddTime.Text = "Add Time Offset..."
        '
        'mCvVsTime
        '
        mCvVsTime.Name = "mCvVsTime"
        mCvVsTime.Size = New System.Drawing.Size(291, 22)
        mCvVsTime.Text = "Create Cv vs. Time from Open Percent..."
        '
        'mCvVsOpenPct
        '
        mCvVsOpenPct.Name = "mCvVsOpenPct"
        mCvVsOpenPct.Size = New System.Drawing.Size(291, 22)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

End Class
