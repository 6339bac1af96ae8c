' Stand-in for EGIS.ShapeFileLib (map shape files): the files import its namespaces but take nothing from them.
Namespace EGIS
    Friend Class AutoStubNsPlaceholder
    End Class
End Namespace
Namespace EGIS.Controls
    Friend Class AutoStubNsPlaceholder
    End Class
End Namespace
Namespace EGIS.Projection
    Friend Class AutoStubNsPlaceholder
    End Class
End Namespace
Namespace EGIS.Projections
    Friend Class AutoStubNsPlaceholder
    End Class
End Namespace
Namespace EGIS.ShapeFileLib
    Friend Class AutoStubNsPlaceholder
    End Class
End Namespace
Namespace EGIS.ShapeFileTypes
    Friend Class AutoStubNsPlaceholder
    End Class
End Namespace
