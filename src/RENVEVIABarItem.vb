''' <summary>
''' Contract for a bar entry: caption, user data, enabled, visible and delimiter flags.
''' </summary>
Public Interface RENVEVIABarItem
    Property UserData() As Object
    Property Text() As String
    Property Enabled() As Boolean
    Property Visible() As Boolean
    Property Delimiter() As Boolean
End Interface
