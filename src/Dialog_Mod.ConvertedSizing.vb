''' <summary>
''' The sizing set-up of a model file written by a sibling application, turned into this
''' program's: its linked pipes become common size groups, its linked pumps maximum cost groups,
''' and its range sets take the material of the pipes sized from them.
''' </summary>
Partial Module Dialog_Mod

    ''' <summary>
    ''' Gathers each sized pipe that is linked to another (LinkData, the number of the pipe it
    ''' follows, through any chain of links) with the pipe that leads the chain into a common size
    ''' group "Common Size P(lead)", the lead first.
    ''' </summary>
    Friend Sub CreateCommonSizeGroupsFromMercuryLinks()
        Dim Groups As New SortedDictionary(Of Integer, Group_Cls)
        For p As Integer = 1 To MaxPipeIndex
            If Not IsLinkedForSizing(PipeObj(p).OptimizeFlag, PipeObj(p).LinkData) Then Continue For
            Dim Lead As Integer = PipeObj(p).LinkData
            For Steps As Integer = 1 To MaxPipeIndex
                Dim LeadIndex As Integer = PipeIndexFromTag(Lead)
                If LeadIndex <= 0 OrElse Not IsLinkedForSizing(PipeObj(LeadIndex).OptimizeFlag, PipeObj(LeadIndex).LinkData) Then Exit For
                Lead = PipeObj(LeadIndex).LinkData
            Next
            If Not Groups.ContainsKey(Lead) Then
                Groups(Lead) = New Group_Cls With {.GroupName = "Common Size P" & ToSTR(Lead), .GroupType = Group_Cls.grouptypeEnum.grouptypeCommonSize}
                Groups(Lead).PipeTags.Add(Lead)
            End If
            Groups(Lead).PipeTags.Add(PipeObj(p).Number)
        Next
        For Each Group As Group_Cls In Groups.Values
            ComponentData.WkspGroups.AddGroup(Group)
        Next
    End Sub

    ''' <summary>
    ''' Gathers each sized pump that is linked to another (LinkData, the number of the pump it
    ''' follows) with that pump into maximum cost groups "Maximum Cost J(lead)", one for the
    ''' material, one for the installation and one for the maintenance cost, and names the groups
    ''' on each of their pumps.
    ''' </summary>
    Friend Sub CreateMaximumCostGroupsFromMercury()
        Dim CostTypes() As optobjCostTypeEnum = {optobjCostTypeEnum.optobjCostTypeMaterial, optobjCostTypeEnum.optobjCostTypeInstallation, optobjCostTypeEnum.optobjCostTypeMaintenance}
        Dim GroupTypes() As Group_Cls.grouptypeEnum = {Group_Cls.grouptypeEnum.grouptypeMaxCostPumpMaterial, Group_Cls.grouptypeEnum.grouptypeMaxCostPumpInstall, Group_Cls.grouptypeEnum.grouptypeMaxCostPumpMaint}
        For j As Integer = 1 To MaxJctIndex
            If JctObj(j).JctType <> 17 OrElse Not IsLinkedForSizing(JctObj(j).JPump.OptimizeFlag, JctObj(j).JPump.LinkData) Then Continue For
            Dim LeadIndex As Integer = JctIndexFromTag(JctObj(j).JPump.LinkData)
            If LeadIndex <= 0 Then Continue For
            Dim Name As String = "Maximum Cost J" & ToSTR(JctObj(LeadIndex).Number)
            For k As Integer = 0 To CostTypes.GetUpperBound(0)
                Dim GroupIndex As Integer = ComponentData.WkspGroups.GetGroupNameIndex(Name, GroupTypes(k))
                If GroupIndex = 0 Then
                    GroupIndex = ComponentData.WkspGroups.AddGroup(New Group_Cls With {.GroupName = Name, .GroupType = GroupTypes(k)})
                    ComponentData.WkspGroups(GroupIndex).JctTags.Add(JctObj(LeadIndex).Number)
                    JctObj(LeadIndex).SetMaxCostGroup(CostTypes(k), Name)
                End If
                ComponentData.WkspGroups(GroupIndex).JctTags.Add(JctObj(j).Number)
                JctObj(j).SetMaxCostGroup(CostTypes(k), Name)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Links the pipes of the common size groups (GroupIndex, or every group with -1) to the pipe
    ''' that leads their group: LeadPipeIndex when it is in the group, else the group's first pipe;
    ''' only pipe PipeIndex when it is above 0. Unless KeepUngroupedLinks, a pipe in no common size
    ''' group loses its link. With MarkModelChanged a changed link marks the model as changed.
    ''' </summary>
    Friend Sub ResetLinksFromCustomSizeGroups(ByVal KeepUngroupedLinks As Boolean, ByVal GroupIndex As Integer, ByVal PipeIndex As Integer, ByVal LeadPipeIndex As Integer, ByVal MarkModelChanged As Boolean)
        Dim Changed As Boolean
        Dim SetLink = Sub(p As Integer, Link As Integer)
                          If p <= 0 OrElse (PipeIndex > 0 AndAlso p <> PipeIndex) OrElse PipeObj(p).LinkData = Link Then Exit Sub
                          PipeObj(p).LinkData = Link
                          Changed = True
                      End Sub
        Dim Grouped As New HashSet(Of Integer)
        For g As Integer = 1 To ComponentData.WkspGroups.NumGroups
            With ComponentData.WkspGroups(g)
                If .GroupType <> Group_Cls.grouptypeEnum.grouptypeCommonSize Then Continue For
                Grouped.UnionWith(.PipeTags)
                If GroupIndex > 0 AndAlso g <> GroupIndex Then Continue For
                Dim Lead As Integer = .PipeTag(1)
                If LeadPipeIndex > 0 AndAlso .IsPipeInGroup(PipeObj(LeadPipeIndex).Number) Then Lead = PipeObj(LeadPipeIndex).Number
                For i As Integer = 1 To .NumPipes
                    SetLink(.PipeIndex(i), If(.PipeTag(i) = Lead, 0, Lead))
                Next
            End With
        Next
        If Not KeepUngroupedLinks Then
            For p As Integer = 1 To MaxPipeIndex
                If Not Grouped.Contains(PipeObj(p).Number) Then SetLink(p, 0)
            Next
        End If
        If MarkModelChanged AndAlso Changed Then ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
    End Sub

    ''' <summary>
    ''' Gives each pipe range set the material of the first pipe sized from it that names one, as
    ''' this program's range sets name the material of their sizes.
    ''' </summary>
    Friend Sub ConvertMercuryTitanPipeMaterialsOnRangeSets()
        For r As Integer = 1 To NumberOfProjectPipeSizeRanges
            For p As Integer = 1 To MaxPipeIndex
                If GetPipeSizeRangeNumber(PipeObj(p).PipeSizeRangeName) = r AndAlso Not EmptyString(PipeObj(p).Material) Then
                    PipeSizeRange(r).Material = PipeObj(p).Material
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>A sized pipe or pump (OptimizeFlag 4 or more) with a link follows another's size.</summary>
    Private Function IsLinkedForSizing(ByVal OptimizeFlag As Integer, ByVal LinkData As Integer) As Boolean
        Return OptimizeFlag >= 4 AndAlso LinkData > 0
    End Function

End Module
