' Shows a dialog for picking the icon, color and rotation of one junction type, chosen by
' IconJctType. LoadIcons renders each icon number through GetJunctionIcon into buttons on
' ts_Icons. The chosen button's Tag is kept in IconIdx, alongside IconColor and IconRotation.
' Color swatches, the color picker, rotation and the three default buttons each change that state
' and then rebuild the strip. Form load does not fill the strip itself. mLoadOK keeps color
' changes from rebuilding it before load finishes, and iconKeys keeps the icon numbers found on
' the first build.
Option Strict Off
Option Explicit On

Imports Northwoods.Go
Imports Northwoods.Go.Draw
Imports Northwoods.Go.Layout
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Friend Class CustomizeIcon_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index into ToolboxData and the icon set passed to GetJunctionIcon; zero makes LoadIcons
    ''' leave the strip empty.
    ''' </summary>
    Friend Property IconJctType As Integer
    ''' <summary>
    ''' Holds the Tag text of the selected icon button, so comparisons in SetChecked are string
    ''' comparisons; the rotate handlers apply CInt to it, so it must hold a number.
    ''' </summary>
    Friend Property IconIdx As String
    Friend Property IconColor As Color

    Private Sub BTN_AppDefaults_Click(ByVal eventSender As System.Object, _
                                      ByVal eventArgs As System.EventArgs)
        ' AFTDefaultIcon is a 1-based icon number, and subtracting one gives a 0-based position in
        ' ts_Icons. The two agree only while every number below it produced an image, because
        ' LoadIcons adds buttons only for numbers that render.
        TSIconClick(ts_Icons, New System.Windows.Forms.ToolStripItemClickedEventArgs(ts_Icons.Items(ToolboxData(IconJctType).AFTDefaultIcon - 1)))
    End Sub

    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, _
                                 ByVal eventArgs As System.EventArgs)
    End Sub

    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, _
                             ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub IconForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Remembers whether the color panel was expanded, so the next load of this form can
        ' restore that state.
        IconFormXpand = tbColorPick.Checked
    End Sub


    Private Sub IconForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub IconForm_Load(ByVal eventSender As System.Object, _
                              ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If GeneralPref.EnterToCloseForm Then
            ' Button1 sets DialogResult.OK, so Enter confirms the dialog when this preference is
            ' on.
            Me.AcceptButton = Me.Button1
        Else
            Me.AcceptButton = Nothing
        End If
        ToolStrip1.Renderer = New TSRenderer
        SetFonts(Me)
        ' The classic icon style hides the color swatches and picker toggle; SetHeight below still
        ' recalculates the client height from whichever controls end up visible.
        If WorkspacePref.JctIconStyle = JctIconStyleEnum.jcticonstyleClassic Then
            tbColor.Visible = False
            tbColorPick.Visible = False
            tbc1.Visible = False
            tbc2.Visible = False
            tbc3.Visible = False
            tbc4.Visible = False
            tbc5.Visible = False
            tbc6.Visible = False
            tbc7.Visible = False
            tbc8.Visible = False
            tbColorPick.Checked = False
            Me.Height = 202
            tbColor.Visible = True
        Else
            If IconFormXpand Then
                tbColorPick.Checked = True
                tbColor.Visible = True
            Else
                tbColorPick.Checked = False
                tbColor.Visible = False
            End If
        End If
        SetHeight()
        tbApp.Text = AFTAppName & " Default"
        ' Set last so that ColorChanged events raised while the form is being set up do not
        ' rebuild the icon strip.
        mLoadOK = True
    End Sub

    ''' <summary>
    ''' Treats the visible controls as a vertical stack and sums their heights, counting tbColor 20
    ''' pixels short; for example, visible controls of 60 and tbColor at 120 give a client height of
    ''' 60 + 100 = 160.
    ''' </summary>
    Sub SetHeight()
        Dim tHeight As Integer
        For Each compo As Control In Me.Controls
            If compo.Visible Then
                If compo Is tbColor Then
                    tHeight += compo.Height - 20
                Else
                    tHeight += compo.Height
                End If
            End If
        Next
        Me.ClientSize = New Size(Me.ClientSize.Width, tHeight)
    End Sub

    Public Property IconRotation As RotateFlipType = RotateFlipType.RotateNoneFlipNone
    ''' <summary>
    ''' Icon numbers that rendered on the first build; later builds only re-render these numbers
    ''' instead of probing all 99 again.
    ''' </summary>
    Dim iconKeys As New List(Of String)
    Dim mLoadOK As Boolean = False
    Friend Sub LoadIcons()
        Dim lstIcon As System.Windows.Forms.ToolStripButton
        Dim i As Integer
        Dim tCount As Integer = 0
        Dim FontNumber, tFeet As Integer
        Dim tAppName As String = ""
        ' The returned app number decides, with the junction type, how many icon numbers are
        ' probed below.
        FontNumber = GetAppNumber(tAppName)
        Me.ts_Icons.Items.Clear()
        If IconJctType = 0 Then Exit Sub
        If iconKeys.Count = 0 Then
            ' Probes icon numbers 1 to 99 and keeps only those that yield an image; an exception
            ' for one number is swallowed, so that number is simply left out.
            For i = 1 To 99
                Try
                    lstIcon = New System.Windows.Forms.ToolStripButton

                    If (FontNumber = 1 Or FontNumber = 6) And IconJctType = 20 Then
                        If i > 12 Then Exit For 'Electric Substation has 12 icons
                    End If

                    lstIcon.Image = GetJunctionIcon(IconJctType, i, IconRotation, IconColor, True)
                    lstIcon.Tag = i
                    lstIcon.ToolTipText = i
                    lstIcon.DisplayStyle = ToolStripItemDisplayStyle.Image
                    lstIcon.Padding = New Padding(2)
                    If (lstIcon.Image IsNot Nothing) Then
                        ' Text stores the button's 0-based position in the strip, which differs
                        ' from the icon number in Tag whenever a number is skipped.
                        lstIcon.Text = tCount
                        Me.ts_Icons.Items.Add(lstIcon)
                        Me.iconKeys.Add(i)
                        tCount += 1
                    End If
                Catch ex As Exception

                End Try
            Next
        Else
            For k As Integer = 0 To iconKeys.Count - 1 'This whole loop is to control which junction icon you put in the image list
                Try
                    lstIcon = New System.Windows.Forms.ToolStripButton

                    lstIcon.Image = GetJunctionIcon(IconJctType, CInt(iconKeys(k)), IconRotation, IconColor, True)
                    lstIcon.Tag = iconKeys(k)
                    lstIcon.ToolTipText = iconKeys(k)
                    lstIcon.DisplayStyle = ToolStripItemDisplayStyle.Image
                    ' Pixels of this color are drawn transparent, but only for buttons built from
                    ' the cached iconKeys list.
                    lstIcon.ImageTransparentColor = Color.FromArgb(255, 174, 201)
                    lstIcon.Padding = New Padding(2)
                    If (lstIcon.Image IsNot Nothing) Then
                        lstIcon.Text = tCount
                        Me.ts_Icons.Items.Add(lstIcon)
                        tCount += 1
                    End If
                Catch ex As Exception

                End Try
            Next
        End If
        ' Clearing the strip discarded the checked state, so the selection is restored from
        ' IconIdx after every rebuild.
        Me.SetChecked()
    End Sub

    Private Sub TSIconClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ts_Icons.ItemClicked
        ' Clicking a button makes it the only checked one and copies its Tag into IconIdx.
        SetChecked(e.ClickedItem)
    End Sub

    Sub SetChecked(ByVal tsb As ToolStripButton)
        For Each tsb2 As ToolStripButton In ts_Icons.Items
            tsb2.Checked = False
        Next tsb2
        tsb.Checked = True
        IconIdx = tsb.Tag.ToString
    End Sub

    ''' <summary>
    ''' Checks the button whose Tag matches IconIdx. If none matches, it checks the first button
    ''' without changing IconIdx, which needs at least one item in the strip.
    ''' </summary>
    Sub SetChecked()

        Dim tFound As Boolean
        Dim i As Integer

        For Each tsb As System.Windows.Forms.ToolStripButton In ts_Icons.Items
            tsb.Checked = False
            If IconIdx = tsb.Tag.ToString Then
                tsb.Checked = True
                tFound = True
            End If
            i += 1
        Next
        If tFound = False Then CType(ts_Icons.Items(0), System.Windows.Forms.ToolStripButton).Checked = True

    End Sub

    ''' <summary>
    ''' Steps clockwise through the four unflipped rotations, so Rotate270FlipNone wraps back to
    ''' RotateNoneFlipNone; any flipped value matches no case and stays as it is.
    ''' </summary>
    Sub RotateNext()
        Select Case IconRotation
            Case RotateFlipType.RotateNoneFlipNone
                IconRotation = RotateFlipType.Rotate90FlipNone
            Case RotateFlipType.Rotate90FlipNone
                IconRotation = RotateFlipType.Rotate180FlipNone
            Case RotateFlipType.Rotate180FlipNone
                IconRotation = RotateFlipType.Rotate270FlipNone
            Case RotateFlipType.Rotate270FlipNone
                IconRotation = RotateFlipType.RotateNoneFlipNone
        End Select
        Try
        Catch ex As Exception

        End Try

        LoadIcons()
    End Sub

    ''' <summary>
    ''' Picking a color recolors every icon in the strip, but only once loading has finished.
    ''' </summary>
    Private Sub AftColorPicker1_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbColor.ColorChanged
        Try
            IconColor = Me.tbColor.Color
            If mLoadOK Then LoadIcons()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tbRotate_Click(sender As Object, e As EventArgs) Handles tbRotate.Click
        ' GetNextRotation chooses the next rotation for this junction type and selected icon
        ' number, and the strip is rebuilt so every icon shows it.
        IconRotation = JunctionImages.GetNextRotation(IconJctType, CInt(IconIdx), IconRotation)
        LoadIcons()
    End Sub

    Private Sub tbFlipVertical_Click(sender As Object, e As EventArgs)
        IconRotation = JunctionImages.GetNextRotation(IconJctType, CInt(IconIdx), IconRotation)
        LoadIcons()
    End Sub

    Private Sub tbFlipHorizontal_Click(sender As Object, e As EventArgs)
        IconRotation = JunctionImages.GetNextRotation(IconJctType, CInt(IconIdx), IconRotation)
        LoadIcons()
    End Sub

    Private Sub tbDefaultApp_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub tbColor_DropDownOpening(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs)
        ' Yes lets the caller tell a reset apart from OK and from an ordinary close.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub tbToolbar_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolStripButton39_Click(sender As Object, e As EventArgs) Handles tbc1.Click
        ' The swatch's back color is the color it offers; the strip is rebuilt so the icons take
        ' it on.
        tbColor.Color = CType(sender, System.Windows.Forms.ToolStripButton).BackColor
        LoadIcons()
    End Sub

    Private Sub ToolStripButton38_Click(sender As Object, e As EventArgs) Handles tbc2.Click
        tbColor.Color = CType(sender, System.Windows.Forms.ToolStripButton).BackColor
        LoadIcons()
    End Sub

    Private Sub ToolStripButton37_Click(sender As Object, e As EventArgs) Handles tbc3.Click
        tbColor.Color = CType(sender, System.Windows.Forms.ToolStripButton).BackColor
        LoadIcons()
    End Sub

    Private Sub ToolStripButton42_Click(sender As Object, e As EventArgs) Handles tbc4.Click
        tbColor.Color = CType(sender, System.Windows.Forms.ToolStripButton).BackColor
        LoadIcons()
    End Sub

    Private Sub ToolStripButton5_Click_1(sender As Object, e As EventArgs) Handles tbc5.Click
        tbColor.Color = CType(sender, System.Windows.Forms.ToolStripButton).BackColor
        LoadIcons()
    End Sub

    Private Sub ToolStripButton40_Click(sender As Object, e As EventArgs) Handles tbc6.Click
        tbColor.Color = CType(sender, System.Windows.Forms.ToolStripButton).BackColor
        LoadIcons()
    End Sub

    Private Sub ToolStripButton41_Click(sender As Object, e As EventArgs) Handles tbc7.Click
        tbColor.Color = CType(sender, System.Windows.Forms.ToolStripButton).BackColor
        LoadIcons()
    End Sub

    Private Sub ToolStripButton43_Click(sender As Object, e As EventArgs) Handles tbc8.Click
        tbColor.Color = CType(sender, System.Windows.Forms.ToolStripButton).BackColor
        LoadIcons()
    End Sub

    Private Sub ToolStripButton47_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolStripButton48_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolStripButton46_Click(sender As Object, e As EventArgs) Handles tbCur.Click
        Dim i As Integer = -1
        ' Restores the user's saved icon, color and rotation for this junction type, then rebuilds
        ' so the matching button is checked.
        IconIdx = ToolboxData(IconJctType).UserDefaultIcon
        IconColor = ToolboxData(IconJctType).UserDefaultColor
        IconRotation = ToolboxData(IconJctType).UserDefaultRotation
        LoadIcons()
    End Sub

    Private Sub ToolStripButton45_Click(sender As Object, e As EventArgs) Handles tbDefault.Click
        Dim i As Integer = -1
        ' Restores the revert defaults for this junction type in the same way as the user
        ' defaults.
        IconIdx = ToolboxData(IconJctType).RevertDefaultIcon
        IconColor = ToolboxData(IconJctType).RevertDefaultColor
        IconRotation = ToolboxData(IconJctType).RevertDefaultRotation
        LoadIcons()
    End Sub

    Private Sub ToolStripButton44_Click(sender As Object, e As EventArgs) Handles tbApp.Click
        Dim i As Integer = -1
        ' Restores the application's own defaults; for example, an AFTDefaultIcon of 3 sets
        ' IconIdx to "3" and checks the button tagged 3.
        IconIdx = ToolboxData(IconJctType).AFTDefaultIcon
        IconColor = ToolboxData(IconJctType).AFTDefaultColor
        IconRotation = ToolboxData(IconJctType).AFTDefaultRotation
        LoadIcons()
    End Sub

    Private Sub tbColor_DropDownOpened(sender As Object, e As EventArgs)

    End Sub

    Private Sub GoColorControl1_Load(sender As Object, e As EventArgs) Handles tbColor.Load

    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles tbColorPick.Click
        ' The button's check state is toggled by hand, and the color panel's visibility follows
        ' it; SetHeight then resizes the form to fit.
        tbColorPick.Checked = Not tbColorPick.Checked
        If tbColorPick.Checked Then
            tbColor.Visible = True
        Else
            tbColor.Visible = False
        End If
        SetHeight()
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        ' After OK, the chosen values remain in IconIdx, IconColor and IconRotation.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        ' Closing without setting DialogResult makes a modal ShowDialog return Cancel.
        Me.Close()
    End Sub

    Private Sub tbc1_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles tbc1.GiveFeedback

    End Sub

    Private Sub tbc1_MouseHover(sender As Object, e As EventArgs) Handles tbc1.MouseHover

    End Sub
End Class
