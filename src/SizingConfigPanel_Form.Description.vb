' Drives the explanatory and status parts of the sizing configuration form. FillDescriptionText
' writes formatted help text for the chosen sizing panel into a DevExpress label, and clicks on
' its numbered links are mapped to help topics. RefreshSizingIconsStatus takes per-panel defined
' flags and lists of undefined items, redraws the seven panel button icons with lock and status
' overlays, then calls RefreshSizingStatusPanel to fill the status groups and their small icons.
' The IsDefined and undefinedItems fields carry that state between the two refresh methods, so
' undefinedItems must be set, as RefreshSizingIconsStatus does, before RefreshSizingStatusPanel
' runs. The remaining handlers dock the panel button strip, collapse or restore the description
' area, and show, hide, expand or contract the status groups.
Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraNavBar

Partial Friend Class SizingConfigPanel_Form
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' One list of undefined item names per sizing panel, indexed 0 to 6 in the order
    ''' RefreshSizingStatusPanel reads them: objective, cost assignments, candidate sets, design
    ''' requirements, cost libraries, method and dependent design cases.
    ''' </summary>
    Friend undefinedItems() As List(Of String)
    ''' <summary>
    ''' Base images for the seven panel buttons. RefreshSizingIconsStatus draws on clones of them,
    ''' so these stay unmarked and that method never disposes them.
    ''' </summary>
    Dim SizingIcons() As Bitmap
    Dim LockImage As Bitmap
    Dim DefinedImage As Bitmap
    Dim UndefinedImage As Bitmap
    ''' <summary>
    ''' Defined flag per panel, indexed by sizingpanelButtonsEnum values. RefreshSizingIconsStatus
    ''' copies seven entries into it, so it must already hold at least seven elements.
    ''' </summary>
    Dim IsDefined() As Boolean

    ''' <summary>
    ''' True only while BTN_Expand_Click or BTN_Contract_Click is toggling every group.
    ''' </summary>
    Dim ContractingOrExpandingAll As Boolean
    ''' <summary>
    ''' True only while RefreshSizingStatusPanel resets group expansion on opening.
    ''' </summary>
    Dim SuppressNavGroupResize As Boolean

    Friend WithEvents LBL_DescriptionTextHTML As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTN_DockTop As Button
    Friend WithEvents BTN_DockBottom As Button
    Friend WithEvents PNL_UndefinedItems As Panel
    Friend WithEvents Splitter2 As Splitter
    Friend WithEvents RTB_ObjectiveItems As RichTextBox
    Friend WithEvents RTB_CostDBsItems As RichTextBox
    Friend WithEvents RTB_CandidateSetstems As RichTextBox
    Friend WithEvents RTB_DesignReqItems As RichTextBox

#Region "Description Text Construction"
    ''' <summary>
    ''' Fills the description label with markup for the given panel. Bold tags and numbered href
    ''' links are written as plain text, and each link number is the value
    ''' LBL_DescriptionTextHTML_HyperlinkClick maps to a help topic, so changing a number here
    ''' changes which topic opens. Any AdditionalText is appended after the panel text, and an ID
    ''' with no matching case shows only that extra text.
    ''' </summary>
    Friend Sub FillDescriptionText(ByVal TextControlID As sizingpanelButtonsEnum, Optional ByVal AdditionalText As String = "")
        Dim descriptionText As New System.Text.StringBuilder
        ' The word returned here is spliced into the text in both title case and lower case, so
        ' the cost wording follows the current objective.
        Dim CostString As String = GetSizingCostString(False)
        Dim NonCapitalCostString = CostString.ToLower
        Dim CostTitle As String

        ' Only the exact string "Cost" selects "Size/Cost Assignments", which becomes the link
        ' text in the Candidate Sets case; any other value gives "Sizing Assignments".
        If CostString = "Cost" Then
            CostTitle = "Size/Cost Assignments"
        Else
            CostTitle = "Sizing Assignments"
        End If

        Select Case TextControlID
            Case sizingpanelButtonsEnum.sizingpanelObjective
                descriptionText.AppendLine("<b>Sizing Level</b>")
                descriptionText.AppendLine()
                ' Link numbers are concatenated into the markup, so href=1 here becomes <href=1>,
                ' which the click handler turns into topic 181.
                descriptionText.AppendLine("    Perform Sizing" & " - ANS will automatically size the system based on the <b><href=" & 1 & ">Objective</href></b> and selected options.")
                descriptionText.AppendLine("    Calculate " & CostString & ", Do Not Size" & " - ANS will determine the " & NonCapitalCostString & " of the system based on the original model.")
                descriptionText.AppendLine("    Do Not Size - ANS will run the model as though it is a normal RENVEVIA Fathom run, without any sizing or " & NonCapitalCostString & " calculations.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("The <b><href=" & 1 & ">Objective</href></b> is the goal of the sizing process. Physical quantities such as pipe weight or volume can be minimized or maximized, which is often a good approximation for the actual system monetary cost. Monetary Cost can also be used as the Objective.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("The <b><href=" & 2 & ">Monetary Cost</href></b> Objective can size for both <b><href=" & 3 & ">Initial Costs And Recurring Costs</href></b>, and various combinations thereof. Initial Costs (Material and Installation) describe costs that are only paid one time, and thus do not require any System Life data. Recurring Costs (Energy and Maintenance) describe costs that will accumulate over the lifetime of the system, and will require System Life data. Cost Types can be placed in the ‘Cost Report Only’ column if that type should not influence the Sizing calculations, but desired to be calculated and displayed.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("<b><href=" & 4 & ">Read More...</href></b>")

            Case sizingpanelButtonsEnum.sizingpanelSizeCostAssignments
                descriptionText.AppendLine("Automatically Size" & " - The best size for this pipe, with respect to the specified Sizing Objective, will be selected.")
                descriptionText.AppendLine("    -Always Include In " & CostString & " - " & CostString & " for this pipe will be considered.")
                descriptionText.AppendLine("    -Include in " & CostString & " if Size Changes - Only considers pipe " & NonCapitalCostString & " if the <b><href=" & 5 & ">Automatically Selected Pipe Size</href></b> is different than the initial size.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("Do Not Size - The pipe will not change from the initial size.")
                descriptionText.AppendLine("    -Include in " & CostString & " - The " & NonCapitalCostString & " of the pipe will be included in the <b><href=" & 6 & ">" & CostString & " Report</href></b>, but it will not be sized. This may represent a pipe that impacts " & NonCapitalCostString & " but must be a certain size for an unrelated reason.")
                descriptionText.AppendLine("    -Do Not Include in " & CostString & " - The pipe is not sized or included in the " & CostString & " Report. Useful for existing pipes that cannot be replaced.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("<b><href=" & 7 & ">Common Size Group</href></b> – Sometimes it is necessary or desirable for pipes to be the same size. For example, multiple pipes on the Workspace may represent one pipe in the field, such as a header with branching pipes. In this case, the individual pipe sections along the header are not typically sized independently. Adding pipes to a Common Size Group forces them all to be selected as the same size.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("<b><href=" & 8 & ">Read More...</href></b>")

            Case sizingpanelButtonsEnum.sizingpanelCandidateSets
                descriptionText.AppendLine("A <b><href=" & 9 & ">Candidate Set</href></b> contains a list of all possible pipe sizes that are considered during sizing.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("Pipes marked under 'Automatically Size' in the <b><href=" & 8 & ">" & CostTitle & "</href></b> Panel will require a Candidate Set assignment in order to be sized. All pipes that share a <b><href=" & 7 & ">Common Size Group</href></b> are assigned to the same Candidate Set.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("Multiple Candidate Sets may be defined, but only one set may be assigned to any given pipe or Common Size Group.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("<b><href=" & 10 & ">Read More...</href></b>")

            Case sizingpanelButtonsEnum.sizingpanelDesignRequirements
                descriptionText.AppendLine("<b><href=" & 11 & ">Design Requirements</href></b> ensure that the system will meet design criteria, such as minimum or maximum flow rates, pressures, or temperatures. They can be assigned to any compatible pipe or junction, and multiple Design Requirements can be assigned to individual pipes or junctions.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("Design Requirements can be assigned to entire <b><href=" & 7 & ">Common Size Groups</href></b> or, if necessary, to individual pipes within the Common Size Group.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("Note that system requirements are sometimes defined as boundaries. Defining a requirement as a boundary instead of a Design Requirement is more restrictive and may have unintended consequences. See <b><href=" & 12 & ">Boundaries vs. Design Requirements</href></b>.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("<b><href=" & 13 & ">Read More...</href></b>")

            Case sizingpanelButtonsEnum.sizingpanelCostDB
                descriptionText.AppendLine("If the <b><href=" & 4 & ">Objective</href></b> is based on <b><href=" & 2 & ">Monetary Cost</href></b>, then cost information for each sized component must be available. These costs are defined with <b><href=" & 14 & ">Cost Libraries</href></b>.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("All costs that can be potentially encountered during the sizing process must be defined. For example, if Material cost is considered as part of the <b><href=" & 4 & ">Objective</href></b>, then every candidate pipe in assigned <b><href=" & 10 & ">Candidate Sets</href></b> must have a Material cost defined.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("If a cost type (e.g. Maintenance) is not included in the Objective or Cost Report, then components do not need to have costs of that type defined in the Cost Library.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("A Cost Library must be associated with an <b><href=" & 15 & ">Engineering Library</href></b>. An Engineering Library contains physical definitions of a component such as a pipe or junction. To define costs for components, such as pumps or valves, they must first be defined and added to an Engineering Library.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("<b><href=" & 16 & ">Read More...</href></b>")


            Case sizingpanelButtonsEnum.sizingpanelSizingMethod
                descriptionText.AppendLine("<b><href=" & 17 & ">Sizing Type</href></b> describes how the chosen <b><href=" & 18 & ">Search Method</href></b> will select pipe sizes.")
                descriptionText.AppendLine("    -Continuous Sizing will seek to find the best theoretical pipe size. While this represents the best possible system, the <b><href=" & 5 & ">Automatically Selected Pipe Sizes</href></b> will likely not be commercially available.")
                descriptionText.AppendLine("    -Discrete Sizing will seek to find the ideal pipe size listed in the Candidate Set. These solutions are usually near, but never better than, the continuous solution.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("There are numerous Search Methods available for Sizing. The best Method may vary depending on the situation, and different Search Methods may yield different results for an equivalent system, so it is a good practice to compare several Methods for any sizing problem. Note that some of these Search Methods will not be available unless the Sizing Type is 'Discrete Sizing'.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("<b><href=" & 19 & ">Read More...</href></b>")

            Case sizingpanelButtonsEnum.sizingpanelDependentDesignCases
                descriptionText.AppendLine("Many systems have multiple <b><href=" & 13 & ">Design Requirements</href></b> that apply for different operating conditions which must be accounted for in the overall system design. These variable conditions may be due to seasonal effects, or variations in system operation.")
                descriptionText.AppendLine()
                descriptionText.AppendLine("<b><href=" & 21 & ">Read More...</href></b>")
            Case sizingpanelButtonsEnum.sizingpanelSummary
                descriptionText.AppendLine("This Panel summarizes the Sizing parameters that have been selected in the preceding Sizing Panels.")
                descriptionText.AppendLine()
        End Select

        ' Skipping an empty string keeps a blank trailing line from being added.
        If AdditionalText <> "" Then
            descriptionText.AppendLine(AdditionalText)
        End If

        LBL_DescriptionTextHTML.Height = 0
        LBL_DescriptionTextHTML.Text = descriptionText.ToString

        ' Wrapping takes effect together with UseTextOptions, since the appearance's text options
        ' are applied only when that option is set.
        LBL_DescriptionTextHTML.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        LBL_DescriptionTextHTML.Appearance.Options.UseTextOptions = True
    End Sub

    ''' <summary>
    ''' Maps the link number written by FillDescriptionText to a help topic ID and opens that topic.
    ''' Most numbers map to consecutive IDs, for example 1 to 181 and 13 to 193, but 14 maps to 140
    ''' and 20 maps to 38.
    ''' </summary>
    Private Sub LBL_DescriptionTextHTML_HyperlinkClick(sender As Object, e As DevExpress.Utils.HyperlinkClickEventArgs)
        ' This default topic is kept when the clicked link matches none of the cases below.
        Dim topicID As Integer = 179

        Select Case e.Link
            Case 0
                topicID = 180
            Case 1
                topicID = 181
            Case 2
                topicID = 182
            Case 3
                topicID = 183
            Case 4
                topicID = 184
            Case 5
                topicID = 185
            Case 6
                topicID = 186
            Case 7
                topicID = 187
            Case 8
                topicID = 188
            Case 9
                topicID = 189
            Case 10
                topicID = 190
            Case 11
                topicID = 191
            Case 12
                topicID = 192
            Case 13
                topicID = 193
            Case 14
                topicID = 140
            Case 15
                topicID = 194
            Case 16
                topicID = 195
            Case 17
                topicID = 196
            Case 18
                topicID = 197
            Case 19
                topicID = 198
            Case 20
                topicID = 38
            Case 21
                topicID = 199
        End Select

        HelpSource.RENVEVIAHelp(topicID).OpenHelpFile
    End Sub
    ''' <summary>
    ''' Toggles the description area of SplitContainerControl1 between collapsed and its last
    ''' position. A Panel2 height other than 30 counts as open: the current splitter position is
    ''' kept in Panel1.Tag, the splitter moves to the full container height, and the button shows an
    ''' up chevron. Otherwise the saved position is restored and the button shows a down chevron.
    ''' </summary>
    Private Sub PNL_Description_CustomButtonClick(sender As Object, e As BaseButtonEventArgs)
        If SplitContainerControl1.Panel2.Height <> 30 Then
            SplitContainerControl1.Panel1.Tag = SplitContainerControl1.SplitterPosition
            SplitContainerControl1.SplitterPosition = SplitContainerControl1.Height
            e.Button.Properties.Image = My.Resources.chevronup
        Else
            ' With nothing saved, the position defaults to three quarters of the height; a 400
            ' pixel container gives 400 - 100 = 300.
            If SplitContainerControl1.Panel1.Tag Is Nothing Then
                SplitContainerControl1.Panel1.Tag = SplitContainerControl1.Height - (SplitContainerControl1.Height / 4)
            End If

            ' Tag holds an Object, possibly a Double from the division above, and is converted
            ' back to the Integer splitter position here.
            SplitContainerControl1.SplitterPosition = SplitContainerControl1.Panel1.Tag
            e.Button.Properties.Image = My.Resources.chevrondown
        End If

    End Sub

    ''' <summary>
    ''' Moves the panel button strip to the bottom and shows only the button that moves it back to
    ''' the top. The choice is stored in the sizing preferences so the orientation is kept.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        PNL_SizingButtonControl.Dock = DockStyle.Bottom
        BTN_DockBottom.Visible = False
        BTN_DockTop.Visible = True
        ComponentData.SizingPrefs.SNPOrientation = GlobalDeclarations.sizingPreferences.SNPOrientationEnum.SNPOrientBottom
    End Sub

    ''' <summary>
    ''' Mirror of Button1_Click: docks the strip at the top, shows the dock-bottom button and stores
    ''' the top orientation.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        PNL_SizingButtonControl.Dock = DockStyle.Top
        BTN_DockBottom.Visible = True
        BTN_DockTop.Visible = False
        ComponentData.SizingPrefs.SNPOrientation = GlobalDeclarations.sizingPreferences.SNPOrientationEnum.SNPOrientTop
    End Sub
#End Region

#Region "Status Panel"
    ''' <summary>
    ''' Copies the seven defined flags, redraws each panel button icon from its base image with
    ''' overlays, stores the undefined item lists and refreshes the status panel. Both arrays need
    ''' at least seven entries, and index i of IsDefinedIn, SizingIcons, PanelLockStatus and the
    ''' button collection must all refer to the same panel.
    ''' </summary>
    Friend Sub RefreshSizingIconsStatus(ByVal undefinedItemsIn() As List(Of String), ByVal IsDefinedIn() As Boolean)
        For i = 0 To 6
            IsDefined(i) = IsDefinedIn(i)
        Next

        Dim SizingIcon As Bitmap
        Dim G As Drawing.Graphics

        For i = 0 To 6
            ' Drawing on a clone leaves the base image in SizingIcons untouched for the next
            ' refresh.
            SizingIcon = SizingIcons(i).Clone
            G = Graphics.FromImage(SizingIcon)

            ' A locked panel gets the lock image at x 25 on the top edge; the defined or undefined
            ' mark goes at y 25 on the left edge.
            If OptimizationData.PanelLockStatus(i) = True Then
                G.DrawImage(LockImage, New Point(25, 0))
            End If

            If IsDefined(i) Then
                G.DrawImage(DefinedImage, New Point(0, 25))
            Else
                G.DrawImage(UndefinedImage, New Point(0, 25))
            End If

            G.Dispose()

            ' The previous button image is disposed after it is replaced, unless it is one of the
            ' base images that later refreshes still clone.
            Dim oldIcon As Image = PNL_SizingButtonPanel.Buttons(i).Properties.Image
            PNL_SizingButtonPanel.Buttons(i).Properties.Image = SizingIcon
            If oldIcon IsNot Nothing AndAlso Array.IndexOf(SizingIcons, oldIcon) < 0 Then oldIcon.Dispose()
        Next

        ' The caller's array is stored by reference, not copied.
        undefinedItems = undefinedItemsIn

        RefreshSizingStatusPanel()
    End Sub

    ''' <summary>
    ''' Fills the seven status text boxes with the undefined items, redraws each group's small icon
    ''' from its defined flag and resets the group heights. With OpenPanel True it first collapses
    ''' every group, then expands only the panels that are not defined, so the first view opens on
    ''' what still needs setting.
    ''' </summary>
    Friend Sub RefreshSizingStatusPanel(Optional OpenPanel As Boolean = False)
        Dim objectiveItemsSB As New System.Text.StringBuilder
        Dim costAssignmentSB As New System.Text.StringBuilder
        Dim candidateSetsSB As New System.Text.StringBuilder
        Dim designReqSB As New System.Text.StringBuilder
        Dim costDBSB As New System.Text.StringBuilder
        Dim methodSB As New System.Text.StringBuilder
        Dim designCasesSB As New System.Text.StringBuilder

        If OpenPanel = True Then
            ' a sloppy hack to get the group sizes correct on initial load
            SuppressNavGroupResize = True

            For Each x As NavBarGroup In NVB_Status.Groups
                x.Expanded = False
            Next

            ' Opening the panel also shows the undefined items panel and sets Splitter2 to 400.
            PNL_UndefinedItems.Visible = True
            Splitter2.Visible = True
            Splitter2.SplitPosition = 400

            GRP_Objective.Expanded = Not IsDefined(sizingpanelButtonsEnum.sizingpanelObjective)
            GRP_CostAssign.Expanded = Not IsDefined(sizingpanelButtonsEnum.sizingpanelSizeCostAssignments)
            GRP_CandSets.Expanded = Not IsDefined(sizingpanelButtonsEnum.sizingpanelCandidateSets)
            GRP_CostDBs.Expanded = Not IsDefined(sizingpanelButtonsEnum.sizingpanelCostDB)
            GRP_DesReqs.Expanded = Not IsDefined(sizingpanelButtonsEnum.sizingpanelDesignRequirements)
            GRP_Method.Expanded = Not IsDefined(sizingpanelButtonsEnum.sizingpanelSizingMethod)
            GRP_DDCs.Expanded = Not IsDefined(sizingpanelButtonsEnum.sizingpanelDependentDesignCases)

            Dim costTitle As String

            ' The Engineering objective category gives the caption "Sizing Assignments"; any other
            ' category gives "Cost Assignments".
            If OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatEngineering Then
                costTitle = "Sizing"
            Else
                costTitle = "Cost"
            End If

            GRP_CostAssign.Caption = costTitle & " Assignments"

            SuppressNavGroupResize = False
        End If

        ' Each list is written one item per line; an empty list leaves its text box empty.
        For Each undefinedItem In undefinedItems(0)
            objectiveItemsSB.AppendLine(undefinedItem)
        Next

        RTB_ObjectiveItems.Text = objectiveItemsSB.ToString

        For Each undefinedItem In undefinedItems(1)
            costAssignmentSB.AppendLine(undefinedItem)
        Next

        RTB_CostAssignments.Text = costAssignmentSB.ToString

        For Each undefinedItem In undefinedItems(2)
            candidateSetsSB.AppendLine(undefinedItem)
        Next

        RTB_CandidateSetstems.Text = candidateSetsSB.ToString

        For Each undefinedItem In undefinedItems(3)
            designReqSB.AppendLine(undefinedItem)
        Next

        RTB_DesignReqItems.Text = designReqSB.ToString

        For Each undefinedItem In undefinedItems(4)
            costDBSB.AppendLine(undefinedItem)
        Next

        RTB_CostDBsItems.Text = costDBSB.ToString

        For Each undefinedItem In undefinedItems(5)
            methodSB.AppendLine(undefinedItem)
        Next

        RTB_Method.Text = methodSB.ToString

        For Each undefinedItem In undefinedItems(6)
            designCasesSB.AppendLine(undefinedItem)
        Next

        RTB_DDCs.Text = designCasesSB.ToString

        ' Each group icon is rebuilt from its 16 pixel panel icon and the matching defined flag.
        DrawAndSetStatusPanelIcons(My.Resources.Sizing_16x16_Objective, IsDefined(sizingpanelButtonsEnum.sizingpanelObjective), GRP_Objective)
        DrawAndSetStatusPanelIcons(My.Resources.Sizing_16x16_SizeCost, IsDefined(sizingpanelButtonsEnum.sizingpanelSizeCostAssignments), GRP_CostAssign)
        DrawAndSetStatusPanelIcons(My.Resources.Sizing_16x16_CandSets, IsDefined(sizingpanelButtonsEnum.sizingpanelCandidateSets), GRP_CandSets)
        DrawAndSetStatusPanelIcons(My.Resources.Sizing_16x16_DesignReq, IsDefined(sizingpanelButtonsEnum.sizingpanelDesignRequirements), GRP_DesReqs)
        DrawAndSetStatusPanelIcons(My.Resources.Sizing_16x16_CostDBs, IsDefined(sizingpanelButtonsEnum.sizingpanelCostDB), GRP_CostDBs)
        DrawAndSetStatusPanelIcons(My.Resources.Sizing_16x16_Method, IsDefined(sizingpanelButtonsEnum.sizingpanelSizingMethod), GRP_Method)
        DrawAndSetStatusPanelIcons(My.Resources.Sizing_16x16_DesignCases, IsDefined(sizingpanelButtonsEnum.sizingpanelDependentDesignCases), GRP_DDCs)

        SetStatusGroupHeights()
    End Sub

    ''' <summary>
    ''' Builds a 36 by 16 image with the defined or undefined mark at x 0 and panelIcon at x 18,
    ''' leaving two blank columns between the two 16 pixel images. It then sets that image as the
    ''' group's small image and disposes the image it replaced.
    ''' </summary>
    Private Sub DrawAndSetStatusPanelIcons(ByVal panelIcon As Bitmap, ByVal status As Boolean, ByVal group As NavBarGroup)
        Dim panelStatusIcon As Bitmap
        Dim G As Drawing.Graphics

        panelStatusIcon = New Bitmap(36, 16)
        G = Graphics.FromImage(panelStatusIcon)

        If status = True Then
            G.DrawImage(My.Resources.Sizing_16x16_Defined, New Point(0, 0))
        Else
            G.DrawImage(My.Resources.Sizing_16x16_Undefined, New Point(0, 0))
        End If

        G.DrawImage(panelIcon, New Point(18, 0))
        G.Dispose()

        Dim oldImage As Image = group.SmallImage
        group.SmallImage = panelStatusIcon
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    ''' <summary>
    ''' Toggles the undefined items panel and its splitter together, so they are both visible or
    ''' both hidden.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        Splitter2.Visible = Not Splitter2.Visible
        PNL_UndefinedItems.Visible = Not PNL_UndefinedItems.Visible
    End Sub

    ''' <summary>
    ''' Same toggle as Button1_Click_1, raised from the close picture.
    ''' </summary>
    Private Sub PIC_Close_Click(sender As Object, e As EventArgs) Handles PIC_Close.Click
        Splitter2.Visible = Not Splitter2.Visible
        PNL_UndefinedItems.Visible = Not PNL_UndefinedItems.Visible
    End Sub

    ''' <summary>
    ''' Hovering swaps in the highlighted cancel image; MouseLeave restores the normal one.
    ''' </summary>
    Private Sub PIC_Close_MouseEnter(sender As Object, e As EventArgs) Handles PIC_Close.MouseEnter
        PIC_Close.Image = My.Resources.Sizing_19x19_CancelHover
    End Sub
    Private Sub PIC_Close_MouseLeave(sender As Object, e As EventArgs) Handles PIC_Close.MouseLeave
        PIC_Close.Image = My.Resources.Sizing_19x19_Cancel
    End Sub

    ''' <summary>
    ''' Expands every status group inside one BeginUpdate/EndUpdate batch, with
    ''' ContractingOrExpandingAll held True during the loop, then recomputes the group heights.
    ''' </summary>
    Private Sub BTN_Expand_Click(sender As Object, e As EventArgs)
        ContractingOrExpandingAll = True
        NVB_Status.BeginUpdate()

        For Each x As NavBarGroup In NVB_Status.Groups
            x.Expanded = True
        Next

        NVB_Status.EndUpdate()
        ContractingOrExpandingAll = False

        SetStatusGroupHeights()
    End Sub

    ''' <summary>
    ''' Collapses every group in one update batch; unlike the expand handler, it does not call
    ''' SetStatusGroupHeights afterwards.
    ''' </summary>
    Private Sub BTN_Contract_Click(sender As Object, e As EventArgs)
        ContractingOrExpandingAll = True
        NVB_Status.BeginUpdate()

        For Each x As NavBarGroup In NVB_Status.Groups
            x.Expanded = False
        Next

        NVB_Status.EndUpdate()
        ContractingOrExpandingAll = False
    End Sub
#End Region

End Class
