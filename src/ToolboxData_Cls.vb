''' <summary>
''' One tool (junction type) of the workspace toolbox (Workspace_Mod.ToolboxData): its place
''' (1, 2, ... in use; -1, -2, ... put aside; 0 none), and its icon, rotation and colour as the
''' user set them, as the program's defaults give them and as they were before the last change.
''' </summary>
Public Class ToolboxData_Cls
    Public Position As Integer
    Public UserDefaultIcon As Integer = 1
    Public UserDefaultRotation As Integer
    Public UserDefaultColor As Color = Color.Black
    Public AFTDefaultIcon As Integer = 1
    Public AFTDefaultRotation As Integer
    Public AFTDefaultColor As Color = Color.Black
    Public RevertDefaultIcon As Integer = 1
    Public RevertDefaultRotation As Integer
    Public RevertDefaultColor As Color = Color.Black
    ''' <summary>Shortcut buttons and their labels are shown on the toolbox (kept on tool 1).</summary>
    Public ShowShortcutButton As Boolean = True
    Public ShowShortcutLabel As Boolean = True
End Class
