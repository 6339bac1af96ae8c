Imports Northwoods.Go

''' <summary>
''' A junction on a diagram: the node that stands for one junction of the model, drawn as its icon
''' with its label (the node's Text) centred below it.
''' </summary>
Public Class AFTView_Junction
    Inherits GoNode

    Public Property AFTJunction As JunctionCommon
    ''' <summary>The annotation anchored to this junction (Annotation.AnchorObjTag sets it).</summary>
    Friend Property AFTAnchoredAnnotation As AFTView_Annotation
    ''' <summary>The junction's icon, drawn in the bounds; without one the bounds are outlined.</summary>
    Public Property Icon As Image

    Public Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal view As GoView)
        If Icon Is Nothing Then g.DrawRectangle(Pens.Gray, Left, Top, Width, Height) Else g.DrawImage(Icon, Bounds)
        If String.IsNullOrEmpty(Text) Then Exit Sub
        Dim TextSize As SizeF = g.MeasureString(Text, view.Font)
        Using LabelBrush As New SolidBrush(ComponentData.WorkspacePref.JctLabelColor)
            g.DrawString(Text, view.Font, LabelBrush, Left + (Width - TextSize.Width) / 2, Bottom)
        End Using
    End Sub

End Class
