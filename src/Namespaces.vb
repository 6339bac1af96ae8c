' The program's own namespaces that its files import but take no type from: each is declared
' here with an empty marker so that those imports resolve.

Namespace Global.AFT.CommonRoutines
    ''' <summary>
    ''' The class is Friend and has no members, so it adds nothing that code could call and is not
    ''' visible outside the assembly; NotInheritable keeps any class from deriving from it.
    ''' </summary>
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.AFT.FM_Common
    ''' <summary>
    ''' Every namespace reuses the name NamespaceMarker without a clash, because each full name
    ''' differs, for example AFT.FM_Common.NamespaceMarker and Config.NamespaceMarker.
    ''' </summary>
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.AFT.RegionalSettings
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.AFT.SharedMemory
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.Config
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.PropertyExtensions
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.RENVEVIA
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.RENVEVIA.Convert
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.RENVEVIA.ModelTypes
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.Solvers
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.SpecialConditionTypes
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.Thermo.ThermoMod
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Global.ThermoClass
    ''' <summary>
    ''' A further imported namespace needs its own block like these, holding its own marker.
    ''' </summary>
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
