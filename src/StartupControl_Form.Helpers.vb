Imports Northwoods.Go

''' <summary>
''' What the start-up window asks of the program beside its own controls: the kinds of fluid
''' library of its recent fluids, the sample units of a unit type, and applying the workspace
''' preferences its preferences panel sets.
''' </summary>
Partial Friend Class StartupControl_Form

    ''' <summary>The fluid library a recent fluid came from (RecentFluid.FluidDBType).</summary>
    Friend Enum FluidListType
        XTS = 1
        CP4 = 2
        CP7 = 3
        REFPROPSTD = 5
        REFPROPBENSON = 6
        SCT = 7
        BY = 8
    End Enum

    ''' <summary>
    ''' Adds a node for unit type UnitType (under ParentNode, or at the top of Tree) with its units
    ''' as children; OnlyOffered leaves out the units the unit system and filter do not offer.
    ''' </summary>
    Private Sub LoadUnitTypeIntoTreeview(ByVal Tree As TreeView, ByVal ParentNode As TreeNode, ByVal UnitType As Integer, ByVal OnlyOffered As Boolean)
        Dim Family As UnitFamily_Cls = UnitFamily(UnitType)
        Dim Node As TreeNode = If(ParentNode Is Nothing, Tree.Nodes, ParentNode.Nodes).Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, Family.FamilyName))
        For k As Integer = 1 To Family.NumUnits
            If OnlyOffered And Family.UnitType(k).Status <> 1 Then Continue For
            Node.Nodes.Add(Family.UnitType(k).DisplayName)
        Next k
    End Sub

    ''' <summary>Shows or hides the grid of the workspace.</summary>
    Private Sub SetShowGrid(ByVal Show As Boolean)
        FORMWorkspace.DiagramWS.GridStyle = If(Show, GoViewGridStyle.Line, GoViewGridStyle.None)
    End Sub

    ''' <summary>Draws Diagram with the pipe style, grid and font of the workspace preferences Pref.</summary>
    Friend Shared Sub UpdateViewSettings(ByVal Pref As ComponentData.WorkspacePref_Cls, ByVal Diagram As AFTDiagram)
        Diagram.AFTPipeDrawStyle = If(Pref.PipeDrawMode = PipeDrawModeEnum.Isometric, AFTDiagram.AFTPipeDrawStyleEnum.Isometric, AFTDiagram.AFTPipeDrawStyleEnum.line)
        Diagram.GridStyle = If(Pref.ShowGrid, GoViewGridStyle.Line, GoViewGridStyle.None)
        Diagram.Font = Pref.WkspFont
        Diagram.Invalidate()
    End Sub

End Class
