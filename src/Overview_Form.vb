''' <summary>
''' The workspace overview (the global FormOverview), a tool window over the main window that
''' draws the workspace diagram made small: ZoomToFit scales the diagram's objects to the window.
''' </summary>
Public Class Overview_Form
    Inherits Form

    ''' <summary>How much the diagram is made smaller, and its point drawn at the window's top left.</summary>
    Friend DocScale As Single = 1.0!
    Friend DocPosition As PointF

    Public Sub New()
        Text = "Overview"
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        ShowInTaskbar = False
        DoubleBuffered = True
        BackColor = Color.White
        ClientSize = New Size(240, 180)
    End Sub

    ''' <summary>Scales the workspace diagram so that all its objects fill the window.</summary>
    Friend Sub ZoomToFit()
        Dim Bounds As RectangleF = RectangleF.Empty
        For Each Item As Northwoods.Go.GoObject In FORMWorkspace.DiagramWS.Document
            If Item.Visible Then Bounds = If(Bounds.IsEmpty, Item.Bounds, RectangleF.Union(Bounds, Item.Bounds))
        Next
        DocPosition = Bounds.Location
        DocScale = 1.0!
        If Bounds.Width > 0 AndAlso Bounds.Height > 0 Then DocScale = Math.Min(ClientSize.Width / Bounds.Width, ClientSize.Height / Bounds.Height)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.ScaleTransform(DocScale, DocScale)
        e.Graphics.TranslateTransform(-DocPosition.X, -DocPosition.Y)
        For Each Item As Northwoods.Go.GoObject In FORMWorkspace.DiagramWS.Document
            If Item.Visible Then Item.Paint(e.Graphics, FORMWorkspace.DiagramWS)
        Next
    End Sub

    Private Sub Overview_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
