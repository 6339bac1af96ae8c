Partial Module GlobalDeclarations

    ''' <summary>The junction tools of the workspace toolbox, by junction type (1 to 29).</summary>
    Public ToolboxData() As ToolboxTool = Enumerable.Range(0, 30).Select(Function(i) New ToolboxTool).ToArray

End Module

''' <summary>
''' One junction tool of the toolbox: its slot (Position, above 0 in the toolbox, below 0 among
''' the tools not used) and the icon, rotation and colour that new junctions of its type take: the
''' user's current choice, the user's saved default and the program's default.
''' </summary>
Public Class ToolboxTool
    Public Position As Integer
    Public ShowShortcutButton As Boolean = True
    Public ShowShortcutLabel As Boolean = True
    Public AFTDefaultIcon As Integer = 1
    Public AFTDefaultRotation As RotateFlipType = RotateFlipType.RotateNoneFlipNone
    Public AFTDefaultColor As Color = Color.Black
    Public UserDefaultIcon As Integer = 1
    Public UserDefaultRotation As RotateFlipType = RotateFlipType.RotateNoneFlipNone
    Public UserDefaultColor As Color = Color.Black
    Public RevertDefaultIcon As Integer = 1
    Public RevertDefaultRotation As RotateFlipType = RotateFlipType.RotateNoneFlipNone
    Public RevertDefaultColor As Color = Color.Black
End Class
