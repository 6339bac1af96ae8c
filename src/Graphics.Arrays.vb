''' <summary>Comparisons of graph data arrays, and images drawn on.</summary>
Partial Module Graphics

    ''' <summary>Whether every trace (row 2 to NumTraces) has the X values of trace 1 in columns 1 to NumPoints.</summary>
    Public Function AllArrayValuesSame(ByVal X(,) As Double, ByVal NumTraces As Integer, ByVal NumPoints As Integer) As Boolean
        For i As Integer = 2 To NumTraces
            For j As Integer = 1 To NumPoints
                If X(i, j) <> X(1, j) AndAlso Not (Double.IsNaN(X(i, j)) AndAlso Double.IsNaN(X(1, j))) Then Return False
            Next
        Next
        Return True
    End Function

    ''' <summary>Whether two arrays have the same length and the same values.</summary>
    Public Function CompareArrays(ByVal A() As Double, ByVal B() As Double) As Boolean
        If A.Length <> B.Length Then Return False
        For i As Integer = 0 To A.Length - 1
            If A(i) <> B(i) Then Return False
        Next
        Return True
    End Function

    ''' <summary>A drawing surface on an image (System.Drawing.Graphics.FromImage, under the name of this module).</summary>
    Public Function FromImage(ByVal Image As Image) As System.Drawing.Graphics
        Return System.Drawing.Graphics.FromImage(Image)
    End Function

End Module
