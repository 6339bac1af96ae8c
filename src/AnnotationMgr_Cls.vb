''' <summary>
''' Keeps a 1-based array of Annotation objects and a count of live entries. It passes scenario
''' edits, file loading and saving, hit testing, moving, scaling, selection and deletion on to the
''' individual annotations. Slot 0 is never filled: CreateNew appends at the end, and
''' SwitchAndDeleteAnnotation fills a gap with the last entry, so an annotation's number is its
''' current position and can change. Each view also has a counter of annotations holding a nonzero
''' ImageIndex there. CreateVSDrawObj hands out the next workspace number, while ClearImages and
''' SwitchAndDeleteAnnotation give numbers back. Loading runs ClearAllAnnotations, then CreateNew,
''' ParseData and CreateVSDrawObj for each saved entry.
''' </summary>
Friend Class AnnotationMgr_Cls
    ''' <summary>
    ''' Valid annotation numbers run from 1 to this value; every loop in the class uses it as its
    ''' upper bound.
    ''' </summary>
    Private mvarNumAnnotations As Integer
    Private mvarAnnotate() As Annotation
    ''' <summary>
    ''' Number of annotations whose workspace ImageIndex is nonzero; the next workspace image gets
    ''' this value plus one.
    ''' </summary>
    Private mvarNumWkspAnnotObj As Integer
    ''' <summary>
    ''' Same count for the visual view; in this class it is only ever lowered, when visual image
    ''' numbers are cleared or released.
    ''' </summary>
    Private mvarNumVRAnnotObj As Integer

    'Remove any references to the specifeid scenario.
    Friend Sub RemoveAllReferenceToScenario(ByRef ScenarioPathName As String)
        ' In EXE_Mode a failing statement is skipped and execution continues, so one annotation
        ' that throws does not stop the rest from dropping the scenario.
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer

        For I = 1 To mvarNumAnnotations
            mvarAnnotate(I).RemoveScenario(ScenarioPathName)
        Next

    End Sub

    'A new scenario is a clone, we need to copy the showin checks.
    Friend Sub SetShownAnnotSameAsScenario(ByRef FromScenarioPath As String, ByRef ToScenarioPath As String)
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer

        ' Copies per annotation, so the clone starts with the same set of annotations shown as the
        ' scenario it came from.
        For I = 1 To NumAnnotations
            mvarAnnotate(I).DupShowInScenario(FromScenarioPath, ToScenarioPath)
        Next

    End Sub

    ''' <summary>
    ''' Indexer over annotation numbers 1 to NumAnnotations; reading out of range returns Nothing
    ''' and writing out of range is ignored, without raising an error.
    ''' </summary>
    Default Friend Property Annotation(ByVal Index As Integer) As Annotation
        Get


            If EXE_Mode Then On Error Resume Next


            If Index > 0 And Index <= mvarNumAnnotations Then
                Annotation = mvarAnnotate(Index)
            End If

        End Get
        Set(ByVal value As Annotation)


            If EXE_Mode Then On Error Resume Next


            If Index > 0 And Index <= mvarNumAnnotations Then
                mvarAnnotate(Index) = Nothing
                mvarAnnotate(Index) = value
            End If


        End Set
    End Property

    ''' <summary>
    ''' Finds, by reference identity, the entry wrapping the given diagram annotation, giving the
    ''' same result as FindAnnotationNumber(annot); returns 0 when nothing matches.
    ''' </summary>
    Friend ReadOnly Property GetAnnotationIndex(ByVal annot As AFTView_Annotation) As Integer
        Get


            Dim I As Integer

            ' Before the first CreateNew the array has never been created, so it is Nothing.
            If mvarAnnotate Is Nothing Then
                Return 0
            Else
                ' interate through the current Annotation numbers.
                For I = 1 To mvarNumAnnotations
                    If annot Is mvarAnnotate(I).GoAnnotation Then
                        Return I
                    End If
                Next

            End If
            Return 0


        End Get

    End Property

    Friend ReadOnly Property NumAnnotations() As Integer
        Get


            NumAnnotations = mvarNumAnnotations

        End Get
    End Property


    ''' <summary>
    ''' Empties the manager. ClearImages(0) runs first, while the entries still exist, to zero every
    ''' image number and lower both counters. Then the entries are dropped and all counts are set to
    ''' zero. Diagram objects are not touched here, and the array keeps its size.
    ''' </summary>
    Friend Sub ClearAllAnnotations()
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        ClearImages(0)

        For I = 1 To mvarNumAnnotations
            mvarAnnotate(I) = Nothing
        Next I
        mvarNumAnnotations = 0
        mvarNumWkspAnnotObj = 0
        mvarNumVRAnnotObj = 0

    End Sub


    ''' <summary>
    ''' FormType 0 clears both views, 1 only the workspace number and 2 only the visual number. Each
    ''' nonzero number cleared lowers that view's counter by one: two annotations with workspace
    ''' images 1 and 2, after ClearImages(1), both hold 0 and the counter is 0.
    ''' </summary>
    Friend Sub ClearImages(ByRef FormType As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        For I = 1 To mvarNumAnnotations

            If FormType = 0 Or FormType = 1 Then
                If mvarAnnotate(I).ImageIndex(e_ModelViews.WKSP) > 0 Then
                    mvarAnnotate(I).ImageIndex(e_ModelViews.WKSP) = 0
                    mvarNumWkspAnnotObj = mvarNumWkspAnnotObj - 1
                End If
            End If

            If FormType = 0 Or FormType = 2 Then
                If mvarAnnotate(I).ImageIndex(e_ModelViews.VR) > 0 Then
                    mvarAnnotate(I).ImageIndex(e_ModelViews.VR) = 0
                    mvarNumVRAnnotObj = mvarNumVRAnnotObj - 1
                End If
            End If

        Next I

    End Sub

    Friend Sub CreateVSDrawObj(ByRef ActiveFormIndex As Integer, ByRef AnnotationNumber As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim IsVisible As Boolean
        Dim I As Integer

        ' A number below 1 picks the most recently added entry, which is where CreateNew places a
        ' new annotation.
        If AnnotationNumber < 1 Then
            I = mvarNumAnnotations
        Else
            I = AnnotationNumber
        End If

        ' Nothing is drawn while annotations are globally hidden.
        If HideAllAnnotations = True Then Exit Sub

        ' A nonzero ImageIndex means the annotation is already in this view, so it is not added
        ' twice.
        If mvarAnnotate(I).ImageIndex(ActiveFormIndex) <> 0 Then Exit Sub

        ' see the annotation should be visible.
        IsVisible = False

        With mvarAnnotate(I)


            'Check to see if the ownerform is correct.
            If .OwnerForm = ActiveFormIndex Or .ShowOnVR Then

                'Does my current Scenario fall into the checked area.
                If Not .IsAnnotationInScenario(ActiveFormIndex, ScenarioMgr.CurrentPathName) Then
                    ' The tests run in order and the first that applies decides. An annotation
                    ' outside the current scenario, or showing neither text nor a text box, stays
                    ' hidden.
                    IsVisible = False
                ElseIf Not .ShowText And Not .ShowTextBox Then
                    IsVisible = False
                ' An unanchored annotation is shown outright; one anchored to a junction or pipe
                ' is shown only if that object's tag is in the current scenario. Any other anchor
                ' type leaves it hidden.
                ElseIf .AnchorType = eAnnotationAnchor.NoAnchore Then
                    IsVisible = True
                ElseIf .AnchorType = eAnnotationAnchor.JunctionAnchor Then
                    If JctTagRegister.IsTagInCurrentScenario(.AnchorObjTag) Then IsVisible = True
                ElseIf .AnchorType = eAnnotationAnchor.PipeAnchor Then
                    If PipeTagRegister.IsTagInCurrentScenario(.AnchorObjTag) Then IsVisible = True
                End If

                ' Only the workspace view gets diagram objects here. The annotation and its line
                ' are added to the workspace document and take the next workspace number: with the
                ' counter at 2, this one gets ImageIndex 3. For the visual view nothing is added
                ' and no number is assigned.
                If IsVisible = True And ActiveFormIndex = e_ModelViews.WKSP Then
                    FORMWorkspace.DiagramWS.Document.Add(.GoAnnotation)
                    FORMWorkspace.DiagramWS.Document.Add(.GoAnnotation.Line)
                    mvarNumWkspAnnotObj = mvarNumWkspAnnotObj + 1
                    .ImageIndex(ActiveFormIndex) = mvarNumWkspAnnotObj
                End If
            End If
        End With

    End Sub

    Friend Sub DoAnnotationDoubleClick(ByRef OwnerForm As Integer, ByVal annot As AFTView_Annotation)
        If EXE_Mode Then On Error Resume Next

        Dim AnnotaionNumber As Integer

    End Sub

    ''' <summary>
    ''' Manually set the z orders of the annotaion.  This should be move to the annotaion class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetZorders()
        ' Each object is moved within its layer only if that view's document already holds it, so
        ' annotations absent from a view are left alone. ZOrder chooses between MoveBefore and
        ' MoveAfter, and on the visual view the same choice applies to both VRObject and the
        ' annotation.
        If mvarAnnotate IsNot Nothing Then
            For Each ano As Annotation In mvarAnnotate
                ' For Each also visits slot 0, which is never filled, so this check skips it.
                If ano IsNot Nothing Then
                    If ano.ZOrder Then
                        If Global.CodeBase.GlobalDeclarations.FORMWorkspace.DiagramWS.Document.Contains(ano.GoAnnotation) Then Global.CodeBase.GlobalDeclarations.FORMWorkspace.DiagramWS.Document.DefaultLayer.MoveBefore(Nothing, ano.GoAnnotation)
                        If Global.CodeBase.GlobalDeclarations.FORMVisual.DiagramVR.Document.Contains(ano.VRObject) Then Global.CodeBase.GlobalDeclarations.FORMVisual.DiagramVR.Document.DefaultLayer.MoveBefore(Nothing, ano.VRObject)
                        If Global.CodeBase.GlobalDeclarations.FORMVisual.DiagramVR.Document.Contains(ano.GoAnnotation) Then Global.CodeBase.GlobalDeclarations.FORMVisual.DiagramVR.Document.DefaultLayer.MoveBefore(Nothing, ano.GoAnnotation)
                    Else
                        If Global.CodeBase.GlobalDeclarations.FORMWorkspace.DiagramWS.Document.Contains(ano.GoAnnotation) Then Global.CodeBase.GlobalDeclarations.FORMWorkspace.DiagramWS.Document.DefaultLayer.MoveAfter(Nothing, ano.GoAnnotation)
                        If Global.CodeBase.GlobalDeclarations.FORMVisual.DiagramVR.Document.Contains(ano.VRObject) Then Global.CodeBase.GlobalDeclarations.FORMVisual.DiagramVR.Document.DefaultLayer.MoveAfter(Nothing, ano.VRObject)
                        If Global.CodeBase.GlobalDeclarations.FORMVisual.DiagramVR.Document.Contains(ano.GoAnnotation) Then Global.CodeBase.GlobalDeclarations.FORMVisual.DiagramVR.Document.DefaultLayer.MoveAfter(Nothing, ano.GoAnnotation)
                    End If
                End If
            Next
        End If
        ' The pre-paste object is handled after all annotations, so its MoveAfter call is the last
        ' one applied to the workspace layer; when there is none the sub ends here.
        If WorkspacePrePasteObject Is Nothing Then Exit Sub
        If Global.CodeBase.GlobalDeclarations.FORMWorkspace.DiagramWS.Document.Contains(WorkspacePrePasteObject) Then Global.CodeBase.GlobalDeclarations.FORMWorkspace.DiagramWS.Document.DefaultLayer.MoveAfter(Nothing, WorkspacePrePasteObject)
    End Sub


    ''' <summary>
    ''' The count is raised first and ReDim Preserve grows the array to that index, so the new entry
    ''' lands at the new count: with 3 entries it becomes number 4. No image number is assigned
    ''' here; CreateVSDrawObj does that.
    ''' </summary>
    Friend Function CreateNew(ByVal goAnnot As AFTView_Annotation) As Annotation
        If EXE_Mode Then On Error Resume Next

        mvarNumAnnotations = mvarNumAnnotations + 1
        ReDim Preserve mvarAnnotate(mvarNumAnnotations)
        mvarAnnotate(mvarNumAnnotations) = New Annotation(goAnnot)
        Return mvarAnnotate(mvarNumAnnotations)


    End Function

    Friend Sub ChangeScenarioName(ByRef OldName As String, ByRef NewName As String)
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer


        For I = 1 To mvarNumAnnotations
            mvarAnnotate(I).ChangeScenarioName(OldName, NewName)
        Next I

    End Sub

    ''' <summary>
    ''' Hit-tests leader lines only, skipping annotations owned by another view, hidden ones and
    ''' those without ShowLine. Returns the first annotation number, in array order, whose true line
    ''' lies within SearchInc of the point, or 0 if none does.
    ''' </summary>
    Friend Function FindAnnotationClick(ByRef ActiveFormIndex As Integer, ByRef X As Single, ByRef Y As Single) As Integer
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer

        FindAnnotationClick = 0

        ' Tolerance in twips: if GetTwipsPerPixelX returns 15, SearchInc is 120.
        Dim SearchInc As Single = 8 * GetTwipsPerPixelX()    ' Allow 8 pixels on either side of the line or ellipse edge
        For I = 1 To mvarNumAnnotations
            With mvarAnnotate(I)

                ' The empty Then branch skips entries that fail the filter.
                If ActiveFormIndex <> .OwnerForm Or .Hidden Then
                Else
                    If FindAnnotationClick = 0 And .ShowLine Then
                        If IsMouseClickOnLine(X, Y, .TrueLineX1, .TrueLineY1, .TrueLineX2, .TrueLineY2, SearchInc) = True Then
                            FindAnnotationClick = I
                            Exit For
                        End If

                    End If
                End If

            End With ' from With mvarAnnotate(I)

            If FindAnnotationClick > 0 Then Exit For
        Next I

    End Function

    ''' <summary>
    ''' Maps an image number in the given view back to its annotation number, taking the first match
    ''' in array order; returns 0 when none matches.
    ''' </summary>
    Friend Function FindAnnotationNumber(ByRef ActiveFormIndex As Integer, ByRef VSDrawIndex As Integer) As Integer
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer

        FindAnnotationNumber = 0
        For I = 1 To mvarNumAnnotations
            If mvarAnnotate(I).ImageIndex(ActiveFormIndex) = VSDrawIndex Then
                FindAnnotationNumber = I
                Exit For
            End If
        Next I

    End Function

    Friend Function FindAnnotationNumber(ByVal annot As AFTView_Annotation) As Integer
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer

        For I = 1 To mvarNumAnnotations
            If mvarAnnotate(I).GoAnnotation Is annot Then Return I
        Next I

        Return 0

    End Function

    Friend Sub MoveAnnotation(ByRef AnnotationNumber As Integer, ByRef DeltaX As Single, ByRef DeltaY As Single)
        If EXE_Mode Then On Error Resume Next

        Dim DidStuf As Integer

        ' Numbers out of range are ignored.
        If AnnotationNumber < 1 Or AnnotationNumber > mvarNumAnnotations Then Exit Sub

        With mvarAnnotate(AnnotationNumber)

            ' When the junction or pipe this annotation is anchored to is itself selected, the
            ' call returns without moving anything.
            If .AnchorType = eAnnotationAnchor.JunctionAnchor Then
                If .AnchorObjTag > 0 Then
                    If JctObj(.AnchorObjTag).Selected = True Then Exit Sub
                End If
            ElseIf .AnchorType = eAnnotationAnchor.PipeAnchor Then
                If .AnchorObjTag > 0 Then
                    If PipeObj(.AnchorObjTag).Selected = True Then Exit Sub
                End If
            End If
        End With

        With mvarAnnotate(AnnotationNumber)
            ' Unless the line was clicked, the box corners shift by the delta too; the line always
            ' shifts. With DeltaX 100, X1 goes from 500 to 600 and LineX1 moves by the same
            ' amount. CheckLocationProblems runs with 1 after the box shift and with 2 after the
            ' line shift.
            If .LineClicked = False Then
                .X1 = .X1 + DeltaX
                .Y1 = .Y1 + DeltaY
                .X2 = .X2 + DeltaX
                .Y2 = .Y2 + DeltaY
                DidStuf = .CheckLocationProblems(1)
            End If

            .LineX1 = .LineX1 + DeltaX
            .LineY1 = .LineY1 + DeltaY
            .LineX2 = .LineX2 + DeltaX
            .LineY2 = .LineY2 + DeltaY
            DidStuf = .CheckLocationProblems(2)
        End With

    End Sub

    Friend Sub ReadAllAnnotations(ByRef FileNum As Integer, ByRef ErrLocation As String,
                           ByVal OrigFileAppNum As appNumbers, ByRef OrigFileVer As Single)
        If EXE_Mode Then On Error Resume Next

        Dim I, MinCount As Integer
        Dim TempStr As String
        Dim A As Annotation
        Dim Found As Integer = 0
        ErrLocation = ""
        MinCount = 0

        ' Loading replaces everything. The declared count comes from NumberOfAnnotations, then the
        ' keys Annotation 1 to Annotation n are looked up. A missing key is skipped, so fewer
        ' entries than declared can result, though the numbering stays dense.
        ClearAllAnnotations()
        Dim InputLine As String = Nothing
        GetInputLine("NumberOfAnnotations", Found, InputLine, ErrLocation)
        ' Without the count key the loop does not run and the manager stays empty.
        If Found > 0 Then MinCount = CInteger(InputLine, False)

        For I = 1 To MinCount
            TempStr = "Annotation " & ToSTR(I)
            GetInputLine(TempStr, Found, InputLine, ErrLocation)
            If Found > 0 Then
                ' Each line found becomes a new entry, is parsed using the source file's app
                ' number and version, and is offered to the workspace view straight away.
                A = CreateNew(New AFTView_Annotation())
                mvarAnnotate(mvarNumAnnotations).ParseData(InputLine, OrigFileAppNum, OrigFileVer)
                CreateVSDrawObj(e_ModelViews.WKSP, mvarNumAnnotations)
            End If
        Next I


    End Sub

    Friend Sub SaveAllAnnotations(ByRef StreamWriter As IO.StreamWriter,
                           ByVal StartingScenarioIndex As Integer, ByVal IncludeChildren As Boolean)
        Dim TempString As String
        Dim Count As Integer = 0

        If EXE_Mode Then On Error Resume Next

        ' With no entries nothing is written, not even the section header.
        If mvarNumAnnotations = 0 Then Exit Sub

        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[ANNOTATIONS]")
        ' Index 0 saves every entry under its current number.
        If StartingScenarioIndex = 0 Then
            StreamWriter.WriteLine("NumberOfAnnotations =" & ToSTR(mvarNumAnnotations))
            For i As Integer = 1 To mvarNumAnnotations
                TempString = "Annotation " & ToSTR(i) & " =" & mvarAnnotate(i).BuildData()
                StreamWriter.WriteLine(TempString)
            Next

        Else
            ' Otherwise only a subset is saved. An entry goes in if ShowInAllScenarios is set;
            ' without children, if it is shown in the starting scenario; with children, if any of
            ' its shown scenario paths starts with the starting scenario's full path.
            Dim ScenarioFullPath As String = ScenarioMgr.Scenario(StartingScenarioIndex).FullPath
            Dim ScenarioParent As String = ScenarioMgr.Scenario(StartingScenarioIndex).Parent
            Dim SaveAnnotation As New List(Of Annotation)
            For i As Integer = 1 To mvarNumAnnotations
                'show every where trumps all
                If mvarAnnotate(i).ShowInAllScenarios Then
                    Count += 1
                    SaveAnnotation.Add(mvarAnnotate(i))
                ElseIf mvarAnnotate(i).IsAnnotationInScenario(e_ModelViews.WKSP, ScenarioFullPath) And Not IncludeChildren Then
                    Count += 1
                    SaveAnnotation.Add(mvarAnnotate(i))
                ElseIf IncludeChildren Then
                    For x As Integer = 1 To mvarAnnotate(i).NumScenariosShown
                        ' Any shown scenario whose path starts with the starting path counts,
                        ' including its descendants.
                        If mvarAnnotate(i).ScenarioPathName(x).StartsWith(ScenarioFullPath) Then
                            Count += 1
                            SaveAnnotation.Add(mvarAnnotate(i))
                            Exit For
                        End If
                    Next
                End If
            Next
            ' Count always equals SaveAnnotation.Count. Saved entries are renumbered from 1, so
            ' the keys match what ReadAllAnnotations looks up.
            StreamWriter.WriteLine("NumberOfAnnotations =" & Count.ToString())
            For i As Integer = 0 To Count - 1
                ' Scenario names are adjusted using the starting path and its parent only for
                ' BuildData, then restored, so the names in memory are unchanged after saving.
                SaveAnnotation(i).AdjustScenarioNamesForWritting(ScenarioFullPath, ScenarioParent)
                TempString = "Annotation " & ToSTR(i + 1) & " =" & SaveAnnotation(i).BuildData()
                StreamWriter.WriteLine(TempString)
                SaveAnnotation(i).RestoreScenarioNames()
            Next


        End If


    End Sub

    Friend Sub ScaleFlipAnotation(
                            ByRef ActiveFormIndex As Integer,
                            ByRef AnnotationNumber As Integer,
                            ByRef ActionFlag As Integer,
                            ByRef ScaleHoriz As Boolean,
                            ByRef ScaleVert As Boolean,
                            ByRef HScaleFactor As Single,
                            ByRef VScaleFactor As Single,
                   Optional ByRef HMovement As Single = 0,
                   Optional ByRef VMovement As Single = 0)
        If EXE_Mode Then On Error Resume Next

        Dim TempData As Single

        ' Only annotations that have an image in the active view are changed, and only their box
        ' corners, when text or a text box is shown.
        If AnnotationNumber < 1 Or AnnotationNumber > mvarNumAnnotations Then Exit Sub
        If mvarAnnotate(AnnotationNumber).ImageIndex(ActiveFormIndex) = 0 Then Exit Sub

        With mvarAnnotate(AnnotationNumber)
            ' This check is the same in the SelectAnnotationO routine
            If .ShowTextBox Or .ShowText Then
                If ScaleHoriz Then
                    ' For FirstEnd, both X corners are multiplied by the factor.
                    If ActionFlag = eTransformEnds.FirstEnd Then
                        .X1 = .X1 * HScaleFactor
                        .X2 = .X2 * HScaleFactor
                    ElseIf ActionFlag = 1 Then
                        ' For ActionFlag 1, HScaleFactor is used as the mirror axis, and the ends
                        ' swap so X1 stays on the left: with the axis at 1000, X1 200 and X2 400
                        ' become X1 1600 and X2 1800.
                        TempData = .X2
                        .X2 = .X1 + 2 * (HScaleFactor - .X1)
                        .X1 = TempData + 2 * (HScaleFactor - TempData)
                    ElseIf ActionFlag = 2 Then
                        ' For ActionFlag 2, both corners shift by HMovement.
                        .X1 = .X1 + HMovement
                        .X2 = .X2 + HMovement
                    End If
                End If

                If ScaleVert Then
                    If ActionFlag = eTransformEnds.FirstEnd Then
                        .Y1 = .Y1 * VScaleFactor
                        .Y2 = .Y2 * VScaleFactor
                    ElseIf ActionFlag = 1 Then
                        ' Vertical mirror, same arithmetic as the horizontal case, using
                        ' VScaleFactor as the axis.
                        TempData = .Y2
                        .Y2 = .Y1 + 2 * (VScaleFactor - .Y1)
                        .Y1 = TempData + 2 * (VScaleFactor - TempData)
                    ElseIf ActionFlag = 2 Then
                        .Y1 = .Y1 + VMovement
                        .Y2 = .Y2 + VMovement
                    End If
                End If
            End If

            If .ShowLine Then

            End If

        End With

    End Sub

    Friend Sub SelectAnnotation(ByRef ActiveFormIndex As Integer, ByRef AnnotationNumber As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim ViewForm As Windows.Forms.Form
        ' Numbers out of range are ignored.
        If AnnotationNumber < 1 Or AnnotationNumber > mvarNumAnnotations Then Exit Sub
        Select Case ActiveFormIndex

            Case 1 : ViewForm = FORMWorkspace
            Case 2 : ViewForm = FORMVisual

        End Select

        With mvarAnnotate(AnnotationNumber)
            If .ShowTextBox Or .ShowText Then
                If .ShowTextBox Then
                    ' Border width must be subtracted from size of handle images.
                    '  To insure proper registration
                    Dim BorderWidth As Double = .BorderThickness * GetTwipsPerPixelX() / 2
                Else
                    Dim BorderWidth As Double = 0
                End If

            End If

            If .ShowLine Then

            End If


            .Selected = True
        End With
        ViewForm = Nothing

    End Sub

    Friend Sub HideHandles(ByRef ActiveFormIndex As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim ViewForm As Windows.Forms.Form
        Select Case ActiveFormIndex
            Case 1 : ViewForm = FORMWorkspace
            Case 2 : ViewForm = FORMVisual
        End Select
        With ViewForm

        End With
        ViewForm = Nothing

    End Sub


    Friend Sub Stretch(ByRef ActiveFormIndex As Integer, ByRef AnnotationNumber As Integer,
                ByRef HandleIndex As Integer, ByRef DeltaX As Single, ByRef DeltaY As Single,
                ByRef ResetXYValues As Boolean)
        If EXE_Mode Then On Error Resume Next

        Dim SelectedPicture As Windows.Forms.PictureBox
        Dim CopyHandle As Annotation
        Dim Zoom As Single
        Dim TempColor As Color
        Dim VarPage As Integer

        ' Numbers out of range are ignored.
        If AnnotationNumber < 1 Or AnnotationNumber > mvarNumAnnotations Then Exit Sub
        ' CopyHandle refers to the stored entry itself, so changes made through it land on the
        ' annotation.
        CopyHandle = mvarAnnotate(AnnotationNumber)

        If ActiveFormIndex = 1 Then
            Zoom = FORMWorkspace.Zoom
        ElseIf ActiveFormIndex = 2 Then
            Zoom = FORMVisual.Zoom
        End If

        TempColor = SelectedPicture.ForeColor
        SelectedPicture.ForeColor = SelectedPicture.BackColor
        If SelectedPicture.ForeColor = Color.Black Then SelectedPicture.ForeColor = Color.White

        ' Every shape is handled the same way. The start handle moves X1 and Y1, the right
        ' diagonal handle moves X2 and Y1, the opposite-end handle moves X2 and Y2, and the left
        ' diagonal handle moves X1 and Y2, each only when ResetXYValues is set.
        Select Case HandleIndex
            Case eHandleIndex.StartHandle
                Select Case CopyHandle.Shape
                    Case Else
                        If ResetXYValues = True Then
                            CopyHandle.X1 = CopyHandle.X1 + DeltaX
                            CopyHandle.Y1 = CopyHandle.Y1 + DeltaY
                        End If
                End Select

            Case eHandleIndex.DiagRightHandle
                Select Case CopyHandle.Shape
                    Case Else
                        If ResetXYValues = True Then
                            CopyHandle.X2 = CopyHandle.X2 + DeltaX
                            CopyHandle.Y1 = CopyHandle.Y1 + DeltaY
                        End If
                End Select

            Case eHandleIndex.OppositeEndHandle
                Select Case CopyHandle.Shape
                    Case Else
                        If ResetXYValues = True Then
                            CopyHandle.X2 = CopyHandle.X2 + DeltaX
                            CopyHandle.Y2 = CopyHandle.Y2 + DeltaY
                        End If
                End Select

            Case eHandleIndex.DiagLeftHandle
                Select Case CopyHandle.Shape
                    Case Else
                        If ResetXYValues = True Then
                            CopyHandle.X1 = CopyHandle.X1 + DeltaX
                            CopyHandle.Y2 = CopyHandle.Y2 + DeltaY
                        End If
                End Select

            Case eHandleIndex.StartArrowHandle
                If CopyHandle.ShowStartArrow Then


                End If

            Case eHandleIndex.EndArrowHandle

        End Select
        ' Corners are reordered so X1 ≤ X2 and Y1 ≤ Y2: dragging X1 from 300 to 700, past X2 at
        ' 500, leaves X1 500 and X2 700.
        If ResetXYValues = True Then
            If CopyHandle.X1 > CopyHandle.X2 Then
                VarPage = CopyHandle.X1
                CopyHandle.X1 = CopyHandle.X2
                CopyHandle.X2 = VarPage
            End If
            If CopyHandle.Y1 > CopyHandle.Y2 Then
                VarPage = CopyHandle.Y1
                CopyHandle.Y1 = CopyHandle.Y2
                CopyHandle.Y2 = VarPage
            End If
        End If

        SelectedPicture.ForeColor = TempColor
        CopyHandle = Nothing
        SelectedPicture.Image = Nothing
    End Sub

    Friend Sub SwitchAndDeleteAnnotation(ByRef AnnotationNumber As Integer, Optional ByRef ImageOnly As Boolean = False, Optional RemoveGoAnnotation As Boolean = True)
        If EXE_Mode Then On Error Resume Next

        Dim TotalCount As Integer

        ' Numbers out of range are ignored.
        If AnnotationNumber < 1 Or AnnotationNumber > mvarNumAnnotations Then Exit Sub

        With mvarAnnotate(AnnotationNumber)

            ' With RemoveGoAnnotation False, the annotation and its line stay in their diagram
            ' document.
            If .GoAnnotation.Document IsNot Nothing Then
                If RemoveGoAnnotation Then
                    .GoAnnotation.Document.Remove(.GoAnnotation.Line)
                    .GoAnnotation.Document.Remove(.GoAnnotation)
                End If
            End If

            If .ImageIndex(e_ModelViews.WKSP) > 0 Then


                ' A selected annotation is also removed from the shared selection list under its
                ' current number.
                If .Selected Then
                    .Selected = False
                    SelectedObjs.RemoveSelectedAnnotation(AnnotationNumber)
                End If

                ' The annotation holding the highest workspace number takes the deleted one's
                ' number, so numbers stay in 1 to the counter. For example, with images 1, 2 and
                ' 3, deleting 1 gives 3's owner the number 1 and the counter drops to 2. If the
                ' deleted annotation holds the highest number, nobody is renumbered.
                If mvarNumWkspAnnotObj > 1 Then
                    ' TotalCount is still 0 at this point, so the search always runs. If no holder
                    ' is found, it ends one past the count and the range check below skips the
                    ' reassignment.
                    If TotalCount = 0 Then
                        For TotalCount = 1 To mvarNumAnnotations
                            If mvarAnnotate(TotalCount).ImageIndex(1) = mvarNumWkspAnnotObj Then Exit For
                        Next
                    End If

                    If TotalCount > 0 And TotalCount <= mvarNumAnnotations Then
                        If TotalCount <> AnnotationNumber Then
                            mvarAnnotate(TotalCount).ImageIndex(e_ModelViews.WKSP) = .ImageIndex(e_ModelViews.WKSP)
                        End If
                    End If
                End If

                mvarNumWkspAnnotObj = mvarNumWkspAnnotObj - 1
                .ImageIndex(e_ModelViews.WKSP) = 0
            End If

            If .ImageIndex(e_ModelViews.VR) > 0 Then
                If mvarNumVRAnnotObj > 1 Then
                    ' The search starts afresh, whatever the workspace search above found.
                    For TotalCount = 1 To mvarNumAnnotations
                        If mvarAnnotate(TotalCount).ImageIndex(2) = mvarNumVRAnnotObj Then Exit For
                    Next

                    If TotalCount > 0 And TotalCount <= mvarNumAnnotations Then
                        If TotalCount <> AnnotationNumber Then
                            mvarAnnotate(TotalCount).ImageIndex(2) = .ImageIndex(2)
                        End If
                    End If
                End If

                mvarNumVRAnnotObj = mvarNumVRAnnotObj - 1
                .ImageIndex(2) = 0
            End If

        End With

        ' The gap is filled with the last entry, so that annotation's number becomes
        ' AnnotationNumber. With 5 entries, deleting 2 makes the old number 5 into number 2;
        ' deleting the last entry simply drops it.
        If ImageOnly = False Then
            mvarAnnotate(AnnotationNumber) = mvarAnnotate(mvarNumAnnotations)
            mvarAnnotate(mvarNumAnnotations) = Nothing
            mvarNumAnnotations = mvarNumAnnotations - 1
            ReDim Preserve mvarAnnotate(mvarNumAnnotations)
        End If

    End Sub

    Private Sub Class_Initialize_Renamed()
        mvarNumWkspAnnotObj = 0
        mvarNumVRAnnotObj = 0
    End Sub

    ''' <summary>
    ''' Both image counters start at zero; the entry count and array keep their default values.
    ''' </summary>
    Friend Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        ClearAllAnnotations()
    End Sub


End Class
