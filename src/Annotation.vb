''' <summary>
''' Wraps one diagram annotation, a text box with an optional connector line and arrowheads. Most
''' appearance properties read and write straight through to GoAnnotation, while this class keeps
''' the anchoring, scenario visibility and image index data itself. When an anchor is set, positions
''' are stored relative to a junction or pipe; the True* properties and CheckLocationProblems add
''' the anchor position back and pull negative results onto the page. BuildData and ParseData write
''' and read one comma-delimited record in a fixed field order, and CopyMeFrom copies by passing one
''' into the other. FillEditGrid and CopyDataFromGrid share the annotlistItems codes, so rows ticked
''' in an edit grid copy only those property groups from another annotation.
''' </summary>
Friend Class Annotation
    ''' <summary>
    ''' View object behind most properties. It must be assigned before any of them is read or
    ''' written, which is why New sets it before applying defaults.
    ''' </summary>
    Friend GoAnnotation As AFTView_Annotation
    ''' <summary>
    ''' Plain get/set over _VRObject; no other member of this class reads or writes it.
    ''' </summary>
    Friend Property VRObject As AFTView_Annotation
        Get
            Return _VRObject
        End Get
        Set(value As AFTView_Annotation)
            _VRObject = value
        End Set
    End Property
    ''' <summary>
    ''' Codes run from 0 to 14 in declaration order. FillEditGrid hands one to each grid row, and
    ''' CopyDataFromGrid switches on the row's RowData, so reordering or inserting members changes
    ''' which property group a ticked row copies.
    ''' </summary>
    Private Enum annotlistItems
        annotlistTextShow
        annotlistText
        annotlistTextFont
        annotlistTextColor
        annotlistBoxShow
        annotlistBoxStyle
        annotlistBoxBorderColor
        annotlistBoxFillColor
        annotlistLineShow
        annotlistLineStyle
        annotlistLineThickness
        annotlistLineColor
        annotlistLineArrows
        annotlistAnchor
        annotlistShowScenarios
    End Enum
    ''' <summary>
    ''' Owner form index, starting at 1. IsAnnotationInScenario compares it with the form being
    ''' asked about, and BuildData writes it as the second field of the record.
    ''' </summary>
    Private mvarOwnerform As Integer = 1
    Friend Property OwnerForm() As Integer
        Get
            OwnerForm = mvarOwnerform
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values are replaced rather than rejected: anything below
            ' FormEnum.FormWorkspace or above FormEnum.FormVR is stored as FormEnum.FormWorkspace.
            mvarOwnerform = value
            'Dimension of the array mvarImageIndex
            If mvarOwnerform < FormEnum.FormWorkspace Or mvarOwnerform > FormEnum.FormVR Then
                mvarOwnerform = FormEnum.FormWorkspace
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kind of object the annotation is anchored to. FillEditGrid reads 0 as no anchor, 1 as a
    ''' junction and 2 as a pipe. It must be set before AnchorObjTag, because the tag setter
    ''' switches on it; ParseData and CopyDataFromGrid both keep that order.
    ''' </summary>
    Friend AnchorType As Integer
    ''' <summary>
    ''' Saved and restored with the record; nothing else in this class reads it.
    ''' </summary>
    Friend Property ZOrder As Integer = 0

    ''' <summary>
    ''' The image flags are saved through CInt, so True is written as -1.
    ''' </summary>
    Friend Property ImageStretch As Boolean = True
    Friend Property ImageKeepAspect As Boolean = False
    Friend Property ContentAlignment As ContentAlignment = ContentAlignment.TopLeft

    ''' <summary>
    ''' Tag of the anchor pipe or junction. Every use converts it to an array index with
    ''' PipeIndexFromTag or JctIndexFromTag, and an index of 0 makes the code treat the annotation
    ''' as unanchored.
    ''' </summary>
    Private mAnchorObjTag As Integer
    Friend Property AnchorObjTag() As Integer
        Get
            AnchorObjTag = mAnchorObjTag
        End Get
        Set(ByVal value As Integer)
            mAnchorObjTag = value
            ' A zero or negative tag is only stored. A positive tag links this annotation's view
            ' object to the matching pipe or junction view object, but only when the tag resolves
            ' to an index above 0 for the current AnchorType.
            If value > 0 Then
                Select Case AnchorType
                    Case AnchorTypeEnum.AnchorPipe
                        If PipeIndexFromTag(value) > 0 Then
                            PipeObj(PipeIndexFromTag(value)).GoPipe.AFTAnchoredAnnotation = GoAnnotation
                        End If
                    Case AnchorTypeEnum.AnchorJunction
                        If JctIndexFromTag(value) > 0 Then
                            JctObj(JctIndexFromTag(value)).GoJunction.AFTAnchoredAnnotation = GoAnnotation
                        End If
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' ShowOnVR and ShowInAllScenarios are Integer flags that follow the VB convention of -1 for
    ''' True and 0 for False; IsAnnotationInScenario and the other If tests treat any nonzero value
    ''' as set.
    ''' </summary>
    Friend ShowOnVR As Integer
    Friend ShowInAllScenarios As Integer
    ''' <summary>
    ''' Count of names in mvarScenarioName, which is used from index 1. Slot 0 is never filled, so
    ''' the array holds NumScenariosShown + 1 slots after AddScenario.
    ''' </summary>
    Friend NumScenariosShown As Integer
    Private mvarScenarioName() As String
    ''' <summary>
    ''' Copy of the scenario list, taken by AdjustScenarioNamesForWritting and read back by
    ''' RestoreScenarioNames.
    ''' </summary>
    Private mvarSaveScenarioName() As String
    Private mText As String = ""
    ''' <summary>
    ''' Alpha of the fill colour, kept separately because ColorTranslator.ToOle in BuildData carries
    ''' no alpha channel. It is written as the last record field and reapplied by ParseData.
    ''' </summary>
    Private mFillColorTransparency As Byte

    ''' <summary>
    ''' Line visibility flag. Only -1 (True) counts as shown, and the Hidden setter consults it when
    ''' the annotation is made visible again.
    ''' </summary>
    Private mShowLine As Integer
    Friend Selected As Boolean
    Friend LineClicked As Boolean
    ''' <summary>
    ''' One image index per form, indexed by the FormEnum value; ImageIndex limits access to the
    ''' FormWorkspace to FormVR range.
    ''' </summary>
    Private mvarImageIndex(2) As Integer
    Friend NumPopUpLines As Integer
    ''' <summary>
    ''' No storage of its own; the path lives on the view object and is saved near the end of the
    ''' record.
    ''' </summary>
    Friend Property ImagePath As String
        Set(ByVal value As String)
            GoAnnotation.ImagePath = value
        End Set
        Get
            ImagePath = GoAnnotation.ImagePath
        End Get
    End Property
    ''' <summary>
    ''' Locked is the inverse of the box's Movable flag. The setter applies the same inverse to
    ''' moving and resizing of both the box and its line.
    ''' </summary>
    Friend Property Locked() As Boolean
        Get
            Locked = Not GoAnnotation.Movable
        End Get
        Set(ByVal value As Boolean)
            GoAnnotation.Movable = Not value
            GoAnnotation.Line.Movable = Not value
            GoAnnotation.Resizable = Not value
            GoAnnotation.Line.Resizable = Not value
            Try 'Botch to fix AE. The AddSelectionHandles line throws exceptions for no apparent reason.
                ' When the annotation is currently selected on the workspace diagram, its
                ' selection handles are rebuilt to match the new movable and resizable state. Any
                ' exception from this step is discarded, and the lock change made above stays in
                ' place.
                If FORMWorkspace.DiagramWS.Selection.Contains(GoAnnotation) Then GoAnnotation.AddSelectionHandles(FORMWorkspace.DiagramWS.Selection, GoAnnotation)
            Catch ex As Exception
            End Try


        End Set
    End Property
    ''' <summary>
    ''' Not CInt(Visible) gives -1 when the view object is invisible and 0 when it is visible, so
    ''' Hidden reads as VB True or False in Integer form.
    ''' </summary>
    Friend Property Hidden() As Integer
        Get
            Hidden = Not CInt(GoAnnotation.Visible)
        End Get
        Set(ByVal value As Integer)
            ' Comparing the Integer with True compares it with -1, so only -1 hides the
            ' annotation; 0, 1 or any other value takes the show branch, where the line reappears
            ' only if ShowLine is -1.
            If value = True Then
                GoAnnotation.Visible = False
                GoAnnotation.Line.Visible = False
            Else
                GoAnnotation.Visible = True
                If mShowLine = True Then
                    GoAnnotation.Line.Visible = True
                Else
                    GoAnnotation.Line.Visible = False
                End If

            End If
        End Set
    End Property
    ''' <summary>
    ''' X1 is the box's Left in view coordinates. For an anchored annotation these are offsets from
    ''' the anchor point, which TrueX1 adds back.
    ''' </summary>
    Friend Property X1() As Single
        Get
            X1 = GoAnnotation.Left
        End Get
        Set(ByVal value As Single)
            GoAnnotation.Left = value
        End Set
    End Property
    ''' <summary>
    ''' X2 is read as Left plus Width, and the setter stores a width measured from the current Left.
    ''' For example, with Left at 10, setting X2 to 50 gives Width 40. X1 must therefore be set
    ''' before X2, the order ParseData uses, and the same holds for Y1 before Y2.
    ''' </summary>
    Friend Property X2() As Single
        Get
            X2 = GoAnnotation.Left + GoAnnotation.Width
        End Get
        Set(ByVal value As Single)
            GoAnnotation.Width = value - GoAnnotation.Left
        End Set
    End Property
    Friend Property Y1() As Single
        Get
            Y1 = GoAnnotation.Top
        End Get
        Set(ByVal value As Single)
            GoAnnotation.Top = value
        End Set
    End Property
    Friend Property Y2() As Single
        Get
            Y2 = GoAnnotation.Top + GoAnnotation.Height
        End Get
        Set(ByVal value As Single)
            GoAnnotation.Height = value - GoAnnotation.Top
        End Set
    End Property
    ''' <summary>
    ''' Point 0 of the view line is LineX1/LineY1 and point 1 is LineX2/LineY2. Each setter rebuilds
    ''' the point and keeps its other coordinate unchanged.
    ''' </summary>
    Friend Property LineX1() As Single
        Get
            LineX1 = GoAnnotation.Line.GetPoint(0).X
        End Get
        Set(ByVal value As Single)
            GoAnnotation.Line.SetPoint(0, New PointF(value, GoAnnotation.Line.GetPoint(0).Y))
        End Set
    End Property
    Friend Property LineY1() As Single
        Get
            LineY1 = GoAnnotation.Line.GetPoint(0).Y
        End Get
        Set(ByVal value As Single)
            GoAnnotation.Line.SetPoint(0, New PointF(GoAnnotation.Line.GetPoint(0).X, value))
        End Set
    End Property
    Friend Property LineX2() As Single
        Get
            LineX2 = GoAnnotation.Line.GetPoint(1).X
        End Get
        Set(ByVal value As Single)
            GoAnnotation.Line.SetPoint(1, New PointF(value, GoAnnotation.Line.GetPoint(1).Y))
        End Set
    End Property
    Friend Property LineY2() As Single
        Get
            LineY2 = GoAnnotation.Line.GetPoint(1).Y
        End Get
        Set(ByVal value As Single)
            GoAnnotation.Line.SetPoint(1, New PointF(GoAnnotation.Line.GetPoint(1).X, value))
        End Set
    End Property
    Friend Property ShowText() As Boolean
        Get
            ShowText = GoAnnotation.ShowText
        End Get
        Set(ByVal value As Boolean)
            GoAnnotation.ShowText = value
        End Set
    End Property
    Friend Property Text() As String
        Get
            Text = GoAnnotation.Text
        End Get
        Set(ByVal value As String)
            GoAnnotation.Text = value
        End Set
    End Property
    Friend Property TextColor() As Color
        Get
            TextColor = GoAnnotation.TextColor
        End Get
        Set(ByVal value As Color)
            GoAnnotation.TextColor = value
        End Set
    End Property
    Friend Property Font() As Font
        Get
            Font = GoAnnotation.TextFont
        End Get
        Set(ByVal value As Font)
            GoAnnotation.TextFont = value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the border flag as an Integer: the getter yields -1 or 0, and the setter shows the
    ''' border only for -1.
    ''' </summary>
    Friend Property ShowTextBox() As Integer
        Get
            If GoAnnotation.BorderShow Then
                ShowTextBox = True
            Else
                ShowTextBox = False
            End If
        End Get
        Set(ByVal value As Integer)
            If value = True Then
                GoAnnotation.BorderShow = True
            Else
                GoAnnotation.BorderShow = False
            End If
        End Set
    End Property
    Friend Property BorderStyle() As Drawing2D.DashStyle
        Get
            BorderStyle = GoAnnotation.borderStyle
        End Get
        Set(ByVal value As Drawing2D.DashStyle)
            GoAnnotation.borderStyle = value
        End Set
    End Property
    Friend Property Shape() As Integer
        Get
            Shape = GoAnnotation.BorderShape
        End Get
        Set(ByVal value As Integer)
            GoAnnotation.BorderShape = value
        End Set
    End Property
    Friend Property BorderThickness() As Integer
        Get
            BorderThickness = GoAnnotation.BorderWidth
        End Get
        Set(ByVal value As Integer)
            GoAnnotation.BorderWidth = value
        End Set
    End Property
    Friend Property CornerRadius() As Integer
        Get
            CornerRadius = GoAnnotation.BorderCornerRadius
        End Get
        Set(ByVal value As Integer)
            GoAnnotation.BorderCornerRadius = value
        End Set
    End Property
    Friend Property BorderColor() As Color
        Get
            BorderColor = GoAnnotation.borderColor
        End Get
        Set(ByVal value As Color)
            GoAnnotation.borderColor = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only copy of the fill alpha; only the FillColor setter and ParseData change it.
    ''' </summary>
    Friend ReadOnly Property FillColorTransparency As Byte
        Get
            Return mFillColorTransparency
        End Get
    End Property
    Friend Property FillColor() As Color
        Get
            FillColor = GoAnnotation.BackgroundColor
        End Get
        Set(ByVal value As Color)
            ' Setting the fill colour also records its alpha, which keeps FillColor and
            ' FillColorTransparency in step; a colour with alpha 128 stores 128.
            GoAnnotation.BackgroundColor = value
            mFillColorTransparency = value.A
        End Set
    End Property
    Friend Property ShowLine() As Integer
        Get
            ShowLine = mShowLine
        End Get
        Set(ByVal value As Integer)
            ' The flag is stored even while the annotation is hidden. The line is shown only when
            ' the value is -1 and Hidden is not -1; otherwise it is hidden until the Hidden setter
            ' checks the flag again.
            mShowLine = value
            If mShowLine = True And Hidden <> True Then
                GoAnnotation.Line.Visible = True
            Else
                GoAnnotation.Line.Visible = False
            End If
        End Set
    End Property
    Friend Property LineStyle() As Integer
        Get
            LineStyle = GoAnnotation.LineStyle
        End Get
        Set(ByVal value As Integer)
            GoAnnotation.LineStyle = value
        End Set
    End Property
    Friend Property LineThickness() As Integer
        Get
            LineThickness = GoAnnotation.LineThickness
        End Get
        Set(ByVal value As Integer)
            GoAnnotation.LineThickness = value
        End Set
    End Property
    Friend Property LineColor() As Color
        Get
            LineColor = GoAnnotation.LineColor
        End Get
        Set(ByVal value As Color)
            GoAnnotation.LineColor = value
        End Set
    End Property
    Friend Property ShowStartArrow() As Integer
        Get
            ShowStartArrow = GoAnnotation.ShowStartArrow
        End Get
        Set(ByVal value As Integer)
            GoAnnotation.ShowStartArrow = value
        End Set
    End Property
    Friend Property ShowEndArrow() As Integer
        Get
            ShowEndArrow = GoAnnotation.ShowEndArrow
        End Get
        Set(ByVal value As Integer)
            GoAnnotation.ShowEndArrow = value
        End Set
    End Property

    ''' <summary>
    ''' Arrowhead length factor; ArrowX and ArrowY multiply it by 100 to get the offset of each
    ''' arrow tip.
    ''' </summary>
    Friend Property ArrowSize() As Integer
        Get
            ArrowSize = GoAnnotation.ArrowSize
        End Get
        Set(ByVal value As Integer)
            GoAnnotation.ArrowSize = value
        End Set
    End Property

    Friend Property ArrowStyle() As Integer

        Get
            ArrowStyle = GoAnnotation.ArrowStyle
        End Get
        Set(ByVal value As Integer)
            GoAnnotation.ArrowStyle = value
        End Set
    End Property


    ''' <summary>
    ''' Angle in radians between each arrowhead side and the line direction; ArrowX and ArrowY add
    ''' it to and subtract it from the line angle to get the two sides.
    ''' </summary>
    Friend Property ArrowAngle() As Single
        Get
            ArrowAngle = GoAnnotation.ArrowAngle
        End Get
        Set(ByVal value As Single)
            GoAnnotation.ArrowAngle = value
        End Set
    End Property

    Private _VRObject As AFTView_Annotation
    ''' <summary>
    ''' Copies from SourceAnnotation only the property groups whose rows are ticked in column 1 of
    ''' DataGrid. Some codes carry several properties together, such as shape, dash style, thickness
    ''' and corner radius for the box style row. The result is never assigned, so callers receive
    ''' False.
    ''' </summary>
    Friend Function CopyDataFromGrid(ByRef SourceAnnotation As Annotation, ByRef DataGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        ' In EXE mode, errors move on to the next statement, so a failing copy of one property
        ' does not stop the remaining rows; the same pattern recurs throughout the class.
        If EXE_Mode Then On Error Resume Next
        Dim GridRow As Integer
        Dim ScenarioCounter As Integer
        Dim SourceScenarioName As String
        With SourceAnnotation
            For GridRow = 0 To DataGrid.Rows - 1
                If DataGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, GridRow, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                    Select Case DataGrid.RowData(GridRow)
                        Case annotlistItems.annotlistTextShow
                            Me.ShowText = .ShowText
                        Case annotlistItems.annotlistText
                            Me.Text = .Text
                        Case annotlistItems.annotlistTextFont
                            Me.Font = .Font
                        Case annotlistItems.annotlistTextColor
                            Me.TextColor = .TextColor
                        Case annotlistItems.annotlistBoxShow
                            Me.ShowTextBox = .ShowTextBox
                        Case annotlistItems.annotlistBoxStyle
                            Me.Shape = .Shape
                            Me.BorderStyle = .BorderStyle
                            Me.BorderThickness = .BorderThickness
                            Me.CornerRadius = .CornerRadius
                        Case annotlistItems.annotlistBoxBorderColor
                            Me.BorderColor = .BorderColor
                        Case annotlistItems.annotlistBoxFillColor
                            Me.FillColor = .FillColor
                        Case annotlistItems.annotlistLineShow
                            Me.ShowLine = .ShowLine
                        Case annotlistItems.annotlistLineStyle
                            Me.LineStyle = .LineStyle
                        Case annotlistItems.annotlistLineThickness
                            Me.LineThickness = .LineThickness
                        Case annotlistItems.annotlistLineColor
                            Me.LineColor = .LineColor
                        Case annotlistItems.annotlistLineArrows
                            Me.ShowStartArrow = .ShowStartArrow
                            Me.ShowEndArrow = .ShowEndArrow
                            Me.ArrowSize = .ArrowSize
                            Me.ArrowStyle = .ArrowStyle
                            Me.ArrowAngle = .ArrowAngle
                        Case annotlistItems.annotlistAnchor
                            ' AnchorType is copied first, because the AnchorObjTag setter uses the
                            ' current type to decide whether to link to a pipe or a junction.
                            Me.AnchorType = .AnchorType
                            Me.AnchorObjTag = .AnchorObjTag
                        Case annotlistItems.annotlistShowScenarios
                            ' The scenario list is rebuilt rather than merged. It is cleared, the
                            ' all-scenarios flag is copied, and each source name is appended in
                            ' order, so the target ends with the same names and count as the
                            ' source.
                            Call Me.ClearAllScenarios()
                            Me.ShowInAllScenarios = .ShowInAllScenarios
                            For ScenarioCounter = 1 To .NumScenariosShown
                                SourceScenarioName = .ScenarioPathName(ScenarioCounter)
                                Call AddScenario(SourceScenarioName)
                            Next
                    End Select
                End If
            Next
        End With
    End Function
    ''' <summary>
    ''' Removes one scenario name from the list, matching without regard to case through ToUpperAFT
    ''' on both sides.
    ''' </summary>
    Friend Sub RemoveScenario(ByRef FullPathName As String)
        If EXE_Mode Then On Error Resume Next
        Dim RemovingIndex As Integer
        Dim ScenarioCounter As Integer
        Dim NumScenariosInWorkspace As Integer

        ' An all-scenarios annotation has no explicit list, so one is first built with every
        ' scenario known to ScenarioMgr. Removing one name then leaves all the others in the list.
        If ShowInAllScenarios Then
            'Fill annotation's scenario data with individual scenarios
            Call ClearAllScenarios()
            NumScenariosInWorkspace = ScenarioMgr.NumScenarios
            For ScenarioCounter = 1 To NumScenariosInWorkspace
                Call AddScenario(ScenarioMgr.Scenario(ScenarioCounter).FullPath)
            Next
        End If

        'Find the element in the array of the pip to be removed
        RemovingIndex = 0
        ' One pass both finds and deletes: once a match is found, each later entry moves down one
        ' slot. For [A, B, C], removing B gives [A, C, C] before the count drops to 2 and the
        ' array is trimmed to [A, C]. With duplicates only one copy goes: for [A, B, B, C] the
        ' index moves to the second B, only C shifts, and the result is [A, B, C].
        For ScenarioCounter = 1 To NumScenariosShown
            If ToUpperAFT(mvarScenarioName(ScenarioCounter)) = ToUpperAFT(FullPathName) Then
                RemovingIndex = ScenarioCounter
            ElseIf RemovingIndex > 0 Then
                mvarScenarioName(ScenarioCounter - 1) = mvarScenarioName(ScenarioCounter)
            End If
        Next
        ' When the count reaches 0, the array is not resized; the stale slot is ignored because
        ' every reader loops only up to NumScenariosShown.
        If RemovingIndex > 0 Then
            'Oh boy, you found it...
            NumScenariosShown = NumScenariosShown - 1
            'first, adjust the array dimesnion to the new value (need to save values that we'll trash):
            If NumScenariosShown > 0 Then ReDim Preserve mvarScenarioName(NumScenariosShown)

            ' The flag is cleared only when a name was removed. If nothing matched, an
            ' all-scenarios annotation keeps its flag set even though its list was expanded above.
            ShowInAllScenarios = False
        End If


    End Sub

    ''' <summary>
    ''' False when Hidden is nonzero; otherwise the answer comes from the default property for the
    ''' workspace form in the scenario ScenarioMgr reports as current.
    ''' </summary>
    Friend ReadOnly Property IsShownOnWorkspace() As Boolean
        Get
            If Hidden Then
                IsShownOnWorkspace = False
            ElseIf Not IsAnnotationInScenario(FormEnum.FormWorkspace, ScenarioMgr.CurrentPathName) Then
                IsShownOnWorkspace = False
            Else
                IsShownOnWorkspace = True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same test as IsShownOnWorkspace, asked for the visual report form.
    ''' </summary>
    Friend ReadOnly Property IsShownOnVR() As Boolean
        Get
            If Hidden Then
                IsShownOnVR = False
            ElseIf Not IsAnnotationInScenario(FormEnum.FormVR, ScenarioMgr.CurrentPathName) Then
                IsShownOnVR = False
            Else
                IsShownOnVR = True
            End If
        End Get
    End Property

    'Checks if passed annotation is shown in corresponding MDI child in indicated scenario
    Default Friend ReadOnly Property IsAnnotationInScenario(ByVal ActiveFormIndex As Integer, ByVal ScenarioName As String) As Boolean
        Get
            If EXE_Mode Then On Error Resume Next
            'changed from Boolean, Boolean to Integer, String
            Dim ScenarioCounter As Integer
            ' A hidden annotation reports True here, so callers that need real visibility check
            ' Hidden first, as IsShownOnWorkspace and IsShownOnVR do. When no branch below assigns
            ' a value, the result stays False.
            If Hidden Then
                IsAnnotationInScenario = True 'exit if hidden
            ElseIf ShowInAllScenarios Then
                'for option all scenarios just check passed form, either VR or WS, discard other model's annotations
                If ActiveFormIndex = OwnerForm Then
                    IsAnnotationInScenario = True
                ElseIf OwnerForm = 1 And ShowOnVR Then
                    IsAnnotationInScenario = True
                End If
            Else
                'here we loop to find ScenarioName, return true if match with passed form and not same form then
                'only if ShowOnVR
                For ScenarioCounter = 1 To NumScenariosShown
                    ' Names are compared with plain string equality here, so case must match
                    ' exactly, unlike RemoveScenario. The first matching name ends the search,
                    ' whether or not the form test then passes.
                    If mvarScenarioName(ScenarioCounter) = ScenarioName Then
                        If ActiveFormIndex = OwnerForm Then
                            IsAnnotationInScenario = True
                        ElseIf OwnerForm = 1 And ShowOnVR Then
                            'this makes sense for both workspace (showing VR annotation) or VR (showing WS or other VR annot.)
                            IsAnnotationInScenario = True
                        End If
                        Exit For
                    End If
                Next
            End If
        End Get
    End Property

    ''' <summary>
    ''' Indexes outside the FormWorkspace to FormVR range are ignored on set and read back as 0.
    ''' </summary>
    Friend Property ImageIndex(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            If Index >= FormEnum.FormWorkspace And Index <= FormEnum.FormVR Then
                ImageIndex = mvarImageIndex(Index)
            End If
        End Get
        Set(ByVal value As Integer)
            If EXE_Mode Then On Error Resume Next
            If Index >= FormEnum.FormWorkspace And Index <= FormEnum.FormVR Then
                mvarImageIndex(Index) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Positions count from 1. Index 0, a negative index or one above NumScenariosShown returns
    ''' Nothing.
    ''' </summary>
    Friend ReadOnly Property ScenarioPathName(Index As Integer) As String
        Get
            If Index > 0 And Index <= NumScenariosShown Then ScenarioPathName = mvarScenarioName(Index)
        End Get
    End Property

    ''' <summary>
    ''' Converts the stored left edge to absolute coordinates by adding the anchor's position: a
    ''' junction's CenterX, or a pipe's first workspace point Xwksp(1). With no anchor, or a tag
    ''' that resolves to 0, X1 is used unchanged.
    ''' </summary>
    Friend ReadOnly Property TrueX1() As Single
        Get
            If EXE_Mode Then On Error Resume Next
            Dim AnchorIndex As Integer
            ' PixelX1 is an Integer, so the Single sum is rounded to a whole number before it is
            ' returned as Single. The TrueLine properties keep fractions, because they assign
            ' straight to their own Single result.
            Dim PixelX1 As Integer
            If AnchorType = AnchorTypeEnum.AnchorJunction Then
                AnchorIndex = JctIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    PixelX1 = X1 + JctObj(AnchorIndex).CenterX
                Else
                    PixelX1 = X1
                End If
            ElseIf AnchorType = AnchorTypeEnum.AnchorPipe Then
                AnchorIndex = PipeIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    PixelX1 = X1 + PipeObj(AnchorIndex).Xwksp(1)
                Else
                    PixelX1 = X1
                End If
            Else
                PixelX1 = X1
            End If
            ' A negative left edge is pulled back: if X1 lies left of X2 the result is 0,
            ' otherwise it is X1 - X2. For example, unanchored X1 = -30 and X2 = 20 give 0, while
            ' X1 = -10 and X2 = -40 give 30. The test uses the stored, unanchored X1 and X2.
            If PixelX1 < 0 Then
                If X1 < X2 Then
                    PixelX1 = 0
                Else
                    PixelX1 = X1 - X2
                End If
            End If
            Return PixelX1
        End Get
    End Property

    ''' <summary>
    ''' Same anchor shift for the line's first point. A negative result becomes 0 when LineX1 &lt;
    ''' LineX2, otherwise LineX1 - LineX2.
    ''' </summary>
    Friend ReadOnly Property TrueLineX1() As Single
        Get
            If EXE_Mode Then On Error Resume Next
            Dim AnchorIndex As Integer
            If AnchorType = AnchorTypeEnum.AnchorJunction Then
                AnchorIndex = JctIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    TrueLineX1 = LineX1 + JctObj(AnchorIndex).CenterX
                Else
                    TrueLineX1 = LineX1
                End If
            ElseIf AnchorType = AnchorTypeEnum.AnchorPipe Then
                AnchorIndex = PipeIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    TrueLineX1 = LineX1 + PipeObj(AnchorIndex).Xwksp(1)
                Else
                    TrueLineX1 = LineX1
                End If
            Else
                TrueLineX1 = LineX1
            End If
            If TrueLineX1 < 0 Then
                If LineX1 < LineX2 Then
                    TrueLineX1 = 0
                Else
                    TrueLineX1 = LineX1 - LineX2
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Bottom edge, shifted by the junction's CenterY or the pipe's Ywksp(1). When it comes out
    ''' negative, it becomes Y2 - Y1 if Y1 &lt; Y2, else 0. For example, Y1 = -50 and Y2 = -10 give
    ''' 40, the box height.
    ''' </summary>
    Friend ReadOnly Property TrueY2() As Single
        Get
            If EXE_Mode Then On Error Resume Next
            Dim AnchorIndex As Integer
            Dim PixelY2 As Integer
            If AnchorType = AnchorTypeEnum.AnchorJunction Then
                AnchorIndex = JctIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    PixelY2 = Y2 + JctObj(AnchorIndex).CenterY
                Else
                    PixelY2 = Y2
                End If
            ElseIf AnchorType = AnchorTypeEnum.AnchorPipe Then
                AnchorIndex = PipeIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    PixelY2 = Y2 + PipeObj(AnchorIndex).Ywksp(1)
                Else
                    PixelY2 = Y2
                End If
            Else
                PixelY2 = Y2
            End If
            If PixelY2 < 0 Then
                If Y1 < Y2 Then
                    PixelY2 = Y2 - Y1
                Else
                    PixelY2 = 0
                End If
            End If
            Return PixelY2
        End Get
    End Property
    ''' <summary>
    ''' Line end Y with the same anchor shift. A negative result becomes LineY2 - LineY1 when LineY1
    ''' &lt; LineY2, otherwise 0.
    ''' </summary>
    Friend ReadOnly Property TrueLineY2() As Single
        Get
            If EXE_Mode Then On Error Resume Next
            Dim AnchorIndex As Integer
            If AnchorType = AnchorTypeEnum.AnchorJunction Then
                AnchorIndex = JctIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    TrueLineY2 = LineY2 + JctObj(AnchorIndex).CenterY
                Else
                    TrueLineY2 = LineY2
                End If
            ElseIf AnchorType = AnchorTypeEnum.AnchorPipe Then
                AnchorIndex = PipeIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    TrueLineY2 = LineY2 + PipeObj(AnchorIndex).Ywksp(1)
                Else
                    TrueLineY2 = LineY2
                End If
            Else
                TrueLineY2 = LineY2
            End If
            If TrueLineY2 < 0 Then
                If LineY1 < LineY2 Then
                    TrueLineY2 = LineY2 - LineY1
                Else
                    TrueLineY2 = 0
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Right edge with the same anchor shift and Integer rounding as TrueX1. When negative, it
    ''' becomes X2 - X1 if X1 &lt; X2, else 0; X1 = -30 and X2 = -5 give 25.
    ''' </summary>
    Friend ReadOnly Property TrueX2() As Single
        Get
            If EXE_Mode Then On Error Resume Next
            Dim AnchorIndex As Integer
            Dim PixelX2 As Integer
            If AnchorType = AnchorTypeEnum.AnchorJunction Then
                AnchorIndex = JctIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    PixelX2 = X2 + JctObj(AnchorIndex).CenterX
                Else
                    PixelX2 = X2
                End If
            ElseIf AnchorType = AnchorTypeEnum.AnchorPipe Then
                AnchorIndex = PipeIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    PixelX2 = X2 + PipeObj(AnchorIndex).Xwksp(1)
                Else
                    PixelX2 = X2
                End If
            Else
                PixelX2 = X2
            End If
            If PixelX2 < 0 Then
                If X1 < X2 Then
                    PixelX2 = X2 - X1
                Else
                    PixelX2 = 0
                End If
            End If
            Return PixelX2
        End Get
    End Property
    ''' <summary>
    ''' Line end X, shifted like TrueLineX1. A negative result becomes LineX2 - LineX1 when LineX1
    ''' &lt; LineX2, otherwise 0.
    ''' </summary>
    Friend ReadOnly Property TrueLineX2() As Single
        Get
            If EXE_Mode Then On Error Resume Next
            Dim AnchorIndex As Integer
            If AnchorType = AnchorTypeEnum.AnchorJunction Then
                AnchorIndex = JctIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    TrueLineX2 = LineX2 + JctObj(AnchorIndex).CenterX
                Else
                    TrueLineX2 = LineX2
                End If
            ElseIf AnchorType = AnchorTypeEnum.AnchorPipe Then
                AnchorIndex = PipeIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    TrueLineX2 = LineX2 + PipeObj(AnchorIndex).Xwksp(1)
                Else
                    TrueLineX2 = LineX2
                End If
            Else
                TrueLineX2 = LineX2
            End If
            If TrueLineX2 < 0 Then
                If LineX1 < LineX2 Then
                    TrueLineX2 = LineX2 - LineX1
                Else
                    TrueLineX2 = 0
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Top edge, shifted and rounded like TrueY2. A negative result becomes 0 when Y1 &lt; Y2,
    ''' otherwise Y1 - Y2.
    ''' </summary>
    Friend ReadOnly Property TrueY1() As Single
        Get
            If EXE_Mode Then On Error Resume Next
            Dim AnchorIndex As Integer
            Dim PixelY1 As Integer
            If AnchorType = AnchorTypeEnum.AnchorJunction Then
                AnchorIndex = JctIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    PixelY1 = Y1 + JctObj(AnchorIndex).CenterY
                Else
                    PixelY1 = Y1
                End If
            ElseIf AnchorType = AnchorTypeEnum.AnchorPipe Then
                AnchorIndex = PipeIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    PixelY1 = Y1 + PipeObj(AnchorIndex).Ywksp(1)
                Else
                    PixelY1 = Y1
                End If
            Else
                PixelY1 = Y1
            End If
            If PixelY1 < 0 Then
                If Y1 < Y2 Then
                    PixelY1 = 0
                Else
                    PixelY1 = Y1 - Y2
                End If
            End If
            Return PixelY1
        End Get
    End Property
    ''' <summary>
    ''' Line start Y, shifted like TrueLineY2. A negative result becomes 0 when LineY1 &lt; LineY2,
    ''' otherwise LineY1 - LineY2.
    ''' </summary>
    Friend ReadOnly Property TrueLineY1() As Single
        Get
            If EXE_Mode Then On Error Resume Next
            Dim AnchorIndex As Integer
            If AnchorType = AnchorTypeEnum.AnchorJunction Then
                AnchorIndex = JctIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    TrueLineY1 = LineY1 + JctObj(AnchorIndex).CenterY
                Else
                    TrueLineY1 = LineY1
                End If
            ElseIf AnchorType = AnchorTypeEnum.AnchorPipe Then
                AnchorIndex = PipeIndexFromTag(AnchorObjTag)
                If AnchorIndex > 0 Then
                    TrueLineY1 = LineY1 + PipeObj(AnchorIndex).Ywksp(1)
                Else
                    TrueLineY1 = LineY1
                End If
            Else
                TrueLineY1 = LineY1
            End If
            If TrueLineY1 < 0 Then
                If LineY1 < LineY2 Then
                    TrueLineY1 = 0
                Else
                    TrueLineY1 = LineY1 - LineY2
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Clears GEGrid and rebuilds it as four headed sections: Text, Text Box, Line and Other. Each
    ''' property group gets one check-box row carrying the annotlistItems code that CopyDataFromGrid
    ''' later reads. Value cells show this annotation's current setting, or a fixed "Apply Selected"
    ''' label where a group has no one-line summary. The result is always False.
    ''' </summary>
    Friend Function FillEditGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        If EXE_Mode Then On Error Resume Next
        Dim Caption As String = "Unspecified"
        Dim IsHeader As Boolean
        Dim AddedRow As Boolean
        Dim ValueString As String

        GEGrid.Rows = 0
        'Text Elements
        IsHeader = AddCheckBoxGridHeaderSection(GEGrid, "Text", 0, 0, False)
        If ShowText Then
            'OK to show annotation text
            AddedRow = AddCheckBoxGridRow(GEGrid, "Show Text", "Yes", 0, annotlistItems.annotlistTextShow, "", False, "")
        Else
            AddedRow = AddCheckBoxGridRow(GEGrid, "Show Text", "No", 0, annotlistItems.annotlistTextShow, "", False, "")
        End If
        ' Long text is shortened for display. Text of 30 or more characters shows its first 30
        ' characters followed by "...", so a 45-character note shows characters 1 to 30 plus the
        ' ellipsis.
        If Text.Length < 30 Then
            AddedRow = AddCheckBoxGridRow(GEGrid, "Text", Text, 0, annotlistItems.annotlistText, "", False, "")
        Else
            AddedRow = AddCheckBoxGridRow(GEGrid, "Text", Text.Substring(0, 30) & "...", 0, annotlistItems.annotlistText, "", False, "")
        End If
        ' The font summary is the name, the size as formatted by ToSTR and " pt.", followed by ",
        ' Bold" and ", Italic" when those flags are set.
        ValueString = Font.Name & ", " & ToSTR(Font.Size) & " pt."
        If Font.Bold Then ValueString = ValueString & ", Bold"
        If Font.Italic Then ValueString = ValueString & ", Italic"
        AddedRow = AddCheckBoxGridRow(GEGrid, "Font", ValueString, 0, annotlistItems.annotlistTextFont, "", False, "")
        AddedRow = AddCheckBoxGridRow(GEGrid, "Text Color", "Apply Selected Text Color", 0, annotlistItems.annotlistTextColor, "", False, "")

        ' Text Box info
        IsHeader = AddCheckBoxGridHeaderSection(GEGrid, "Text Box", 0, 0, False)
        If ShowTextBox = True Then
            'OK to show the border for the annotation
            AddedRow = AddCheckBoxGridRow(GEGrid, "Show Text Box", "Yes", 0, annotlistItems.annotlistBoxShow, "", False, "")
        Else
            AddedRow = AddCheckBoxGridRow(GEGrid, "Show Text Box", "No", 0, annotlistItems.annotlistBoxShow, "", False, "")
        End If
        AddedRow = AddCheckBoxGridRow(GEGrid, "Text Box Style", "Apply Selected Style", 0, annotlistItems.annotlistBoxStyle, "", False, "")
        AddedRow = AddCheckBoxGridRow(GEGrid, "Text Box Border Color", "Apply Selected Border Color ", 0, annotlistItems.annotlistBoxBorderColor, "", False, "")
        AddedRow = AddCheckBoxGridRow(GEGrid, "Text Box Fill Color", "Apply Selected Fill Color", 0, annotlistItems.annotlistBoxFillColor, "", False, "")

        IsHeader = AddCheckBoxGridHeaderSection(GEGrid, "Line", 0, 0, False)
        If ShowLine = -1 Then
            AddedRow = AddCheckBoxGridRow(GEGrid, "Show Line", "Yes", 0, annotlistItems.annotlistLineShow, "", False, "")
        Else
            AddedRow = AddCheckBoxGridRow(GEGrid, "Show Line", "No", 0, annotlistItems.annotlistLineShow, "", False, "")
        End If
        AddedRow = AddCheckBoxGridRow(GEGrid, "Line Style", "Apply Selected Style", 0, annotlistItems.annotlistLineStyle, "", False, "")
        AddedRow = AddCheckBoxGridRow(GEGrid, "Line Thickness", "Apply Selected Thickness", 0, annotlistItems.annotlistLineThickness, "", False, "")
        AddedRow = AddCheckBoxGridRow(GEGrid, "Line Color", "Apply Selected Color", 0, annotlistItems.annotlistLineColor, "", False, "")
        AddedRow = AddCheckBoxGridRow(GEGrid, "Line Arrows", "Apply Selected Arrows", 0, annotlistItems.annotlistLineArrows, "", False, "")

        IsHeader = AddCheckBoxGridHeaderSection(GEGrid, "Other", 0, 0, False)
        Select Case AnchorType 'anchor can be one pipe, one junction or none
            Case 0 ' = AnchorTypeEnum.AnchorObj
                ' An AnchorType value other than 0, 1 or 2 adds no Anchor row at all.
                AddedRow = AddCheckBoxGridRow(GEGrid, "Anchor", "Workspace/Visual Report", 0, annotlistItems.annotlistAnchor, "", False, "")
            Case 2 ' = AnchorPipe
                ' this object is anchored to pipe AnchorObjTag
                AddedRow = AddCheckBoxGridRow(GEGrid, "Anchor", "Pipe P" & ToSTR(AnchorObjTag), 0, annotlistItems.annotlistAnchor, "", False, "")
            Case 1 ' = AnchorJunction
                ' this object is anchored to junction AnchorObjTag
                AddedRow = AddCheckBoxGridRow(GEGrid, "Anchor", "Junction J" & ToSTR(AnchorObjTag), 0, annotlistItems.annotlistAnchor, "", False, "")
        End Select
        'ability to show in specific Scenarios
        If ShowInAllScenarios <> 0 Then
            'OK to show in all scenarios
            AddedRow = AddCheckBoxGridRow(GEGrid, "Show Scenarios", "Show In All Scenarios", 0, annotlistItems.annotlistShowScenarios, "", False, "")
        ElseIf NumScenariosShown = 1 And (IsAnnotationInScenario(FormEnum.FormWorkspace, ScenarioMgr.CurrentPathName) Or IsAnnotationInScenario(FormEnum.FormVR, ScenarioMgr.CurrentPathName)) Then
            ' This label needs exactly one listed scenario and a True answer from
            ' IsAnnotationInScenario for either form in the current scenario. Because that
            ' property answers True for any hidden annotation, a hidden one with a single listed
            ' scenario also gets this label.
            AddedRow = AddCheckBoxGridRow(GEGrid, "Show Scenarios", "Show In Current Scenario", 0, annotlistItems.annotlistShowScenarios, "", False, "")
        ElseIf NumScenariosShown > 0 Then
            ' Any other nonempty list reads as "some scenarios". An empty list with the
            ' all-scenarios flag clear reads as not shown in any scenario.
            AddedRow = AddCheckBoxGridRow(GEGrid, "Show Scenarios", "Show In Some Scenarios", 0, annotlistItems.annotlistShowScenarios, "", False, "")
        Else
            AddedRow = AddCheckBoxGridRow(GEGrid, "Show Scenarios", "Do Not Show In Any Scenario", 0, annotlistItems.annotlistShowScenarios, "", False, "")
        End If

        FillEditGrid = False
    End Function

    ''' <summary>
    ''' If FromScenarioPath is listed, matched exactly, ToScenarioPath is appended once; an
    ''' all-scenarios annotation needs no list entry. ToScenarioPath is not checked for being listed
    ''' already, so repeating the call lists it twice.
    ''' </summary>
    Friend Sub DupShowInScenario(ByRef FromScenarioPath As String, ByRef ToScenarioPath As String)
        Dim ScenarioCounter As Integer
        If EXE_Mode Then On Error Resume Next
        If ShowInAllScenarios Then Exit Sub 'not needed with ShowInAllScenarios
        For ScenarioCounter = 1 To NumScenariosShown
            If mvarScenarioName(ScenarioCounter) = FromScenarioPath Then
                'valid scenario, add ToScenarioName
                Call AddScenario(ToScenarioPath)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' ObjLineOrBoth selects the work: 0 checks the box and the line, 1 only the box, 2 only the
    ''' line. Each part is shifted as a whole so that its most negative absolute coordinate lands on
    ''' 0.
    ''' </summary>
    Friend Function CheckLocationProblems(ByRef ObjLineOrBoth As Integer) As Integer
        If EXE_Mode Then On Error Resume Next
        'Whenever a model is opened, any location less than 0 is corrected.
        'ObjlineorBoth indicates this routine should check the obj rect then line rect only,both
        'Returns true if it did a correction
        Dim TrueX1 As Single, TrueX2 As Single
        Dim TrueY1 As Single, TrueY2 As Single
        Dim SmallestCoord As Single
        Dim AnchorIndex As Integer
        ' The result becomes True, which is -1 as an Integer, only in the two vertical branches
        ' below. A horizontal shift on its own leaves it at 0.
        CheckLocationProblems = 0
        '4.71 corrected the problem that the anchor location was not being corrected if it
        'fell off the side of the page.
        'Note that in 4.70 and earlier, the problem was not discovered because the anchor code was
        'only executed if (1) you changed the anchor flag in the annotation dialog and (2)
        'if the anchor point fell off the side of the screen.

        If AnchorType = AnchorTypeEnum.AnchorJunction Then
            ' The anchor index is resolved once and reused for both the box and the line. A value
            ' of 0 means the stored coordinates are taken as absolute.
            AnchorIndex = JctIndexFromTag(AnchorObjTag)
        ElseIf AnchorType = AnchorTypeEnum.AnchorPipe Then
            AnchorIndex = PipeIndexFromTag(AnchorObjTag)
        Else
            AnchorIndex = 0
        End If
        If ObjLineOrBoth = 0 Or ObjLineOrBoth = 1 Then
            'Z set if we should check & correct the object location
            If AnchorType = AnchorTypeEnum.AnchorJunction Then
                If AnchorIndex > 0 Then
                    With JctObj(AnchorIndex)
                        TrueX1 = X1 + .CenterX
                        TrueX2 = X2 + .CenterX
                        TrueY1 = Y1 + .CenterY
                        TrueY2 = Y2 + .CenterY
                    End With
                Else
                    TrueX1 = X1
                    TrueX2 = X2
                    TrueY1 = Y1
                    TrueY2 = Y2
                End If
            ElseIf AnchorType = AnchorTypeEnum.AnchorPipe Then
                If AnchorIndex > 0 Then
                    With PipeObj(AnchorIndex)
                        TrueX1 = X1 + .Xwksp(1)
                        TrueX2 = X2 + .Xwksp(1)
                        TrueY1 = Y1 + .Ywksp(1)
                        TrueY2 = Y2 + .Ywksp(1)
                    End With
                Else
                    TrueX1 = X1
                    TrueX2 = X2
                    TrueY1 = Y1
                    TrueY2 = Y2
                End If
            Else
                'nonanchored
                TrueX1 = X1
                TrueX2 = X2
                TrueY1 = Y1
                TrueY2 = Y2
            End If
            ' When either absolute edge is negative, the more negative one decides the shift,
            ' which is added to X1 only; X2 is read back as Left plus Width. For example,
            ' unanchored X1 = -20 and X2 = 30 give a shift of 20 and put X1 at 0.
            If TrueX1 < 0 Or TrueX2 < 0 Then
                If TrueX1 < TrueX2 Then
                    SmallestCoord = -TrueX1
                Else
                    SmallestCoord = -TrueX2
                End If
                X1 += SmallestCoord
            End If ' If TrueX1
            ' Same rule vertically: Y1 = 5 and Y2 = -12 give a shift of 12, putting Y1 at 17.
            If TrueY1 < 0 Or TrueY2 < 0 Then
                If TrueY1 < TrueY2 Then
                    SmallestCoord = -TrueY1
                Else
                    SmallestCoord = -TrueY2
                End If
                Y1 += SmallestCoord
                CheckLocationProblems = True
            End If ' If TrueY1

        End If
        If ObjLineOrBoth = 0 Or ObjLineOrBoth = 2 Then
            'Z set if we should check & correct the line location
            If AnchorType = AnchorTypeEnum.AnchorJunction Then
                If AnchorIndex > 0 Then
                    With JctObj(AnchorIndex)
                        TrueX1 = LineX1 + .CenterX
                        TrueX2 = LineX2 + .CenterX
                        TrueY1 = LineY1 + .CenterY
                        TrueY2 = LineY2 + .CenterY
                    End With
                Else
                    TrueX1 = LineX1
                    TrueX2 = LineX2
                    TrueY1 = LineY1
                    TrueY2 = LineY2
                End If
            ElseIf AnchorType = AnchorTypeEnum.AnchorPipe Then
                If AnchorIndex > 0 Then
                    With PipeObj(AnchorIndex)
                        TrueX1 = LineX1 + .Xwksp(1)
                        TrueX2 = LineX2 + .Xwksp(1)
                        TrueY1 = LineY1 + .Ywksp(1)
                        TrueY2 = LineY2 + .Ywksp(1)
                    End With
                Else
                    TrueX1 = LineX1
                    TrueX2 = LineX2
                    TrueY1 = LineY1
                    TrueY2 = LineY2
                End If
            Else
                TrueX1 = LineX1
                TrueX2 = LineX2
                TrueY1 = LineY1
                TrueY2 = LineY2
            End If
            ' Both line endpoints are shifted by the same amount, which keeps the line's length
            ' and angle. LineX1 = -5 and LineX2 = -15 give a shift of 15, ending at 10 and 0.
            If TrueX1 < 0 Or TrueX2 < 0 Then
                If TrueX1 < TrueX2 Then
                    SmallestCoord = -TrueX1
                Else
                    SmallestCoord = -TrueX2
                End If
                LineX1 = LineX1 + SmallestCoord
                LineX2 = LineX2 + SmallestCoord
            End If ' If TrueX1 or TrueX2

            ' Vertical correction for the line. It moves both Y values together and marks the
            ' result True.
            If TrueY1 < 0 Or TrueY2 < 0 Then
                If TrueY1 < TrueY2 Then
                    SmallestCoord = -TrueY1
                Else
                    SmallestCoord = -TrueY2
                End If
                LineY1 = LineY1 + SmallestCoord
                LineY2 = LineY2 + SmallestCoord
                CheckLocationProblems = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Appends without checking for duplicates. ReDim Preserve grows the array by one, and it also
    ''' works after ClearAllScenarios has set the array to Nothing; slot 0 stays unused.
    ''' </summary>
    Friend Sub AddScenario(ByRef FullPathName As String)
        If EXE_Mode Then On Error Resume Next
        NumScenariosShown = NumScenariosShown + 1
        ReDim Preserve mvarScenarioName(NumScenariosShown)
        mvarScenarioName(NumScenariosShown) = FullPathName
    End Sub

    Friend Function ArrowX(ByRef EndPoint As Integer, ByRef ArrowSide As Integer, Optional ByRef DeltaX As Single = 0, Optional ByRef DeltaY As Single = 0) As Single

        'This function computes the x coordinate of the point at the end
        'of an arrow on the line that runs from the object to the attachment
        'point.

        'If argument EndPoint = 0, the arrowhead is computed for the
        'attachment point.  If it is 1, the arrowhead is computed for
        'the object endpoint.

        'If argument ArrowSide = 0, the point is computed on the left
        'side of the arrow.  If it is 1, the point is computed on the
        'right side of the arrow.

        'DeltaX and DeltaY can be utilized to account for coordinates
        'different than the actual objects positions (i.e. for mouse coordinates)

        'Each object in the model has a largest allowed dimension of
        '8191 pixels.  When the length of the arrow is greater than
        'this amount, the address of the right arrow point is computed
        'incorrectly.  For this reason, the function must use a double
        'precision computation and then convert the answer to a true
        'coordinate.  This is accomplished in VB with the CDbl command.

        Dim Theta As Double
        ' One As clause types every name in a VB.NET Dim list, so all four variables are Single.
        Dim LineStartX, LineStartY, LineEndX, LineEndY As Single

        ' DeltaX and DeltaY move the same endpoint the arrow is drawn at: the start for EndPoint
        ' 1, the end for EndPoint 0.
        If EndPoint = 1 Then

            LineStartX = TrueLineX1 + DeltaX
            LineStartY = TrueLineY1 + DeltaY
            LineEndX = TrueLineX2
            LineEndY = TrueLineY2

        Else

            LineStartX = TrueLineX1
            LineStartY = TrueLineY1
            LineEndX = TrueLineX2 + DeltaX
            LineEndY = TrueLineY2 + DeltaY

        End If

        ' A vertical line would divide by zero in the slope below, so Theta is set directly: about
        ' pi/2 when the end has the larger Y, otherwise about 3pi/2.
        If LineStartX = LineEndX Then
            If LineStartY < LineEndY Then
                Theta = 1.57079635
            Else
                Theta = 4.71238905
            End If
        Else
            ' Atan returns only values between -pi/2 and pi/2, so pi is added when the line runs
            ' toward smaller X, which gives the full direction. From (100, 0) to (0, 0), Atan
            ' gives 0 and Theta becomes pi.
            Theta = Math.Atan((LineEndY - LineStartY) / (LineEndX - LineStartX))
            If LineStartX > LineEndX Then
                Theta = Theta + 3.1415927
            End If
        End If

        'Check angle for downward pointing line

        If EndPoint = 1 Then
            ' At the start point the tips are placed forward along Theta; at the end point they
            ' are subtracted, so both arrowheads open back along the line.
            If ArrowSide = 1 Then
                ArrowX = LineStartX + ArrowSize * CDbl(Math.Cos(Theta + ArrowAngle)) * 100
            Else
                ArrowX = LineStartX + ArrowSize * CDbl(Math.Cos(Theta - ArrowAngle)) * 100
            End If
        Else
            ' For a horizontal line from (0, 0) to (100, 0), Theta is 0, and both sides get X =
            ' 100 - ArrowSize * 100 * Cos(ArrowAngle), because cosine is even; the two sides
            ' differ only in ArrowY.
            If ArrowSide = 1 Then
                ArrowX = LineEndX - ArrowSize * CDbl(Math.Cos(Theta + ArrowAngle)) * 100
            Else
                ArrowX = LineEndX - ArrowSize * CDbl(Math.Cos(Theta - ArrowAngle)) * 100
            End If
        End If

    End Function
    ''' <summary>
    ''' Uses the same endpoint and Theta steps as ArrowX; they must stay identical so that the X and
    ''' Y of one arrow tip agree.
    ''' </summary>
    Friend Function ArrowY(ByRef EndPoint As Integer, ByRef ArrowSide As Integer, Optional ByRef DeltaX As Single = 0, Optional ByRef DeltaY As Single = 0) As Single

        'This function computes the y coordinate of the point at the end
        'of an arrow on the line that runs from the object to the attachment
        'point.

        'If argument EndPoint = 0, the arrowhead is computed for the
        'attachment point.  If it is 1, the arrowhead is computed for
        'the object endpoint.

        'If argument ArrowSide = 0, the point is computed on the left
        'side of the arrow.  If it is 1, the point is computed on the
        'right side of the arrow.

        'DeltaX and DeltaY can be utilized to account for coordinates
        'different than the actual objects positions (i.e. for mouse coordinates)

        'Each object in the model has a largest allowed dimension of
        '8191 pixels.  When the length of the arrow is greater than
        'this amount, the address of the right arrow point is computed
        'incorrectly.  For this reason, the function must use a double
        'precision computation and then convert the answer to a true
        'coordinate.  This is accomplished in VB with the CDbl command.

        Dim Theta As Double
        Dim LineStartX, LineStartY, LineEndX, LineEndY As Single

        If EndPoint = 1 Then

            LineStartX = TrueLineX1 + DeltaX
            LineStartY = TrueLineY1 + DeltaY
            LineEndX = TrueLineX2
            LineEndY = TrueLineY2

        Else

            LineStartX = TrueLineX1
            LineStartY = TrueLineY1
            LineEndX = TrueLineX2 + DeltaX
            LineEndY = TrueLineY2 + DeltaY

        End If

        If LineStartX = LineEndX Then
            If LineStartY < LineEndY Then
                Theta = 1.57079635
            Else
                Theta = 4.71238905
            End If
        Else
            Theta = Math.Atan((LineEndY - LineStartY) / (LineEndX - LineStartX))
            If LineStartX > LineEndX Then
                Theta = Theta + 3.1415927
            End If
        End If

        'Check angle for downward pointing line

        If EndPoint = 1 Then
            If ArrowSide = 1 Then
                ArrowY = LineStartY + ArrowSize * CDbl(Math.Sin(Theta + ArrowAngle)) * 100
            Else
                ArrowY = LineStartY + ArrowSize * CDbl(Math.Sin(Theta - ArrowAngle)) * 100
            End If
        Else
            ' On the same horizontal line, side 1 gives Y = -ArrowSize * 100 * Sin(ArrowAngle) and
            ' side 0 gives the positive value, which puts the two tips on opposite sides of the
            ' line.
            If ArrowSide = 1 Then
                ArrowY = LineEndY - ArrowSize * CDbl(Math.Sin(Theta + ArrowAngle)) * 100
            Else
                ArrowY = LineEndY - ArrowSize * CDbl(Math.Sin(Theta - ArrowAngle)) * 100
            End If
        End If

    End Function

    ''' <summary>   BuildData create the output string. Can then be returned to the script or written to a file for use as an ini file. </summary>
    Friend Function BuildData() As String

        'This function writes the object's data to a delimited
        'ascii string for saved in the model file.

        Dim TempString As New System.Text.StringBuilder
        Dim ScenarioCounter As Integer

        If EXE_Mode Then On Error Resume Next

        'annotation version number
        TempString.Append("1.0")

        'formversion
        TempString.Append("," & CDecimalWrite(ToSTR(OwnerForm)))

        ' The field order here must match ParseData's read order exactly: version, owner form,
        ' anchor type, anchor tag, ShowOnVR, all-scenarios flag, scenario count, then that many
        ' names. Numbers pass through ToSTR and then CDecimalWrite.
        TempString.Append("," & CDecimalWrite(ToSTR(AnchorType)))
        TempString.Append("," & CDecimalWrite(ToSTR(AnchorObjTag)))

        TempString.Append("," & CDecimalWrite(ToSTR(ShowOnVR)))
        TempString.Append("," & CDecimalWrite(ToSTR(ShowInAllScenarios)))
        TempString.Append("," & CDecimalWrite(ToSTR(NumScenariosShown)))

        For ScenarioCounter = 1 To NumScenariosShown
            ' Names pass through RemoveFluidComma so that an embedded comma cannot split the
            ' field; ParseData reverses this with AddFluidComma.
            TempString.Append("," & RemoveFluidComma(mvarScenarioName(ScenarioCounter), "", False))
        Next ScenarioCounter

        TempString.Append("," & CDecimalWrite(ToSTR(Locked)))
        TempString.Append("," & CDecimalWrite(ToSTR(Hidden)))

        ' Box coordinates are written as the stored, anchor-relative values, not the True* ones.
        TempString.Append("," & CDecimalWrite(ToSTR(X1)))

        TempString.Append("," & CDecimalWrite(ToSTR(X2)))

        TempString.Append("," & CDecimalWrite(ToSTR(Y1)))

        TempString.Append("," & CDecimalWrite(ToSTR(Y2)))

        'for file compatibility (to know if written from Arrow or Fathom)
        TempString.Append("," & CDecimalWrite(ToSTR(2)))

        'line
        TempString.Append("," & CDecimalWrite(ToSTR(LineX2)))

        ' The line endpoints are written as X2 (the previous field), X1, Y2, Y1, and ParseData
        ' reads them back in that same order.
        TempString.Append("," & CDecimalWrite(ToSTR(LineX1)))

        TempString.Append("," & CDecimalWrite(ToSTR(LineY2)))

        TempString.Append("," & CDecimalWrite(ToSTR(LineY1)))

        'text
        TempString.Append("," & CDecimalWrite(ToSTR(ShowText)))

        ' Colours are written as OLE colour integers, which hold no alpha. The fill alpha
        ' therefore goes out on its own as the final field.
        TempString.Append("," & CDecimalWrite(ToSTR(ColorTranslator.ToOle(TextColor))))

        TempString.Append("," & Font.Name.Trim)        'Font.Name

        TempString.Append("," & CDecimalWrite(ToSTR(Font.Size)))

        ' The style is written as its integer value, with the italic flag after it. ParseData
        ' rebuilds the font from the style alone and reads the italic field only to keep its
        ' place.
        TempString.Append("," & CDecimalWrite(ToSTR(Font.Style)))

        TempString.Append("," & CDecimalWrite(ToSTR(Font.Italic)))
        ' Commas and then line breaks in the text are each replaced by a marker character, which
        ' keeps a multi-line note inside one field.
        TempString.Append("," & RemoveNotesCRLF(RemoveFluidComma(Text, Convert.ToChar(21), True), Convert.ToChar(22), True))

        'box
        TempString.Append("," & CDecimalWrite(ToSTR(ShowTextBox)))

        TempString.Append("," & CDecimalWrite(ToSTR(Shape)))

        TempString.Append("," & CDecimalWrite(ToSTR(BorderStyle)))

        TempString.Append("," & CDecimalWrite(ToSTR(BorderThickness)))

        TempString.Append("," & CDecimalWrite(ToSTR(CornerRadius)))

        TempString.Append("," & CDecimalWrite(ToSTR(ColorTranslator.ToOle(BorderColor))))

        TempString.Append("," & CDecimalWrite(ToSTR(ColorTranslator.ToOle(FillColor))))

        'line
        TempString.Append("," & CDecimalWrite(ToSTR(ShowLine)))

        TempString.Append("," & CDecimalWrite(ToSTR(LineStyle)))

        TempString.Append("," & CDecimalWrite(ToSTR(LineThickness)))

        TempString.Append("," & CDecimalWrite(ToSTR(ColorTranslator.ToOle(LineColor))))

        TempString.Append("," & CDecimalWrite(ToSTR(ShowStartArrow)))

        TempString.Append("," & CDecimalWrite(ToSTR(ShowEndArrow)))

        TempString.Append("," & CDecimalWrite(ToSTR(ArrowSize)))

        TempString.Append("," & CDecimalWrite(ToSTR(ArrowStyle)))

        TempString.Append("," & CDecimalWrite(ToSTR(ArrowAngle)))

        TempString.Append("," & RemoveFluidComma(ImagePath, Convert.ToChar(21), False))

        TempString.Append("," & CDecimalWrite(ToSTR(ZOrder)))
        ' CInt turns True into -1, and ParseData reads these fields back as Booleans.
        TempString.Append("," & CDecimalWrite(ToSTR(CInt(ImageStretch))))
        TempString.Append("," & CDecimalWrite(ToSTR(CInt(ImageKeepAspect))))
        TempString.Append("," & CDecimalWrite(ToSTR(ContentAlignment)))
        ' The transparency byte is the last field and is written without CDecimalWrite. A record
        ' that ends before it is detected in ParseData through the read error.
        TempString.Append("," & ToSTR(mFillColorTransparency))
        Return TempString.ToString
    End Function

    ''' <summary>
    ''' Renames only the first exact match. An all-scenarios annotation holds no list, so it returns
    ''' at once.
    ''' </summary>
    Friend Sub ChangeScenarioName(ByRef OldName As String, ByRef NewName As String)
        Dim ScenarioCounter As Integer
        If EXE_Mode Then On Error Resume Next
        If ShowInAllScenarios Then Exit Sub 'not needed with ShowInAllScenarios
        For ScenarioCounter = 1 To NumScenariosShown
            If mvarScenarioName(ScenarioCounter) = OldName Then
                mvarScenarioName(ScenarioCounter) = NewName
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Empties the list and sets the array to Nothing, leaving ShowInAllScenarios untouched;
    ''' AddScenario and ParseData recreate the array.
    ''' </summary>
    Friend Sub ClearAllScenarios()
        NumScenariosShown = 0
        Erase mvarScenarioName
    End Sub
    ''' <summary>
    ''' Copies every saved property by serialising the other annotation with BuildData and reading
    ''' the result back with ParseData. Fields BuildData does not write, such as Selected or the
    ''' image indexes, are not copied, and this annotation keeps its own Hidden value. Because
    ''' ParseData sets AnchorObjTag, the copy is also linked to the source's anchor object.
    ''' </summary>
    Friend Sub CopyMeFrom(ByRef OtherAnnotation As Annotation)
        If EXE_Mode Then On Error Resume Next
        Dim SaveHidden As Integer
        Dim TempString As String
        SaveHidden = Hidden
        TempString = OtherAnnotation.BuildData()
        ParseData(TempString, appNumbers.appNumberCurrent, 0)
        Hidden = SaveHidden
    End Sub
    ''' <summary>
    ''' Reads the record field by field in the order BuildData writes it. Properties handed to the
    ''' Get helpers receive their values through their setters, so side effects such as OwnerForm
    ''' clamping and AnchorObjTag linking run during the parse.
    ''' </summary>
    Friend Sub ParseData(ByRef DataString As String, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0)

        'This procedure is one of the most important functions in the
        'NETWORK code.  It receives the data string from the file and
        'parses it into the object's data element.  It is very important that
        'the Parse Data and BuildData functions maintain the same data
        'order so that the data can always be properly handled.  This function
        'also initializes the object with data not supplied.  See comments
        'below.

        'this is source ParseData in files, now we need a ByString version parser too (for scripts).
        'ParseData is used by CopyMeFrom, for Redo when angle undefined, and to import ann. objects from libraries.
        Dim Text1 As String
        Dim SubDelimType As Integer
        Dim error_Renamed, CharIndex As Integer
        Dim ScenarioCounter As Integer
        Dim TempInt As Integer
        Dim SingleValue As Single
        Dim TwipsValue As Single
        Dim TempBool As Boolean
        Dim DoOrigAppDiagramScale As Boolean = False

        ' For the listed application numbers at or below the given file versions, coordinates are
        ' read through ConvertTwipsToPixelsX/Y, and the text uses a different line-break marker.
        ' This flag selects both paths.
        If (OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 7) Or (OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer <= 4) Or (OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer <= 4) Or (OrigFileAppNum = appNumbers.appNumberMercury And OrigFileVer <= 4) Or (OrigFileAppNum = appNumbers.appNumberTitan And OrigFileVer <= 4) Then
            DoOrigAppDiagramScale = True
        End If


        If EXE_Mode Then On Error Resume Next


        ' Each read starts where the previous one ended, so no field may be skipped, including
        ' fields that are ignored, such as the version number read into SingleValue.
        CharIndex = 1 ' Set the starting delimiter search position.

        SubDelimType = 0 ' Set the sub-datum delimiter values to nulls
        'which will be ignored by the parser.

        'read annotation version
        Call GetSingleData(DataString, CharIndex, SubDelimType, SingleValue, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, OwnerForm, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, AnchorType, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, AnchorObjTag, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, ShowOnVR, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, ShowInAllScenarios, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, NumScenariosShown, error_Renamed)
        ' With a count of 0 or less the existing array is left alone; every reader stops at the
        ' count, so any old names are ignored.
        If NumScenariosShown > 0 Then
            ReDim mvarScenarioName(NumScenariosShown)
            For ScenarioCounter = 1 To NumScenariosShown
                Call GetStringData(DataString, CharIndex, SubDelimType, Text1, error_Renamed, True)
                mvarScenarioName(ScenarioCounter) = AddFluidComma(Text1, False)
            Next ScenarioCounter
        End If

        ' Locked and Hidden are applied at this point, so GoAnnotation's movable and visible state
        ' changes during the parse. ShowLine is read later, so the Hidden setter uses the previous
        ' line flag until ShowLine's own setter runs.
        Call GetIntegerData(DataString, CharIndex, SubDelimType, Locked, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, Hidden, error_Renamed)

        If DoOrigAppDiagramScale Then
            'even with the diagram scale concept (they add to pixel units both in the app and the obj), for old files, we must 
            'scale on loading from file, as the logic "before the diagram scaled everything to 90% was so convenient too" ;)
            Call GetSingleData(DataString, CharIndex, SubDelimType, TwipsValue, error_Renamed)
            X1 = CSng(ConvertTwipsToPixelsX(TwipsValue))
            Call GetSingleData(DataString, CharIndex, SubDelimType, TwipsValue, error_Renamed)
            X2 = CSng(ConvertTwipsToPixelsX(TwipsValue))
            Call GetSingleData(DataString, CharIndex, SubDelimType, TwipsValue, error_Renamed)
            Y1 = CSng(ConvertTwipsToPixelsY(TwipsValue))
            Call GetSingleData(DataString, CharIndex, SubDelimType, TwipsValue, error_Renamed)
            Y2 = CSng(ConvertTwipsToPixelsY(TwipsValue))
            ' The field BuildData always writes as 2 is read into TempInt and discarded.
            Call GetIntegerData(DataString, CharIndex, SubDelimType, TempInt, error_Renamed)

            Call GetSingleData(DataString, CharIndex, SubDelimType, TwipsValue, error_Renamed)
            LineX2 = CSng(ConvertTwipsToPixelsX(TwipsValue))
            Call GetSingleData(DataString, CharIndex, SubDelimType, TwipsValue, error_Renamed)
            LineX1 = CSng(ConvertTwipsToPixelsX(TwipsValue))
            Call GetSingleData(DataString, CharIndex, SubDelimType, TwipsValue, error_Renamed)
            LineY2 = CSng(ConvertTwipsToPixelsY(TwipsValue))
            Call GetSingleData(DataString, CharIndex, SubDelimType, TwipsValue, error_Renamed)
            LineY1 = CSng(ConvertTwipsToPixelsY(TwipsValue))
        Else
            ' X1 is read before X2, and Y1 before Y2, which the width and height setters depend
            ' on.
            Call GetSingleData(DataString, CharIndex, SubDelimType, X1, error_Renamed)
            Call GetSingleData(DataString, CharIndex, SubDelimType, X2, error_Renamed)
            Call GetSingleData(DataString, CharIndex, SubDelimType, Y1, error_Renamed)
            Call GetSingleData(DataString, CharIndex, SubDelimType, Y2, error_Renamed)
            Call GetIntegerData(DataString, CharIndex, SubDelimType, TempInt, error_Renamed)

            Call GetSingleData(DataString, CharIndex, SubDelimType, LineX2, error_Renamed)
            Call GetSingleData(DataString, CharIndex, SubDelimType, LineX1, error_Renamed)
            Call GetSingleData(DataString, CharIndex, SubDelimType, LineY2, error_Renamed)
            Call GetSingleData(DataString, CharIndex, SubDelimType, LineY1, error_Renamed)
        End If
        Call GetIntegerData(DataString, CharIndex, SubDelimType, ShowText, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, TempInt, error_Renamed)
        TextColor = System.Drawing.ColorTranslator.FromOle(TempInt)

        ' Defaults are set before the font fields are read, so a missing field leaves an empty
        ' name, size 0 and a regular style.
        Text1 = ""
        SingleValue = 0
        TempInt = FontStyle.Regular
        TempBool = False
        Call GetStringData(DataString, CharIndex, SubDelimType, Text1, error_Renamed, True)
        Call GetSingleData(DataString, CharIndex, SubDelimType, SingleValue, error_Renamed)
        Call GetIntegerData(DataString, CharIndex, SubDelimType, TempInt, error_Renamed)
        Call GetBooleanData(DataString, CharIndex, SubDelimType, TempBool, error_Renamed)
        ' A stored style of -1 means the style of the workspace preference font. An empty name
        ' switches to the main form's font family and size with a regular style, and the style
        ' read above is then not used.
        If TempInt = -1 Then TempInt = WorkspacePref.WkspFont.Style
        If Text1 = "" Then
            Text1 = FORMMDI.Font.FontFamily.Name
            SingleValue = FORMMDI.Font.SizeInPoints
            TempInt = FontStyle.Regular
        End If
        ' The italic field read into TempBool is not used; italics come from the style bits.
        Font = New Font(Text1, SingleValue, CType(TempInt, FontStyle))

        Call GetStringData(DataString, CharIndex, SubDelimType, Text1, error_Renamed, False)
        ' The line-break marker in the text depends on the record type: records that take the old
        ' path use one marker character with the flag False, current ones another with the flag
        ' True.
        If DoOrigAppDiagramScale Then
            Text = AddNotesCRLF(AddFluidComma(Text1, True), Convert.ToChar(20), False)
        Else
            Text = AddNotesCRLF(AddFluidComma(Text1, True), Convert.ToChar(22), True)
        End If

        Call GetIntegerData(DataString, CharIndex, SubDelimType, ShowTextBox, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, Shape, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, BorderStyle, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, BorderThickness, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, CornerRadius, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, TempInt, error_Renamed)
        ' FromOle gives fully opaque colours. Setting FillColor this way briefly records an alpha
        ' of 255, and the final transparency field then overrides it.
        BorderColor = System.Drawing.ColorTranslator.FromOle(TempInt)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, TempInt, error_Renamed)
        FillColor = System.Drawing.ColorTranslator.FromOle(TempInt)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, ShowLine, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, LineStyle, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, LineThickness, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, TempInt, error_Renamed)
        LineColor = System.Drawing.ColorTranslator.FromOle(TempInt)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, ShowStartArrow, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, ShowEndArrow, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, ArrowSize, error_Renamed)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, ArrowStyle, error_Renamed)

        Call GetSingleData(DataString, CharIndex, SubDelimType, ArrowAngle, error_Renamed)

        Call GetStringData(DataString, CharIndex, SubDelimType, Text1, error_Renamed, False)               'Imagepath
        ImagePath = AddFluidComma(Text1, False)

        Call GetIntegerData(DataString, CharIndex, SubDelimType, ZOrder, error_Renamed)
        Call GetBooleanData(DataString, CharIndex, SubDelimType, ImageStretch, error_Renamed)
        Call GetBooleanData(DataString, CharIndex, SubDelimType, ImageKeepAspect, error_Renamed)
        Call GetIntegerData(DataString, CharIndex, SubDelimType, ContentAlignment, error_Renamed)
        ' 0 is not a member of System.Drawing.ContentAlignment, so it is replaced by 1, which is
        ' TopLeft.
        If ContentAlignment = 0 Then ContentAlignment = 1
        'use full opacity as default if missing from data stream
        Call GetIntegerData(DataString, CharIndex, SubDelimType, mFillColorTransparency, error_Renamed)
        ' A read error on this last field means the record ends here, so full opacity is used. Any
        ' other alpha, for example 128, is put back onto the fill colour's RGB, and the FillColor
        ' setter records 128 again.
        If error_Renamed = 1 Then mFillColorTransparency = 255
        If mFillColorTransparency <> 255 Then
            'Set color with adjusted transparency
            FillColor = Color.FromArgb(mFillColorTransparency, FillColor)
        End If


        ' Runs after every coordinate is loaded, so the view line is aligned from the final
        ' endpoint values.
        GoAnnotation.Line.SetInitialLineAlign()


    End Sub

    ''' <summary>
    ''' Applies the defaults for a new annotation. It is called only from New, after GoAnnotation is
    ''' assigned, because Locked, Hidden and ShowLine write to the view object.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        'FIXED all default records (like Arrow version 1) must use physical scale, as an
        'Arrow record with default left = 1000(twips) for the object, since it uses physical scale
        'will be misinterpreted as diagram scale in the case that it's used in a library, then
        'the diagram scale is different that the one used in the file, and then is applied to the
        'record default, oversizing the left and creating a visual inconsistency with default object)

        OwnerForm = FormEnum.FormWorkspace ' = WorkspaceWindow (FormVR would be = 2)

        AnchorType = AnchorTypeEnum.AnchorObj ' = Workspace or VR
        AnchorObjTag = 0 '

        ShowOnVR = -1 ' = True
        ShowInAllScenarios = -1 ' = True
        NumScenariosShown = 0
        ' With the global option ShowAnnotationsInCurrentScenario on, a new annotation starts out
        ' limited to the current scenario instead of all scenarios.
        If ShowAnnotationsInCurrentScenario Then
            ShowInAllScenarios = False
            Call ClearAllScenarios()
            AddScenario(ScenarioMgr.CurrentPathName)
        End If

        Locked = False ' = unlocked
        ' Hidden = 0 takes the show branch, so the line follows the initial mShowLine of 0;
        ' ShowLine = False below then hides it explicitly.
        Hidden = 0 ' = not hidden (shown)

        ShowLine = False
        LineStyle = 0 ' = straight
        LineThickness = 1 ' = 1 point
        LineColor = Color.Black ' = black
        ShowStartArrow = False
        ShowEndArrow = True
        ' Default arrowhead size and angle, used by ArrowX and ArrowY as described there.
        ArrowSize = 3
        ArrowStyle = -1 ' = solid ??
        ArrowAngle = 0.34906587

        Selected = False
        ' Both forms start at image index 0.
        ImageIndex(FormEnum.FormWorkspace) = 0 ' default to all zero just in case
        ImageIndex(FormEnum.FormVR) = 0 ' default to all zero just in case

    End Sub

    ''' <summary>
    ''' Links the two objects both ways: this wrapper holds the view object, and the view object's
    ''' AFTAnnotation points back here. Defaults are applied only after that link exists.
    ''' </summary>
    Friend Sub New(annot As AFTView_Annotation)
        GoAnnotation = annot
        annot.AFTAnnotation = Me
        Class_Initialize_Renamed()
    End Sub

    'Change scenario of annotation to current scenario if current scenario is subscenario
    Friend Sub AdjustScenarioNamesForWritting(ByVal NewBaseScenarioName As String, ByVal ParentString As String)
        ' Must be paired with RestoreScenarioNames, which copies mvarSaveScenarioName back. The
        ' copy of each name is taken before it is shortened, and NumScenariosShown must not grow
        ' between the two calls, or the restore reads past the saved copy.
        If ShowInAllScenarios Then Exit Sub
        Dim i As Integer
        ReDim mvarSaveScenarioName(NumScenariosShown)
        For i = 1 To NumScenariosShown
            mvarSaveScenarioName(i) = mvarScenarioName(i)
            ' Only names that start with the base name are changed.
            If mvarScenarioName(i).StartsWith(NewBaseScenarioName) Then
                ' Removes ParentString plus one more character, the separator. For example, with
                ' ParentString "Base", "Base\Child" becomes "Child".
                mvarScenarioName(i) = mvarScenarioName(i).Remove(0, ParentString.Length + 1)
            End If
        Next i
    End Sub

    'Restore scenario name for annotation
    Friend Sub RestoreScenarioNames()
        ' Puts back the names saved by AdjustScenarioNamesForWritting, slot by slot up to the
        ' current count. An all-scenarios annotation returns at once, as the adjust step does.
        If ShowInAllScenarios Then Exit Sub
        Dim i As Integer
        For i = 1 To NumScenariosShown
            mvarScenarioName(i) = mvarSaveScenarioName(i)
        Next i
    End Sub

End Class
