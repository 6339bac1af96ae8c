' Stand-in: the namespaces of outside libraries (fluid property packages, a delimited-file
' reader, a library exporter, a graph layout library, Office interop) that the program's files
' import but take no type from: each is declared here with an empty public marker so that
' those imports resolve.

Namespace ASCE.FluidProperties
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace ASCEND.Common
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace ExportToLibrary14
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace EXTERNAL.ReadWriteDelimitedTextFiles
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Floor
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace Microsoft.Office.Interop
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace OpenSoftware.DataStructures
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace OpenSoftware.Geometry
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace OpenSoftware.Layout
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
