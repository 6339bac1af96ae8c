' Namespaces of Northwoods.Go that files import but take nothing from (layouts, GoXtra).
Namespace Northwoods.Go.Layout
    Friend Class NamespaceMarker
    End Class
End Namespace
Namespace Northwoods.GoXtra
    Friend Class NamespaceMarker
    End Class
End Namespace
