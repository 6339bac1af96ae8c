''' <summary>
''' Tells that the solver cannot find the pressures of the junctions in the grid: each connected
''' part of the model needs a junction with a known pressure. The caller fills the grid.
''' </summary>
Friend Class RefPressureNeeded_Form

    ''' <summary>
    ''' The check ran for a system curve.
    ''' </summary>
    Friend Property IsSystemCurve As Boolean

    ''' <summary>
    ''' The check ran after a junction's special condition (such as closed) changed.
    ''' </summary>
    Friend Property IsAfterSpecialJctChange As Boolean

    Private Sub RefPressureNeeded_Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim Message As String = "Each connected part of the model needs at least one junction with a known pressure, such as a reservoir or an assigned pressure. No pressure can be found for these junctions:"
        If IsSystemCurve Then Message = "While the system curve was built, no pressure could be found for these junctions. " & Message
        If IsAfterSpecialJctChange Then Message = "A junction's special condition has cut the model into parts. " & Message
        LBL_Message.Text = Message
    End Sub

End Class
