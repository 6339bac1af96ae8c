' Stand-in for Northwoods.Go.Draw.GoColorControl, the colour picker of the icon customising form: a
' palette of the named colours (by hue, then brightness) above two swatches, the old colour and the
' chosen one. A click on the palette sets Color and raises ColorChanged. PropertyChoice, PropertyPart
' and View are kept as set; with a view they would name what the colour is applied to.

Namespace Northwoods.Go.Draw

    ''' <summary>
    ''' Paints the palette as a 14-column grid above a bottom strip 30 pixels high that holds the
    ''' two swatches, and turns a click back into a palette index through the same CellSize grid, so
    ''' resizing the control rescales drawing and hit-testing together.
    ''' </summary>
    Public Enum GoPropertyModifierChoice
        Replace = 0
    End Enum

    Public Enum GoPropertyModifierPart
        Pen = 0
        Brush = 1
    End Enum

    Public Class GoColorControl
        Inherits UserControl

        Private Const Columns As Integer = 14
        Private ReadOnly mPalette As Color()
        Private mColor As Color = Color.Black

        Public Event ColorChanged As EventHandler

        Public Property OldColor As Color = Color.Black
        Public Property PropertyChoice As GoPropertyModifierChoice
        Public Property PropertyPart As GoPropertyModifierPart
        Public Property SolidOnly As Boolean
        Public Property View As GoView

        Public Sub New()
            DoubleBuffered = True
            mPalette = [Enum].GetValues(GetType(KnownColor)).Cast(Of KnownColor)().
                Select(Function(k) Color.FromKnownColor(k)).
                Where(Function(c) Not c.IsSystemColor AndAlso c.A = 255).
                OrderBy(Function(c) If(c.GetSaturation() < 0.1F, -1.0F, c.GetHue())).
                ThenBy(Function(c) c.GetBrightness()).ToArray()
        End Sub

        Public Property Color As Color
            Get
                Return mColor
            End Get
            Set(value As Color)
                If value = mColor Then Exit Property
                mColor = value
                Invalidate()
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private ReadOnly Property CellSize As SizeF
            Get
                Dim rowsNeeded As Integer = (mPalette.Length + Columns - 1) \ Columns
                Return New SizeF(ClientSize.Width / CSng(Columns), (ClientSize.Height - 30) / CSng(Math.Max(1, rowsNeeded)))
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim cs As SizeF = CellSize
            For i As Integer = 0 To mPalette.Length - 1
                Using b As New SolidBrush(mPalette(i))
                    e.Graphics.FillRectangle(b, (i Mod Columns) * cs.Width, (i \ Columns) * cs.Height, cs.Width - 1, cs.Height - 1)
                End Using
            Next
            Dim half As Single = ClientSize.Width / 2.0F
            Using oldB As New SolidBrush(OldColor), newB As New SolidBrush(mColor)
                e.Graphics.FillRectangle(oldB, 0, ClientSize.Height - 26, half - 2, 24)
                e.Graphics.FillRectangle(newB, half, ClientSize.Height - 26, half, 24)
            End Using
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim cs As SizeF = CellSize
            Dim i As Integer = CInt(Math.Floor(e.Y / cs.Height)) * Columns + CInt(Math.Floor(e.X / cs.Width))
            If e.Y < ClientSize.Height - 30 AndAlso i >= 0 AndAlso i < mPalette.Length Then Color = mPalette(i)
        End Sub
    End Class

End Namespace
