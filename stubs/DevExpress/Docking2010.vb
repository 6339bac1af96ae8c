' Stand-in for the DevExpress document manager pieces (DevExpress.XtraBars.Docking2010 and its
' Views) that the program uses: the button panel of check buttons, and the tabbed view's
' documents and groups as plain holders. Own code written from the program's callers; only the
' members they use.

Imports DevExpress.XtraEditors.ButtonPanel

Namespace DevExpress.XtraBars.Docking2010

    Public Class BaseButtonEventArgs
        Inherits EventArgs
        Public ReadOnly Property Button As IBaseButton
        Public Sub New(button As IBaseButton)
            Me.Button = button
        End Sub
    End Class

    Public Class ButtonEventArgs
        Inherits BaseButtonEventArgs
        Public Sub New(button As IBaseButton)
            MyBase.New(button)
        End Sub
    End Class

    ''' <summary>A check button of a WindowsUIButtonPanel, shown as a push-like check box.</summary>
    Public Class WindowsUIButton
        Implements IBaseButton

        Friend ReadOnly Box As New CheckBox With {.Appearance = Appearance.Button, .AutoCheck = False,
            .TextImageRelation = TextImageRelation.ImageAboveText, .AutoSize = True}
        Public ReadOnly Property Properties As New ButtonProperties Implements IBaseButton.Properties

        Public Sub New()
            AddHandler Properties.Changed, AddressOf ShowProperties
            ' Every click flips Checked in this stub, whatever the button's style; in DevExpress
            ' only check-style buttons keep a checked state.
            AddHandler Box.Click, Sub() Properties.Checked = Not Properties.Checked
        End Sub

        Public ReadOnly Property IsChecked As Boolean Implements IBaseButton.IsChecked
            Get
                Return Properties.Checked
            End Get
        End Property

        Private Sub ShowProperties(sender As Object, e As EventArgs)
            Box.Text = Properties.Caption
            Box.Image = Properties.Image
            Box.Enabled = Properties.Enabled
            Box.Visible = Properties.Visible
            Box.Checked = Properties.Checked
        End Sub
    End Class

    ''' <summary>
    ''' A row of check buttons. A button whose Checked turns on raises ButtonChecked, one whose
    ''' Checked turns off raises ButtonUnchecked.
    ''' </summary>
    Public Class WindowsUIButtonPanel
        Inherits FlowLayoutPanel

        Public ReadOnly Property Buttons As New WindowsUIButtonCollection(Me)
        ''' <summary>
        ''' Only ButtonChecked and ButtonUnchecked exist here; the DevExpress panel also raises
        ''' ButtonClick for a button click, which this stub never raises.
        ''' </summary>
        Public Event ButtonChecked(sender As Object, e As ButtonEventArgs)
        Public Event ButtonUnchecked(sender As Object, e As ButtonEventArgs)

        Friend Sub OnButtonChanged(button As WindowsUIButton, wasChecked As Boolean)
            If button.IsChecked = wasChecked Then Return
            If button.IsChecked Then
                RaiseEvent ButtonChecked(Me, New ButtonEventArgs(button))
            Else
                RaiseEvent ButtonUnchecked(Me, New ButtonEventArgs(button))
            End If
        End Sub
    End Class

    Public Class WindowsUIButtonCollection
        Inherits ObjectModel.Collection(Of WindowsUIButton)

        Private ReadOnly owner As WindowsUIButtonPanel
        Private ReadOnly checkedBefore As New Dictionary(Of WindowsUIButton, Boolean)

        Friend Sub New(owner As WindowsUIButtonPanel)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, button As WindowsUIButton)
            MyBase.InsertItem(index, button)
            owner.Controls.Add(button.Box)
            owner.Controls.SetChildIndex(button.Box, index)
            checkedBefore(button) = button.IsChecked
            AddHandler button.Properties.Changed, AddressOf ButtonChanged
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            RemoveHandler Me(index).Properties.Changed, AddressOf ButtonChanged
            owner.Controls.Remove(Me(index).Box)
            checkedBefore.Remove(Me(index))
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            While Count > 0
                RemoveItem(Count - 1)
            End While
        End Sub

        Private Sub ButtonChanged(sender As Object, e As EventArgs)
            For Each button As WindowsUIButton In Me
                If button.Properties Is sender Then
                    Dim wasChecked As Boolean = checkedBefore(button)
                    checkedBefore(button) = button.IsChecked
                    owner.OnButtonChanged(button, wasChecked)
                    Exit For
                End If
            Next
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraBars.Docking2010.Views

    Public Class BaseDocumentProperties
        ''' <summary>
        ''' AllowActivate is only stored; no stub code reads it, whereas in DevExpress it decides
        ''' whether the document can be activated.
        ''' </summary>
        Public Property AllowActivate As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
    End Class

    ''' <summary>A window that a view hosts.</summary>
    Public Class BaseDocument
        Public Property Control As Control
        Public ReadOnly Property Properties As New BaseDocumentProperties
    End Class

    ''' <summary>The documents of a document manager; FloatPanels are those floated out of it.</summary>
    Public Class BaseView
        Inherits System.ComponentModel.Component
        Public ReadOnly Property FloatPanels As New List(Of BaseDocument)
    End Class

End Namespace

Namespace DevExpress.XtraBars.Docking2010.Views.Tabbed

    Public Class Document
        Inherits BaseDocument
    End Class

    Public Class DocumentGroup
        Public Property SelectedDocument As Document
    End Class

    Public Class TabbedView
        Inherits BaseView
        Public ReadOnly Property DocumentGroups As New List(Of DocumentGroup)
    End Class

End Namespace
