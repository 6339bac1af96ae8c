' Namespaces of ComponentOne's libraries that files import but take nothing from (Excel, reports, ribbon).
Namespace C1.C1Excel
    Friend Class NamespaceMarker
    End Class
End Namespace
Namespace C1.C1Report
    Friend Class NamespaceMarker
    End Class
End Namespace
Namespace C1.Win.C1Report
    Friend Class NamespaceMarker
    End Class
End Namespace
Namespace C1.Win.C1Ribbon
    Friend Class NamespaceMarker
    End Class
End Namespace
