' Relabels a fixed set of pipe output parameters depending on whether automated sizing is in use,
' and also provides a recursive tree-to-text helper and two integer-backed level enums for the
' module. For parameters 112, 113 and 121, the sub first asks LanguageObj to fill in localized
' phrases. It falls back to built-in English text only when that call returns False, then writes
' the English copies unconditionally. Parameters 169 to 171 get their display status, and for 171
' its archive level, set to opposite values in the two branches. The branches therefore have to
' stay mirror images of each other.
Imports System.Drawing.Printing


Partial Module Output_Mod


    ''' <summary>
    ''' Indexes PipeOutputParams by fixed positions, so the collection must already hold entries up
    ''' to at least 171. Both branches write the same fields on the same entries, so calling this
    ''' again after IsAutomatedSizingUsedAny changes fully switches the labels back rather than
    ''' leaving a mix.
    ''' </summary>
    Friend Sub UpdateOutputParamsForANS()

        'Enable The Sized Values for Pipe...
        If ((IsAutomatedSizingUsedAny)) Then

            'Try to set some user friendly phrases to use if we can...
            If (LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, _
                                                                             "Sized Pipe Nominal Size", 112, _
                                                                             PipeOutputParams, "", False) = False) Then
                'Just do a generic defaults for this one...
                With PipeOutputParams(112)
                    ' Reached only when the language lookup returned False. The sized labels then
                    ' fall back to these English strings.
                    .OutputCtrlName = "Sized Pipe Nominal Size"
                    .SetHeaderText("Sized - Nominal Size")
                    .VRText = "Sized="
                    .Description = "Nominal pipe size after the automated sizing process"
                End With
            End If
            ' Runs whether or not the lookup succeeded, so an English copy of the label is kept
            ' alongside any localized text just set.
            With PipeOutputParams(112)
                .OutputCtrlNameENGLISH = "Sized Pipe Nominal Size"
                .HeaderTextENGLISH = "Sized - Nominal Size"
                .VRTextENGLISH = "Sized="
                .DescriptionTextENGLISH = "Nominal pipe size after the automated sizing process"
            End With


            'Try to set some user friendly phrases to use if we can...
            If (LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, _
                                                                                "Sized Pipe Schedule/Type", 113, _
                                                                                PipeOutputParams, "", False) = False) Then
                'Just do a generic defaults for this one...
                With PipeOutputParams(113)
                    .OutputCtrlName = "Sized Pipe Schedule/Type"
                    .SetHeaderText("Sized - Schedule/Type")
                    .VRText = "Sized="
                    .Description = "Pipe schedule/type after the automated sizing process"
                End With
            End If
            With PipeOutputParams(113)
                .OutputCtrlNameENGLISH = "Sized Pipe Schedule/Type"
                .HeaderTextENGLISH = "Sized - Schedule/Type"
                .VRTextENGLISH = "Sized="
                .DescriptionTextENGLISH = "Pipe schedule/type after the automated sizing process"
            End With


            'Try to set some user friendly phrases to use if we can...
            If (LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, _
                                                                                "Sized Pipe Cost/Value Total", 121, _
                                                                                PipeOutputParams, "", False) = False) Then
                'Just do a generic defaults for this one...
                With PipeOutputParams(121)
                    .OutputCtrlName = "Sized Pipe Cost/Value Total"
                    .SetHeaderText("Sized - Cost/Value")
                    .VRText = "Cost="
                    .Description = "Cost or value of the pipe based on the automated sizing parameter. Preferred units will be used."
                End With
            End If
            With PipeOutputParams(121)
                .OutputCtrlNameENGLISH = "Sized Pipe Cost/Value Total"
                .HeaderTextENGLISH = "Sized - Cost/Value"
                .VRTextENGLISH = "Cost="
                .DescriptionTextENGLISH = "Cost or value of the pipe based on the automated sizing parameter. Preferred units will be used."
                ' OutputGroup is set only in the unconditional block. The sized branch files the
                ' cost under FixedCosts, while the other branch uses UserDefinedPerItemCostPerHour
                ' for the same entry.
                .OutputGroup = Output_Mod.OutputGroupEnum.FixedCosts
            End With

            'Calculated Viscosity...
            With PipeOutputParams(169)
                ' The sized branch sets 0 on entries 169 to 171, and the other branch sets -1 on
                ' the same three entries.
                .DisplayStatus = 0
            End With

            'Calculated Absolute Roughness...
            With PipeOutputParams(170)
                .DisplayStatus = 0
            End With

            'Does Data Match Table...
            With PipeOutputParams(171)
                .DisplayStatus = 0
                ' Archive level for entry 171 is archivelevelAlways (1) here, against
                ' archivelevelNever (0) in the other branch.
                .ArchiveTransient = Output_Mod.archivelevelEnum.archivelevelAlways
            End With
        Else
            'Makes some other ones show-able when we are not using the ANS...
            If (LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, _
                                                                                "Nominal Size", 112, _
                                                                                PipeOutputParams, "", False) = False) Then
                'Just do a generic defaults for this one...
                With PipeOutputParams(112)
                    .OutputCtrlName = "Nominal Size"
                    .SetHeaderText("Pipe Nominal Size")
                    ' Unlike the sized branch's "Sized=", the value text is left empty here.
                    .VRText = ""
                    .Description = "Nominal size of pipe"
                End With
            End If
            ' Same unconditional English copy as in the sized branch, keeping both branches
            ' symmetric.
            With PipeOutputParams(112)
                .OutputCtrlNameENGLISH = "Nominal Size"
                .HeaderTextENGLISH = "Pipe Nominal Size"
                .VRTextENGLISH = ""
                .DescriptionTextENGLISH = "Nominal size of pipe"
            End With

            'Try to set some user friendly phrases to use if we can...
            If (LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, _
                                                                                "Schedule/Type", 113, _
                                                                                PipeOutputParams, "", False) = False) Then
                'Just do a generic defaults for this one...
                With PipeOutputParams(113)
                    .OutputCtrlName = "Schedule/Type"
                    .SetHeaderText("Pipe Schedule/Type")
                    .VRText = ""
                    .Description = "Schedule or type of material for pipe"
                End With
            End If
            With PipeOutputParams(113)
                .OutputCtrlNameENGLISH = "Schedule/Type"
                .HeaderTextENGLISH = "Pipe Schedule/Type"
                .VRTextENGLISH = ""
                .DescriptionTextENGLISH = "Schedule or type of material for pipe"
            End With

            'Try to set some user friendly phrases to use if we can...
            If (LanguageObj.SetOutputParameterGroupPhrasesForSingleParameter(Language.OutputParamHeadingEnum.HeadingPipe, _
                                                                                "Pipe Cost/Value Total", 121, _
                                                                                PipeOutputParams, "", False) = False) Then
                'Just do a generic defaults for this one...
                With PipeOutputParams(121)
                    .OutputCtrlName = "Pipe Cost/Value Total"
                    .SetHeaderText("Cost/Value")
                    .VRText = "Cost="
                    .Description = "Cost or value of the pipe. Preferred units will be used."
                End With
            End If
            With PipeOutputParams(121)
                .OutputCtrlNameENGLISH = "Pipe Cost/Value Total"
                .HeaderTextENGLISH = "Cost/Value"
                .VRTextENGLISH = "Cost="
                .DescriptionTextENGLISH = "Cost or value of the pipe. Preferred units will be used."
                ' This branch puts the cost entry under a different group than the sized branch's
                ' FixedCosts.
                .OutputGroup = Output_Mod.OutputGroupEnum.UserDefinedPerItemCostPerHour
            End With
            'Calculated Viscosity...
            With PipeOutputParams(169)
                ' Mirrors the 0 set in the sized branch, so switching modes toggles these three
                ' entries.
                .DisplayStatus = -1
            End With

            'Calculated Absolute Roughness...
            With PipeOutputParams(170)
                .DisplayStatus = -1
            End With

            'Does Data Match Table...
            With PipeOutputParams(171)
                .DisplayStatus = -1
                ' Mirrors archivelevelAlways in the sized branch.
                .ArchiveTransient = Output_Mod.archivelevelEnum.archivelevelNever
            End With
        End If


    End Sub

    ''' <summary>
    ''' Builds an indented outline of a tree list node and all its descendants by depth-first,
    ''' parent-before-children recursion, using only the first column's display text. For example,
    ''' node "A" at level 0 with one child "B" yields "A", a newline, then four spaces and "B".
    ''' There is no trailing newline, and recursion depth equals the subtree depth.
    ''' </summary>
    Friend Function GetNodeText(ByVal Node As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal Level As Integer) As String
        Dim Str As String

        ' Indents four spaces per level, so level 2 gets 8 spaces. Level must be non-negative
        ' because Space rejects negative counts.
        Str = Space(Level * 4) & Node.GetDisplayText(0)
        For Each ChildNode As DevExpress.XtraTreeList.Nodes.TreeListNode In Node.Nodes
            ' Each child block is preceded by a newline rather than followed by one, which is why
            ' a leaf returns just its own line.
            Str = Str & vbNewLine & GetNodeText(ChildNode, Level + 1)
        Next

        Return Str
    End Function

    ''' <summary>
    ''' Explicit Integer values let stored or compared numbers map directly to members. The sub
    ''' above assigns Always and Never to ArchiveTransient, and StaticArea sits below Never at -1.
    ''' </summary>
    Friend Enum archivelevelEnum As Integer
        archivelevelStaticArea = -1
        archivelevelNever = 0
        archivelevelAlways = 1
        archivelevelVarProps = 2
        archivelevelHeatTransfer = 3
        archivelevelXTS = 4
    End Enum

    ''' <summary>
    ''' Explicit consecutive values from 0 (None) to 7 (DesignAlert). No member is referenced
    ''' elsewhere in this module's shown code.
    ''' </summary>
    Friend Enum warninglevelEnum As Integer
        warninglevelNone = 0
        warninglevelInfo = 1
        warninglevelCaution = 2
        warninglevelRecommendation = 3
        warninglevelWarning = 4
        warninglevelCritical = 5
        warninglevelError = 6
        warninglevelDesignAlert = 7
    End Enum

End Module
