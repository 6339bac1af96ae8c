Imports System.Globalization
Imports System.Threading

''' <summary>The shared modules: number formats of the model file, units, the root finder, the model-file reader, scenario merging.</summary>
Public Class ModulesTests

    ''' <summary>
    ''' Numbers written with CDecimalWrite and CBooleanWrite are read back field by field while the
    ''' thread's culture uses a comma as its decimal separator, so the commas between fields must
    ''' not be taken for decimal points.
    ''' </summary>
    <Fact>
    Public Sub NumbersWrittenToTheModelFileReadBackUnderACommaDecimalCulture()
        ' The culture is kept and put back in Finally, or every later test on this thread would
        ' run under de-DE.
        Dim Saved As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            ' The line holds five fields: "1.0" (read into Version below), the single, the double,
            ' the boolean and a name.
            Dim Line As String = "1.0," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(1234.5678!)) & "," &
                                 CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(-0.000123#)) & "," & CommonNumbers.CBooleanWrite(True) & ",Pump A"
            ' IPos is one-based and shared by every read, so the reads must run in field order.
            Dim IPos As Integer = 1, ErrFlag As Integer, Version As Single, S As Single, D As Single, B As Boolean, Name As String = ""
            ' Each Get...Data call reads the field at IPos and moves IPos past its comma; that is
            ' how the next call lands on the next field.
            ModelFileRead_Mod.GetSingleData(Line, IPos, 0, Version, ErrFlag)
            ModelFileRead_Mod.GetSingleData(Line, IPos, 0, S, ErrFlag)
            ModelFileRead_Mod.GetSingleData(Line, IPos, 0, D, ErrFlag)
            ModelFileRead_Mod.GetBooleanData(Line, IPos, 0, B, ErrFlag)
            ModelFileRead_Mod.GetStringData(Line, IPos, 0, Name, ErrFlag, True)
            Assert.Equal(1234.5678!, S)
            ' D is a Single, so the double written out is compared after its own rounding to
            ' Single.
            Assert.Equal(CSng(-0.000123#), D)
            Assert.True(B)
            Assert.Equal("Pump A", Name)
            ' CDecimalRead takes a point-decimal string under the comma culture too, so the
            ' reading side does not depend on the thread's culture.
            Assert.Equal(1234.5678!, CommonNumbers.CSingle(CommonNumbers.CDecimalRead("1234.5678")))
            ' A field past the end leaves the number as it was and says so.
            ModelFileRead_Mod.GetSingleData(Line, IPos, 0, S, ErrFlag)
            Assert.Equal(1, ErrFlag)
            Assert.Equal(1234.5678!, S)
        Finally
            Thread.CurrentThread.CurrentCulture = Saved
        End Try
    End Sub

    <Fact>
    Public Sub UnitConversionsUseTheRightFactors()
        ' Convert_To_CFS gives cubic feet per second for one gal/min; its inverse is 448.831
        ' gal/min in one ft3/s.
        Assert.Equal(448.831, 1.0# / Units_Mod.Convert_To_CFS("gal/min"), 3)
        Assert.Equal(100.0#, Units_Mod.ConvertTemperature(212.0#, "deg. F", "deg. C"), 6)
        ' An empty target unit gives the absolute scale: 212 + 459.67 = 671.67.
        Assert.Equal(671.67, Units_Mod.ConvertTemperature(212.0#, "deg. F", ""), 6)
        Assert.Equal(14.5038, Units_Mod.ConvertPressure(1.0#, "bar", "psia"), 4)
        ' With an empty target, 0 psig comes back as the atmosphere, 14.6959.
        Assert.Equal(14.6959, Units_Mod.ConvertPressure(0.0#, "psig", ""), 4)
        ' Head needs the density: 144 ft of a fluid of 144 lbm/ft3 is 144 psi.
        Assert.Equal(144.0#, Units_Mod.ConvertPressure(144.0#, "feet", "", 144.0#), 6)
        Assert.Equal(2.20462, Units_Mod.Convert_To_lbm_s("kg/sec"), 5)
        ' One m3 is 35.3146667 ft3, and with 62.4 lbm/ft3 the mass flow scales by both.
        Assert.Equal(35.3146667 * 62.4, Units_Mod.Convert_To_lbm_s("m3/sec", 62.4), 3)
        Assert.Equal(60.0#, Units_Mod.GetConversionFactor(UnitTypeEnum.utTime, "minutes", "seconds"), 9)
        ' UnitsExist accepts a unit name the program knows and rejects one it does not.
        Assert.True(CommonStrings.UnitsExist("kPa (g)"))
        Assert.False(CommonStrings.UnitsExist("furlongs"))
        ' A solid's bulk modulus given over in MPa reads in the solid's own kPa.
        Dim Sand As New Solid With {.BulkModulusUnits = "kPa", .OverrideBulkModulusFlag = 1, .OverrideBulkModulusValue = 200, .OverrideBulkModulusUnits = "MPa"}
        ' The override wins over the solid's own units: 200 MPa is 200000 kPa.
        Assert.Equal(200000.0, Sand.GetBulkModulusValue(70), 1)
    End Sub

    ''' <summary>
    ''' The caller drives the finder: it asks for an X, evaluates X*X itself and hands the pair back
    ''' until the finder says it is done; X*X = 2 has its root at 1.41421.
    ''' </summary>
    <Fact>
    Public Sub BrentFindsTheRootTheCallerEvaluates()
        Dim Finder As New CommonRootFinders.Brent(2.0#, 0.0000001, 1.0#, 0.0#, 100000.0#, 1000, 0.0000001, False, 5, 0.0#)
        Dim ErrorCode As CommonRootFinders.RootFinderErrorEnum
        Dim Evaluations As Integer = 0
        Do
            Dim X As Double = Finder.GetNextEvaluation(False)
            Finder.AddEvaluation(X, X * X)
            Evaluations += 1
        Loop Until Finder.IterationComplete(ErrorCode)
        Assert.Equal(CommonRootFinders.RootFinderErrorEnum.RS_ERR_NONE, ErrorCode)
        ' Once the iteration is complete, GetNextEvaluation returns the root found.
        Assert.Equal(Math.Sqrt(2.0#), Finder.GetNextEvaluation(False), 5)
        Assert.True(Evaluations < 60)
        ' No change of sign in the range: the root is reported as not found.
        Dim NoRoot As New CommonRootFinders.Brent(-5.0#, 0.0000001, 1.0#, 0.0#, 10.0#, 1000, 0.0000001, False, 5, 0.0#)
        Do
            Dim X As Double = NoRoot.GetNextEvaluation(False)
            NoRoot.AddEvaluation(X, X * X)
        Loop Until NoRoot.IterationComplete(ErrorCode)
        Assert.Equal(CommonRootFinders.RootFinderErrorEnum.RS_ERR_ROOT_NOT_FOUND, ErrorCode)
    End Sub

    <Fact>
    Public Sub TheReaderFindsSectionsAndKeysOfASavedModel()
        Dim FileName As String = Path.GetTempFileName
        ' Sections open with a bracketed heading and hold "Key= value" lines; blank and
        ' single-space lines separate them.
        File.WriteAllText(FileName, String.Join(vbCrLf, {"MODEL INPUT FILE", "", "[APPLICATION]", "AppName= Model", "Version= 9.0.1123",
            "GSC Use= 0", " ", "[ANNOTATIONS]", "NumberOfAnnotations =2", "Annotation 1 =1.0,3,a=b", "Annotation 2 =1.0,4", " ",
            "[RAW DATA SETS]", "Number Raw Data Sets= 1", "SET1,1,2", " ", "[REFERENCE]", "Line one"}))
        Dim FileNum As Integer = ModelFileRead_Mod.newFreeFile
        Try
            ' An empty string back from NewFileOpen means the file opened.
            Assert.Equal("", ModelFileRead_Mod.NewFileOpen(FileNum, FileName))
            Assert.Equal("MODEL INPUT FILE", ModelFileRead_Mod.AFTFiles(FileNum).Lines(0))
            Dim Found As Integer, Value As String = "", ErrLocation As String = "", HeadingLine As Integer
            ' Loading a heading limits GetInputLine to the lines of that section.
            ModelFileRead_Mod.NEWLoadHeadingData(FileNum, "[APPLICATION]", HeadingLine, False, False, True)
            Assert.True(HeadingLine > 0)
            ' The space after "=" is not part of the value.
            ModelFileRead_Mod.GetInputLine("Version", Found, Value, ErrLocation)
            Assert.Equal("9.0.1123", Value)
            ModelFileRead_Mod.GetInputLine("NumberOfAnnotations", Found, Value, ErrLocation)
            ' NumberOfAnnotations lives under [ANNOTATIONS], so while [APPLICATION] is loaded it
            ' is not found.
            Assert.Equal(0, Found)
            ModelFileRead_Mod.NEWLoadHeadingData(FileNum, "[ANNOTATIONS]", HeadingLine, False, False, True)
            ModelFileRead_Mod.GetInputLine("Annotation 1", Found, Value, ErrLocation)
            ' Only the first "=" splits key from value; "a=b" stays whole.
            Assert.Equal("1.0,3,a=b", Value)
            ModelFileRead_Mod.NEWLoadHeadingData(FileNum, "[NO SUCH SECTION]", HeadingLine, False, False, True)
            Assert.Equal(0, HeadingLine)
            Dim ErrFlag As Integer, Count As Integer
            ' NEWFindHeading places the line reader after the heading, and after the count is
            ' read, NewLineInput returns the next line.
            ModelFileRead_Mod.NEWFindHeading(FileNum, "[RAW DATA SETS]", ErrFlag, False, False)
            ModelFileRead_Mod.NEWReadNumberOfItems(FileNum, "Number Raw Data Sets", Count, ErrFlag, False)
            Assert.Equal(1, Count)
            Assert.Equal("SET1,1,2", ModelFileRead_Mod.NewLineInput(FileNum))
            ' "[Reference]" finds "[REFERENCE]": the heading match ignores case.
            ModelFileRead_Mod.NEWFindHeading(FileNum, "[Reference]", ErrFlag, False, False)
            Assert.Equal(0, ErrFlag)
            Assert.Equal("Line one", ModelFileRead_Mod.NewLineInput(FileNum))
            Assert.True(ModelFileRead_Mod.NewEOF(FileNum))
        Finally
            ' The handle is closed and the file deleted even when an assertion fails.
            ModelFileRead_Mod.NewFileClose(FileNum)
            File.Delete(FileName)
        End Try
    End Sub

    <Fact>
    Public Sub AScenarioRecordTakesItsOwnValuesAndTheParentsElsewhere()
        Dim Merged As String = "", Source As datasourceEnum, RecordSource As datasourceEnum = datasourceEnum.datasourceParent
        Dim Scenario As String = ",7,", Parent As String = "1,2,3"
        Dim SPos As Integer = 1, PPos As Integer = 1
        ' Field by field: an empty scenario field takes the parent's value and a filled one keeps
        ' its own, so ",7," over "1,2,3" gives "1,7,3".
        For i As Integer = 1 To 3
            Dim S As String = "", P As String = "", SFlag As Integer, PFlag As Integer
            ModelFileRead_Mod.GetStringData(Scenario, SPos, 0, S, SFlag, True)
            ModelFileRead_Mod.GetStringData(Parent, PPos, 0, P, PFlag, True)
            CommonStrings.CompareDataString(Pump.ActionTypeEnum.atIntersection, Merged, S, P, Source, RecordSource, SFlag, PFlag, 0)
        Next i
        Assert.Equal("1,7,3", Merged)
        ' RecordSource starts as the parent and ends as the scenario, as the scenario supplied the
        ' second field.
        Assert.Equal(datasourceEnum.datasourceScenario, RecordSource)
    End Sub

End Class
