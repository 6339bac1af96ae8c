''' <summary>
''' A tool tip for a block of HTML (a table of values): a borderless window beside the pointer
''' that shows the HTML's text, one table row or line break to a line and the cells separated by
''' tabs.
''' </summary>
Public Class RENVEVIATooltipHTML2

    Private mWindow As Form
    Private mText As Label

    ''' <summary>
    ''' Shows Html at Location (screen coordinates), Width pixels wide, above Owner.
    ''' </summary>
    Public Sub ShowToolTipHTML(ByVal Html As String, ByVal Owner As Form, ByVal Location As Point, ByVal Width As Integer)
        If mWindow Is Nothing OrElse mWindow.IsDisposed Then
            mWindow = New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual, .BackColor = SystemColors.Info, .TopMost = True}
            mText = New Label With {.AutoSize = True, .Padding = New Padding(4), .ForeColor = SystemColors.InfoText}
            mWindow.Controls.Add(mText)
        End If
        mText.MaximumSize = New Size(Math.Max(Width, 50), 0)
        mText.Text = HtmlToText(Html)
        mWindow.Location = Location
        mWindow.ClientSize = mText.PreferredSize
        If Not mWindow.Visible Then
            If Owner IsNot Nothing AndAlso Not Owner.IsDisposed Then mWindow.Show(Owner) Else mWindow.Show()
        End If
    End Sub

    Public Sub HideToolTipHTML()
        If mWindow IsNot Nothing AndAlso Not mWindow.IsDisposed Then mWindow.Hide()
    End Sub

    Private Shared Function HtmlToText(ByVal Html As String) As String
        Dim Text As String = System.Text.RegularExpressions.Regex.Replace(Html, "<\s*(br|/tr|/p|/div|/h\d)[^>]*>", vbCrLf, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Text = System.Text.RegularExpressions.Regex.Replace(Text, "<\s*/t[dh]\s*>", vbTab, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Text = System.Text.RegularExpressions.Regex.Replace(Text, "<[^>]*>", "")
        Text = System.Net.WebUtility.HtmlDecode(Text)
        Dim Lines As New List(Of String)
        For Each Line As String In Text.Split({vbCrLf}, StringSplitOptions.None)
            If Line.Trim <> "" Then Lines.Add(Line.Trim)
        Next Line
        Return String.Join(vbCrLf, Lines)
    End Function

End Class
