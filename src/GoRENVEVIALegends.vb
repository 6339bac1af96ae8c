' Draws a diagram node that serves as a legend: a vertical stack of text rows, each of which may
' have a filled colour square in front of its text. AddText appends a row with its own bold or
' regular copy of the font and grows Height by an estimate. Paint then lays the rows out from the
' node's location downward, recomputes Height and Width from the measured text, and draws an
' optional border. ClearText disposes the fonts the legend created and empties the list.
Imports Northwoods.Go

Class GoRENVEVIALegend
    Inherits GoNode

    ''' <summary>
    ''' Rows in drawing order. Each row's font is created by AddText and disposed by ClearText, so
    ''' the legend owns these fonts.
    ''' </summary>
    Private TextSections As New List(Of GoRENVEVIALegendTextSection)
    Friend Property BorderShow As Boolean = True
    Friend Property BorderColor As Color = Color.Black

    ''' <summary>
    ''' Side of the colour square in pixels. A row with a square is at least MapColorSize + 4 tall,
    ''' and its text starts 4 pixels after the square.
    ''' </summary>
    Friend Property MapColorSize As Integer = 16

    Friend Sub ClearText()
        For Each s As GoRENVEVIALegendTextSection In TextSections
            ' Disposing is valid only because every font in the list is a copy made in AddText and
            ' not the caller's font.
            s.textfont.Dispose()
        Next
        TextSections.Clear()
        ' Restarts the height estimate at 10 so that later AddText calls add to a small base.
        Height = 10
    End Sub

    ' mapcolor = color.empty means there is no map color associated with this text.

    Friend Sub AddText(text As String, font As Font, Bold As Boolean, align As ContentAlignment, textcolor As Color, mapcolor As Color, pad As Padding)
        ' A new Font is always built, so the caller's font is never stored or disposed. Bold
        ' chooses between a bold and a regular style.
        Dim nfont As Font
        If Bold Then
            nfont = New Font(font, FontStyle.Bold)
        Else
            nfont = New Font(font, FontStyle.Regular)
        End If

        TextSections.Add(New GoRENVEVIALegendTextSection(text, nfont, align, textcolor, mapcolor, pad))

        Dim gr As Drawing.Graphics = FORMVisual.DiagramVR.CreateGraphics()
        ' Measures with wrapping at the usable width, which is Width minus the horizontal padding.
        ' For example, Width 200 and padding of 4 on each side give 192.
        Dim ff As SizeF = gr.MeasureString(text, nfont, New SizeF(Width - pad.Left - pad.Right, 2000))
        gr.Dispose()

        If mapcolor.IsEmpty Then ' text has no mapcolor so we are only interested in the height of the text.
            Height = Height + ff.Height + pad.Top + pad.Bottom
        Else ' text has a mapcolor so we are only intested in mapcolor height or text height.
            ' Example: MapColorSize 16 gives a threshold of 20. Text 15 high with top and bottom
            ' padding of 4 adds 20 + 8 = 28, while text 25 high adds 25 + 8 = 33.
            If ff.Height > (MapColorSize + 4) Then
                Height = Height + ff.Height + pad.Top + pad.Bottom
            Else
                Height = Height + MapColorSize + 4 + pad.Top + pad.Bottom
            End If
        End If

    End Sub

    Public Overrides Sub Paint(g As System.Drawing.Graphics, view As Northwoods.Go.GoView)
        Dim w As Single = 200  'We set the minimum width of the legend to be 200 and so if any legend text sections are more than 200 wide then we need to adjust the legend width according

        If TextSections.Count = 0 Then
            ' A legend with no rows draws nothing.
            Return
        Else
            Visible = True

            ' y walks down from the node's top-left as each row is drawn.
            Dim x As Single = Location.X
            Dim y As Single = Location.Y

            For Each gtxt As GoRENVEVIALegendTextSection In TextSections

                ' Set up string format.
                Dim sf As New StringFormat
                ' Only the horizontal part of the alignment is used, because LineAlignment is
                ' always Near.
                Select Case gtxt.textAlign
                    Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                        sf.Alignment = StringAlignment.Center
                    Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                        sf.Alignment = StringAlignment.Near
                    Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                        sf.Alignment = StringAlignment.Far
                End Select
                sf.LineAlignment = StringAlignment.Near
                sf.FormatFlags = StringFormatFlags.NoWrap

                Dim m As SizeF
                If gtxt.mapColor.IsEmpty Then
                    ' Paint measures on a single line, unlike AddText, which wraps. The width
                    ' found here feeds the legend's final Width.
                    m = TextRenderer.MeasureText(gtxt.text, gtxt.textfont, New Size(2000, 100), TextFormatFlags.SingleLine)
                    m = TextRenderer.MeasureText(gtxt.text, gtxt.textfont, New Size(2000, 100), TextFormatFlags.SingleLine)

                    ' w keeps the widest row, including its padding, and never falls below 200.
                    If m.Width + gtxt.Pad.Left + gtxt.Pad.Right > w Then w = m.Width + gtxt.Pad.Left + gtxt.Pad.Right
                    Using br As New SolidBrush(gtxt.textColor)
                        g.DrawString(gtxt.text, gtxt.textfont, br, New Rectangle(CInt(x + gtxt.Pad.Left), CInt(y + gtxt.Pad.Top), CInt(Width - gtxt.Pad.Right - gtxt.Pad.Left), CInt(Bottom - y - gtxt.Pad.Top - gtxt.Pad.Bottom)), sf)
                    End Using
                    y = y + m.Height + gtxt.Pad.Top + gtxt.Pad.Bottom
                Else
                    m = TextRenderer.MeasureText(gtxt.text, gtxt.textfont, New Size(2000, 100), TextFormatFlags.SingleLine)
                    If m.Width + gtxt.Pad.Left + gtxt.Pad.Right > w Then w = m.Width + gtxt.Pad.Left + gtxt.Pad.Right

                    Using br As New SolidBrush(gtxt.mapColor)
                        ' Centres the square on the text's measured height. Pad.Top is not added
                        ' here: with m.Height 15 and MapColorSize 16, the top is y + 7.5 - 8.
                        g.FillRectangle(br, CSng(x + gtxt.Pad.Left), CSng(y + m.Height / 2 - MapColorSize \ 2), CSng(MapColorSize), CSng(MapColorSize))
                    End Using
                    Using br As New SolidBrush(gtxt.textColor)
                        ' Text starts after the square plus a 4-pixel gap, and its width shrinks
                        ' by the same amount.
                        g.DrawString(gtxt.text, gtxt.textfont, br, New Rectangle(CInt(x + gtxt.Pad.Left + MapColorSize + 4), CInt(y + gtxt.Pad.Top), CInt(Width - gtxt.Pad.Right - gtxt.Pad.Left - MapColorSize - 4), CInt(Bottom - y - gtxt.Pad.Top - gtxt.Pad.Bottom)), sf)
                    End Using


                    ' Uses the same row-height rule as AddText, so a short label still reserves
                    ' room for its square.
                    If m.Height > MapColorSize + 4 Then
                        y = y + m.Height + gtxt.Pad.Top + gtxt.Pad.Bottom
                    Else
                        y = y + MapColorSize + 4 + gtxt.Pad.Top + gtxt.Pad.Bottom
                    End If
                End If
                sf.Dispose()
            Next
            ' Replaces AddText's estimate with the height actually laid out, plus a 4-pixel bottom
            ' margin.
            Height = y - Top + 4
            ' Adds 10% to the widest row, so 200 becomes 220. The text rectangles above used the
            ' Width from before this line.
            Width = CSng(w + w * 0.1)
        End If
        If BorderShow Then
            Using p As New Pen(BorderColor, 1)
                ' Drawing at Width - 1 and Height - 1 keeps the 1-pixel border inside the node's
                ' bounds.
                g.DrawRectangle(p, Left, Top, Width - 1, Height - 1)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' A new legend is 200 wide and 0 tall. Height grows only through AddText or Paint.
    ''' </summary>
    Public Sub New()
        Selectable = True
        Movable = True
        Resizable = False
        PickableBackground = True
        Width = 200
        Height = 0

    End Sub

End Class

Friend Class GoRENVEVIALegendTextSection
    Friend Property mapColor As Color = Color.Empty
    Friend Property textColor As Color = Color.Black
    Friend Property text As String = ""
    Friend Property textfont As Font = GlobalDeclarations.FORMWorkspace.Font
    Friend Property textAlign As ContentAlignment
    Friend Property Pad As New Padding(4)

    ''' <summary>
    ''' Stores the font as given, so whoever passes it in decides who disposes it. GoRENVEVIALegend
    ''' passes its own copy.
    ''' </summary>
    Public Sub New(t As String, f As Font, a As ContentAlignment, c As Color, m As Color, p As Padding)
        text = t
        textfont = f
        textAlign = a
        textColor = c
        mapColor = m
        Pad = p
    End Sub
End Class
