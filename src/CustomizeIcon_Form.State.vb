''' <summary>
''' What the icon window keeps from one opening to the next.
''' </summary>
Partial Class CustomizeIcon_Form

    ''' <summary>
    ''' Whether the colour picker was open when the window last closed.
    ''' </summary>
    Private Shared IconFormXpand As Boolean

End Class
