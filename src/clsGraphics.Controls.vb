' Gathers chart traces into delimited text and also holds the enums, structures and
' XML-serializable types used around the Graphics module. GraphData_AllData.Graphs holds graphs of
' traces. CollectUniqueX then files every trace's Y series under one key per distinct X series.
' UniqueSetToText walks that grouping row by row to emit X and Y columns. GraphData_X supplies
' value equality and hashing over its title and data, and GraphData_X_Comparer routes the
' dictionary to them. GetVRUnitsGroupArray picks a units table by output group, and the XMLHelp
' classes describe a root element with repeated Project and Item children for XmlSerializer.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
#Disable Warning IDE0079 ' Remove unnecessary suppression
#Disable Warning BC42353
Partial Module Graphics
#Enable Warning BC42353
#Enable Warning IDE0079 ' Remove unnecessary suppression

    ''' <summary>
    ''' Collects traces for text export. CollectUniqueX must run before UniqueSetToText, because
    ''' UniqueSet stays Nothing until then and the column total it computes decides where each
    ''' output line ends.
    ''' </summary>
    Private Class GraphData_AllData
        Friend TotalTraceCount As Integer
        ''' <summary>
        ''' Number of data rows written below the headers by UniqueSetToText; series shorter than
        ''' this are padded with the blank marker.
        ''' </summary>
        Friend TotalRowCount As Integer
        ''' <summary>
        ''' X and Y columns in the output, not counting spacer columns: two for each distinct X plus
        ''' one for every further Y that shares it.
        ''' </summary>
        Friend TotalUniqueCols As Integer
        ''' <summary>
        ''' Incremented only when a trace reuses an X already present in UniqueSet.
        ''' </summary>
        Friend TotalUniqueSets As Integer
        Friend Graphs As New List(Of GraphData_SingleGraph)
        ''' <summary>
        ''' Keyed by X title and values, so traces with identical X share one X column; it relies on
        ''' GraphData_X_Comparer to compare keys by value rather than by reference.
        ''' </summary>
        Friend UniqueSet As Dictionary(Of GraphData_X, List(Of GraphData_Y))

        ''' <summary>
        ''' Rebuilds UniqueSet and the counters from scratch, so it can be rerun, but Graphs.Reverse
        ''' works in place and each call flips the stored order again. Example: traces A and B on
        ''' the same X and C on another X give 2 + 1 + 2 = 5 columns and one shared set.
        ''' </summary>
        Friend Sub CollectUniqueX()
            'Sorted dictionary will have all the input x values as the keys and all y values as a list of values assigned to that x key/value
            Graphs.Reverse()
            UniqueSet = New Dictionary(Of GraphData_X, List(Of GraphData_Y))(New GraphData_X_Comparer)
            TotalUniqueCols = 0
            TotalUniqueSets = 0

            For Each Graph As GraphData_SingleGraph In Graphs
                For Each Trace As GraphData_SingleTrace In Graph.Traces
                    If UniqueSet.ContainsKey(Trace.X) = True Then
                        UniqueSet.Item(Trace.X).Add(Trace.Y)
                        TotalUniqueCols += 1
                        TotalUniqueSets += 1
                    Else
                        UniqueSet.Add(Trace.X, New List(Of GraphData_Y) From {Trace.Y})
                        TotalUniqueCols += 2 'adding one column for x, and one column for y
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' With headers, row 0 carries axis titles, and row 1 has a blank under each X and the
        ''' legend name over each Y. Example: X1 with Y1,Y2 and X2 with Y3, one spacer, gives
        ''' X1,Y1,Y2,(empty),X2,Y3 with no separator after Y3.
        ''' </summary>
        Friend Function UniqueSetToText(Optional IncludeHeaders As Boolean = True, Optional WriteBlanksAs As String = "BLANK", Optional SpacesBetweenSets As Integer = 1, Optional Separator As String = vbTab, Optional NewLine As String = vbNewLine) As String
            Dim rows As Integer = Me.TotalRowCount
            ' The two extra rows make room for the header lines.
            If IncludeHeaders = True Then rows += 2

            Dim ThisRow As Integer
            Dim strText As New System.Text.StringBuilder()
            Dim col As Integer
            For writerow As Integer = 0 To rows - 1
                ' Shifts past the two header rows, so writerow 2 reads index 0 of each series.
                If IncludeHeaders = True Then ThisRow = writerow - 2 Else ThisRow = writerow
                col = 0
                For Each GDX As GraphData_X In Me.UniqueSet.Keys
                    ' col counts X and Y columns only, matching TotalUniqueCols, so spacer
                    ' separators do not move the point where the line stops.
                    col += 1
                    If IncludeHeaders = True AndAlso writerow <= 1 Then
                        If writerow = 0 Then 'first write a header row
                            strText.Append(GDX.XAxisTitle)
                        Else
                            strText.Append("")
                        End If
                    Else 'write almost everything else
                        ' A series shorter than the current row prints WriteBlanksAs, which keeps
                        ' later columns aligned.
                        If GDX.XData.Count <= ThisRow Then
                            strText.Append(WriteBlanksAs)
                        Else
                            ' Doubles are appended with the current culture's formatting, so the
                            ' decimal mark can differ between machines.
                            strText.Append(GDX.XData(ThisRow))
                        End If
                    End If
                    strText.Append(Separator)
                    For Each GDY As GraphData_Y In Me.UniqueSet(GDX)
                        col += 1
                        If IncludeHeaders = True AndAlso writerow <= 1 Then
                            If writerow = 0 Then 'first write a header row
                                strText.Append(GDY.YAxisTitle)
                            Else
                                strText.Append(GDY.LegendName)
                            End If
                        Else 'write almost everything else
                            If GDY.YData.Count <= ThisRow Then
                                strText.Append(WriteBlanksAs)
                            Else
                                strText.Append(GDY.YData(ThisRow))
                            End If
                        End If
                        If col = Me.TotalUniqueCols Then
                            'before exiting, avoid writing another seperator at the end of line
                            Exit For
                        Else
                            strText.Append(Separator)
                        End If
                    Next
                    ' Only the last Y column of the line reaches TotalUniqueCols, so the spacer is
                    ' skipped after the final set.
                    If Not (col = Me.TotalUniqueCols) Then
                        'write extra seperators to create empty columns between traces
                        For spaces As Integer = 1 To SpacesBetweenSets
                            strText.Append(Separator)
                        Next
                    End If
                Next
                ' Every line, including the last, ends with NewLine.
                strText.Append(NewLine)
            Next

            Return strText.ToString

        End Function

    End Class

    Private Class GraphData_SingleGraph
        Friend Traces As New List(Of GraphData_SingleTrace)
    End Class

    Private Class GraphData_SingleTrace
        ''' <summary>
        ''' The New on each field gives every trace its own empty X and Y objects.
        ''' </summary>
        Friend X As New GraphData_X
        Friend Y As New GraphData_Y
    End Class

    ''' <summary>
    ''' Key type for UniqueSet: two instances match when the titles and the full X sequences agree.
    ''' </summary>
    Private Class GraphData_X
        Friend XAxisTitle As String
        Friend XData As New List(Of Double)
        ''' <summary>
        ''' Takes a GraphData_X rather than Object, so it does not override Object.Equals; a
        ''' dictionary with the default comparer would never call it. XAxisTitle on this instance
        ''' must not be Nothing.
        ''' </summary>
        Public Function Equals(ByVal Other As GraphData_X) As Boolean
            If Other Is Nothing Then Return False
            ' The type check stops a derived-type instance from matching a base one.
            If Not Me.[GetType]().Equals(Other.[GetType]()) Then Return False
            Return _
               Me.XData.SequenceEqual(Other.XData) AndAlso
               Me.XAxisTitle.Equals(Other.XAxisTitle)
        End Function
        ''' <summary>
        ''' Hides Object.GetHashCode with the same signature, so only calls made through a
        ''' GraphData_X variable reach it, as GraphData_X_Comparer does.
        ''' </summary>
        Public Overloads Function GetHashCode() As Integer
            Dim hashCode As Long = XAxisTitle.GetHashCode()
            For Each xdat As Double In XData
                ' The Long accumulator holds hashCode*31 plus a value hash without overflow, and
                ' Mod brings it back within Integer range. Mod keeps the dividend's sign, so a
                ' negative title hash yields a negative code that CInt still accepts. Example:
                ' title hash 10 and one value hashing to 5 gives 315.
                hashCode = (hashCode * 31 + xdat.GetHashCode()) Mod Integer.MaxValue
            Next
            Return CInt(hashCode)
        End Function
    End Class

    ''' <summary>
    ''' Supplies the dictionary with GraphData_X's own Equals and GetHashCode, which the default
    ''' comparer would bypass because neither overrides Object's members.
    ''' </summary>
    Private Class GraphData_X_Comparer
        Implements IEqualityComparer(Of GraphData_X)
        Public Overloads Function Equals(ByVal x As GraphData_X, ByVal y As GraphData_X) As Boolean Implements IEqualityComparer(Of GraphData_X).Equals
            ' Nothing never reaches here as a key, since Dictionary rejects Nothing keys before
            ' comparing.
            Return x.Equals(y)
        End Function
        Public Overloads Function GetHashCode(ByVal obj As GraphData_X) As Integer Implements IEqualityComparer(Of GraphData_X).GetHashCode
            Return obj.GetHashCode()
        End Function
    End Class

    Private Class GraphData_Y
        Friend YAxisTitle As String
        ''' <summary>
        ''' Written in the second header row above this series' column.
        ''' </summary>
        Friend LegendName As String
        Friend YData As New List(Of Double)
    End Class

    ''' <summary>
    ''' Explicit values keep each mode's number fixed even if members are reordered.
    ''' </summary>
    Friend Enum VRModeEnum
        ModeInput = 0
        ModeSteadyOutput = 1
        ModeTransientOutput = 2
        ModeAnimate = 3
    End Enum

    Public Structure GraphStyleType
        Public BackgroundColor As System.Drawing.Color
        Public GraphLineThickness() As Integer
        Public GraphLineColor() As System.Drawing.Color
        Public Palette As Integer
        ''' <summary>
        ''' The arrays stay Nothing until this runs. ReDim(50) gives 51 slots, indices 0 through 50,
        ''' and discards any existing contents.
        ''' </summary>
        Friend Sub Initialize()
            ReDim GraphLineThickness(50) : ReDim GraphLineColor(50)
        End Sub
    End Structure

    ''' <summary>
    ''' No explicit values, so members are numbered 0 to 3 in declaration order; reordering them
    ''' changes their numbers.
    ''' </summary>
    Friend Enum PipeAnimationTypeEnum
        Absolute
        Relative
        Maximum
        Minimum
    End Enum

    Friend Structure PipeProfileParameterInfo
        Dim Description As String
        Dim InletPipeOutputType As Int32
        Dim OutletPipeOutputType As Int32
    End Structure

    Partial Public Structure VisualPrefInfo

        ''' <summary>
        ''' Summary and transient variants of the same component share one units array. Any other
        ''' group returns Nothing, so callers must check. The array returned is the instance held in
        ''' this structure, so editing it changes the stored table.
        ''' </summary>
        Friend Function GetVRUnitsGroupArray(ByVal GroupEnum As VisualReportControl_Form.OutputParamGroupEnum) As String(,)
            Select Case GroupEnum
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipe, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeTransient
                    Return PipeUnits
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeHT
                    Return HTUnits
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupSlurryTransient
                    Return PipeSlurryUnits
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPipeSizing
                    Return PipeSizingUnits
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupForces
                    Return ForceUnits
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupJct, VisualReportControl_Form.OutputParamGroupEnum.paramGroupJctTransient
                    Return JctUnits
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupPmpTransient
                    Return PumpUnits
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupValveTransient
                    Return ValveUnits
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupHexTransient
                    Return HEXUnits
                Case VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankSmry, VisualReportControl_Form.OutputParamGroupEnum.paramGroupTankTransient
                    Return ReservoirUnits
            End Select
            Return Nothing
        End Function
    End Structure

