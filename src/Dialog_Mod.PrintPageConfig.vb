''' <summary>
''' The print page settings of a model: one page configuration for each kind of print or export
''' (1 to 5), as SavePrintPageConfig writes them to the model file and PrintPageConfigRead reads
''' them back.
''' </summary>
Partial Module Dialog_Mod

    ''' <summary>The page of each kind (1 to 5), the default page until a model file gives its own.</summary>
    Friend PrintPageConfigs() As AFTPageConfiguration = Enumerable.Range(0, 6).Select(Function(i) If(i = 0, Nothing, New AFTPageConfiguration)).ToArray()

    ''' <summary>
    ''' Gives every kind its default page; without Defaults only the missing ones get it.
    ''' </summary>
    Friend Sub PrintPageConfigsInitialize(ByVal Defaults As Boolean)
        For i As Integer = 1 To 5
            If Defaults OrElse PrintPageConfigs(i) Is Nothing Then PrintPageConfigs(i) = New AFTPageConfiguration
        Next i
    End Sub

    ''' <summary>
    ''' Reads the print page lines of the loaded model file section ("Key=0,page1,...,page5"). On
    ''' success StringToSearch is emptied; where a key is missing it names it.
    ''' </summary>
    Friend Sub PrintPageConfigRead(ByRef StringToSearch As String)
        Dim Keys() As String = {"BoxFont", "BoxHeight", "BoxMiddleText", "BoxPosition", "ImagePath", "Landscape", "LineColor", "LineStyle", "LineWidth", "marginBottom", "marginLeft", "marginRight", "marginTop", "Scaling", "StretchImage", "PaperKind"}
        Dim LineNum As Integer
        Dim InputLine As String = ""
        For Each Key As String In Keys
            GetInputLine(Key, LineNum, InputLine, StringToSearch)
            If LineNum <= 0 Then
                StringToSearch = "Reading Print Page Config: " & Key
                Exit Sub
            End If
            Dim Values() As String = InputLine.Split(","c)
            For Page As Integer = 1 To Math.Min(5, Values.Length - 1)
                SetPrintPageValue(PrintPageConfigs(Page), Key, Values(Page).Replace(Convert.ToChar(20), ",").Replace(Convert.ToChar(21), vbCrLf))
            Next Page
        Next Key
        StringToSearch = ""
    End Sub

    Private Sub SetPrintPageValue(ByVal Config As AFTPageConfiguration, ByVal Key As String, ByVal Value As String)
        Select Case Key
            Case "BoxFont" : Config.BoxFont = CType(New FontConverter().ConvertFromInvariantString(Value), Font)
            Case "BoxHeight" : Config.BoxHeight = CSng(Val(Value))
            Case "BoxMiddleText" : Config.BoxMiddleText = Value
            Case "BoxPosition" : Config.BoxPosition = CInt(Val(Value))
            Case "ImagePath" : Config.ImagePath = Value
            Case "Landscape" : Config.Landscape = CBool(Value)
            Case "LineColor" : Config.LineColor = ColorTranslator.FromOle(CInt(Val(Value)))
            Case "LineStyle" : Config.LineStyle = CType(CInt(Val(Value)), Drawing2D.DashStyle)
            Case "LineWidth" : Config.LineWidth = CSng(Val(Value))
            Case "marginBottom" : Config.marginBottom = CSng(Val(Value))
            Case "marginLeft" : Config.marginLeft = CSng(Val(Value))
            Case "marginRight" : Config.marginRight = CSng(Val(Value))
            Case "marginTop" : Config.marginTop = CSng(Val(Value))
            Case "Scaling" : Config.Scaling = CSng(Val(Value))
            Case "StretchImage" : Config.StretchImage = CBool(Value)
            Case "PaperKind" : Config.PaperKind = CType(CInt(Val(Value)), Printing.PaperKind)
        End Select
    End Sub

End Module
