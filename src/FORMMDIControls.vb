''' <summary>The controls of the main window as one: switched off while a model file is being saved.</summary>
Module FORMMDIControls

    Friend Property Enabled As Boolean
        Get
            Return FORMMDI.TAB_Side.Enabled
        End Get
        Set(ByVal Value As Boolean)
            For Each Child As Control In FORMMDI.Controls
                If Not TypeOf Child Is MdiClient Then Child.Enabled = Value
            Next
            For Each Child As Form In FORMMDI.MdiChildren
                Child.Enabled = Value
            Next
        End Set
    End Property

End Module
