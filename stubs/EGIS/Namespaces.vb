' Stand-in for EGIS.ShapeFileLib (map shape files): the files import its namespaces but take nothing from them.
Namespace EGIS
    Friend Class NamespaceMarker
    End Class
End Namespace
Namespace EGIS.Controls
    Friend Class NamespaceMarker
    End Class
End Namespace
Namespace EGIS.Projection
    Friend Class NamespaceMarker
    End Class
End Namespace
Namespace EGIS.Projections
    Friend Class NamespaceMarker
    End Class
End Namespace
Namespace EGIS.ShapeFileLib
    Friend Class NamespaceMarker
    End Class
End Namespace
Namespace EGIS.ShapeFileTypes
    Friend Class NamespaceMarker
    End Class
End Namespace
