''' <summary>
''' The fittings and losses (FittingLossItem) the model uses, numbered from 1, kept in the
''' [USER FITTINGS & LOSSES] section of the model file; the favorites of each category; and the
''' loss strings of pipes ("ID,model,connector,K,eps/f,flag;..." one entry per added fitting).
''' </summary>
Friend Class AddLossMgr_Cls

    Private ReadOnly mvarItems As New List(Of FittingLossItem)

    ''' <summary>The favorite fittings of one category.</summary>
    Friend Class CategoryFavorites
        Private ReadOnly mvarCategory As Integer
        Private ReadOnly mvarMgr As AddLossMgr_Cls
        Friend Sub New(ByVal Mgr As AddLossMgr_Cls, ByVal Category As Integer)
            mvarMgr = Mgr : mvarCategory = Category
        End Sub
        ''' <summary>The IDs of the category's favorite items, comma separated.</summary>
        Friend ReadOnly Property BuildFavoriteString As String
            Get
                Return String.Join(",", mvarMgr.mvarItems.Where(Function(x) x.IsFavorite AndAlso x.Category = mvarCategory).Select(Function(x) x.ID.ToString))
            End Get
        End Property
    End Class

    Default Friend ReadOnly Property Favorites(ByVal Category As Integer) As CategoryFavorites
        Get
            Return New CategoryFavorites(Me, Category)
        End Get
    End Property

    ''' <summary>Item Index (1..n), or Nothing.</summary>
    Friend Function AddLossItem(ByVal Index As Integer) As FittingLossItem
        If Index < 1 OrElse Index > mvarItems.Count Then Return Nothing
        Return mvarItems(Index - 1)
    End Function
    Friend ReadOnly Property NumAddLossItems As Integer
        Get
            Return mvarItems.Count
        End Get
    End Property
    ''' <summary>Adds Item unless an item with its ID is there; returns the item's index.</summary>
    Friend Function AddItem(ByVal Item As FittingLossItem) As Integer
        For i As Integer = 0 To mvarItems.Count - 1
            If mvarItems(i).ID = Item.ID Then Return i + 1
        Next
        mvarItems.Add(Item)
        Return mvarItems.Count
    End Function

    Friend Function GetAddLossCatText(ByVal Category As Integer, ByVal Format As Integer) As String
        Dim Names() As String = {"Special", "Elbows", "Valves", "Check Valves", "Orifices", "Entrances/Exits", "Other", "Flanges", "User Defined"}
        If Category < 0 OrElse Category > Names.GetUpperBound(0) Then Return ""
        Return Names(Category)
    End Function

    Friend Function GetSourceLetterFromNumber(ByVal Source As Integer) As String
        Select Case Source
            Case FittingLossItem.addlossSourceEnum.addlossSourceUser : Return "U"
            Case FittingLossItem.addlossSourceEnum.addlossSourceCrane : Return "C"
            Case FittingLossItem.addlossSourceEnum.addlossSourceIdelchik : Return "I"
            Case FittingLossItem.addlossSourceEnum.addlossSourceMiller : Return "M"
            Case FittingLossItem.addlossSourceEnum.addlossSourceOther : Return "O"
            Case FittingLossItem.addlossSourceEnum.addlossSourceDarby3K : Return "D"
            Case FittingLossItem.addlossSourceEnum.addlossSourceJctDB : Return "J"
        End Select
        Return ""
    End Function

    Friend Sub WriteUsedLosses(ByVal S As IO.StreamWriter)
        S.WriteLine()
        S.WriteLine("[USER FITTINGS & LOSSES]")
        S.WriteLine("NumberOfLosses =" & mvarItems.Count.ToString)
        For i As Integer = 1 To mvarItems.Count
            S.WriteLine("Loss " & i.ToString & " =" & mvarItems(i - 1).BuildData())
        Next
    End Sub

    ''' <summary>Reads the items of the [USER FITTINGS & LOSSES] section of file FileNum in place of the present ones.</summary>
    Friend Sub ReadUsedLosses(ByVal FileNum As Integer)
        Dim Count As Integer, Found As Integer, Line As String = "", Err As String = ""
        NEWLoadHeadingData(FileNum, "[USER FITTINGS & LOSSES]", Count, False, False, True)
        If Count <= 0 Then Exit Sub
        mvarItems.Clear()
        GetInputLine("NumberOfLosses", Found, Line, Err)
        If Found <= 0 Then Exit Sub
        For i As Integer = 1 To CInt(Val(Line))
            GetInputLine("Loss " & i.ToString, Found, Line, Err)
            If Found <= 0 Then Continue For
            Dim Item As New FittingLossItem
            Item.ParseData(Line, 1)
            Item.OrigFromModelFile = True
            mvarItems.Add(Item)
        Next
    End Sub

    ''' <summary>
    ''' Reads entry Index (1..n) of a pipe's loss string and moves Index on; Model comes back -1
    ''' when there is no such entry.
    ''' </summary>
    Friend Sub ParseLossString(ByRef Index As Integer, ByVal PipeString As String, ByRef LossID As Integer, ByRef Model As Integer, ByRef ConnectorIndex As Integer, ByRef K As Double, ByRef EpsF As Double, ByRef Flag As Integer)
        Dim Entries() As String = PipeString.Split(";"c)
        Model = -1
        If Index < 1 OrElse Index > Entries.Length Then Exit Sub
        Dim F() As String = Entries(Index - 1).Split(","c)
        Index += 1
        If F.Length < 6 Then Exit Sub
        LossID = CInt(Val(F(0))) : Model = CInt(Val(F(1))) : ConnectorIndex = CInt(Val(F(2)))
        K = Val(F(3)) : EpsF = Val(F(4)) : Flag = CInt(Val(F(5)))
    End Sub
End Class
