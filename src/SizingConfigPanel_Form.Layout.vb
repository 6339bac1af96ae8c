Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraNavBar

''' <summary>
''' The controls of the sizing window: the strip of view buttons (in the order of
''' sizingpanelButtonsEnum, scrolled by the left and right buttons, docked at the top or the bottom)
''' with the sizing level button; the lock, status and undo commands; the split container whose upper
''' side hosts the view of the checked button and whose lower side its description; the undefined
''' items panel with one status group a view, in the same order; and the handlers that carry no
''' Handles clause. The window shows the Objective view when it is shown with no view checked.
''' </summary>
Partial Friend Class SizingConfigPanel_Form

    ''' <summary>
    ''' Builds every control and hooks up its handlers through InitializeComponent, which also gives
    ''' IsDefined one flag for each view through the dependent design cases and draws each step icon
    ''' into a 41 by 41 button icon.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.Timer1 = New Timer(Me.components)
        Me.Panel1 = New Panel() With {.Name = "Panel1", .Dock = DockStyle.Fill}
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl() With {.Name = "SplitContainerControl1", .Dock = DockStyle.Fill,
            .Orientation = Orientation.Horizontal}
        Me.LBL_DescriptionTextHTML = New DevExpress.XtraEditors.LabelControl() With {.Name = "LBL_DescriptionTextHTML", .Dock = DockStyle.Fill}
        Me.PNL_SizingButtonControl = New AFTPanel() With {.Name = "PNL_SizingButtonControl", .Dock = DockStyle.Top, .Height = 104}
        Me.SCL_SizingButtons = New Panel() With {.Name = "SCL_SizingButtons", .Dock = DockStyle.Fill, .AutoScroll = True}
        Me.PNL_SizingButtonPanel = New WindowsUIButtonPanel() With {.Name = "PNL_SizingButtonPanel", .AutoSize = True, .WrapContents = False}
        Me.BTN_SizingLevel = New Button() With {.Name = "BTN_SizingLevel", .Dock = DockStyle.Left, .Width = 84, .Text = "Sizing Level"}
        Me.BTN_ButtonPanelLeft = New Button() With {.Name = "BTN_ButtonPanelLeft", .Dock = DockStyle.Left, .Width = 20, .Text = "<", .Visible = False}
        Me.BTN_ButtonPanelRight = New Button() With {.Name = "BTN_ButtonPanelRight", .Dock = DockStyle.Right, .Width = 20, .Text = ">", .Visible = False}
        Me.BTN_DockTop = New Button() With {.Name = "BTN_DockTop", .Dock = DockStyle.Right, .Width = 60, .Text = "Dock Top", .Visible = False}
        Me.BTN_DockBottom = New Button() With {.Name = "BTN_DockBottom", .Dock = DockStyle.Right, .Width = 60, .Text = "Dock Bottom"}
        Me.Button1 = New Button() With {.Name = "Button1", .Dock = DockStyle.Right, .Width = 60, .Text = "Status"}
        Me.BTN_Lock = New DevExpress.XtraBars.BarButtonItem() With {.Caption = "Lock Panel", .ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check}
        Me.BTN_LockAll = New DevExpress.XtraBars.BarButtonItem() With {.Caption = "Lock All Panels"}
        Me.BTN_UnlockAll = New DevExpress.XtraBars.BarButtonItem() With {.Caption = "Unlock All Panels"}
        Me.BTN_ShowPanel = New DevExpress.XtraBars.BarButtonItem() With {.Caption = "Show Panel"}
        Me.MNU_Undo = New DevExpress.XtraBars.PopupMenu()
        Me.MNU_Redo = New DevExpress.XtraBars.PopupMenu()
        Me.BTN_Undo = New AFTBarButtonItem() With {.Caption = "Undo", .ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown, .DropDownControl = Me.MNU_Undo, .Enabled = False}
        Me.BTN_Redo = New AFTBarButtonItem() With {.Caption = "Redo", .ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown, .DropDownControl = Me.MNU_Redo, .Enabled = False}
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem() With {.Caption = "Clear Undo"}
        Me.PNL_UndefinedItems = New Panel() With {.Name = "PNL_UndefinedItems", .Dock = DockStyle.Right, .Width = 400, .Visible = False}
        Me.Splitter2 = New Splitter() With {.Name = "Splitter2", .Dock = DockStyle.Right, .Visible = False}
        Me.PIC_Close = New PictureBox() With {.Name = "PIC_Close", .Size = New Size(19, 19), .Image = My.Resources.Sizing_19x19_Cancel, .Cursor = Cursors.Hand}
        Me.BTN_Copy = New Button() With {.Name = "BTN_Copy", .Text = "Copy", .AutoSize = True}
        Me.BTN_Save = New Button() With {.Name = "BTN_Save", .Text = "Save", .AutoSize = True}
        Me.NVB_Status = New NavBarControl() With {.Name = "NVB_Status", .Dock = DockStyle.Fill}
        Me.NavBarItem1 = New NavBarItem()
        Me.GRP_Objective = New NavBarGroup() With {.Caption = "Sizing Objective"}
        Me.GRP_CostAssign = New NavBarGroup() With {.Caption = "Cost Assignments"}
        Me.GRP_CandSets = New NavBarGroup() With {.Caption = "Candidate Sets"}
        Me.GRP_DesReqs = New NavBarGroup() With {.Caption = "Design Requirements"}
        Me.GRP_CostDBs = New NavBarGroup() With {.Caption = "Cost Libraries"}
        Me.GRP_Method = New NavBarGroup() With {.Caption = "Sizing Method"}
        Me.GRP_DDCs = New NavBarGroup() With {.Caption = "Dependent Design Cases"}
        Me.NavBarGroupControlContainer1 = New NavBarGroupControlContainer() With {.Name = "NavBarGroupControlContainer1"}
        Me.NavBarGroupControlContainer2 = New NavBarGroupControlContainer() With {.Name = "NavBarGroupControlContainer2"}
        Me.NavBarGroupControlContainer3 = New NavBarGroupControlContainer() With {.Name = "NavBarGroupControlContainer3"}
        Me.NavBarGroupControlContainer4 = New NavBarGroupControlContainer() With {.Name = "NavBarGroupControlContainer4"}
        Me.NavBarGroupControlContainer5 = New NavBarGroupControlContainer() With {.Name = "NavBarGroupControlContainer5"}
        Me.NavBarGroupControlContainer6 = New NavBarGroupControlContainer() With {.Name = "NavBarGroupControlContainer6"}
        Me.NavBarGroupControlContainer7 = New NavBarGroupControlContainer() With {.Name = "NavBarGroupControlContainer7"}
        Me.Panel9 = New Panel() With {.Name = "Panel9", .Dock = DockStyle.Fill}
        Me.Panel2 = New Panel() With {.Name = "Panel2", .Dock = DockStyle.Fill}
        Me.Panel10 = New Panel() With {.Name = "Panel10", .Dock = DockStyle.Fill}
        Me.Panel12 = New Panel() With {.Name = "Panel12", .Dock = DockStyle.Fill}
        Me.Panel11 = New Panel() With {.Name = "Panel11", .Dock = DockStyle.Fill}
        Me.Panel3 = New Panel() With {.Name = "Panel3", .Dock = DockStyle.Fill}
        Me.Panel4 = New Panel() With {.Name = "Panel4", .Dock = DockStyle.Fill}
        Me.RTB_ObjectiveItems = New RichTextBox() With {.Name = "RTB_ObjectiveItems"}
        Me.RTB_CostAssignments = New RichTextBox() With {.Name = "RTB_CostAssignments"}
        Me.RTB_CandidateSetstems = New RichTextBox() With {.Name = "RTB_CandidateSetstems"}
        Me.RTB_DesignReqItems = New RichTextBox() With {.Name = "RTB_DesignReqItems"}
        Me.RTB_CostDBsItems = New RichTextBox() With {.Name = "RTB_CostDBsItems"}
        Me.RTB_Method = New RichTextBox() With {.Name = "RTB_Method"}
        Me.RTB_DDCs = New RichTextBox() With {.Name = "RTB_DDCs"}

        ' The view buttons; the separator at its place in the enum is never shown.
        Dim Captions() As String = {"Objective", "Size/Cost" & vbCrLf & "Assignments", "Candidate" & vbCrLf & "Sets", "Design" & vbCrLf & "Requirements",
            "Cost" & vbCrLf & "Libraries", "Sizing" & vbCrLf & "Method", "Dependent" & vbCrLf & "Design Cases", "", "Summary"}
        For i As Integer = 0 To Captions.Length - 1
            Dim ViewButton As New WindowsUIButton
            ViewButton.Properties.Caption = Captions(i)
            ViewButton.Properties.Tag = CType(i, sizingpanelButtonsEnum)
            ViewButton.Properties.Visible = (i <> sizingpanelButtonsEnum.sizingpanelSeparator)
            Me.PNL_SizingButtonPanel.Buttons.Add(ViewButton)
        Next
        Me.SCL_SizingButtons.Controls.Add(Me.PNL_SizingButtonPanel)
        Me.PNL_SizingButtonControl.Controls.AddRange({Me.SCL_SizingButtons, Me.BTN_ButtonPanelLeft, Me.BTN_ButtonPanelRight, Me.BTN_SizingLevel,
                                                     Me.BTN_DockTop, Me.BTN_DockBottom, Me.Button1})

        ' The commands, on a bar below the view buttons.
        Dim Commands As New DevExpress.XtraBars.Bar
        Dim CommandDock As New DevExpress.XtraBars.StandaloneBarDockControl With {.Dock = DockStyle.Top}
        For Each Command As DevExpress.XtraBars.BarItem In {Me.BTN_Lock, Me.BTN_LockAll, Me.BTN_UnlockAll, Me.BTN_ShowPanel, Me.BTN_Undo, Me.BTN_Redo}
            Commands.ItemLinks.Add(Command)
        Next
        AddToolBar(CommandDock, Commands)
        Me.BTN_Lock.SuperTip.Items.Add("Lock controls on this panel")

        ' The view above its description; the description's header button folds it to its caption.
        Dim DescriptionButtons As New WindowsUIButtonPanel With {.Name = "PNL_Description", .Dock = DockStyle.Top, .Height = 26,
            .FlowDirection = FlowDirection.RightToLeft}
        Dim FoldButton As New WindowsUIButton
        FoldButton.Properties.Caption = "Description"
        DescriptionButtons.Buttons.Add(FoldButton)
        Me.SplitContainerControl1.Panel2MinSize = 30
        Me.SplitContainerControl1.Panel2.Controls.AddRange({Me.LBL_DescriptionTextHTML, DescriptionButtons})
        Me.Panel1.Controls.Add(Me.SplitContainerControl1)

        ' The undefined items of each view, one status group a view in the order of the views.
        Dim Groups() As NavBarGroup = {Me.GRP_Objective, Me.GRP_CostAssign, Me.GRP_CandSets, Me.GRP_DesReqs, Me.GRP_CostDBs, Me.GRP_Method, Me.GRP_DDCs}
        Dim Containers() As NavBarGroupControlContainer = {Me.NavBarGroupControlContainer1, Me.NavBarGroupControlContainer5, Me.NavBarGroupControlContainer2,
            Me.NavBarGroupControlContainer4, Me.NavBarGroupControlContainer3, Me.NavBarGroupControlContainer6, Me.NavBarGroupControlContainer7}
        Dim Panels() As Panel = {Me.Panel9, Me.Panel2, Me.Panel10, Me.Panel12, Me.Panel11, Me.Panel3, Me.Panel4}
        Dim Lists() As RichTextBox = {Me.RTB_ObjectiveItems, Me.RTB_CostAssignments, Me.RTB_CandidateSetstems, Me.RTB_DesignReqItems,
            Me.RTB_CostDBsItems, Me.RTB_Method, Me.RTB_DDCs}
        For i As Integer = 0 To Groups.Length - 1
            Lists(i).Dock = DockStyle.Fill
            Lists(i).ReadOnly = True
            Panels(i).Controls.Add(Lists(i))
            Containers(i).Controls.Add(Panels(i))
            Containers(i).Height = 80
            Groups(i).ControlContainer = Containers(i)
            Groups(i).Expanded = True
            Me.NVB_Status.Groups.Add(Groups(i))
        Next
        Dim BTN_Expand As New Button With {.Text = "Expand All", .AutoSize = True}
        Dim BTN_Contract As New Button With {.Text = "Contract All", .AutoSize = True}
        Dim StatusCommands As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        StatusCommands.Controls.AddRange({Me.PIC_Close, Me.BTN_Copy, Me.BTN_Save, BTN_Expand, BTN_Contract})
        Me.PNL_UndefinedItems.Controls.AddRange({Me.NVB_Status, StatusCommands})

        IsDefined = New Boolean(sizingpanelButtonsEnum.sizingpanelDependentDesignCases) {}
        LockImage = My.Resources.Sizing_16x16_Locked
        DefinedImage = My.Resources.Sizing_16x16_Defined
        UndefinedImage = My.Resources.Sizing_16x16_Undefined
        SizingIcons = {My.Resources.Sizing_16x16_Objective, My.Resources.Sizing_16x16_SizeCost, My.Resources.Sizing_16x16_CandSets, My.Resources.Sizing_16x16_DesignReq,
            My.Resources.Sizing_16x16_CostDBs, My.Resources.Sizing_16x16_Method, My.Resources.Sizing_16x16_DesignCases}.Select(
            Function(Icon)
                ' A view button's icon, with room for the lock mark at its top right and the
                ' status mark at its bottom left.
                Dim ButtonIcon As New Bitmap(41, 41)
                Using G As Drawing.Graphics = Drawing.Graphics.FromImage(ButtonIcon)
                    G.DrawImage(Icon, 12, 12, 16, 16)
                End Using
                Return ButtonIcon
            End Function).ToArray

        Me.Name = "SizingConfigPanelForm"
        Me.Text = "Sizing"
        Me.ClientSize = New Size(900, 600)
        Me.Controls.AddRange({Me.Panel1, Me.Splitter2, Me.PNL_UndefinedItems, CommandDock, Me.PNL_SizingButtonControl})

        AddHandler Me.PNL_SizingButtonPanel.ButtonChecked, AddressOf Me.PNL_SizingButtonPanel_ButtonChecked
        AddHandler Me.BTN_ButtonPanelLeft.Click, AddressOf Me.BTN_ButtonPanelLeft_Click
        AddHandler Me.BTN_ButtonPanelRight.Click, AddressOf Me.BTN_ButtonPanelRight_Click
        AddHandler Me.BTN_ButtonPanelLeft.VisibleChanged, AddressOf Me.BTN_ButtonPanelLeft_VisibleChanged
        AddHandler Me.BTN_SizingLevel.Click, AddressOf Me.BTN_SizingLevel_Click
        AddHandler Me.BTN_DockBottom.Click, AddressOf Me.Button1_Click
        AddHandler Me.BTN_DockTop.Click, AddressOf Me.Button2_Click
        AddHandler Me.Button1.Click, AddressOf Me.Button1_Click_1
        AddHandler Me.BTN_Lock.ItemClick, AddressOf Me.BTN_Lock_ItemClick
        AddHandler Me.BTN_LockAll.ItemClick, AddressOf Me.BTN_LockAll_ItemClick
        AddHandler Me.BTN_UnlockAll.ItemClick, AddressOf Me.BTN_UnlockAll_ItemClick
        AddHandler Me.BTN_ShowPanel.ItemClick, AddressOf Me.BTN_ShowPanel_ItemClick
        AddHandler Me.BTN_Undo.ItemClick, AddressOf Me.BTN_Undo_ItemClick
        AddHandler Me.LBL_DescriptionTextHTML.HyperlinkClick, AddressOf Me.LBL_DescriptionTextHTML_HyperlinkClick
        AddHandler DescriptionButtons.ButtonChecked, AddressOf Me.PNL_Description_CustomButtonClick
        AddHandler DescriptionButtons.ButtonUnchecked, AddressOf Me.PNL_Description_CustomButtonClick
        AddHandler BTN_Expand.Click, AddressOf Me.BTN_Expand_Click
        AddHandler BTN_Contract.Click, AddressOf Me.BTN_Contract_Click
        AddHandler Me.ResizeBegin, AddressOf Me.SizingConfigPanelForm_ResizeBegin
        AddHandler Me.Resize, AddressOf Me.SizingConfigPanelForm_Resize
        AddHandler Me.VisibleChanged, Sub() CheckChecked()
    End Sub

End Class
