''' <summary>
''' This form lets the user choose how fitting losses are modelled: traditional K factors, 3-K, or
''' equivalent length in English or metric units. It works on its own MiscData instance. Load maps
''' the stored AltLossFactorMethod onto the radio buttons, and TransferData maps the buttons back
''' and sets DialogResult OK. In between, the CheckedChanged handlers compare the new button state
''' against the stored method, which TransferData alone changes for good. Depending on the switch, a
''' handler confirms and clears scenario losses, rescales each pipe's first equivalent-length
''' quantity between feet and meters, or converts traditional pipe and junction losses into
''' equivalent-length items. Handlers that recompute totals briefly switch AltLossFactorMethod to
''' the target mode and then restore it, because those computations follow the current mode.
''' </summary>
Friend Class ExtendedOptions_Form
   Private CancelChangeFlag As Boolean
   ''' <summary>
   ''' True only while Load sets the radio buttons. The equivalent-length handler reads it so that
   ''' checks made by Load do not trigger automatic selection of a default unit.
   ''' </summary>
   Private LoadFlag As Boolean
   ''' <summary>
   ''' The working settings the dialog edits. Until TransferData runs, its AltLossFactorMethod holds
   ''' the mode that was in effect when the dialog opened, and every handler compares the new button
   ''' state against that value.
   ''' </summary>
   Friend LossModelData As AnalysisSetup.MiscData

   Friend Sub New(ByVal LossModelDataIn As AnalysisSetup.MiscData)
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      me.ForeColor = Drawing.SystemColors.WindowText

      ' A new instance is filled from the caller's data through CopyMeFrom over all sections, so
      ' the form edits this object rather than assigning to LossModelDataIn.
      LossModelData = New AnalysisSetup.MiscData
      LossModelData.CopyMeFrom(LossModelDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
   End Sub

   Private Sub ExtendedOptions_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
      LoadFlag = True

      CommonControls.SetFonts(Me)

      CommonControls.SetFormStyles(Me)

      ' The equivalent-length group starts disabled and is enabled again below only when the
      ' stored method is one of the two equivalent-length modes.
      CommonControls.EnableControlsInContainer(Me, FRM_EqivalentLength, False, False, True)

      CancelChangeFlag = False

      Select Case LossModelData.AltLossFactorMethod
         Case GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodNone
            OPT_LossModel_Traditional.Checked = True
         Case GlobalDeclarations.alternateLossMethodEnum.alternateLossMethod3K
            OPT_LossModel_Darby3K.Checked = True
         Case GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodEquivLength_English
            OPT_EquivLengths.Checked = True
            OPT_EquivLength_English.Checked = True
            CommonControls.EnableControlsInContainer(Me, FRM_EqivalentLength, True, False, True)
         Case GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
            OPT_EquivLengths.Checked = True
            OPT_EquivLength_Metric.Checked = True
            CommonControls.EnableControlsInContainer(Me, FRM_EqivalentLength, True, False, True)
      End Select

      LoadFlag = False
   End Sub

   ''' <summary>
   ''' The checks run in order and the first checked button wins. If OPT_EquivLengths is checked but
   ''' neither unit button is, no branch matches and AltLossFactorMethod keeps its previous value.
   ''' Setting DialogResult on a modally shown form closes it.
   ''' </summary>
   Friend Sub TransferData()
      If OPT_LossModel_Traditional.Checked Then
         LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodNone
      ElseIf OPT_LossModel_Darby3K.Checked Then
         LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethod3K
      ElseIf OPT_EquivLength_English.Checked Then
         LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodEquivLength_English
      ElseIf OPT_EquivLength_Metric.Checked Then
         LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
      End If

      Me.DialogResult = DialogResult.OK
   End Sub 'TransferData

   ''' <summary>
   ''' Unchecking the parent option disables the frame and clears both unit buttons. Clearing the
   ''' buttons fires their handlers, which may ask about removing equivalent-length losses when the
   ''' stored mode was English or metric.
   ''' </summary>
   Private Sub OPT_EquivLengths_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_EquivLengths.CheckedChanged
      If OPT_EquivLengths.Checked = False Then
         CommonControls.EnableControlsInContainer(Me, FRM_EqivalentLength, False, False, True)

         OPT_EquivLength_English.Checked = False
         OPT_EquivLength_Metric.Checked = False
      Else
         CommonControls.EnableControlsInContainer(Me, FRM_EqivalentLength, True, False, True)

         ' When the user checks the parent option with no unit chosen, IsMetricDefaultUnits picks
         ' the unit. During Load this is skipped because Load sets the unit explicitly right
         ' after.
         If OPT_EquivLength_English.Checked = False And OPT_EquivLength_Metric.Checked = False Then
            If Not LoadFlag Then
               If IsMetricDefaultUnits() Then
                  OPT_EquivLength_Metric.Checked = True
               Else
                  OPT_EquivLength_English.Checked = True
               End If
            End If
         End If
      End If
   End Sub

   ''' <summary>
   ''' The handler runs on both check and uncheck, but it acts only when 3-K is being left while the
   ''' stored method is still 3-K. Answering No re-checks the button, which fires this handler again
   ''' with Checked True and does nothing. Answering Yes clears the 3-K data from the scenario at
   ''' once, not when the dialog is accepted.
   ''' </summary>
   Private Sub OPT_LossModel_Darby3K_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_LossModel_Darby3K.CheckedChanged
      Dim Result As DialogResult
      If OPT_LossModel_Darby3K.Checked = False And LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethod3K Then
         Result = ShowMessage("Changing to this option will cause any 3-K loss values to be removed from your model. Do you want to continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me)
         If Result = Windows.Forms.DialogResult.No Then
            OPT_LossModel_Darby3K.Checked = True : Exit Sub
         Else
            ComponentData.Clear_Darby3K_From_Scenario()
         End If
      End If
   End Sub

   ''' <summary>
   ''' The first branch covers English being turned off while Metric is on, meaning the unit is
   ''' switching to metric. Only element 0 of each pipe's equivalent-length quantity table is
   ''' rescaled, and only when it is positive. For example, a quantity of 10 with conversion factor
   ''' f becomes 10*f.
   ''' </summary>
   Private Sub OPT_EquivLength_English_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_EquivLength_English.CheckedChanged
      If OPT_EquivLength_English.Checked = False And OPT_EquivLength_Metric.Checked = True Then
         ' The stored method is saved so it can be restored after the loop. Later handlers then
         ' still see the mode the dialog opened with.
         Dim SaveLossSetting As GlobalDeclarations.alternateLossMethodEnum : SaveLossSetting = LossModelData.AltLossFactorMethod
         LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodEquivLength_Metric

         ' The pipes are visited from index 1 to MaxPipeIndex. The total is recomputed for every
         ' pipe, including pipes with no equivalent-length types.
         For Index As Integer = 1 To MaxPipeIndex
            With PipeObj(Index)
               If .NumberOfEquivLengthTypes > 0 Then
                  If .PipeEquivLengthTableQuantities(0) > 0.0 Then
                     .PipeEquivLengthTableQuantities(0) = Convert_From_Feet("meters") * .PipeEquivLengthTableQuantities(0)
                  End If
               End If

               .PipeTotalEquivLengthFeet = .Update_Pipe_EquivLength_Total        'here, because the computation only works in the current lossModel mode (metric in this case)
            End With
         Next

         LossModelData.AltLossFactorMethod = SaveLossSetting
      Else
         ' This branch is reached when English becomes checked, or when it is turned off without
         ' Metric being on, for example after the parent option was unchecked. A prompt appears
         ' only when the stored mode was English equivalent length.
         If OPT_EquivLength_English.Checked = False And LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodEquivLength_English Then
            Dim Result As DialogResult = ShowMessage("Changing to this option will cause any English Equivalent Length loss values to be removed from your model. Do you want to continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me)
            If Result = Windows.Forms.DialogResult.No Then
               ' Re-checking the parent first re-enables the frame through its own handler, and
               ' then the English unit is restored.
               OPT_EquivLengths.Checked = True
               OPT_EquivLength_English.Checked = True
               Exit Sub
            Else
               ' Answering Yes removes equivalent-length loss data from the scenario immediately.
               ComponentData.Clear_EquivLength_From_Scenario()
            End If
         End If
      End If
   End Sub

   Private Sub OPT_EquivLength_Metric_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_EquivLength_Metric.CheckedChanged
      ' This mirrors the English handler: Metric turned off while English is on means the unit is
      ' switching to English. The positive element 0 of each pipe's table is scaled by
      ' Convert_To_Feet("meters") under a temporary English mode.
      If OPT_EquivLength_Metric.Checked = False And OPT_EquivLength_English.Checked = True Then
         Dim SaveLossSetting As GlobalDeclarations.alternateLossMethodEnum : SaveLossSetting = LossModelData.AltLossFactorMethod
         LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodEquivLength_English

         For Index As Integer = 1 To MaxPipeIndex
            With PipeObj(Index)
               If .NumberOfEquivLengthTypes > 0 Then
                  If .PipeEquivLengthTableQuantities(0) > 0.0 Then
                     .PipeEquivLengthTableQuantities(0) = Convert_To_Feet("meters") * .PipeEquivLengthTableQuantities(0)
                  End If
               End If

               .PipeTotalEquivLengthFeet = .Update_Pipe_EquivLength_Total        'here, because the computation only works in the current lossModel mode (english in this case)
            End With
         Next

         LossModelData.AltLossFactorMethod = SaveLossSetting
      Else
         ' A prompt appears only when metric equivalent length was the stored mode and neither
         ' unit button is left on.
         If OPT_EquivLength_Metric.Checked = False And LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodEquivLength_Metric Then
            Dim Result As DialogResult = ShowMessage("Changing to this option will cause any Metric Equivalent Length loss values to be removed from your model. Do you want to continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me)
            If Result = Windows.Forms.DialogResult.No Then
               OPT_EquivLengths.Checked = True
               OPT_EquivLength_Metric.Checked = True
               Exit Sub
            Else
               ComponentData.Clear_EquivLength_From_Scenario()
            End If
         End If
      End If
   End Sub

   ''' <summary>
   ''' When the traditional K-factor option is left while it is the stored mode, this handler lists
   ''' every pipe with losses and every junction it can map. It then offers to convert the mappable
   ''' items to equivalent-length entries, discard all traditional losses, or cancel the switch.
   ''' </summary>
   Private Sub OPT_LossModel_Traditional_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_LossModel_Traditional.CheckedChanged
      Dim Count As Integer
      Dim PipeCounter As Integer
      Dim Index As Integer
      Dim OutString As String
      Dim OutList As List(Of String) = New List(Of String)

      Dim PipesToFix As List(Of Integer()) = New List(Of Integer())
      Dim JunctionsToFix As List(Of Integer()) = New List(Of Integer())

      Dim PipeLoss_Instance() As Integer
      Dim I As Integer
      Dim ItemExistsFlag As Boolean

      Dim EquivUserLoss As New FittingLossItem()
      Dim JctCounter As Integer, J As Integer
      Dim Elbow As Bend
      ' The mode is captured so it can be restored after the Yes branch temporarily switches to an
      ' equivalent-length mode.
      Dim CurrentMode As GlobalDeclarations.alternateLossMethodEnum = LossModelData.AltLossFactorMethod

      If OPT_LossModel_Traditional.Checked = False And OPT_LossModel_Darby3K.Checked = True Then
         'IGNORE, THIS IS EXTENDED MODE - AS ONE OPTION NEEDS TO BE SELECTED IN ORDER TO CREATE A VALID XML STRING
         Exit Sub
      End If
      ' Conversion is considered only when leaving the stored traditional mode. When Traditional
      ' becomes checked, both conditions are false and the handler does nothing.
      If OPT_LossModel_Traditional.Checked = False And LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodNone Then
         ' The leading blank entry is why OutList.Count - 1 is passed to ShowYesNoCancelWithArray
         ' later.
         OutList.Add("")
         For Index = 1 To GlobalDeclarations.MaxPipeIndex
            ' A pipe is listed when it has Losses above zero or AddnlLossExist reports extra
            ' losses for its index. Each listed pipe raises PipeCounter even when none of its
            ' items can be converted.
            If PipeObj(Index).Losses > 0 Or AddnlLossExist(Index) Then
               PipeCounter = PipeCounter + 1
               If PipeCounter = 1 Then
                  OutList.Add("===== PIPES =====")
               Else
                  OutList.Add("")
               End If
               OutList.Add("Pipe " & PipeObj(Index).NumberAndName(True, 1, True) & " losses")
               ' Slot 0 holds the pipe index. Slots 1 to 7 add up quantities by target type: 1
               ' from ID 100004, 2 from 100001, 3 from 102001 and 103001 together, 4 from 603002,
               ' 5 from 202001, 6 from 204001, and 7 from 300001. For example, two 100001 items
               ' with quantities 2 and 3 give slot 2 = 5. The slot numbers match the
               ' PipeEquivLengthTableQuantities indices written in the Yes branch.
               ReDim PipeLoss_Instance(7)                            '<-- 8 numbers used for checks and counts
               PipeLoss_Instance(0) = Index
               ItemExistsFlag = False
               With PipeObj(Index).AddLossObj
                  For I = 1 To .NumAddLosses
                     ' Items of AddLossType 0 are always reported as removed. Every other item
                     ' starts with its display name and quantity, and the mapping text is appended
                     ' to it.
                     If .AddLossType(I) = 0 Then
                        OutString = "Special Loss (User-Defined or Area Change)  --> NOT CONVERTED, REMOVED"
                     Else
                        OutString = ComponentData.AddLossMgr.AddLossItem(.LossIndex(I)).GetDisplayName(1, False) & _
                                    ", Quantity= " & .Quantity(I).ToString
                        Select Case .AddLossType(I)
                           Case 1 'ELBOWS
                              If ComponentData.AddLossMgr.AddLossItem(.LossIndex(I)).ID = 100004 Then
                                 'standard 45 degree
                                 ItemExistsFlag = True
                                 PipeLoss_Instance(1) = PipeLoss_Instance(1) + .Quantity(I)                 'counter for consolidated elbows
                                 OutString = OutString & " --> " & Junction_Mod.EquivLengthLossTypeText_Elbows(0)
                              ElseIf ComponentData.AddLossMgr.AddLossItem(.LossIndex(I)).ID = 100001 Then
                                 'standard 90 degree
                                 ItemExistsFlag = True
                                 PipeLoss_Instance(2) = PipeLoss_Instance(2) + .Quantity(I)                'counter for consolidated elbows
                                 OutString = OutString & " --> " & Junction_Mod.EquivLengthLossTypeText_Elbows(1)
                              ElseIf ComponentData.AddLossMgr.AddLossItem(.LossIndex(I)).ID = 102001 Then
                                 'long turn
                                 ItemExistsFlag = True
                                 PipeLoss_Instance(3) = PipeLoss_Instance(3) + .Quantity(I)                    'counter for consolidated elbows
                                 OutString = OutString & " --> " & Junction_Mod.EquivLengthLossTypeText_Elbows(2)
                              ElseIf ComponentData.AddLossMgr.AddLossItem(.LossIndex(I)).ID = 103001 Then
                                 'long turn for backward compatibility
                                 ItemExistsFlag = True
                                 PipeLoss_Instance(3) = PipeLoss_Instance(3) + .Quantity(I)                    'counter for consolidated elbows
                                 OutString = OutString & " --> " & Junction_Mod.EquivLengthLossTypeText_Elbows(2)
                              Else
                                 OutString = OutString & " --> NOT CONVERTED, REMOVED"
                              End If
                           Case 6 'TEES
                              If ComponentData.AddLossMgr.AddLossItem(.LossIndex(I)).ID = 603002 Then
                                 'converging
                                 ItemExistsFlag = True
                                 PipeLoss_Instance(4) = PipeLoss_Instance(4) + .Quantity(I)                   'counter for consolidated tees
                                 OutString = OutString & " --> " & Junction_Mod.EquivLengthLossTypeText_Tees(0)
                              Else
                                 OutString = OutString & " --> NOT CONVERTED, REMOVED"
                              End If
                           Case 2 'ENTRANCES
                              If ComponentData.AddLossMgr.AddLossItem(.LossIndex(I)).ID = 202001 Then
                                 ItemExistsFlag = True
                                 PipeLoss_Instance(5) = PipeLoss_Instance(5) + .Quantity(I)                        'counter for consolidated entrances
                                 OutString = OutString & " --> " & Junction_Mod.EquivLengthLossTypeText_Valves(0)
                              ElseIf ComponentData.AddLossMgr.AddLossItem(.LossIndex(I)).ID = 204001 Then
                                 ItemExistsFlag = True
                                 PipeLoss_Instance(6) = PipeLoss_Instance(6) + .Quantity(I)                        'counter for consolidated entrances
                                 OutString = OutString & " --> " & Junction_Mod.EquivLengthLossTypeText_Valves(1)
                              Else
                                 OutString = OutString & " --> NOT CONVERTED, REMOVED"
                              End If
                           Case 3 'EXIT
                              If ComponentData.AddLossMgr.AddLossItem(.LossIndex(I)).ID = 300001 Then
                                 ItemExistsFlag = True
                                 PipeLoss_Instance(7) = PipeLoss_Instance(7) + .Quantity(I)                        'counter for consolidated exits
                                 OutString = OutString & " --> " & Junction_Mod.EquivLengthLossTypeText_Valves(2)
                              Else
                                 OutString = OutString & " --> NOT CONVERTED, REMOVED"
                              End If
                           Case Else
                              OutString = OutString & " --> NOT CONVERTED, REMOVED"
                        End Select
                     End If
                     OutList.Add(OutString)
                  Next
               End With
               ' A pipe goes into PipesToFix only if at least one of its items mapped to a slot.
               ' Pipes whose items are all unmapped are still listed so the user sees what will be
               ' lost.
               If ItemExistsFlag Then
                  PipesToFix.Add(PipeLoss_Instance)
               End If
            End If
         Next

         ' Only junction types 6 and 8 are examined. J counts the junctions listed so far, so the
         ' JUNCTIONS header is written just before the first one.
         For JctCounter = 1 To GlobalDeclarations.MaxJctIndex
            Select Case JctObj(JctCounter).JctType
               Case 6
                  'ELBOW
                  Elbow = JctObj(JctCounter).JElbow
                  ' ElbowType 0 qualifies only with R_D exactly 1.0 or 1.5 and an angle of exactly
                  ' 90, and it maps to target 2. ElbowType 1 qualifies at exactly 90, mapping to
                  ' 1, or 45, mapping to 0. All other elbows are skipped without being listed.
                  If Elbow.ElbowType = 0 Then
                     If (Elbow.R_D = 1.0 Or Elbow.R_D = 1.5) And Elbow.Angle = 90.0! Then
                        J = J + 1
                        If J = 1 Then
                           OutList.Add("")
                           OutList.Add("===== JUNCTIONS =====")
                        End If
                        OutString = "Junction " & JctObj(JctCounter).NumberAndName(True, 1, True)
                        OutString = OutString & ": Smooth Elbow (r/d=" & Elbow.R_D.ToString & ") --> Elbow, 90 deg. long-turn"
                        OutList.Add(OutString)

                        ReDim PipeLoss_Instance(1)
                        PipeLoss_Instance(0) = JctCounter               'index of junction
                        PipeLoss_Instance(1) = 2                        'type of elbow
                        JunctionsToFix.Add(PipeLoss_Instance)
                     End If
                  ElseIf Elbow.ElbowType = 1 Then
                     If Elbow.Angle = 90.0! Or Elbow.Angle = 45.0! Then
                        J = J + 1
                        If J = 1 Then
                           OutList.Add("")
                           OutList.Add("===== JUNCTIONS =====")
                        End If
                        OutString = "Junction " & JctObj(JctCounter).NumberAndName(True, 1, True)
                        ReDim PipeLoss_Instance(1)
                        PipeLoss_Instance(0) = JctCounter               'index of junction
                        If Elbow.Angle = 90.0! Then
                           OutString = OutString & ": Standard Elbow (angle=" & Elbow.Angle.ToString & ") --> Elbow, 90 deg. standard"
                           PipeLoss_Instance(1) = 1
                        ElseIf Elbow.Angle = 45.0! Then
                           OutString = OutString & ": Standard Elbow (angle=" & Elbow.Angle.ToString & ") --> Elbow, 45 deg."
                           PipeLoss_Instance(1) = 0
                        End If
                        JunctionsToFix.Add(PipeLoss_Instance)
                        OutList.Add(OutString)
                     End If
                  End If
                  ' Elbows leave the loop iteration here, so only type 8 junctions reach the valve
                  ' section below.
                  Continue For
               Case 8
                  'IF IT HAS PIPE ENTRY TYPE THEN THERE IS A VALVE OBJECT THAT NEEDS TO BE CONVERTED
               Case Else
                  Continue For
            End Select

            ' A freshly dimensioned array starts at zero. If the valve does not match, slot 0
            ' stays 0, and since junction indices start at 1, the check at 337 then skips it.
            ReDim PipeLoss_Instance(1)
            With JctObj(JctCounter).JValve
               ' Only valves whose source is the handbook and whose AddLossID is 202001 or 204001
               ' are mapped, to valve text index 0 or 1. The same index is later stored as
               ' EquivLengthLossType.
               If .ValveSource = GlobalDeclarations.valveSourceEnum.valveSourceHandbook Then
                  If .AddLossID = 202001 Then
                     PipeLoss_Instance(0) = JctCounter         'index of this junction
                     PipeLoss_Instance(1) = 0                  'type of entrance loss
                     OutString = ": " & ComponentData.AddLossMgr.AddLossItem(.AddLossIndex).GetDisplayName(1, False) & " --> " & _
                                 Junction_Mod.EquivLengthLossTypeText_Valves(0)
                  ElseIf .AddLossID = 204001 Then
                     PipeLoss_Instance(0) = JctCounter         'index of this junction
                     PipeLoss_Instance(1) = 1                  'type of entrance loss
                     OutString = ": " & ComponentData.AddLossMgr.AddLossItem(.AddLossIndex).GetDisplayName(1, False) & " --> " & _
                               Junction_Mod.EquivLengthLossTypeText_Valves(1)
                  End If
               End If
            End With


            If PipeLoss_Instance(0) > 0 Then
               JunctionsToFix.Add(PipeLoss_Instance)                      'this is a list of arrays
               OutString = "Junction " & JctObj(JctCounter).NumberAndName(True, 1, True) & OutString
               OutList.Add(OutString)
            End If
         Next


         ' If nothing was listed, no dialog appears and no data is cleared, so the switch simply
         ' proceeds.
         If PipeCounter > 0 Or JunctionsToFix.Count > 0 Then
            'EXTENDED OPTIONS - LOSSES CONVERSION
            Dim ExtendedLossForm As New General_Info_Form
            ExtendedLossForm.Text = "Convert from Traditional K Factors"
            ExtendedLossForm.LBL_Question.Text = "There are pipes with losses or elbows and valves. Some can be converted to the corresponding equivalent length items but some cannot and will be discarded." & ControlChars.NewLine & _
                                                 "Click 'Yes' = convert, 'No' = discard ALL losses, 'Cancel' = do nothing and return."
            ExtendedLossForm.LBL_Header.Text = "Pipes with Losses and Junction Types"
            ExtendedLossForm.ShowYesNoCancelWithArray(OutList.ToArray, OutList.Count - 1, True)
            ' Setting Cancel as the AcceptButton makes pressing Enter cancel instead of converting
            ' or discarding.
            ExtendedLossForm.AcceptButton = ExtendedLossForm.BTN_Cancel
            Select Case ExtendedLossForm.ShowDialog(Me)
               Case Windows.Forms.DialogResult.Cancel
                  ' Re-checking Traditional fires this handler with Checked True, which does
                  ' nothing. The stored mode stays traditional.
                  OPT_LossModel_Traditional.Checked = True        'toggle back because there are things not converted
               Case Windows.forms.DialogResult.No
                  ' Answering No keeps the new option and removes every traditional loss from the
                  ' scenario.
                  ComponentData.Clear_Traditional_1K_From_Scenario()            'discard the legacy losses
               Case Windows.forms.DialogResult.Yes

                  'clear the legacy losses
                  ComponentData.Clear_Traditional_1K_From_Scenario()            'discard the legacy losses

                  'convert legacy losses to equiv lengths
                  If IsMetricDefaultUnits() Then
                     LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                  Else
                     LossModelData.AltLossFactorMethod = GlobalDeclarations.alternateLossMethodEnum.alternateLossMethodEquivLength_English
                  End If


                  For Each PipeLoss_Instance In PipesToFix
                     With PipeObj(PipeLoss_Instance(0))
                        For I = 1 To 7
                           If PipeLoss_Instance(I) > 0 Then
                              .NumberOfEquivLengthTypes = .NumberOfEquivLengthTypes + 1               'number of items
                              .PipeEquivLengthTableQuantities(I) = CommonNumbers.CSingle(CStr(PipeLoss_Instance(I)), False, False)      'QUANTITY
                           Else
                              .PipeEquivLengthTableQuantities(I) = 0.0
                           End If
                        Next

                        .PipeTotalEquivLengthFeet = .Update_Pipe_EquivLength_Total        'here, because the computation only works in the current lossModel mode
                     End With
                  Next PipeLoss_Instance


                  ' Each elbow becomes ElbowType 5 with the target number from slot 1. Each valve
                  ' changes its source to equivalent length. Both then recompute their loss factor
                  ' under the temporary mode.
                  For Each PipeLoss_Instance In JunctionsToFix
                     With JctObj(PipeLoss_Instance(0))
                        Select Case .JctType
                           Case 6
                              'JUNCTION OBJECT - ELBOW
                              .JElbow.ElbowType = 5
                              .JElbow.EquivLengthLossType = PipeLoss_Instance(1)
                              .JElbow.UpdateLossFactor(GlobalDeclarations.diaChangeEnum.diaInput)        'compute loss with whatever units we are currently using
                           Case 8
                              'JUNCTION OBJECT - VALVE (ENTRANCE)
                              .JValve.ValveSource = GlobalDeclarations.valveSourceEnum.valveSourceEquivLength
                              .JValve.EquivLengthLossType = PipeLoss_Instance(1)
                              .JValve.UpdateLossFactor(GlobalDeclarations.diaChangeEnum.diaInput)        'compute loss with whatever units we are currently using
                        End Select
                     End With
                  Next PipeLoss_Instance

                  'put back to whatever was set before, so that value change field triggers work properly
                  LossModelData.AltLossFactorMethod = CurrentMode       'IE - 1K, and metric/english equiv values should be retained
            End Select
         End If
      End If
   End Sub
End Class
