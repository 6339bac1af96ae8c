Imports C1.Win.C1FlexGrid.Classic

''' <summary>
''' Helpers for the program's windows: list boxes (AFT lists hold items with a Value), combo
''' boxes, checked lists, tab strips and grids. They take the controls as Object so that every
''' list, grid and tab control of the program is served.
''' </summary>
Public Module CommonControls

    '//** Forms

    ''' <summary>Gives the form the message box font of the system, at the form's own size.</summary>
    Public Sub SetFonts(ByVal Frm As ContainerControl)
        Frm.Font = New Font(SystemFonts.MessageBoxFont.FontFamily, Frm.Font.Size)
    End Sub

    ''' <summary>Style 0: the standard dialog look, scaled by font.</summary>
    Public Sub SetFormStyles(ByVal Frm As ContainerControl, Optional ByVal Style As Integer = 0)
        Frm.AutoScaleMode = AutoScaleMode.Font
        If Style = 0 Then Frm.BackColor = SystemColors.Control
    End Sub

    ''' <summary>List boxes of the form get a horizontal scroll bar; combo boxes drop down as wide as their longest item.</summary>
    Public Sub InitListControls(ByVal Parent As Control)
        For Each Ctl As Control In Parent.Controls
            If TypeOf Ctl Is ListBox Then DirectCast(Ctl, ListBox).HorizontalScrollbar = True
            If TypeOf Ctl Is ComboBox Then DirectCast(Ctl, ComboBox).IntegralHeight = False
            InitListControls(Ctl)
        Next
    End Sub

    ''' <summary>Gives a dialog the title bar's control box (with its close button), or takes it away.</summary>
    Public Sub AddOrRemoveControlBox(ByVal Frm As Form, ByVal Show As Boolean)
        Frm.ControlBox = Show
    End Sub

    Public Function FormWasCancelled(ByVal Frm As Form) As Boolean
        Return Frm.DialogResult = DialogResult.Cancel
    End Function

    ''' <summary>
    ''' Enables or disables Container with the controls in it (only those with ChildrenOnly), and
    ''' the controls nested deeper when asked. The windows test Container.Enabled afterwards.
    ''' </summary>
    Public Sub EnableControlsInContainer(ByVal Frm As Form, ByVal Container As Control, ByVal Enable As Boolean,
                                         ByVal ChildrenOnly As Boolean, ByVal Nested As Boolean)
        If Not ChildrenOnly Then Container.Enabled = Enable
        For Each Ctl As Control In Container.Controls
            Ctl.Enabled = Enable
            If Nested Then EnableControlsInContainer(Frm, Ctl, Enable, False, True)
        Next
    End Sub

    Public Function IsCheckBoxChecked(ByVal Box As Object) As Boolean
        Return CBool(Box.Checked)
    End Function

    Public Sub SetCheckBox(ByVal Box As Object, ByVal Value As Boolean)
        Box.Checked = Value
    End Sub

    '//** Lists

    ''' <summary>Adds each line of Text to a list box (after clearing it when Clear).</summary>
    Public Sub AddStringArrayToListBox(ByVal List As Object, ByVal Text As String, ByVal Clear As Boolean)
        If Clear Then List.Items.Clear()
        For Each Line As String In If(Text, "").Split({vbCrLf, vbLf}, StringSplitOptions.None)
            List.Items.Add(Line)
        Next
    End Sub

    Public Function ItemIsInList(ByVal List As Object, ByVal Text As String) As Boolean
        For Each Item As Object In List.Items
            If String.Equals(Item.ToString, Text, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Ticks the items of a checked list: Code -1 all, 0 none, 1 each the other way, 2 the pipes
    ''' and 3 the junctions selected on the workspace (and no others), their items valued by object
    ''' index when ByIndex, else by number.
    ''' </summary>
    Public Sub ListSelect(ByVal Code As Integer, ByVal List As Object, ByVal ByIndex As Boolean)
        For i As Integer = 0 To List.Items.Count - 1
            Select Case Code
                Case -1, 0 : List.SetItemChecked(i, Code = -1)
                Case 1 : List.SetItemChecked(i, Not List.GetItemChecked(i))
                Case 2
                    Dim P As Integer = If(ByIndex, List.Items.Item(i).Value, PipeIndexFromTag(List.Items.Item(i).Value))
                    List.SetItemChecked(i, P > 0 AndAlso PipeObj(P).Selected)
                Case 3
                    Dim J As Integer = If(ByIndex, List.Items.Item(i).Value, JctIndexFromTag(List.Items.Item(i).Value))
                    List.SetItemChecked(i, J > 0 AndAlso JctObj(J).Selected)
            End Select
        Next i
    End Sub

    ''' <summary>Keeps which items of a checked list are checked (by item index) and how many.</summary>
    Public Sub StoreListSelections(ByVal List As Object, ByRef NumSelected As Integer, ByRef SelectedObjects() As Boolean)
        Dim Count As Integer = List.Items.Count
        ReDim SelectedObjects(Math.Max(Count - 1, 0))
        NumSelected = 0
        For i As Integer = 0 To Count - 1
            SelectedObjects(i) = CBool(List.GetItemChecked(i))
            If SelectedObjects(i) Then NumSelected += 1
        Next i
    End Sub

    ''' <summary>True when the checked items of the list differ from those kept by StoreListSelections.</summary>
    Public Function CheckListSelectionChanged(ByVal List As Object, ByVal NumSelected As Integer, ByVal SelectedObjects() As Boolean) As Boolean
        Dim Now As Integer = 0
        Dim Current() As Boolean = Nothing
        StoreListSelections(List, Now, Current)
        If Now <> NumSelected Or SelectedObjects Is Nothing OrElse Current.Length <> SelectedObjects.Length Then Return True
        For i As Integer = 0 To Current.Length - 1
            If Current(i) <> SelectedObjects(i) Then Return True
        Next i
        Return False
    End Function

    ''' <summary>Replaces the items of Destination by those of Source.</summary>
    Public Sub CopyListToList(ByVal Source As Object, ByVal Destination As Object)
        Dim Items As New List(Of Object)
        For Each Item As Object In Source
            Items.Add(Item)
        Next
        Destination.Clear()
        For Each Item As Object In Items
            Destination.Add(Item)
        Next
    End Sub

    ''' <summary>Tab stops (in dialog units) for the items of a list box; returns their number.</summary>
    Public Function SetTabStopsInListBox(ByVal List As ListBox, ByVal TabStops() As Integer) As Integer
        List.UseTabStops = True
        List.UseCustomTabOffsets = True
        List.CustomTabOffsets.Clear()
        For Each TabStop As Integer In TabStops
            List.CustomTabOffsets.Add(TabStop)
        Next
        Return TabStops.Length
    End Function

    Public Function SetTabStopsInCheckedListBox(ByVal List As Object, ByVal TabStops() As Integer) As Integer
        Return SetTabStopsInListBox(DirectCast(List, ListBox), TabStops)
    End Function

    Public Function SetTabStopsInAFTListBox(ByVal List As Object, ByVal TabStops() As Integer) As Integer
        Return SetTabStopsInListBox(DirectCast(List, ListBox), TabStops)
    End Function

    '//** Combo boxes

    ''' <summary>The index of the item with text Text (-1 when none); PartialMatch compares the start of the items.</summary>
    Public Function Find_ComboBox_ListIndex(ByVal Combo As Object, ByVal Text As String, Optional ByVal PartialMatch As Boolean = False,
                                            Optional ByVal CaseSensitive As Boolean = False) As Integer
        Dim Compare As StringComparison = If(CaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        For i As Integer = 0 To Combo.Items.Count - 1
            Dim ItemText As String = Combo.Items(i).ToString
            If If(PartialMatch, ItemText.StartsWith(If(Text, ""), Compare), String.Equals(ItemText, Text, Compare)) Then Return i
        Next i
        Return -1
    End Function

    ''' <summary>Selects the item with text Text; with AddIfMissing a missing item is added first. True when an item is selected.</summary>
    Public Function Change_ComboBox_ListIndex(ByVal Combo As Object, ByVal Text As String, Optional ByVal AddIfMissing As Boolean = False,
                                              Optional ByVal PartialMatch As Boolean = False, Optional ByVal CaseSensitive As Boolean = False) As Boolean
        Dim Index As Integer = Find_ComboBox_ListIndex(Combo, Text, PartialMatch, CaseSensitive)
        If Index < 0 And AddIfMissing Then Index = Combo.Items.Add(Text)
        If Index < 0 Then Return False
        Combo.SelectedIndex = Index
        Return True
    End Function

    '//** Tabs

    Public Sub RemoveTabFromTabStrip(ByVal Tabs As Object, ByVal TabName As String)
        Dim Pages As Object = Tabs.TabPages
        For i As Integer = Pages.Count - 1 To 0 Step -1
            If Pages(i).Name = TabName Then Pages.RemoveAt(i)
        Next i
    End Sub

    '//** Grids (C1 flex grids)

    Public Sub CollapseEntireGrid(ByVal Grid As Object)
        Grid.Tree.Show(0)
    End Sub

    ''' <summary>Removes the columns from FirstCol on that hold nothing below the fixed rows.</summary>
    Public Sub RemoveUnusedColumns(ByVal Grid As Object, ByVal FirstCol As Integer)
        For c As Integer = Grid.Cols.Count - 1 To Math.Max(FirstCol, Grid.Cols.Fixed) Step -1
            Dim Used As Boolean = False
            For r As Integer = Grid.Rows.Fixed To Grid.Rows.Count - 1
                If Grid.GetData(r, c) IsNot Nothing AndAlso Grid.GetData(r, c).ToString <> "" Then Used = True : Exit For
            Next r
            If Not Used Then Grid.Cols.Remove(c)
        Next c
    End Sub

    ''' <summary>The rows whose check box in column Col is checked.</summary>
    Public Function NumberOfSelectedItemsInGrid(ByVal Grid As Object, ByVal Col As Integer) As Integer
        Dim Count As Integer = 0
        For r As Integer = Grid.FixedRows To Grid.Rows - 1
            Dim Check As C1.Win.C1FlexGrid.CheckEnum = Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, Col)
            If Check = C1.Win.C1FlexGrid.CheckEnum.Checked Or Check = C1.Win.C1FlexGrid.CheckEnum.TSChecked Then Count += 1
        Next r
        Return Count
    End Function

    ''' <summary>Colours the cells from (Row1, Col1) to (Row2, Col2), or the one cell.</summary>
    Public Sub SetGridCellColor(ByVal Grid As Object, ByVal BackColor As Color, ByVal Row1 As Integer, ByVal Col1 As Integer, Optional ByVal Row2 As Integer = -1, Optional ByVal Col2 As Integer = -1)
        If Row2 < 0 Then Row2 = Row1
        If Col2 < 0 Then Col2 = Col1
        Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, Row1, Col1, Row2, Col2) = BackColor
    End Sub

    ''' <summary>Shows a cell in the selection colours (On) or in the grid's own again.</summary>
    Public Sub SetGridCellColorInvert(ByVal Grid As Object, ByVal Invert As Boolean, ByVal Row As Integer, ByVal Col As Integer)
        Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, Row, Col) = If(Invert, SystemColors.Highlight, Color.Empty)
        Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpForeColor, Row, Col) = If(Invert, SystemColors.HighlightText, Color.Empty)
    End Sub

    ''' <summary>Aligns NumCols columns from Col: TextAlign for the cells, FixedAlign for the fixed rows.</summary>
    Public Sub SetGridColAlignment(ByVal Grid As Object, ByVal TextAlign As Object, ByVal Col As Integer, ByVal NumCols As Integer, ByVal FixedAlign As Object)
        For c As Integer = Col To Col + Math.Max(NumCols, 1) - 1
            Grid.ColAlignment(c) = TextAlign
            Grid.FixedAlignment(c) = FixedAlign
        Next c
    End Sub

    ''' <summary>Fits the columns from Col to their contents with Padding pixels to spare.</summary>
    Public Sub SizeGridGeneric(ByVal Grid As Object, ByVal Padding As Integer, ByVal Col As Integer, ByVal IncludeFixed As Boolean, ByVal FixedOnly As Boolean)
        Grid.AutoSize(Col, Grid.Cols - 1)
        For c As Integer = Col To Grid.Cols - 1
            Grid.ColWidth(c) += Padding
        Next c
    End Sub

    ''' <summary>
    ''' Checks every row's check box (Mode -1), none (0) or turns each over (1); the check boxes
    ''' are in column 1 when CheckBoxColumn1, otherwise in column 0.
    ''' </summary>
    Public Sub GridSelect(ByVal Mode As Integer, ByVal Grid As C1FlexGridClassic, ByVal CheckBoxColumn1 As Boolean)
        Dim Col As Integer = If(CheckBoxColumn1, 1, 0)
        For Row As Integer = Grid.FixedRows To Grid.Rows - 1
            Dim Checked As Boolean = Grid.Cell(CellPropertySettings.flexcpChecked, Row, Col) = CellCheckedSettings.flexChecked
            If Mode = 1 Then Checked = Not Checked Else Checked = (Mode = -1)
            Grid.Cell(CellPropertySettings.flexcpChecked, Row, Col) = If(Checked, CellCheckedSettings.flexChecked, CellCheckedSettings.flexUnchecked)
        Next Row
    End Sub

    '//** Check box grids of the global edit windows: column 1 a check box and the name, column 2 the value; RowData the item ID

    Private Function AddGridRow(ByVal Grid As C1FlexGridClassic, ByVal Name As String, ByVal Value As String, ByVal ItemID As Integer, ByVal Checked As Boolean) As Integer
        If Grid.Cols < 3 Then Grid.Cols = 3
        Dim Row As Integer = Grid.Rows
        Grid.Rows = Row + 1
        Grid.TextMatrix(Row, 1) = Name
        Grid.TextMatrix(Row, 2) = Value
        Grid.Cell(CellPropertySettings.flexcpChecked, Row, 1) = If(Checked, CellCheckedSettings.flexChecked, CellCheckedSettings.flexUnchecked)
        Grid.RowData(Row) = ItemID
        Return Row
    End Function

    ''' <summary>A section heading row (no item ID) of a check box grid.</summary>
    Public Function AddCheckBoxGridHeaderSection(ByVal Grid As C1FlexGridClassic, ByVal Heading As String, ByVal Level As Integer,
                                                 ByVal ItemID As Integer, ByVal Checked As Boolean) As Boolean
        AddGridRow(Grid, Heading, "", ItemID, Checked)
        Return True
    End Function

    ''' <summary>A row of a check box grid for item ItemID with its name and value text.</summary>
    Public Function AddCheckBoxGridRow(ByVal Grid As C1FlexGridClassic, ByVal Name As String, ByVal Value As String, ByVal Level As Integer,
                                       ByVal ItemID As Integer, ByVal Units As String, ByVal Checked As Boolean, ByVal ToolTip As String) As Boolean
        AddGridRow(Grid, Name, If(Units = "", Value, Value & " " & Units), ItemID, Checked)
        Return True
    End Function

    ''' <summary>Keeps which rows of a check box grid are checked in column Col (by row; SkipHeader leaves row 0 out) and how many.</summary>
    Public Sub StoreGridSelections(ByVal Grid As C1FlexGridClassic, ByVal Col As Integer, ByRef NumSelected As Integer, ByRef SelectedObjects() As Boolean, ByVal SkipHeader As Boolean)
        ReDim SelectedObjects(Math.Max(Grid.Rows - 1, 0))
        NumSelected = 0
        For r As Integer = If(SkipHeader, 1, 0) To Grid.Rows - 1
            SelectedObjects(r) = CInt(Grid.Cell(CellPropertySettings.flexcpChecked, r, Col)) = CellCheckedSettings.flexChecked
            If SelectedObjects(r) Then NumSelected += 1
        Next r
    End Sub

    ''' <summary>True when the checked rows of the grid differ from those kept by StoreGridSelections.</summary>
    Public Function CheckGridSelectionChanged(ByVal Grid As C1FlexGridClassic, ByVal Col As Integer, ByVal NumSelected As Integer, ByVal SelectedObjects() As Boolean, ByVal SkipHeader As Boolean) As Boolean
        Dim Now As Integer = 0
        Dim Current() As Boolean = Nothing
        StoreGridSelections(Grid, Col, Now, Current, SkipHeader)
        If Now <> NumSelected OrElse SelectedObjects Is Nothing OrElse Current.Length <> SelectedObjects.Length Then Return True
        For r As Integer = 0 To Current.Length - 1
            If Current(r) <> SelectedObjects(r) Then Return True
        Next r
        Return False
    End Function

    ''' <summary>Hides the rows below the header whose check box in column Col is not checked (Hide), or shows every row.</summary>
    Public Sub HideGridUncheckedRows(ByVal Grid As C1FlexGridClassic, ByVal Col As Integer, ByVal Hide As Boolean)
        For r As Integer = 1 To Grid.Rows - 1
            Grid.RowHidden(r) = Hide AndAlso CInt(Grid.Cell(CellPropertySettings.flexcpChecked, r, Col)) <> CellCheckedSettings.flexChecked
        Next r
    End Sub

    '//** Trees

    ''' <summary>The first node of the tree (depth first) whose tag, as text, is Tag; Nothing when none is.</summary>
    Public Function FindTreeNodebyTag(ByVal Tree As TreeView, ByVal Tag As String, ByVal MatchCase As Boolean) As TreeNode
        Dim Compare As StringComparison = If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Return FindTreeNode(Tree.Nodes, Function(N) N.Tag IsNot Nothing AndAlso String.Equals(N.Tag.ToString, Tag, Compare))
    End Function

    ''' <summary>The first node of the tree (depth first) whose text is Text; Nothing when none is.</summary>
    Public Function FindTreeNodeByText(ByVal Tree As TreeView, ByVal Text As String) As TreeNode
        Return FindTreeNode(Tree.Nodes, Function(N) N.Text = Text)
    End Function

    Private Function FindTreeNode(ByVal Nodes As TreeNodeCollection, ByVal Match As Func(Of TreeNode, Boolean)) As TreeNode
        For Each Node As TreeNode In Nodes
            If Match(Node) Then Return Node
            Dim Found As TreeNode = FindTreeNode(Node.Nodes, Match)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

End Module

