Imports System.Drawing
Imports System.Windows.Forms

' The program's list, combo and option controls as the graph, design alert and preference windows
' use them, and the colours of the graph series.
Public Class ControlsTests

    ' Lists are filled with names and values, then found and selected by value or by name.
    <Fact>
    Public Sub ListSelectsByValueOrNameAndReportsNoSelectionAsMinusOne()
        Using List As New AFTListBox
            List.BindStart()
            List.AFTListAdd("Pipe 1", 7)
            List.AFTListAdd("Pipe 2", 9)
            List.BindEnd()
            Assert.Equal(-1, List.AFTListSelectedValue())
            List.AFTListSetSelectedItem(9, True)
            Assert.Equal("Pipe 2", List.AFTListSelectedNameText())
            List.AFTListSetSelectedItem("pipe 1", True)
            Assert.Equal(7, List.AFTListSelectedValue())
            List.AFTDeleteItem(7)
            Assert.Equal(-1, List.AFTListGetIndex(7))
            Assert.Equal(0, List.AFTListGetIndex(9))
        End Using
    End Sub

    ' Renaming and re-sorting a checked list keeps each check with its item (UpdateAFTCheckedListBox).
    <Fact>
    Public Sub SortedCheckedListKeepsChecksWhenRenamedAndSortedAgain()
        Using List As New AFTCheckedListBox With {.Sorted = True}
            List.AFTListAdd("B pump", 2)
            List.AFTListAdd("C pump", 3)
            List.AFTListSetCheckedItem(3)
            List.AFTListChangeNameText(List.AFTListGetIndex(3), "A pump")
            List.BindEnd()
            Assert.Equal(0, List.AFTListGetIndex(3))
            Assert.True(List.AFTListItemDataIsChecked(3))
            Assert.False(List.AFTListItemDataIsChecked(2))
        End Using
    End Sub

    ' A unit combo keeps the unit's name for conversions and shows its custom display text.
    <Fact>
    Public Sub UnitComboGivesUnitNameAndShownText()
        Using Combo As New AFTUnitComboBox
            Combo.AFTList.Add(New AFTListPairItem("feet", "ft", 0))
            Combo.AFTList.Insert(0, New AFTListPairItem("none", "none", -1))
            Combo.AFTListSetSelectedItembyCustomName("ft", True)
            Assert.Equal("feet", Combo.AFTListSelectedNameText())
            Assert.Equal("ft", Combo.AFTListSelectedNameDisplayText())
            Combo.AFTListSetSelectedItem(-1, True)
            Assert.Equal(0, Combo.SelectedIndex)
        End Using
    End Sub

    ' The question window reports the checked choice among those it shows.
    <Fact>
    Public Sub QuestionWindowReportsTheCheckedOption()
        Using Question As New General_RadioButtons_Form
            Question.NumOptions = 2
            Question.OPT_GeneralOptions_Option2.Checked = True
            Question.ArrangeForm(False)
            Assert.Equal(1, Question.OptChosen)
            Assert.False(Question.OPT_GeneralOptions_Option3.Visible)
            Question.OPT_GeneralOptions_Option3.Checked = True
            Assert.Equal(-1, Question.OptChosen)
        End Using
    End Sub

    ' Graph series colours step round the hue circle of the 0-240 scale.
    <Fact>
    Public Sub HueStepsGiveRedGreenAndBlue()
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb, CType(New AFTHSLColor(0, 240, 120), Color).ToArgb)
        Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb, CType(New AFTHSLColor(80, 240, 120), Color).ToArgb)
        Assert.Equal(Color.FromArgb(0, 0, 255).ToArgb, CType(New AFTHSLColor(160, 240, 120), Color).ToArgb)
    End Sub

End Class
