Imports Northwoods.Go

''' <summary>
''' The visual report window (the global FORMVisual): the model diagram DiagramVR with a title, a
''' legend and a text label per pipe and junction showing its results, and for transient results
''' a time step slider that redraws the report at the chosen step or animates through the steps.
''' </summary>
Public Class Visual_Form

    ''' <summary>The result label of one pipe or junction; SCLabelText marks a special condition in SCLabelColor.</summary>
    Friend Class ObjTextLabel
        Inherits GoText

        Friend Property SCLabelText As String = ""
        Friend Property SCLabelColor As Color = Color.Red

        Public Overrides Sub Paint(g As System.Drawing.Graphics, view As GoView)
            MyBase.Paint(g, view)
            If SCLabelText = "" Then Exit Sub
            Using Brush As New SolidBrush(SCLabelColor)
                g.DrawString(SCLabelText, Font, Brush, Left, Top - Font.GetHeight(g))
            End Using
        End Sub
    End Class

    ''' <summary>Printing the report: in black and white, with the background picture, with the grid.</summary>
    Friend AllBW As Boolean
    Friend PrintBackgroundPicture As Boolean = True
    Friend PrintGrid As Boolean
    ''' <summary>True once a report has been drawn; ReadyToUpdate once its labels are loaded.</summary>
    Friend ContentExists As Boolean
    Friend ReadyToUpdate As Boolean
    Friend MaxImageControlIndex As Integer
    Friend Zoom As Single = 1.0!
    ''' <summary>The result labels, indexed by the VRIndex of their pipe or junction.</summary>
    Friend ReadOnly LBL_ObjText As New List(Of ObjTextLabel)
    Friend LBL_Title As New GoRENVEVIAText
    Friend PIC_Legend As New GoRENVEVIALegend

    ''' <summary>The output time step the report shows.</summary>
    Friend Function CurrentStep() As Integer
        Return SLD_TimeStep.Value
    End Function

    ''' <summary>Sets the slider to the saved time steps of the transient output, at TimeStep unless it is negative.</summary>
    Friend Sub SetupSlider(ByVal TimeStep As Integer)
        With TransientControl
            SLD_TimeStep.Maximum = Math.Max(0, CInt(.TotalTimeSteps \ Math.Max(1, CInt(.Frequency))))
        End With
        If TimeStep >= 0 Then SLD_TimeStep.Value = Math.Min(TimeStep, SLD_TimeStep.Maximum)
        LBL_TimeStep.Text = FORMOutput.CurrentTimeText(SLD_TimeStep.Value, True)
    End Sub

    Private Sub SLD_TimeStep_ValueChanged(sender As Object, e As EventArgs) Handles SLD_TimeStep.ValueChanged
        LBL_TimeStep.Text = FORMOutput.CurrentTimeText(SLD_TimeStep.Value, True)
        If ReadyToUpdate AndAlso ContentExists Then DisplayVisualReport(False, SLD_TimeStep.Value, False)
    End Sub

    ''' <summary>Animation steps through the saved time steps, starting over at the end.</summary>
    Friend Sub EnablePipeAnimation()
        TIM_Animation.Enabled = True
    End Sub

    Friend Sub DisablePipeAnimation()
        TIM_Animation.Enabled = False
    End Sub

    Private Sub TIM_Animation_Tick(sender As Object, e As EventArgs) Handles TIM_Animation.Tick
        If Not Visible OrElse SLD_TimeStep.Maximum = 0 Then Exit Sub
        SLD_TimeStep.Value = If(SLD_TimeStep.Value >= SLD_TimeStep.Maximum, 0, SLD_TimeStep.Value + 1)
    End Sub

    ''' <summary>
    ''' Puts the title, legend and result labels on the diagram: a pipe's label at the middle of its
    ''' line (moved by its report offset), a junction's centred at its workspace label's place, where
    ''' the junction's own label is not drawn, as its report label shows its number and name as chosen.
    ''' </summary>
    Friend Sub UpdateLabelLocations()
        With DiagramVR.Document
            If Not .Contains(LBL_Title) Then .Add(LBL_Title)
            If Not .Contains(PIC_Legend) Then .Add(PIC_Legend)
            For Each Label As ObjTextLabel In LBL_ObjText
                If Not .Contains(Label) Then .Add(Label)
            Next
        End With
        For I As Integer = 1 To MaxPipeIndex
            With PipeObj(I)
                If .VRIndex < 0 OrElse .VRIndex >= LBL_ObjText.Count OrElse .VRObject Is Nothing OrElse .VRObject.PointsCount < 2 Then Continue For
                Dim A As PointF = .VRObject.GetPoint(0), B As PointF = .VRObject.GetPoint(.VRObject.PointsCount - 1)
                LBL_ObjText(.VRIndex).Location = New PointF(Math.Max(0, (A.X + B.X) / 2 + If(.VRLabelX < -999990, 0, .VRLabelX)), Math.Max(0, (A.Y + B.Y) / 2 + If(.VRLabelY < -999990, 0, .VRLabelY)))
            End With
        Next
        For I As Integer = 1 To MaxJctIndex
            With JctObj(I)
                If .VRIndex < 0 OrElse .VRIndex >= LBL_ObjText.Count Then Continue For
                If .VRObject IsNot Nothing Then .VRObject.Text = ""
                LBL_ObjText(.VRIndex).Location = New PointF(Math.Max(0, .LabelX - LBL_ObjText(.VRIndex).Width / 2), Math.Max(0, .LabelY))
            End With
        Next
        DiagramVR.Invalidate()
    End Sub

    ''' <summary>The number of the annotation selected on the report, or 0 when none is.</summary>
    Friend Function getAnnotationIndex() As Integer
        For Each Item As GoObject In DiagramVR.Selection.CopyArray
            If TypeOf Item Is AFTView_Annotation Then Return AnnotationMgr.GetAnnotationIndex(CType(Item, AFTView_Annotation))
        Next
        Return 0
    End Function

    Friend Sub ClearAnnotationIndex()
        DiagramVR.Selection.Clear()
    End Sub

    Private Sub Visual_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
