''' <summary>
''' Merging of a scenario's data record with its parent's, field by field. A scenario record holds
''' a value only where the scenario differs from its parent; an empty field (HasDataFlag not 0)
''' takes the parent's value. The merged record is built in DataString, fields separated by commas.
''' A variable-length block starts with a count field; a scenario record whose count field is empty
''' holds no entries of that block.
''' </summary>
Partial Public Module CommonStrings

    Private Sub AppendField(ByRef DataString As String, ByVal Value As String)
        DataString &= If(String.IsNullOrEmpty(DataString), "", ",") & Value
    End Sub

    ''' <summary>
    ''' Appends the merged value of one field: the scenario's when it has one (DataSource then
    ''' datasourceScenario, and the whole record is marked as scenario data), otherwise the
    ''' parent's. OverWriteFlag 1 takes the scenario's field even when it is empty.
    ''' </summary>
    Public Sub CompareDataString(ByVal ActionType As Integer, ByRef DataString As String, ByVal ScenarioDataString As String,
                                 ByVal ParentDataString As String, ByRef DataSource As datasourceEnum, ByRef JctTypeDataSource As datasourceEnum,
                                 ByVal ScenarioHasDataFlag As Integer, ByVal ParentHasDataFlag As Integer, ByVal OverWriteFlag As Integer)
        If ScenarioHasDataFlag = 0 Or OverWriteFlag = 1 Then
            AppendField(DataString, ScenarioDataString)
            DataSource = datasourceEnum.datasourceScenario
            JctTypeDataSource = datasourceEnum.datasourceScenario
        Else
            AppendField(DataString, ParentDataString)
            DataSource = datasourceEnum.datasourceParent
        End If
    End Sub

    ''' <summary>
    ''' Reads the count field of a variable-length block (FieldsPerEntry fields an entry). Count is
    ''' the scenario's count when it has one, else the parent's. OverWriteFlag becomes 1 when the
    ''' scenario's count differs from the parent's: the scenario's block then replaces the parent's
    ''' whole. ScenarioPos keeps where the scenario's entries start, or is 0 when it has none.
    ''' </summary>
    Public Sub SetCounterFieldInfo(ByVal ActionType As Integer, ByVal FieldsPerEntry As Integer, ByRef Count As Integer, ByRef IPos As Integer,
                                   ByVal ScenarioString As String, ByRef ScenarioPos As Integer, ByRef ParentPos As Integer, ByVal ParentString As String,
                                   ByVal SepType As Integer, ByVal ScenarioDataString As String, ByVal ParentDataString As String,
                                   ByVal ScenarioHasDataFlag As Integer, ByRef OverWriteFlag As Integer, ByVal FirstEntry As Integer)
        Dim ParentCount As Integer = CInteger(ParentDataString)
        ScenarioPos = If(ScenarioHasDataFlag = 0, IPos, 0)
        If ScenarioHasDataFlag = 0 Then
            Count = CInteger(ScenarioDataString)
            OverWriteFlag = If(Count <> ParentCount, 1, 0)
        Else
            Count = ParentCount
            OverWriteFlag = 0
        End If
    End Sub

    ''' <summary>
    ''' Merges the entries of a variable-length block after its count field (see
    ''' SetCounterFieldInfo): Count entries of FieldsPerEntry fields. With OverWriteFlag 1 the
    ''' scenario's entries are taken as they are; otherwise each field as CompareDataString does,
    ''' the scenario's entries being present only when its count field had a value. A missing
    ''' parent field counts as MissingValue. The field numbers from FirstFieldID on are those of
    ''' the record; FirstEntry is the first entry number.
    ''' </summary>
    Public Sub CompareVariableDataString(ByVal ActionType As Integer, ByVal FirstEntry As Integer, ByVal FirstFieldID As Integer, ByVal FieldsPerEntry As Integer,
                                         ByRef DataString As String, ByVal Count As Integer, ByRef IPos As Integer, ByVal ScenarioString As String,
                                         ByRef ScenarioPos As Integer, ByRef ParentPos As Integer, ByVal ParentString As String, ByVal SepType As Integer,
                                         ByRef JctTypeDataSource As datasourceEnum, ByVal ScenarioName As String, ByVal OverWriteFlag As Integer,
                                         ByVal ParentOnly As Boolean, ByVal MissingValue As Integer)
        Dim ScenarioHasEntries As Boolean = ScenarioPos > 0 AndAlso Not ParentOnly
        Dim NumFields As Integer = Math.Max(Count - FirstEntry + 1, 0) * FieldsPerEntry
        Dim ScenarioValue As String = "", ParentValue As String = ""
        Dim ScenarioFlag, ParentFlag As Integer
        Dim Source As datasourceEnum
        For k As Integer = 1 To NumFields
            ScenarioFlag = 1
            If ScenarioHasEntries Then GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentFlag, True)
            If ParentFlag = 1 Then ParentValue = ToSTR(MissingValue)
            CompareDataString(ActionType, DataString, ScenarioValue, ParentValue, Source, JctTypeDataSource, ScenarioFlag, ParentFlag,
                              If(ScenarioHasEntries, OverWriteFlag, 0))
        Next k
        ScenarioPos = IPos
    End Sub

End Module
