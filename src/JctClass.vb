''' <summary>The base of every junction: its type number (see jcttypeEnum).</summary>
Public Class JctClass
    Public JctType As Integer
End Class
