''' <summary>The model objects of the workspace: finding them by number, clearing them, the slurry mode.</summary>
Public Module Workspace_Mod

    Public JunctionImages As New JunctionImages_Cls

    ''' <summary>
    ''' The picture of icon IconNumber of junction type JctType (the resource "jct" type "_"
    ''' number), turned by Rotation and drawn in IconColor unless that is empty; a toolbar icon is
    ''' 16 pixels square. Nothing when the type has no such icon.
    ''' </summary>
    Public Function GetJunctionIcon(ByVal JctType As Integer, ByVal IconNumber As Integer, ByVal Rotation As RotateFlipType,
                                    ByVal IconColor As Color, ByVal ForToolbar As Boolean) As Image
        Dim Art As Image = TryCast(My.Resources.ResourceManager.GetObject("jct" & JctType & "_" & IconNumber), Image)
        If Art Is Nothing Then Return Nothing
        Dim Icon As Image = If(ForToolbar, New Bitmap(Art, 16, 16), New Bitmap(Art))
        Icon.RotateFlip(Rotation)
        If Not IconColor.IsEmpty Then Icon = JunctionImages.ReplaceColor(Icon, IconColor)
        Return Icon
    End Function

    ''' <summary>The index of the junction with number Tag; 0 when there is none.</summary>
    Public Function JctIndexFromTag(ByVal Tag As Integer) As Integer
        For i As Integer = 1 To MaxJctIndex
            If JctObj(i) IsNot Nothing AndAlso JctObj(i).Number = Tag Then Return i
        Next i
        Return 0
    End Function

    ''' <summary>The index of the pipe with number Tag; 0 when there is none.</summary>
    Public Function PipeIndexFromTag(ByVal Tag As Integer) As Integer
        For i As Integer = 1 To MaxPipeIndex
            If PipeObj(i) IsNot Nothing AndAlso PipeObj(i).Number = Tag Then Return i
        Next i
        Return 0
    End Function

    ''' <summary>Selects junction JctIndex on the workspace, after clearing the selection unless AddToSelection.</summary>
    Public Sub SelectObjectGraphics(ByVal JctIndex As Integer, ByVal AddToSelection As Boolean)
        With FORMWorkspace.DiagramWS
            If Not AddToSelection Then
                .Selection.Clear()
                For P As Integer = 1 To MaxPipeIndex : PipeObj(P).Selected = False : Next
                For J As Integer = 1 To MaxJctIndex : JctObj(J).Selected = False : Next
            End If
            JctObj(JctIndex).Selected = True
            For Each Item As Northwoods.Go.GoObject In .Document
                If TypeOf Item Is AFTView_Junction AndAlso CType(Item, AFTView_Junction).AFTJunction Is JctObj(JctIndex) Then .Selection.Add(Item)
            Next
        End With
    End Sub

    ''' <summary>Moves the workspace view so that the middle of the selected (or all) pipes and junctions is in its centre.</summary>
    Public Sub ChangeWorkspaceCenter(ByVal Which As ObjSelectEnum)
        Dim Points As New List(Of PointF)
        For P As Integer = 1 To MaxPipeIndex
            If Which = ObjSelectEnum.ObjSelectAll OrElse PipeObj(P).Selected Then Points.Add(New PointF(PipeObj(P).XCenter, PipeObj(P).YCenter))
        Next
        For J As Integer = 1 To MaxJctIndex
            If Which = ObjSelectEnum.ObjSelectAll OrElse JctObj(J).Selected Then Points.Add(New PointF(JctObj(J).CenterX, JctObj(J).CenterY))
        Next
        If Points.Count = 0 Then Exit Sub
        With FORMWorkspace.DiagramWS
            .AutoScrollOffset = New Point(CInt(Points.Average(Function(Pt) Pt.X) - .Width / 2), CInt(Points.Average(Function(Pt) Pt.Y) - .Height / 2))
        End With
    End Sub

    ''' <summary>
    ''' Puts the model's pipes and junctions on the workspace diagram in place of those there
    ''' before: each junction a node (GoJunction) centred on its stored location, with its icon and
    ''' its number and name as its label; each pipe a link (GoPipe) in its colour from its upstream
    ''' junction's node through its bends to its downstream junction's node (a pipe end that joins
    ''' no junction stays at the pipe's own end point).
    ''' </summary>
    Public Sub SetupWorkspaceObjects()
        Dim Diagram As AFTDiagram = FORMWorkspace.DiagramWS
        Diagram.Selection.Clear()
        For Each Item As Northwoods.Go.GoObject In Diagram.Document.ToList()
            If TypeOf Item Is AFTView_Pipe OrElse TypeOf Item Is AFTView_Junction Then Diagram.Document.Remove(Item)
        Next
        For J As Integer = 1 To MaxJctIndex
            Dim Jct As JunctionCommon = JctObj(J)
            Dim Icon As Image = GetJunctionIcon(Jct.JctType, Math.Max(Jct.IconIndex, 1), CType(CInt(Jct.IconRotation), RotateFlipType), Jct.IconColor, False)
            Dim Size As SizeF = If(Icon Is Nothing, New SizeF(32, 32), Icon.Size)
            Jct.GoJunction = New AFTView_Junction With {.AFTJunction = Jct, .Icon = Icon, .Text = Jct.NumberAndName(),
                .Bounds = New RectangleF(Jct.CenterX - Size.Width / 2, Jct.CenterY - Size.Height / 2, Size.Width, Size.Height)}
            Diagram.Document.Add(Jct.GoJunction)
        Next J
        For P As Integer = 1 To MaxPipeIndex
            Dim Pipe As Pipe_Cls = PipeObj(P)
            Pipe.GoPipe = New AFTView_Pipe With {.AFTPipe = Pipe, .PenColor = If(Pipe.PipeColor.IsEmpty, ComponentData.WorkspacePref.PipeColor, Pipe.PipeColor)}
            For V As Integer = 1 To Math.Max(Pipe.NumVerticies, 2)
                Dim JctAtEnd As Integer = If(V = 1, Pipe.UpstreamJctIndex, If(V >= Pipe.NumVerticies, Pipe.DownstreamJctIndex, 0))
                If JctAtEnd > 0 Then
                    Pipe.GoPipe.AddPoint(JctObj(JctAtEnd).CenterX, JctObj(JctAtEnd).CenterY)
                Else
                    Pipe.GoPipe.AddPoint(Pipe.Xwksp(V), Pipe.Ywksp(V))
                End If
            Next V
            Diagram.Document.Add(Pipe.GoPipe)
        Next P
        Diagram.Invalidate()
    End Sub

    ''' <summary>Removes every pipe and junction of the model.</summary>
    Public Sub ClearModelObjects()
        MaxPipeIndex = 0
        MaxJctIndex = 0
        ReDim PipeObj(0)
        PipeObj(0) = New Pipe_Cls
        ReDim JctObj(0)
        ReDim JctPump(0)
        ReDim JctHeatExch(0)
        ReDim JctControlValve(0)
    End Sub

    ''' <summary>
    ''' The objects of a new, empty project: its system, solution, output (the default output
    ''' columns) and transient settings,
    ''' scenarios, groups, design alerts, losses, annotations and bookmarks, the visual report
    ''' settings, the junction that
    ''' carries every junction type's data, the tag registers, the run's messages, notes, Excel exports, pump
    ''' constraints, transient events, the workspace selection, the print pages and the model's
    ''' original version. The preferences
    ''' read from the INI file stay as they are.
    ''' </summary>
    Public Sub InitializeProjectObjects()
        ComponentData.SystemData = New SystemProperties
        ComponentData.SolutionData = New SolutionData_Cls
        ComponentData.OutputData = New OutputData_Cls
        LoadOutputDisplayDefaults()
        ComponentData.TransientControl = New TransientControl_Cls
        ComponentData.ScenarioMgr = New Scenarios_Cls
        ComponentData.WkspGroups = New GroupManager
        ComponentData.DesignAlertMgr = New DesignAlertMgr_Cls
        ComponentData.RawDataManager = New RawDataSetMgr
        ComponentData.AddLossMgr = New AddLossMgr_Cls
        ComponentData.AnnotationMgr = New AnnotationMgr_Cls
        ComponentData.Bookmarks = New Bookmarks_Cls
        AllJctTypeObj = New JunctionCommon
        ResetVRSettings(VisualOutput)
        JctTagRegister = New TagRegister_Cls(ComponentData.objtypesEnum.objtypeJct)
        PipeTagRegister = New TagRegister_Cls(ComponentData.objtypesEnum.objtypePipe)
        MessageManager = New MessageMgr
        OutputNotesMgr = New OutputNotesManager
        ExcelExportMgr = New ExcelExportManager
        PumpConstraints = New DesignRequirementMgr
        SelectedObjs = New SelectedObjects_Cls
        TransientEventSimpleList.Clear()
        TransientEventMultiConditionList.Clear()
        PrintPageConfigsInitialize(True)
        ProjectOrigAppVer = AppVersion
    End Sub

    ''' <summary>The slurry mode of the model: settling slurry while the settling slurry module is in use.</summary>
    Public Function SlurryMode() As GlobalDeclarations.slurrymodeEnum
        Return If(SSLEnabled, GlobalDeclarations.slurrymodeEnum.slurrymodeSettling, GlobalDeclarations.slurrymodeEnum.slurrymodeNone)
    End Function

    Public Function IsSettlingSlurryMode() As Boolean
        Return SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling
    End Function

End Module

''' <summary>Helpers for the junction icons and pictures of the workspace.</summary>
Public Class JunctionImages_Cls

    ''' <summary>The next rotation of an icon: a quarter turn on (none, 90, 180, 270 and back to none).</summary>
    Public Function GetNextRotation(ByVal JctType As Integer, ByVal IconIndex As Integer, ByVal Rotation As RotateFlipType) As RotateFlipType
        Return CType((CInt(Rotation) + 1) Mod 4, RotateFlipType)
    End Function

    ''' <summary>Black or white, whichever reads better on BackColor.</summary>
    Public Function IdealTextColor(ByVal BackColor As Color) As Color
        Dim Brightness As Double = 0.299 * BackColor.R + 0.587 * BackColor.G + 0.114 * BackColor.B
        Return If(Brightness > 128, Color.Black, Color.White)
    End Function

    ''' <summary>A copy of Picture whose visible pixels take NewColor (transparency kept).</summary>
    Public Function ReplaceColor(ByVal Picture As Image, ByVal NewColor As Color) As Image
        Dim Result As New Bitmap(Picture)
        For x As Integer = 0 To Result.Width - 1
            For y As Integer = 0 To Result.Height - 1
                Dim A As Integer = Result.GetPixel(x, y).A
                If A > 0 Then Result.SetPixel(x, y, Color.FromArgb(A, NewColor))
            Next y
        Next x
        Return Result
    End Function

End Class
