''' <summary>
''' Holds a list of grid rows as seven parallel arrays, one entry per row, indexed from 1 so element
''' 0 is never filled. Rows are appended with AddGridItem, read back column by column through the
''' indexed properties, located by tag and scenario with GetRowFromTag, and permuted in place by
''' ReOrderGridInfo. mvarNumItems is the shared row count that every method uses as the upper bound,
''' so all arrays must stay the same length; ClearAll resets the count and releases the arrays
''' together.
''' </summary>
Friend Class MultiScenarioOutput

    Friend GridType As ComponentData.objtypesEnum

    ''' <summary>
    ''' Row count, and also the highest used index of every array below; 0 means the list is empty.
    ''' </summary>
    Private mvarNumItems As Integer 'LOCAL COPY
    Private mvarObjIndex() As Integer
    Private mvarCurrentScenObjIndex() As Integer
    Private mvarObjTag() As Integer
    Private mvarScenIndex() As Integer
    Private mvarMSOutScenIndex() As Integer
    Private mvarDispText() As String
    Private mvarObjTypeIndex() As Integer

    Friend Sub AddGridItem(ByRef LocalObjIndex As Integer, ByRef LocalCurrentScenarioObjIndex As Integer, ByRef LocalTag As Integer, ByRef LocalScenIndex As Integer, ByRef LocalMSOutScenIndex As Integer, ByRef LocalDispText As String, ByRef LocalObjTypeIndex As Integer)
        If EXE_Mode Then On Error Resume Next

        ' The new row goes at the index equal to the new count, so the first row lands at 1 and
        ' index 0 stays unused. Each array is grown by one with its contents kept, which copies
        ' every array on every add.
        mvarNumItems = mvarNumItems + 1

        ReDim Preserve mvarObjIndex(mvarNumItems)
        ReDim Preserve mvarCurrentScenObjIndex(mvarNumItems)
        ReDim Preserve mvarObjTag(mvarNumItems)
        ReDim Preserve mvarScenIndex(mvarNumItems)
        ReDim Preserve mvarMSOutScenIndex(mvarNumItems)
        ReDim Preserve mvarDispText(mvarNumItems)
        ReDim Preserve mvarObjTypeIndex(mvarNumItems)

        mvarObjIndex(mvarNumItems) = LocalObjIndex
        mvarCurrentScenObjIndex(mvarNumItems) = LocalCurrentScenarioObjIndex
        mvarObjTag(mvarNumItems) = LocalTag
        mvarScenIndex(mvarNumItems) = LocalScenIndex
        mvarMSOutScenIndex(mvarNumItems) = LocalMSOutScenIndex
        mvarDispText(mvarNumItems) = LocalDispText
        mvarObjTypeIndex(mvarNumItems) = LocalObjTypeIndex


    End Sub

    Friend Sub ClearAll()
        ' Resetting the count along with the erase keeps the properties and the search from
        ' reading past the released arrays.
        mvarNumItems = 0
        Erase mvarObjIndex
        Erase mvarCurrentScenObjIndex
        Erase mvarObjTag
        Erase mvarScenIndex
        Erase mvarMSOutScenIndex
        Erase mvarDispText
        Erase mvarObjTypeIndex
    End Sub

    Friend Function GetRowFromTag(ByRef FindTag As Integer, ByRef InScenario As Integer) As Integer
        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        ' 0 serves as the not-found result because real rows start at 1.
        GetRowFromTag = 0

        ' Linear search over all rows. If two rows share the same tag and scenario, the lowest row
        ' number is returned.
        For I = 1 To mvarNumItems
            If mvarObjTag(I) = FindTag Then
                If mvarScenIndex(I) = InScenario Then
                    GetRowFromTag = I
                    Exit For
                End If
            End If
        Next

    End Function

    Friend ReadOnly Property NumItems As Integer
        Get
            NumItems = mvarNumItems
        End Get

    End Property

    Default Friend ReadOnly Property ObjIndex(ByVal Index As Integer) As Integer
        Get
            ' Out-of-range indexes, including 0 and negatives, return the type default of 0
            ' instead of raising. The same range check guards every property below, and DispText
            ' gives Nothing in that case.
            If Index > 0 And Index <= mvarNumItems Then ObjIndex = mvarObjIndex(Index)
        End Get
    End Property
    Friend ReadOnly Property CurrentScenarioObjIndex(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumItems Then CurrentScenarioObjIndex = mvarCurrentScenObjIndex(Index)
        End Get
    End Property
    Friend ReadOnly Property ObjTag(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumItems Then ObjTag = mvarObjTag(Index)
        End Get
    End Property
    Friend ReadOnly Property ScenIndex(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumItems Then ScenIndex = mvarScenIndex(Index)
        End Get
    End Property
    Friend ReadOnly Property MSOutScenIndex(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumItems Then MSOutScenIndex = mvarMSOutScenIndex(Index)
        End Get
    End Property
    Friend ReadOnly Property DispText(ByVal Index As Integer) As String
        Get
            If Index > 0 And Index <= mvarNumItems Then DispText = mvarDispText(Index)
        End Get
    End Property
    Friend ReadOnly Property ObjTypeIndex(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarNumItems Then ObjTypeIndex = mvarObjTypeIndex(Index)
        End Get
    End Property

    ''' <summary>
    ''' RefRowIndex(I) names the old row that should end up at row I. It must be 1-based, with at
    ''' least NumItems entries, each in 1 to NumItems. For example, with three rows and RefRowIndex
    ''' holding 3, 1, 2 in slots 1 to 3, new row 1 takes old row 3, row 2 takes old row 1 and row 3
    ''' takes old row 2. A repeated entry copies that row twice and drops another.
    ''' </summary>
    Friend Sub ReOrderGridInfo(ByRef RefRowIndex() As Integer)
        Dim I As Integer
        Dim TempObjIndex() As Integer
        Dim TempCurrentScenarioObjIndex() As Integer
        Dim TempObjTag() As Integer
        Dim TempScenIndex() As Integer
        Dim TempMSOutScenIndex() As Integer
        Dim TempDispText() As String
        Dim TempObjTypeIndex() As Integer

        If EXE_Mode = False Then On Error Resume Next

        ' With zero or one row, any valid mapping leaves the order unchanged.
        If mvarNumItems <= 1 Then Exit Sub

        ReDim TempObjIndex(mvarNumItems)
        ReDim TempCurrentScenarioObjIndex(mvarNumItems)
        ReDim TempObjTag(mvarNumItems)
        ReDim TempScenIndex(mvarNumItems)
        ReDim TempMSOutScenIndex(mvarNumItems)
        ReDim TempDispText(mvarNumItems)
        ReDim TempObjTypeIndex(mvarNumItems)

        ' A snapshot is needed because writing into the live arrays while reading from them would
        ' overwrite rows that have not yet moved.
        For I = 1 To mvarNumItems
            TempObjIndex(I) = mvarObjIndex(I)
            TempCurrentScenarioObjIndex(I) = mvarCurrentScenObjIndex(I)
            TempObjTag(I) = mvarObjTag(I)
            TempScenIndex(I) = mvarScenIndex(I)
            TempMSOutScenIndex(I) = mvarMSOutScenIndex(I)
            TempDispText(I) = mvarDispText(I)
            TempObjTypeIndex(I) = mvarObjTypeIndex(I)
        Next

        For I = 1 To mvarNumItems
            mvarObjIndex(I) = TempObjIndex(RefRowIndex(I))
            mvarCurrentScenObjIndex(I) = TempCurrentScenarioObjIndex(RefRowIndex(I))
            mvarObjTag(I) = TempObjTag(RefRowIndex(I))
            mvarScenIndex(I) = TempScenIndex(RefRowIndex(I))
            mvarMSOutScenIndex(I) = TempMSOutScenIndex(RefRowIndex(I))
            mvarDispText(I) = TempDispText(RefRowIndex(I))
            mvarObjTypeIndex(I) = TempObjTypeIndex(RefRowIndex(I))
        Next

    End Sub

    Private Sub Class_Initialize_Renamed()
        mvarNumItems = 0
    End Sub
    Friend Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        ClearAll()
    End Sub
End Class
