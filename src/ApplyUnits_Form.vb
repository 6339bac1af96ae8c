''' <summary>
''' Asks to which unit types the preferred units are applied in the output tables: each unit family
''' with its preferred unit in a checked list, all checked to start with.
''' </summary>
Friend Class ApplyUnits_Form

    ''' <summary>
    ''' Fills the list with the unit families, each with its preferred unit and its family index as
    ''' value, all checked.
    ''' </summary>
    Friend Sub LoadPreferredUnits()
        LST_Units.BindStart()
        For i As Integer = 0 To Units_Mod.UnitFamily.GetUpperBound(0)
            LST_Units.AFTListAdd(CStr(Units_Mod.UnitFamily(i).FamilyName) & " (" & CStr(ComponentData.ParameterData.PreferredUnits(i)) & ")", i)
        Next i
        LST_Units.BindEnd()
        CheckAll(True)
    End Sub

    Private Sub CheckAll(ByVal Checked As Boolean)
        For i As Integer = 0 To LST_Units.Items.Count - 1
            LST_Units.SetItemChecked(i, Checked)
        Next i
    End Sub

    Private Sub BTN_All_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_All.Click
        CheckAll(True)
    End Sub

    Private Sub BTN_None_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_None.Click
        CheckAll(False)
    End Sub

End Class
