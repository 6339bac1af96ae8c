Option Strict Off
Option Explicit On
Imports System.Math

Partial Friend Class Valve_Form

    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm
    Implements iSpecWinOptimization
    Implements iSpecWinCurveData
    Implements iCommonJunctionTransientform

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Valve_Form))
		Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
		Dim ChartTitle2 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
		Me.mCvVsOpenPct.Text = "Create Cv vs. Open Percent..."
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(288, 6)
		'
		Me.mChangeMaxDataPoints.Name = "mChangeMaxDataPoints"
		Me.mChangeMaxDataPoints.Size = New System.Drawing.Size(291, 22)
		Me.mChangeMaxDataPoints.Text = "Change Maximum Allowed Data Points..."
		'
		Me.LBL_MultiplierDiameterUnits.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_MultiplierDiameterUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_MultiplierDiameterUnits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_MultiplierDiameterUnits.Location = New System.Drawing.Point(234, 10)
		Me.LBL_MultiplierDiameterUnits.Name = "LBL_MultiplierDiameterUnits"
		Me.LBL_MultiplierDiameterUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_MultiplierDiameterUnits.Size = New System.Drawing.Size(79, 15)
		Me.LBL_MultiplierDiameterUnits.TabIndex = 1
		Me.LBL_MultiplierDiameterUnits.Text = "Diameter Units:"
		'
		Me.GRD_LossMultiplier.ColumnInfo = "10,1,0,0,0,100,Columns:"
		Me.GRD_LossMultiplier.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
		Me.GRD_LossMultiplier.ExtendLastCol = True
		Me.GRD_LossMultiplier.Font = New System.Drawing.Font("Tahoma", 8.25!)
		Me.GRD_LossMultiplier.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.GRD_LossMultiplier.HighLight = C1.Win.C1FlexGrid.HighLightEnum.flexHighlightNever
		Me.GRD_LossMultiplier.Location = New System.Drawing.Point(6, 7)
		Me.GRD_LossMultiplier.Name = "GRD_LossMultiplier"
		Me.GRD_LossMultiplier.NodeClosedPicture = Nothing
		Me.GRD_LossMultiplier.NodeOpenPicture = Nothing
		Me.GRD_LossMultiplier.OutlineCol = -1
		Me.GRD_LossMultiplier.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
		Me.GRD_LossMultiplier.Size = New System.Drawing.Size(221, 118)
		Me.GRD_LossMultiplier.StyleInfo = resources.GetString("GRD_LossMultiplier.StyleInfo")
		Me.GRD_LossMultiplier.TabIndex = 6
		Me.GRD_LossMultiplier.TreeColor = System.Drawing.Color.DarkGray
		'
		Me.LBL_OptionalColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.LBL_OptionalColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.LBL_OptionalColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_OptionalColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LBL_OptionalColor.Location = New System.Drawing.Point(237, 110)
		Me.LBL_OptionalColor.Name = "LBL_OptionalColor"
		Me.LBL_OptionalColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_OptionalColor.Size = New System.Drawing.Size(89, 15)
		Me.LBL_OptionalColor.TabIndex = 3
		Me.LBL_OptionalColor.Text = "Optional Data"
		Me.LBL_OptionalColor.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		Me.CMB_MultiplierDiameterUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_MultiplierDiameterUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_MultiplierDiameterUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_MultiplierDiameterUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_MultiplierDiameterUnits.Location = New System.Drawing.Point(319, 7)
		Me.CMB_MultiplierDiameterUnits.Name = "CMB_MultiplierDiameterUnits"
		Me.CMB_MultiplierDiameterUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_MultiplierDiameterUnits.Size = New System.Drawing.Size(82, 21)
		Me.CMB_MultiplierDiameterUnits.TabIndex = 2
		'
		Me.TXT_Check.AcceptsReturn = True
		Me.TXT_Check.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_Check.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_Check.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_Check.Location = New System.Drawing.Point(335, 108)
		Me.TXT_Check.MaxLength = 0
		Me.TXT_Check.Name = "TXT_Check"
		Me.TXT_Check.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_Check.Size = New System.Drawing.Size(49, 20)
		Me.TXT_Check.TabIndex = 7
		Me.TXT_Check.Visible = False
		'
		Me.BTN_GetNominalID.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_GetNominalID.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_GetNominalID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_GetNominalID.Location = New System.Drawing.Point(237, 32)
		Me.BTN_GetNominalID.Name = "BTN_GetNominalID"
		Me.BTN_GetNominalID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_GetNominalID.Size = New System.Drawing.Size(129, 23)
		Me.BTN_GetNominalID.TabIndex = 4
		Me.BTN_GetNominalID.Text = "Get Nominal D&iameter..."
		Me.BTN_GetNominalID.UseVisualStyleBackColor = False
		'
		Me.BTN_ScaleMultiplier.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_ScaleMultiplier.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_ScaleMultiplier.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_ScaleMultiplier.Location = New System.Drawing.Point(237, 57)
		Me.BTN_ScaleMultiplier.Name = "BTN_ScaleMultiplier"
		Me.BTN_ScaleMultiplier.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_ScaleMultiplier.Size = New System.Drawing.Size(129, 23)
		Me.BTN_ScaleMultiplier.TabIndex = 5
		Me.BTN_ScaleMultiplier.Text = "&Calculate Multipliers"
		Me.BTN_ScaleMultiplier.UseVisualStyleBackColor = False
		'
		'TAB_Curve_Graph.Page
		'
		Me.TAB_Curve_Graph.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
		Me.TAB_Curve_Graph.Appearance.PageClient.Options.UseBackColor = True
		Me.TAB_Curve_Graph.Controls.Add(Me.Panel2)
		Me.TAB_Curve_Graph.Name = "TAB_Curve_Graph"
		Me.TAB_Curve_Graph.Size = New System.Drawing.Size(418, 141)
		Me.TAB_Curve_Graph.TabVisible = True
		Me.TAB_Curve_Graph.Text = "  &Graph  "
		'
		'Panel2
		'
		Me.Panel2.BackColor = System.Drawing.SystemColors.Control
		Me.Panel2.Controls.Add(Me.GRA_Curve)
		Me.Panel2.Controls.Add(Me.LBL_MaxAxis)
		Me.Panel2.Controls.Add(Me.TXT_MaxAxisValue)
		Me.Panel2.Controls.Add(Me.BTN_UpdateGraph)
		Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel2.Location = New System.Drawing.Point(0, 0)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(418, 141)
		Me.Panel2.TabIndex = 224
		'
		'GRA_Curve
		'
		Me.GRA_Curve.AutoLayout = False
		Me.GRA_Curve.BackColor = System.Drawing.SystemColors.Window
		Me.GRA_Curve.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.GRA_Curve.Legend.Name = "Default Legend"
		Me.GRA_Curve.Location = New System.Drawing.Point(9, 30)
		Me.GRA_Curve.Name = "GRA_Curve"
		Me.GRA_Curve.SeriesSerializable = New DevExpress.XtraCharts.Series(-1) {}
		Me.GRA_Curve.Size = New System.Drawing.Size(405, 102)
		Me.GRA_Curve.TabIndex = 71
		ChartTitle1.Text = ""
		ChartTitle2.Text = ""
		Me.GRA_Curve.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1, ChartTitle2})
		'
		'LBL_MaxAxis
		'
		Me.LBL_MaxAxis.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_MaxAxis.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_MaxAxis.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_MaxAxis.Location = New System.Drawing.Point(1, 6)
		Me.LBL_MaxAxis.Name = "LBL_MaxAxis"
		Me.LBL_MaxAxis.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_MaxAxis.Size = New System.Drawing.Size(101, 12)
		Me.LBL_MaxAxis.TabIndex = 68
		Me.LBL_MaxAxis.Text = "Max &X-Axis Value:"
		Me.LBL_MaxAxis.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'TXT_MaxAxisValue
		'
		Me.TXT_MaxAxisValue.AcceptsReturn = True
		Me.TXT_MaxAxisValue.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_MaxAxisValue.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_MaxAxisValue.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_MaxAxisValue.Location = New System.Drawing.Point(108, 2)
		Me.TXT_MaxAxisValue.MaxLength = 0
		Me.TXT_MaxAxisValue.Name = "TXT_MaxAxisValue"
		Me.TXT_MaxAxisValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_MaxAxisValue.Size = New System.Drawing.Size(61, 20)
		Me.TXT_MaxAxisValue.TabIndex = 69
		'
		'BTN_UpdateGraph
		'
		Me.BTN_UpdateGraph.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_UpdateGraph.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_UpdateGraph.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_UpdateGraph.Location = New System.Drawing.Point(177, 2)
		Me.BTN_UpdateGraph.Name = "BTN_UpdateGraph"
		Me.BTN_UpdateGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_UpdateGraph.Size = New System.Drawing.Size(110, 21)
		Me.BTN_UpdateGraph.TabIndex = 70
		Me.BTN_UpdateGraph.Text = "Up&date Graph"
		Me.BTN_UpdateGraph.UseVisualStyleBackColor = False
		'
		'TAB_Curve_ParametersAndConstants.Page
		'
		Me.TAB_Curve_ParametersAndConstants.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
		Me.TAB_Curve_ParametersAndConstants.Appearance.PageClient.Options.UseBackColor = True
		Me.TAB_Curve_ParametersAndConstants.Controls.Add(Me.Panel3)
		Me.TAB_Curve_ParametersAndConstants.Name = "TAB_Curve_ParametersAndConstants"
		Me.TAB_Curve_ParametersAndConstants.Size = New System.Drawing.Size(418, 141)
		Me.TAB_Curve_ParametersAndConstants.TabVisible = True
		Me.TAB_Curve_ParametersAndConstants.Text = "  Parameter&s and Constants   "
		'
		'Panel3
		'
		Me.Panel3.BackColor = System.Drawing.SystemColors.Control
		Me.Panel3.Controls.Add(Me.GRD_Constants)
		Me.Panel3.Controls.Add(Me.IMG_Equation)
		Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel3.Location = New System.Drawing.Point(0, 0)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(418, 141)
		Me.Panel3.TabIndex = 224
		'
		'GRD_Constants
		'
		Me.GRD_Constants.Cols = 2
		Me.GRD_Constants.ColumnInfo = "2,1,0,0,0,100,Columns:"
		Me.GRD_Constants.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
		Me.GRD_Constants.ExtendLastCol = True
		Me.GRD_Constants.FixedRows = 0
		Me.GRD_Constants.Font = New System.Drawing.Font("Tahoma", 8.25!)
		Me.GRD_Constants.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.GRD_Constants.HighLight = C1.Win.C1FlexGrid.HighLightEnum.flexHighlightNever
		Me.GRD_Constants.Location = New System.Drawing.Point(15, 45)
		Me.GRD_Constants.Name = "GRD_Constants"
		Me.GRD_Constants.NodeClosedPicture = Nothing
		Me.GRD_Constants.NodeOpenPicture = Nothing
		Me.GRD_Constants.OutlineCol = -1
		Me.GRD_Constants.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
		Me.GRD_Constants.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
		Me.GRD_Constants.Size = New System.Drawing.Size(381, 86)
		Me.GRD_Constants.StyleInfo = resources.GetString("GRD_Constants.StyleInfo")
		Me.GRD_Constants.TabIndex = 72
		Me.GRD_Constants.TreeColor = System.Drawing.Color.DarkGray
		'
		'IMG_Equation
		'
		Me.IMG_Equation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.IMG_Equation.Cursor = System.Windows.Forms.Cursors.Default
		Me.IMG_Equation.Location = New System.Drawing.Point(15, 7)
		Me.IMG_Equation.Name = "IMG_Equation"
		Me.IMG_Equation.Size = New System.Drawing.Size(162, 22)
		Me.IMG_Equation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.IMG_Equation.TabIndex = 73
		Me.IMG_Equation.TabStop = False
		'
		'LBL_EquivLengthModified_Units
		'
		Me.LBL_EquivLengthModified_Units.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_EquivLengthModified_Units.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_EquivLengthModified_Units.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_EquivLengthModified_Units.Location = New System.Drawing.Point(706, 424)
		Me.LBL_EquivLengthModified_Units.Name = "LBL_EquivLengthModified_Units"
		Me.LBL_EquivLengthModified_Units.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_EquivLengthModified_Units.Size = New System.Drawing.Size(40, 15)
		Me.LBL_EquivLengthModified_Units.TabIndex = 39
		Me.LBL_EquivLengthModified_Units.Text = "feet"
		'
		'LBL_EquivLengthTable_Units
		'
		Me.LBL_EquivLengthTable_Units.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_EquivLengthTable_Units.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_EquivLengthTable_Units.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_EquivLengthTable_Units.Location = New System.Drawing.Point(706, 401)
		Me.LBL_EquivLengthTable_Units.Name = "LBL_EquivLengthTable_Units"
		Me.LBL_EquivLengthTable_Units.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_EquivLengthTable_Units.Size = New System.Drawing.Size(40, 15)
		Me.LBL_EquivLengthTable_Units.TabIndex = 36
		Me.LBL_EquivLengthTable_Units.Text = "meters"
		'
		'TXT_Loss3
		'
		Me.TXT_Loss3.AcceptsReturn = True
		Me.TXT_Loss3.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_Loss3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_Loss3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_Loss3.Location = New System.Drawing.Point(623, 422)
		Me.TXT_Loss3.MaxLength = 0
		Me.TXT_Loss3.Name = "TXT_Loss3"
		Me.TXT_Loss3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_Loss3.Size = New System.Drawing.Size(67, 20)
		Me.TXT_Loss3.TabIndex = 38
		'
		'TXT_Loss2
		'
		Me.TXT_Loss2.AcceptsReturn = True
		Me.TXT_Loss2.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_Loss2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_Loss2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_Loss2.Location = New System.Drawing.Point(623, 399)
		Me.TXT_Loss2.MaxLength = 0
		Me.TXT_Loss2.Name = "TXT_Loss2"
		Me.TXT_Loss2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_Loss2.Size = New System.Drawing.Size(67, 20)
		Me.TXT_Loss2.TabIndex = 35
		'
		'TXT_BaseArea
		'
		Me.TXT_BaseArea.BackColor = System.Drawing.SystemColors.Control
		Me.TXT_BaseArea.HideSelection = False
		Me.TXT_BaseArea.Location = New System.Drawing.Point(14, 362)
		Me.TXT_BaseArea.MaxLength = 0
		Me.TXT_BaseArea.Multiline = True
		Me.TXT_BaseArea.Name = "TXT_BaseArea"
		Me.TXT_BaseArea.ReadOnly = True
		Me.TXT_BaseArea.Size = New System.Drawing.Size(180, 37)
		Me.TXT_BaseArea.TabIndex = 3
		Me.TXT_BaseArea.Text = "Base Area: Upstream pipe not specified"
		'
		'LBL_GenericValveMessage
		'
		Me.LBL_GenericValveMessage.BackColor = System.Drawing.Color.Transparent
		Me.LBL_GenericValveMessage.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_GenericValveMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.LBL_GenericValveMessage.Location = New System.Drawing.Point(376, 102)
		Me.LBL_GenericValveMessage.Name = "LBL_GenericValveMessage"
		Me.LBL_GenericValveMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_GenericValveMessage.Size = New System.Drawing.Size(103, 91)
		Me.LBL_GenericValveMessage.TabIndex = 24
		Me.LBL_GenericValveMessage.Text = "This type of generic valve requires a base diameter for loss factor" & _
	" calculation. Basis area has " & _
	"not yet been specified."
		Me.LBL_GenericValveMessage.Visible = False
		'
		'CHK_ExitValve
		'
		Me.CHK_ExitValve.BackColor = System.Drawing.SystemColors.Control
		Me.CHK_ExitValve.Cursor = System.Windows.Forms.Cursors.Default
		Me.CHK_ExitValve.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CHK_ExitValve.Location = New System.Drawing.Point(211, 416)
		Me.CHK_ExitValve.Name = "CHK_ExitValve"
		Me.CHK_ExitValve.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CHK_ExitValve.Size = New System.Drawing.Size(119, 19)
		Me.CHK_ExitValve.TabIndex = 32
		Me.CHK_ExitValve.Text = "E&xit Valve (optional)"
		Me.CHK_ExitValve.UseVisualStyleBackColor = False
		'
		'CMB_IDUnits
		'
		Me.CMB_IDUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_IDUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_IDUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_IDUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_IDUnits.Location = New System.Drawing.Point(308, 359)
		Me.CMB_IDUnits.Name = "CMB_IDUnits"
		Me.CMB_IDUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_IDUnits.Size = New System.Drawing.Size(87, 21)
		Me.CMB_IDUnits.TabIndex = 20
		'
		'TXT_ID
		'
		Me.TXT_ID.AcceptsReturn = True
		Me.TXT_ID.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_ID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_ID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_ID.Location = New System.Drawing.Point(237, 359)
		Me.TXT_ID.MaxLength = 0
		Me.TXT_ID.Name = "TXT_ID"
		Me.TXT_ID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_ID.Size = New System.Drawing.Size(67, 20)
		Me.TXT_ID.TabIndex = 19
		'
		'BTN_IDInfo
		'
		Me.BTN_IDInfo.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_IDInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_IDInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BTN_IDInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_IDInfo.Location = New System.Drawing.Point(307, 337)
		Me.BTN_IDInfo.Name = "BTN_IDInfo"
		Me.BTN_IDInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_IDInfo.Size = New System.Drawing.Size(20, 20)
		Me.BTN_IDInfo.TabIndex = 18
		Me.BTN_IDInfo.Text = "?"
		Me.BTN_IDInfo.UseVisualStyleBackColor = False
		'
		'BTN_FDInfo
		'
		Me.BTN_FDInfo.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_FDInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_FDInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BTN_FDInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_FDInfo.Location = New System.Drawing.Point(307, 317)
		Me.BTN_FDInfo.Name = "BTN_FDInfo"
		Me.BTN_FDInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_FDInfo.Size = New System.Drawing.Size(20, 20)
		Me.BTN_FDInfo.TabIndex = 16
		Me.BTN_FDInfo.Text = "?"
		Me.BTN_FDInfo.UseVisualStyleBackColor = False
		'
		'BTN_FLInfo
		'
		Me.BTN_FLInfo.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_FLInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_FLInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BTN_FLInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_FLInfo.Location = New System.Drawing.Point(307, 295)
		Me.BTN_FLInfo.Name = "BTN_FLInfo"
		Me.BTN_FLInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_FLInfo.Size = New System.Drawing.Size(20, 20)
		Me.BTN_FLInfo.TabIndex = 13
		Me.BTN_FLInfo.Text = "?"
		Me.BTN_FLInfo.UseVisualStyleBackColor = False
		'
		'BTN_CVGuide
		'
		Me.BTN_CVGuide.AutoSize = True
		Me.BTN_CVGuide.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_CVGuide.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_CVGuide.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_CVGuide.Location = New System.Drawing.Point(307, 256)
		Me.BTN_CVGuide.Name = "BTN_CVGuide"
		Me.BTN_CVGuide.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_CVGuide.Size = New System.Drawing.Size(95, 36)
		Me.BTN_CVGuide.TabIndex = 8
		Me.BTN_CVGuide.Text = "Guide for Xt, FL " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and FD..."
		Me.BTN_CVGuide.UseVisualStyleBackColor = False
		'
		'TXT_FD
		'
		Me.TXT_FD.AcceptsReturn = True
		Me.TXT_FD.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_FD.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_FD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_FD.Location = New System.Drawing.Point(237, 317)
		Me.TXT_FD.MaxLength = 0
		Me.TXT_FD.Name = "TXT_FD"
		Me.TXT_FD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_FD.Size = New System.Drawing.Size(67, 20)
		Me.TXT_FD.TabIndex = 15
		'
		'TXT_FL
		'
		Me.TXT_FL.AcceptsReturn = True
		Me.TXT_FL.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_FL.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_FL.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_FL.Location = New System.Drawing.Point(237, 294)
		Me.TXT_FL.MaxLength = 0
		Me.TXT_FL.Name = "TXT_FL"
		Me.TXT_FL.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_FL.Size = New System.Drawing.Size(67, 20)
		Me.TXT_FL.TabIndex = 12
		'
		'TXT_xt
		'
		Me.TXT_xt.AcceptsReturn = True
		Me.TXT_xt.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_xt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_xt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_xt.Location = New System.Drawing.Point(237, 271)
		Me.TXT_xt.MaxLength = 0
		Me.TXT_xt.Name = "TXT_xt"
		Me.TXT_xt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_xt.Size = New System.Drawing.Size(67, 20)
		Me.TXT_xt.TabIndex = 10
		'
		'CHK_Special
		'
		Me.CHK_Special.BackColor = System.Drawing.SystemColors.Control
		Me.CHK_Special.Cursor = System.Windows.Forms.Cursors.Default
		Me.CHK_Special.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CHK_Special.Location = New System.Drawing.Point(588, 301)
		Me.CHK_Special.Name = "CHK_Special"
		Me.CHK_Special.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CHK_Special.Size = New System.Drawing.Size(172, 16)
		Me.CHK_Special.TabIndex = 28
		Me.CHK_Special.Text = "Use Flo&w Parameter Method"
		Me.CHK_Special.UseVisualStyleBackColor = False
		Me.CHK_Special.Visible = False
		'
		'FRM_RestrictedArea
		'
		Me.FRM_RestrictedArea.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_RestrictedArea.Controls.Add(Me.CMB_RestrictedAreaUnits)
		Me.FRM_RestrictedArea.Controls.Add(Me.TXT_RestrictedArea)
		Me.FRM_RestrictedArea.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_RestrictedArea.Location = New System.Drawing.Point(14, 418)
		Me.FRM_RestrictedArea.Name = "FRM_RestrictedArea"
		Me.FRM_RestrictedArea.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_RestrictedArea.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_RestrictedArea.Size = New System.Drawing.Size(180, 67)
		Me.FRM_RestrictedArea.TabIndex = 4
		Me.FRM_RestrictedArea.TabStop = False
		Me.FRM_RestrictedArea.Text = "Re&stricted Flow Area (optional)"
		'
		'CMB_RestrictedAreaUnits
		'
		Me.CMB_RestrictedAreaUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_RestrictedAreaUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_RestrictedAreaUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_RestrictedAreaUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_RestrictedAreaUnits.Location = New System.Drawing.Point(78, 32)
		Me.CMB_RestrictedAreaUnits.Name = "CMB_RestrictedAreaUnits"
		Me.CMB_RestrictedAreaUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_RestrictedAreaUnits.Size = New System.Drawing.Size(87, 21)
		Me.CMB_RestrictedAreaUnits.TabIndex = 1
		'
		'TXT_RestrictedArea
		'
		Me.TXT_RestrictedArea.AcceptsReturn = True
		Me.TXT_RestrictedArea.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_RestrictedArea.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_RestrictedArea.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_RestrictedArea.Location = New System.Drawing.Point(16, 32)
		Me.TXT_RestrictedArea.MaxLength = 0
		Me.TXT_RestrictedArea.Name = "TXT_RestrictedArea"
		Me.TXT_RestrictedArea.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_RestrictedArea.Size = New System.Drawing.Size(54, 20)
		Me.TXT_RestrictedArea.TabIndex = 0
		'
		'FRM_BaseAreaType
		'
		Me.FRM_BaseAreaType.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_BaseAreaType.Controls.Add(Me.CMB_UserBaseAreaUnits)
		Me.FRM_BaseAreaType.Controls.Add(Me.TXT_UserBaseArea)
		Me.FRM_BaseAreaType.Controls.Add(Me.CMB_BaseAreaType)
		Me.FRM_BaseAreaType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_BaseAreaType.Location = New System.Drawing.Point(14, 274)
		Me.FRM_BaseAreaType.Name = "FRM_BaseAreaType"
		Me.FRM_BaseAreaType.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_BaseAreaType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_BaseAreaType.Size = New System.Drawing.Size(180, 69)
		Me.FRM_BaseAreaType.TabIndex = 2
		Me.FRM_BaseAreaType.TabStop = False
		Me.FRM_BaseAreaType.Text = "Basis Area for Loss Model"
		'
		'CMB_UserBaseAreaUnits
		'
		Me.CMB_UserBaseAreaUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_UserBaseAreaUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_UserBaseAreaUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_UserBaseAreaUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_UserBaseAreaUnits.Location = New System.Drawing.Point(71, 41)
		Me.CMB_UserBaseAreaUnits.Name = "CMB_UserBaseAreaUnits"
		Me.CMB_UserBaseAreaUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_UserBaseAreaUnits.Size = New System.Drawing.Size(94, 21)
		Me.CMB_UserBaseAreaUnits.TabIndex = 2
		'
		'TXT_UserBaseArea
		'
		Me.TXT_UserBaseArea.AcceptsReturn = True
		Me.TXT_UserBaseArea.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_UserBaseArea.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_UserBaseArea.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_UserBaseArea.Location = New System.Drawing.Point(13, 41)
		Me.TXT_UserBaseArea.MaxLength = 0
		Me.TXT_UserBaseArea.Name = "TXT_UserBaseArea"
		Me.TXT_UserBaseArea.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_UserBaseArea.Size = New System.Drawing.Size(54, 20)
		Me.TXT_UserBaseArea.TabIndex = 1
		'
		'CMB_BaseAreaType
		'
		Me.CMB_BaseAreaType.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_BaseAreaType.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_BaseAreaType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_BaseAreaType.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_BaseAreaType.Location = New System.Drawing.Point(13, 17)
		Me.CMB_BaseAreaType.Name = "CMB_BaseAreaType"
		Me.CMB_BaseAreaType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_BaseAreaType.Size = New System.Drawing.Size(152, 21)
		Me.CMB_BaseAreaType.TabIndex = 0
		'
		'FRM_ValveSource
		'
		Me.FRM_ValveSource.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_ValveSource.Controls.Add(Me.OPT_ValveSource_EquivLength)
		Me.FRM_ValveSource.Controls.Add(Me.BTN_AltLossInfo)
		Me.FRM_ValveSource.Controls.Add(Me.CMB_AltLoss)
		Me.FRM_ValveSource.Controls.Add(Me.OPT_ValveSource_Darby3K)
		Me.FRM_ValveSource.Controls.Add(Me.CMB_GenericValves)
		Me.FRM_ValveSource.Controls.Add(Me.OPT_ValveSource_User)
		Me.FRM_ValveSource.Controls.Add(Me.OPT_ValveSource_Handbook)
		Me.FRM_ValveSource.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_ValveSource.Location = New System.Drawing.Point(14, 6)
		Me.FRM_ValveSource.Name = "FRM_ValveSource"
		Me.FRM_ValveSource.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_ValveSource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_ValveSource.Size = New System.Drawing.Size(356, 126)
		Me.FRM_ValveSource.TabIndex = 0
		Me.FRM_ValveSource.TabStop = False
		Me.FRM_ValveSource.Text = "Valve Data Source"
		'
		'OPT_ValveSource_EquivLength
		'
		Me.OPT_ValveSource_EquivLength.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_ValveSource_EquivLength.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_ValveSource_EquivLength.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_ValveSource_EquivLength.Location = New System.Drawing.Point(146, 58)
		Me.OPT_ValveSource_EquivLength.Name = "OPT_ValveSource_EquivLength"
		Me.OPT_ValveSource_EquivLength.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_ValveSource_EquivLength.Size = New System.Drawing.Size(188, 19)
		Me.OPT_ValveSource_EquivLength.TabIndex = 3
		Me.OPT_ValveSource_EquivLength.TabStop = True
		Me.OPT_ValveSource_EquivLength.Tag = "3"
		Me.OPT_ValveSource_EquivLength.Text = "Equivalent Length (English)"
		Me.OPT_ValveSource_EquivLength.UseVisualStyleBackColor = False
		'
		'BTN_AltLossInfo
		'
		Me.BTN_AltLossInfo.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_AltLossInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_AltLossInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BTN_AltLossInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_AltLossInfo.Location = New System.Drawing.Point(322, 58)
		Me.BTN_AltLossInfo.Name = "BTN_AltLossInfo"
		Me.BTN_AltLossInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_AltLossInfo.Size = New System.Drawing.Size(20, 20)
		Me.BTN_AltLossInfo.TabIndex = 4
		Me.BTN_AltLossInfo.Text = "?"
		Me.BTN_AltLossInfo.UseVisualStyleBackColor = False
		'
		'CMB_AltLoss
		'
		Me.CMB_AltLoss.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_AltLoss.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_AltLoss.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_AltLoss.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_AltLoss.Location = New System.Drawing.Point(23, 78)
		Me.CMB_AltLoss.Name = "CMB_AltLoss"
		Me.CMB_AltLoss.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_AltLoss.Size = New System.Drawing.Size(319, 21)
		Me.CMB_AltLoss.TabIndex = 5
		'
		'OPT_ValveSource_Darby3K
		'
		Me.OPT_ValveSource_Darby3K.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_ValveSource_Darby3K.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_ValveSource_Darby3K.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_ValveSource_Darby3K.Location = New System.Drawing.Point(11, 59)
		Me.OPT_ValveSource_Darby3K.Name = "OPT_ValveSource_Darby3K"
		Me.OPT_ValveSource_Darby3K.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_ValveSource_Darby3K.Size = New System.Drawing.Size(188, 19)
		Me.OPT_ValveSource_Darby3K.TabIndex = 2
		Me.OPT_ValveSource_Darby3K.TabStop = True
		Me.OPT_ValveSource_Darby3K.Tag = "2"
		Me.OPT_ValveSource_Darby3K.Text = "3-K (Darby)"
		Me.OPT_ValveSource_Darby3K.UseVisualStyleBackColor = False
		'
		'CMB_GenericValves
		'
		Me.CMB_GenericValves.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_GenericValves.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_GenericValves.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_GenericValves.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_GenericValves.Location = New System.Drawing.Point(23, 34)
		Me.CMB_GenericValves.Name = "CMB_GenericValves"
		Me.CMB_GenericValves.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_GenericValves.Size = New System.Drawing.Size(319, 21)
		Me.CMB_GenericValves.TabIndex = 1
		'
		'OPT_ValveSource_User
		'
		Me.OPT_ValveSource_User.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_ValveSource_User.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_ValveSource_User.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_ValveSource_User.Location = New System.Drawing.Point(11, 102)
		Me.OPT_ValveSource_User.Name = "OPT_ValveSource_User"
		Me.OPT_ValveSource_User.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_ValveSource_User.Size = New System.Drawing.Size(188, 19)
		Me.OPT_ValveSource_User.TabIndex = 6
		Me.OPT_ValveSource_User.TabStop = True
		Me.OPT_ValveSource_User.Tag = "1"
		Me.OPT_ValveSource_User.Text = "&User Specified"
		Me.OPT_ValveSource_User.UseVisualStyleBackColor = False
		'
		'OPT_ValveSource_Handbook
		'
		Me.OPT_ValveSource_Handbook.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_ValveSource_Handbook.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_ValveSource_Handbook.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_ValveSource_Handbook.Location = New System.Drawing.Point(11, 14)
		Me.OPT_ValveSource_Handbook.Name = "OPT_ValveSource_Handbook"
		Me.OPT_ValveSource_Handbook.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_ValveSource_Handbook.Size = New System.Drawing.Size(188, 19)
		Me.OPT_ValveSource_Handbook.TabIndex = 0
		Me.OPT_ValveSource_Handbook.TabStop = True
		Me.OPT_ValveSource_Handbook.Tag = "0"
		Me.OPT_ValveSource_Handbook.Text = "Handbook &Data"
		Me.OPT_ValveSource_Handbook.UseVisualStyleBackColor = False
		'
		'TXT_Loss
		'
		Me.TXT_Loss.AcceptsReturn = True
		Me.TXT_Loss.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_Loss.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_Loss.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_Loss.Location = New System.Drawing.Point(237, 248)
		Me.TXT_Loss.MaxLength = 0
		Me.TXT_Loss.Name = "TXT_Loss"
		Me.TXT_Loss.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_Loss.Size = New System.Drawing.Size(67, 20)
		Me.TXT_Loss.TabIndex = 7
		'
		'FRM_LossModel
		'
		Me.FRM_LossModel.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_LossModel.Controls.Add(Me.OPT_Loss_KvConstant)
		Me.FRM_LossModel.Controls.Add(Me.BTN_CVInfo)
		Me.FRM_LossModel.Controls.Add(Me.BTN_Constants)
		Me.FRM_LossModel.Controls.Add(Me.OPT_Loss_CvConstant)
		Me.FRM_LossModel.Controls.Add(Me.OPT_Loss_KConstant)
		Me.FRM_LossModel.Controls.Add(Me.OPT_Loss_ResistanceCurve)
		Me.FRM_LossModel.Controls.Add(Me.OPT_Loss_EquivLength)
		Me.FRM_LossModel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_LossModel.Location = New System.Drawing.Point(14, 137)
		Me.FRM_LossModel.Name = "FRM_LossModel"
		Me.FRM_LossModel.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_LossModel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_LossModel.Size = New System.Drawing.Size(180, 135)
		Me.FRM_LossModel.TabIndex = 1
		Me.FRM_LossModel.TabStop = False
		Me.FRM_LossModel.Text = "Loss Model"
		'
		'OPT_Loss_KvConstant
		'
		Me.OPT_Loss_KvConstant.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_Loss_KvConstant.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_Loss_KvConstant.Enabled = False
		Me.OPT_Loss_KvConstant.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_Loss_KvConstant.Location = New System.Drawing.Point(11, 38)
		Me.OPT_Loss_KvConstant.Name = "OPT_Loss_KvConstant"
		Me.OPT_Loss_KvConstant.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_Loss_KvConstant.Size = New System.Drawing.Size(139, 18)
		Me.OPT_Loss_KvConstant.TabIndex = 2
		Me.OPT_Loss_KvConstant.TabStop = True
		Me.OPT_Loss_KvConstant.Tag = "7"
		Me.OPT_Loss_KvConstant.Text = "K&v"
		Me.OPT_Loss_KvConstant.UseVisualStyleBackColor = False
		'
		'BTN_CVInfo
		'
		Me.BTN_CVInfo.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_CVInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_CVInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.BTN_CVInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_CVInfo.Location = New System.Drawing.Point(110, 17)
		Me.BTN_CVInfo.Name = "BTN_CVInfo"
		Me.BTN_CVInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_CVInfo.Size = New System.Drawing.Size(20, 20)
		Me.BTN_CVInfo.TabIndex = 1
		Me.BTN_CVInfo.Text = "?"
		Me.BTN_CVInfo.UseVisualStyleBackColor = False
		'
		'BTN_Constants
		'
		Me.BTN_Constants.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_Constants.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_Constants.Enabled = False
		Me.BTN_Constants.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_Constants.Location = New System.Drawing.Point(30, 104)
		Me.BTN_Constants.Name = "BTN_Constants"
		Me.BTN_Constants.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_Constants.Size = New System.Drawing.Size(118, 21)
		Me.BTN_Constants.TabIndex = 6
		Me.BTN_Constants.Text = "&Enter Curve Data..."
		Me.BTN_Constants.UseVisualStyleBackColor = False
		'
		'OPT_Loss_CvConstant
		'
		Me.OPT_Loss_CvConstant.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_Loss_CvConstant.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_Loss_CvConstant.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_Loss_CvConstant.Location = New System.Drawing.Point(11, 17)
		Me.OPT_Loss_CvConstant.Name = "OPT_Loss_CvConstant"
		Me.OPT_Loss_CvConstant.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_Loss_CvConstant.Size = New System.Drawing.Size(139, 18)
		Me.OPT_Loss_CvConstant.TabIndex = 0
		Me.OPT_Loss_CvConstant.TabStop = True
		Me.OPT_Loss_CvConstant.Tag = "0"
		Me.OPT_Loss_CvConstant.Text = "C&v"
		Me.OPT_Loss_CvConstant.UseVisualStyleBackColor = False
		'
		'OPT_Loss_KConstant
		'
		Me.OPT_Loss_KConstant.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_Loss_KConstant.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_Loss_KConstant.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_Loss_KConstant.Location = New System.Drawing.Point(11, 59)
		Me.OPT_Loss_KConstant.Name = "OPT_Loss_KConstant"
		Me.OPT_Loss_KConstant.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_Loss_KConstant.Size = New System.Drawing.Size(139, 18)
		Me.OPT_Loss_KConstant.TabIndex = 3
		Me.OPT_Loss_KConstant.TabStop = True
		Me.OPT_Loss_KConstant.Tag = "1"
		Me.OPT_Loss_KConstant.Text = "K &Factor"
		Me.OPT_Loss_KConstant.UseVisualStyleBackColor = False
		'
		'OPT_Loss_ResistanceCurve
		'
		Me.OPT_Loss_ResistanceCurve.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_Loss_ResistanceCurve.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_Loss_ResistanceCurve.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_Loss_ResistanceCurve.Location = New System.Drawing.Point(11, 80)
		Me.OPT_Loss_ResistanceCurve.Name = "OPT_Loss_ResistanceCurve"
		Me.OPT_Loss_ResistanceCurve.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_Loss_ResistanceCurve.Size = New System.Drawing.Size(137, 18)
		Me.OPT_Loss_ResistanceCurve.TabIndex = 4
		Me.OPT_Loss_ResistanceCurve.TabStop = True
		Me.OPT_Loss_ResistanceCurve.Tag = "3"
		Me.OPT_Loss_ResistanceCurve.Text = "&Resistance Curve"
		Me.OPT_Loss_ResistanceCurve.UseVisualStyleBackColor = False
		'
		'OPT_Loss_EquivLength
		'
		Me.OPT_Loss_EquivLength.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_Loss_EquivLength.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_Loss_EquivLength.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_Loss_EquivLength.Location = New System.Drawing.Point(11, 102)
		Me.OPT_Loss_EquivLength.Name = "OPT_Loss_EquivLength"
		Me.OPT_Loss_EquivLength.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_Loss_EquivLength.Size = New System.Drawing.Size(137, 18)
		Me.OPT_Loss_EquivLength.TabIndex = 5
		Me.OPT_Loss_EquivLength.TabStop = True
		Me.OPT_Loss_EquivLength.Tag = "10"
		Me.OPT_Loss_EquivLength.Text = "Equivalent Length"
		Me.OPT_Loss_EquivLength.UseMnemonic = False
		Me.OPT_Loss_EquivLength.UseVisualStyleBackColor = False
		'
		'LBL_IDOptional
		'
		Me.LBL_IDOptional.BackColor = System.Drawing.Color.Transparent
		Me.LBL_IDOptional.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_IDOptional.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_IDOptional.Location = New System.Drawing.Point(333, 340)
		Me.LBL_IDOptional.Name = "LBL_IDOptional"
		Me.LBL_IDOptional.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_IDOptional.Size = New System.Drawing.Size(70, 15)
		Me.LBL_IDOptional.TabIndex = 30
		Me.LBL_IDOptional.Text = "(Optional)"
		'
		'LBL_ID
		'
		Me.LBL_ID.BackColor = System.Drawing.Color.Transparent
		Me.LBL_ID.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_ID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_ID.Location = New System.Drawing.Point(217, 341)
		Me.LBL_ID.Name = "LBL_ID"
		Me.LBL_ID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_ID.Size = New System.Drawing.Size(69, 15)
		Me.LBL_ID.TabIndex = 17
		Me.LBL_ID.Text = "Valve &ID:"
		'
		'LBL_FDOptional
		'
		Me.LBL_FDOptional.BackColor = System.Drawing.Color.Transparent
		Me.LBL_FDOptional.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_FDOptional.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_FDOptional.Location = New System.Drawing.Point(333, 320)
		Me.LBL_FDOptional.Name = "LBL_FDOptional"
		Me.LBL_FDOptional.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_FDOptional.Size = New System.Drawing.Size(70, 15)
		Me.LBL_FDOptional.TabIndex = 29
		Me.LBL_FDOptional.Text = "(Optional)"
		'
		'LBL_FLOptional
		'
		Me.LBL_FLOptional.BackColor = System.Drawing.Color.Transparent
		Me.LBL_FLOptional.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_FLOptional.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_FLOptional.Location = New System.Drawing.Point(333, 297)
		Me.LBL_FLOptional.Name = "LBL_FLOptional"
		Me.LBL_FLOptional.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_FLOptional.Size = New System.Drawing.Size(70, 15)
		Me.LBL_FLOptional.TabIndex = 27
		Me.LBL_FLOptional.Text = "(Optional)"
		'
		'LBL_FD
		'
		Me.LBL_FD.BackColor = System.Drawing.Color.Transparent
		Me.LBL_FD.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_FD.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_FD.Location = New System.Drawing.Point(203, 320)
		Me.LBL_FD.Name = "LBL_FD"
		Me.LBL_FD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_FD.Size = New System.Drawing.Size(33, 15)
		Me.LBL_FD.TabIndex = 14
		Me.LBL_FD.Text = "F&D:"
		'
		'LBL_FL
		'
		Me.LBL_FL.BackColor = System.Drawing.Color.Transparent
		Me.LBL_FL.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_FL.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_FL.Location = New System.Drawing.Point(203, 297)
		Me.LBL_FL.Name = "LBL_FL"
		Me.LBL_FL.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_FL.Size = New System.Drawing.Size(33, 15)
		Me.LBL_FL.TabIndex = 11
		Me.LBL_FL.Text = "F&L:"
		'
		'LBL_xt
		'
		Me.LBL_xt.BackColor = System.Drawing.Color.Transparent
		Me.LBL_xt.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_xt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_xt.Location = New System.Drawing.Point(203, 274)
		Me.LBL_xt.Name = "LBL_xt"
		Me.LBL_xt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_xt.Size = New System.Drawing.Size(33, 15)
		Me.LBL_xt.TabIndex = 9
		Me.LBL_xt.Text = "&Xt:"
		'
		'LBL_Loss
		'
		Me.LBL_Loss.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_Loss.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Loss.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Loss.Location = New System.Drawing.Point(203, 250)
		Me.LBL_Loss.Name = "LBL_Loss"
		Me.LBL_Loss.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Loss.Size = New System.Drawing.Size(36, 15)
		Me.LBL_Loss.TabIndex = 6
		Me.LBL_Loss.Text = "C&v:"
		'
		'FRM_ValveDef
		'
		Me.FRM_ValveDef.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_ValveDef.Controls.Add(Me.LBL_Abbreviations_Miller)
		Me.FRM_ValveDef.Controls.Add(Me.LBL_Abbreviations_Abbreviations)
		Me.FRM_ValveDef.Controls.Add(Me.LBL_Abbreviations_Dia)
		Me.FRM_ValveDef.Controls.Add(Me.LBL_Abbreviations_PctOpen)
		Me.FRM_ValveDef.Controls.Add(Me.LBL_Abbreviations_AreaRatio)
		Me.FRM_ValveDef.Controls.Add(Me.LBL_Abbreviations_Degrees)
		Me.FRM_ValveDef.Controls.Add(Me.LBL_Abbreviations_Crane)
		Me.FRM_ValveDef.Controls.Add(Me.LBL_Abbreviations_Idelchik)
		Me.FRM_ValveDef.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_ValveDef.Location = New System.Drawing.Point(381, 6)
		Me.FRM_ValveDef.Name = "FRM_ValveDef"
		Me.FRM_ValveDef.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_ValveDef.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_ValveDef.Size = New System.Drawing.Size(357, 83)
		Me.FRM_ValveDef.TabIndex = 21
		Me.FRM_ValveDef.TabStop = False
		Me.FRM_ValveDef.Text = "Handbook Library List Definitions"
		Me.FRM_ValveDef.Visible = False
		'
		'LBL_Abbreviations_Miller
		'
		Me.LBL_Abbreviations_Miller.AutoSize = True
		Me.LBL_Abbreviations_Miller.BackColor = System.Drawing.Color.Transparent
		Me.LBL_Abbreviations_Miller.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Abbreviations_Miller.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Abbreviations_Miller.Location = New System.Drawing.Point(229, 54)
		Me.LBL_Abbreviations_Miller.Name = "LBL_Abbreviations_Miller"
		Me.LBL_Abbreviations_Miller.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Abbreviations_Miller.Size = New System.Drawing.Size(58, 13)
		Me.LBL_Abbreviations_Miller.TabIndex = 7
		Me.LBL_Abbreviations_Miller.Text = "(M) = Miller"
		'
		'LBL_Abbreviations_Abbreviations
		'
		Me.LBL_Abbreviations_Abbreviations.BackColor = System.Drawing.Color.Transparent
		Me.LBL_Abbreviations_Abbreviations.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Abbreviations_Abbreviations.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Abbreviations_Abbreviations.Location = New System.Drawing.Point(8, 17)
		Me.LBL_Abbreviations_Abbreviations.Name = "LBL_Abbreviations_Abbreviations"
		Me.LBL_Abbreviations_Abbreviations.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Abbreviations_Abbreviations.Size = New System.Drawing.Size(123, 14)
		Me.LBL_Abbreviations_Abbreviations.TabIndex = 0
		Me.LBL_Abbreviations_Abbreviations.Text = "Abbreviations:"
		'
		'LBL_Abbreviations_Dia
		'
		Me.LBL_Abbreviations_Dia.AutoSize = True
		Me.LBL_Abbreviations_Dia.BackColor = System.Drawing.Color.Transparent
		Me.LBL_Abbreviations_Dia.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Abbreviations_Dia.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Abbreviations_Dia.Location = New System.Drawing.Point(13, 37)
		Me.LBL_Abbreviations_Dia.Name = "LBL_Abbreviations_Dia"
		Me.LBL_Abbreviations_Dia.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Abbreviations_Dia.Size = New System.Drawing.Size(69, 13)
		Me.LBL_Abbreviations_Dia.TabIndex = 1
		Me.LBL_Abbreviations_Dia.Text = "D = Diameter"
		'
		'LBL_Abbreviations_PctOpen
		'
		Me.LBL_Abbreviations_PctOpen.AutoSize = True
		Me.LBL_Abbreviations_PctOpen.BackColor = System.Drawing.Color.Transparent
		Me.LBL_Abbreviations_PctOpen.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Abbreviations_PctOpen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Abbreviations_PctOpen.Location = New System.Drawing.Point(13, 54)
		Me.LBL_Abbreviations_PctOpen.Name = "LBL_Abbreviations_PctOpen"
		Me.LBL_Abbreviations_PctOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Abbreviations_PctOpen.Size = New System.Drawing.Size(100, 13)
		Me.LBL_Abbreviations_PctOpen.TabIndex = 2
		Me.LBL_Abbreviations_PctOpen.Text = "PO = Percent Open"
		'
		'LBL_Abbreviations_AreaRatio
		'
		Me.LBL_Abbreviations_AreaRatio.BackColor = System.Drawing.Color.Transparent
		Me.LBL_Abbreviations_AreaRatio.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Abbreviations_AreaRatio.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Abbreviations_AreaRatio.Location = New System.Drawing.Point(125, 37)
		Me.LBL_Abbreviations_AreaRatio.Name = "LBL_Abbreviations_AreaRatio"
		Me.LBL_Abbreviations_AreaRatio.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Abbreviations_AreaRatio.Size = New System.Drawing.Size(93, 13)
		Me.LBL_Abbreviations_AreaRatio.TabIndex = 3
		Me.LBL_Abbreviations_AreaRatio.Text = "AR = Area Ratio"
		'
		'LBL_Abbreviations_Degrees
		'
		Me.LBL_Abbreviations_Degrees.AutoSize = True
		Me.LBL_Abbreviations_Degrees.BackColor = System.Drawing.Color.Transparent
		Me.LBL_Abbreviations_Degrees.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Abbreviations_Degrees.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Abbreviations_Degrees.Location = New System.Drawing.Point(125, 54)
		Me.LBL_Abbreviations_Degrees.Name = "LBL_Abbreviations_Degrees"
		Me.LBL_Abbreviations_Degrees.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Abbreviations_Degrees.Size = New System.Drawing.Size(78, 13)
		Me.LBL_Abbreviations_Degrees.TabIndex = 4
		Me.LBL_Abbreviations_Degrees.Text = "deg. = degrees"
		'
		'LBL_Abbreviations_Crane
		'
		Me.LBL_Abbreviations_Crane.AutoSize = True
		Me.LBL_Abbreviations_Crane.BackColor = System.Drawing.Color.Transparent
		Me.LBL_Abbreviations_Crane.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Abbreviations_Crane.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Abbreviations_Crane.Location = New System.Drawing.Point(229, 21)
		Me.LBL_Abbreviations_Crane.Name = "LBL_Abbreviations_Crane"
		Me.LBL_Abbreviations_Crane.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Abbreviations_Crane.Size = New System.Drawing.Size(60, 13)
		Me.LBL_Abbreviations_Crane.TabIndex = 5
		Me.LBL_Abbreviations_Crane.Text = "(C) = Crane"
		'
		'LBL_Abbreviations_Idelchik
		'
		Me.LBL_Abbreviations_Idelchik.AutoSize = True
		Me.LBL_Abbreviations_Idelchik.BackColor = System.Drawing.Color.Transparent
		Me.LBL_Abbreviations_Idelchik.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Abbreviations_Idelchik.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Abbreviations_Idelchik.Location = New System.Drawing.Point(229, 37)
		Me.LBL_Abbreviations_Idelchik.Name = "LBL_Abbreviations_Idelchik"
		Me.LBL_Abbreviations_Idelchik.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Abbreviations_Idelchik.Size = New System.Drawing.Size(65, 13)
		Me.LBL_Abbreviations_Idelchik.TabIndex = 6
		Me.LBL_Abbreviations_Idelchik.Text = "(I) = Idelchik"
		'
		'FRM_ExitValve
		'
		Me.FRM_ExitValve.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_ExitValve.Controls.Add(Me.TXT_BackTemperature)
		Me.FRM_ExitValve.Controls.Add(Me.CMB_BackTemperatureUnits)
		Me.FRM_ExitValve.Controls.Add(Me.CMB_BackPressureUnits)
		Me.FRM_ExitValve.Controls.Add(Me.TXT_BackPressure)
		Me.FRM_ExitValve.Controls.Add(Me.OPT_BackPressureType_Pressure)
		Me.FRM_ExitValve.Controls.Add(Me.OPT_BackPressureType_Head)
		Me.FRM_ExitValve.Controls.Add(Me.LBL_BackTemperature)
		Me.FRM_ExitValve.Controls.Add(Me.LBL_BackPressure)
		Me.FRM_ExitValve.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_ExitValve.Location = New System.Drawing.Point(201, 418)
		Me.FRM_ExitValve.Name = "FRM_ExitValve"
		Me.FRM_ExitValve.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_ExitValve.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_ExitValve.Size = New System.Drawing.Size(359, 67)
		Me.FRM_ExitValve.TabIndex = 31
		Me.FRM_ExitValve.TabStop = False
		'
		'TXT_BackTemperature
		'
		Me.TXT_BackTemperature.AcceptsReturn = True
		Me.TXT_BackTemperature.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_BackTemperature.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_BackTemperature.Enabled = False
		Me.TXT_BackTemperature.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_BackTemperature.Location = New System.Drawing.Point(195, 41)
		Me.TXT_BackTemperature.MaxLength = 0
		Me.TXT_BackTemperature.Name = "TXT_BackTemperature"
		Me.TXT_BackTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_BackTemperature.Size = New System.Drawing.Size(55, 20)
		Me.TXT_BackTemperature.TabIndex = 6
		'
		'CMB_BackTemperatureUnits
		'
		Me.CMB_BackTemperatureUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_BackTemperatureUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_BackTemperatureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_BackTemperatureUnits.Enabled = False
		Me.CMB_BackTemperatureUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_BackTemperatureUnits.Location = New System.Drawing.Point(256, 41)
		Me.CMB_BackTemperatureUnits.Name = "CMB_BackTemperatureUnits"
		Me.CMB_BackTemperatureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_BackTemperatureUnits.Size = New System.Drawing.Size(96, 21)
		Me.CMB_BackTemperatureUnits.TabIndex = 7
		'
		'CMB_BackPressureUnits
		'
		Me.CMB_BackPressureUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_BackPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	''' <summary>The index in JctObj of the valve the window shows.</summary>
	Friend JctIndex As Integer

	''' <summary>Shows the valve's number, name and loss; the loss option whose Tag is the valve's loss type is checked.</summary>
	Private Sub Valve_Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		' JctIndex must be set before the form loads, because every value shown here is read from
		' JctObj at that index.
		With JctObj(JctIndex)
			TXT_JctNumber.Text = ToSTR(.Number)
			TXT_JctNumber.ReadOnly = True
			CMB_Name.Text = .Name
			TXT_Loss.Text = ToSTR(.JValve.LossValue)
			' Every radio button in the loss frame is compared with the valve's loss type, so
			' setting Checked here also runs OPT_Loss_CheckedChanged, which relabels the loss box.
			' If no Tag matches, all options stay unchecked.
			For Each Opt As RadioButton In FRM_LossModel.Controls.OfType(Of RadioButton)()
				Opt.Checked = CInt(Opt.Tag) = .JValve.LossType
			Next
		End With
	End Sub

	''' <summary>The loss box is labelled by the constant loss option chosen (Cv, Kv or K).</summary>
	Private Sub OPT_Loss_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_Loss_CvConstant.CheckedChanged, OPT_Loss_KvConstant.CheckedChanged, OPT_Loss_KConstant.CheckedChanged
		' The option text keeps its mnemonic ampersand, so "C&v" becomes "C&v:", which is the same
		' form as the designer's label text.
		If CType(sender, RadioButton).Checked Then LBL_Loss.Text = CType(sender, RadioButton).Text & ":"
	End Sub

	''' <summary>Writes the name, loss option and loss value to the valve (the model is then changed) and closes; a loss that is not a number is refused.</summary>
	Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_OK.Click
		' The text is checked before CSingle so that the conversion below cannot throw on text
		' that is not a number.
		If Not IsNumeric(TXT_Loss.Text) Then
			CautionBox("""" & TXT_Loss.Text & """ is not a number.")
			TXT_Loss.Focus()
			Exit Sub
		End If
		With JctObj(JctIndex)
			.Name = CMB_Name.Text
			.JValve.LossValue = CSingle(TXT_Loss.Text)
			' If no option is checked, the stored LossType is left unchanged.
			For Each Opt As RadioButton In FRM_LossModel.Controls.OfType(Of RadioButton)()
				If Opt.Checked Then .JValve.LossType = CInt(Opt.Tag)
			Next
			If .GoJunction IsNot Nothing Then .GoJunction.Text = .NumberAndName()
		End With
		' The saved flag is set to the value that also calls for erasing output, since the valve
		' data has changed.
		ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
		DialogResult = DialogResult.OK
		Close()
	End Sub
End Class