End Module

    ''' <summary>
    ''' XmlSerializer shape of one HelpData element; each property maps to a child element of the
    ''' same name, and a string left as Nothing is omitted on writing.
    ''' </summary>
    <System.Serializable(), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Class XMLHelpItemHelpData
        Public Property Type() As String
            Get
                Return typeField
            End Get
            Set(ByVal value As String)
                typeField = value
            End Set
        End Property
        Public Property AppName() As String
            Get
                Return appNameField
            End Get
            Set(ByVal value As String)
                appNameField = value
            End Set
        End Property
        Public Property AppVersion() As String
            Get
                Return appVersionField
            End Get
            Set(ByVal value As String)
                appVersionField = value
            End Set
        End Property
        Public Property Data() As String
            Get
                Return dataField
            End Get
            Set(ByVal value As String)
                dataField = value
            End Set
        End Property

#Region "Private Data"
        Private typeField As String
        Private appNameField As String
        Private appVersionField As String
        Private dataField As String
#End Region

    End Class

    ''' <summary>
    ''' The XmlElement attribute on HelpData writes the array as repeated HelpData children with no
    ''' wrapping element.
    ''' </summary>
    <System.Serializable(), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Class XMLHelpItem
        ''' <summary>
        ''' Brackets let the keyword Enum serve as a property name, so the element is named Enum.
        ''' </summary>
        Public Property [Enum]() As String
            Get
                Return enumField
            End Get
            Set(ByVal value As String)
                enumField = value
            End Set
        End Property
        <System.Xml.Serialization.XmlElementAttribute("HelpData")>
        Public Property HelpData() As XMLHelpItemHelpData()
            Get
                Return helpDataField
            End Get
            Set(ByVal value As XMLHelpItemHelpData())
                helpDataField = value
            End Set
        End Property

#Region "Private Members"
        Private enumField As String
        Private helpDataField() As XMLHelpItemHelpData
#End Region

    End Class

    <System.Serializable(), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Class XMLHelpProject
        Public Property AppName() As String
            Get
                Return appNameField
            End Get
            Set(ByVal value As String)
                appNameField = value
            End Set
        End Property
        ''' <summary>
        ''' Unlike AppVersion in XMLHelpItemHelpData, this is a Byte, so deserializing needs a whole
        ''' number from 0 to 255 or XmlSerializer throws.
        ''' </summary>
        Public Property AppVersion() As Byte
            Get
                Return appVersionField
            End Get
            Set(ByVal value As Byte)
                appVersionField = value
            End Set
        End Property
        Public Property RootURL() As String
            Get
                Return rootURLField
            End Get
            Set(ByVal value As String)
                rootURLField = value
            End Set
        End Property
        Public Property DefaultURL() As String
            Get
                Return defaultURLField
            End Get
            Set(ByVal value As String)
                defaultURLField = value
            End Set
        End Property
        Public Property PDFEnglish() As String
            Get
                Return PDFEnglishField
            End Get
            Set(ByVal value As String)
                PDFEnglishField = value
            End Set
        End Property
        Public Property PDFMetric() As String
            Get
                Return PDFMetricField
            End Get
            Set(ByVal value As String)
                PDFMetricField = value
            End Set
        End Property

#Region "Private Data"
        Private appNameField As String
        Private appVersionField As Byte
        Private rootURLField As String
        Private defaultURLField As String
        Private PDFEnglishField As String
        Private PDFMetricField As String
#End Region

    End Class

    ''' <summary>
    ''' Root element with an empty namespace; the Project and Item arrays appear as repeated
    ''' elements directly under it.
    ''' </summary>
    <System.Serializable(), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)>
    Public Class XMLHelp
        Public Property BaseURL() As String
            Get
                Return baseURLField
            End Get
            Set(ByVal value As String)
                baseURLField = value
            End Set
        End Property
        Public Property FallbackURL() As String
            Get
                Return fallbackURLField
            End Get
            Set(ByVal value As String)
                fallbackURLField = value
            End Set
        End Property
        <System.Xml.Serialization.XmlElementAttribute("Project")>
        Public Property Project() As XMLHelpProject()
            Get
                Return projectField
            End Get
            Set(ByVal value As XMLHelpProject())
                projectField = value
            End Set
        End Property
        <System.Xml.Serialization.XmlElementAttribute("Item")>
        Public Property Item() As XMLHelpItem()
            Get
                Return itemField
            End Get
            Set(ByVal value As XMLHelpItem())
                itemField = value
            End Set
        End Property

#Region "Private Data"
        Private baseURLField As String
        Private fallbackURLField As String
        Private projectField() As XMLHelpProject
        Private itemField() As XMLHelpItem
#End Region

    End Class
