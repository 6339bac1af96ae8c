' Holds the description of one solid material: curve fits for density, specific heat, thermal
' conductivity and bulk modulus, particle sizes d50 and d85 with derived meter values, mesh
' percentages and two attached RawDataSet objects. The Get...Value functions evaluate a fit at a
' temperature, and set override values take precedence for density and bulk modulus.
' BuildSolidsString writes the whole record as one comma-separated string, and ParseSolidsString
' reads it back field by field in the same order, gating later blocks on the version it reads.
' CopyMeFrom chains the two to duplicate a solid. Constant arrays are sized by the
' Num...CurveFitConstants setters, so a count must be set before its constants are stored.
Option Strict Off
Option Explicit On

Friend Class Solid

    Friend DBSourceNum As Integer

    Friend SolidsReadOnly As Boolean


    'Private variables
    Private mvarSolidsVersion As Integer


    Friend SolidName As String

    Friend SolidType As Integer

    'Curve Fit Units--if None curve fit values should default to lb/ft^3, C, BTU/hr-ft-F, kPa
    Friend CurveFitTemperatureUnits As String
    ''' <summary>
    ''' Only type 1 is evaluated as a polynomial, and only for type 1 are the count and constants
    ''' written and read. Any other type serializes just the type and the units.
    ''' </summary>
    Friend DensityCurveFitType As Integer

    Friend DensityUnits As String
    ''' <summary>
    ''' Count of density constants in use. The array below keeps an upper bound equal to this count,
    ''' or 1 when the count is zero, so valid constant indices run from 0 to count minus 1.
    ''' </summary>
    Private mvarNumDensityCurveFitConstants As Integer
    Private mvarDensityConstant() As Single

    Friend SpecificHeatCurveFitType As Integer
    Friend SpecificHeatUnits As String

    ''' <summary>
    ''' Uses the same pairing of count and array as density, sized by
    ''' NumSpecificHeatCurveFitConstants.
    ''' </summary>
    Private mvarNumSpecificHeatCurveFitConstants As Integer
    Private mvarSpecificHeatConstant() As Single

    Friend ThermalConductivityCurveFitType As Integer
    Friend ThermalConductivityUnits As String
    ''' <summary>
    ''' Uses the same pairing of count and array as density, sized by
    ''' NumThermalConductivityCurveFitConstants.
    ''' </summary>
    Private mvarNumThermalConductivityCurveFitConstants As Integer
    Private mvarThermalConductivityConstant() As Single

    Friend BulkModulusCurveFitType As Integer
    Friend BulkModulusUnits As String
    ''' <summary>
    ''' Uses the same pairing of count and array as density, sized by
    ''' NumBulkModulusCurveFitConstants.
    ''' </summary>
    Private mvarNumBulkModulusCurveFitConstants As Integer
    Private mvarBulkModulusConstant() As Single

    ''' <summary>
    ''' The particle sizes are stored in mvarD50D85Units. The Meters fields hold the same sizes
    ''' converted by SetD50D85Units and are never assigned directly.
    ''' </summary>
    Private mvarD50 As Single
    Private mvarD85 As Single
    Private mvarD50Meters As Single
    Private mvarD85Meters As Single
    Private mvarD50D85Units As String

    Friend VoVs As Single

    Friend BETA As Single

    ''' <summary>
    ''' A value of -1 means not specified and 0 a continuous mesh. A value of 1 is a discrete mesh
    ''' whose NumMeshPoints percentages follow in the record. Other values write nothing extra.
    ''' </summary>
    Friend MeshType As Integer
    Friend NumMeshPoints As Integer
    ''' <summary>
    ''' Indexed from 1 to NumMeshPoints. Element 0 is allocated but never read or written by
    ''' MeshPct.
    ''' </summary>
    Private mvarMeshPct() As Single
    Friend MExponent As Single

    ''' <summary>
    ''' Only the value 1 causes mvarMRawData to be written and parsed. BuildSolidsString resets any
    ''' other value to 0.
    ''' </summary>
    Friend MRawDataUsed As Integer
    Private mvarMRawData As RawDataSet

    'Number of raw data sets
    Private mvarNumRawDataSets As Integer
    Private mvarRawDataSet As RawDataSet

    ''' <summary>
    ''' The override fields are not part of the serialized record, so CopyMeFrom and
    ''' ParseSolidsString leave them as they are. GetDensityValue, GetBulkModulusValue and the
    ''' d50/d85 setters read them.
    ''' </summary>
    Friend OverrideDensityFlag As Integer
    Friend OverrideDensityValue As Single
    Friend OverrideDensityUnits As String
    Friend OverrideD50 As Integer
    Friend OverrideD50Units As String
    Friend OverrideD85 As Integer
    Friend OverrideD85Units As String
    Friend OverrideBulkModulusFlag As Integer
    Friend OverrideBulkModulusValue As Single
    Friend OverrideBulkModulusUnits As String
    Friend OverrideVoVs As Integer
    Friend OverrideMExponent As Integer
    Private LoadFlag As Boolean

    ''' <summary>
    ''' Copies by a round trip through the text record: the other solid is serialized, and the
    ''' result is parsed into this one. Only fields that BuildSolidsString writes are transferred.
    ''' Because d50 and d85 pass through this object's own setters, an active OverrideD50 or
    ''' OverrideD85 here converts the copied sizes. Serializing can also normalize the other solid's
    ''' MRawDataUsed and its raw data set count. In EXE_Mode an error is cleared and the copy stops
    ''' where it failed, keeping the fields already parsed.
    ''' </summary>
    Friend Sub CopyMeFrom(ByRef OtherSolidObj As Solid)
        If EXE_Mode = True Then On Error GoTo Handler

        Dim TempString As String
        Dim IPos As Integer
        TempString = OtherSolidObj.BuildSolidsString()
        ' Parsing starts at the first character. The parser advances IPos, and the value is not
        ' used afterwards.
        IPos = 1
        Me.ParseSolidsString(TempString, IPos)
        Exit Sub
Handler:
        Err.Clear()
        Exit Sub

    End Sub

    ''' <summary>
    ''' This is the default indexed property, so solid(type) reads or writes the units string of
    ''' that property. Types other than the four listed return Nothing, and writes to them are
    ''' ignored.
    ''' </summary>
    Default Friend Property PropertyUnits(ByVal PropertyType As Integer) As String
        Get
            Dim result As String = Nothing

            Select Case PropertyType

                Case EnumPropertyType.DENS_SOLID
                    result = Me.DensityUnits
                Case EnumPropertyType.SP_HEAT
                    result = Me.SpecificHeatUnits
                Case EnumPropertyType.THERM_COND
                    result = Me.ThermalConductivityUnits

                Case EnumPropertyType.BULK_MOD
                    result = Me.BulkModulusUnits
            End Select
            Return result
        End Get
        Set(ByVal Value As String)
            Select Case PropertyType
                Case EnumPropertyType.DENS_SOLID
                    Me.DensityUnits = Value
                Case EnumPropertyType.SP_HEAT
                    Me.SpecificHeatUnits = Value
                Case EnumPropertyType.THERM_COND
                    Me.ThermalConductivityUnits = Value

                Case EnumPropertyType.BULK_MOD
                    Me.BulkModulusUnits = Value
            End Select

        End Set
    End Property


    ''' <summary>
    ''' Unlisted property types read as 0 and ignore writes.
    ''' </summary>
    Friend Property CurveFitType(ByVal PropertyType As Integer) As Integer
        Get
            Dim result As Integer = Nothing
            Select Case PropertyType
                Case EnumPropertyType.DENS_SOLID
                    result = Me.DensityCurveFitType
                Case EnumPropertyType.SP_HEAT
                    result = Me.SpecificHeatCurveFitType
                Case EnumPropertyType.THERM_COND
                    result = Me.ThermalConductivityCurveFitType

                Case EnumPropertyType.BULK_MOD
                    result = Me.BulkModulusCurveFitType
            End Select
            Return result
        End Get
        Set(ByVal Value As Integer)
            Select Case PropertyType
                Case EnumPropertyType.DENS_SOLID
                    Me.DensityCurveFitType = Value
                Case EnumPropertyType.SP_HEAT
                    Me.SpecificHeatCurveFitType = Value
                Case EnumPropertyType.THERM_COND
                    Me.ThermalConductivityCurveFitType = Value

                Case EnumPropertyType.BULK_MOD
                    Me.BulkModulusCurveFitType = Value
            End Select


        End Set
    End Property

    ''' <summary>
    ''' Reads return the raw counts. Writes go through the per-property count setters, so the
    ''' matching constant array is resized along with the count.
    ''' </summary>
    Friend Property NumCurveFitConsts(ByVal PropertyType As Integer) As Integer
        Get
            Dim result As Integer = Nothing
            Select Case PropertyType
                Case EnumPropertyType.DENS_SOLID
                    result = Me.mvarNumDensityCurveFitConstants
                Case EnumPropertyType.SP_HEAT
                    result = Me.mvarNumSpecificHeatCurveFitConstants
                Case EnumPropertyType.THERM_COND
                    result = Me.mvarNumThermalConductivityCurveFitConstants

                Case EnumPropertyType.BULK_MOD
                    result = Me.mvarNumBulkModulusCurveFitConstants
            End Select
            Return result
        End Get
        Set(ByVal Value As Integer)
            Select Case PropertyType
                Case EnumPropertyType.DENS_SOLID
                    Me.NumDensityCurveFitConstants = Value
                Case EnumPropertyType.SP_HEAT
                    Me.NumSpecificHeatCurveFitConstants = Value
                Case EnumPropertyType.THERM_COND
                    Me.NumThermalConductivityCurveFitConstants = Value

                Case EnumPropertyType.BULK_MOD
                    Me.NumBulkModulusCurveFitConstants = Value
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Routes by property type to the matching constant array and accepts only indices 0 to count
    ''' minus 1. Out-of-range or unlisted reads return 0, and such writes are ignored. With EXE_Mode
    ''' set, a runtime error is cleared and the default is returned.
    ''' </summary>
    Friend Property CurveFitConstant(ByVal PropertyType As Integer, ByVal Index As Integer) As Single
        Get

            If EXE_Mode = True Then On Error GoTo Handler

            Dim result As Single = Nothing
            Select Case PropertyType
                Case EnumPropertyType.DENS_SOLID
                    If (Index >= 0) And (Index < Me.mvarNumDensityCurveFitConstants) Then
                        result = Me.mvarDensityConstant(Index)
                    End If
                Case EnumPropertyType.SP_HEAT
                    If (Index >= 0) And (Index < Me.mvarNumSpecificHeatCurveFitConstants) Then
                        result = Me.mvarSpecificHeatConstant(Index)
                    End If

                Case EnumPropertyType.THERM_COND
                    If (Index >= 0) And (Index < Me.mvarNumThermalConductivityCurveFitConstants) Then
                        result = Me.mvarThermalConductivityConstant(Index)
                    End If

                Case EnumPropertyType.BULK_MOD
                    If (Index >= 0) And (Index < Me.mvarNumBulkModulusCurveFitConstants) Then
                        result = Me.mvarBulkModulusConstant(Index)
                    End If
            End Select

            Return result
            Exit Property
Handler:
            Err.Clear()
            Exit Property

        End Get
        Set(ByVal Value As Single)
            If EXE_Mode = True Then On Error GoTo Handler

            Select Case PropertyType
                Case EnumPropertyType.DENS_SOLID
                    If (Index >= 0) And (Index < Me.mvarNumDensityCurveFitConstants) Then
                        Me.mvarDensityConstant(Index) = Value
                    Else
                        Exit Property
                    End If
                Case EnumPropertyType.SP_HEAT
                    If (Index >= 0) And (Index < Me.mvarNumSpecificHeatCurveFitConstants) Then
                        Me.mvarSpecificHeatConstant(Index) = Value
                    Else
                        Exit Property
                    End If

                Case EnumPropertyType.THERM_COND
                    If (Index >= 0) And (Index < Me.mvarNumThermalConductivityCurveFitConstants) Then
                        Me.mvarThermalConductivityConstant(Index) = Value
                    Else
                        Exit Property
                    End If
                Case EnumPropertyType.BULK_MOD
                    If (Index >= 0) And (Index < Me.mvarNumBulkModulusCurveFitConstants) Then
                        Me.mvarBulkModulusConstant(Index) = Value
                    Else
                        Exit Property
                    End If
            End Select

            Exit Property

Handler:
            Err.Clear()
            Exit Property


        End Set
    End Property

    ''' <summary>
    ''' Creates an empty RawDataSet on first read, so the getter does not return Nothing even after
    ''' ClearMRawData. Creating it does not change MRawDataUsed, which alone decides whether the
    ''' data is serialized.
    ''' </summary>
    Friend Property MRawData() As RawDataSet
        Get
            If mvarMRawData Is Nothing Then
                mvarMRawData = New RawDataSet
            End If

            MRawData = mvarMRawData
        End Get
        Set(ByVal Value As RawDataSet)

            mvarMRawData = Value
        End Set
    End Property


    ''' <summary>
    ''' The setter acts only when the value differs from the stored one. With OverrideD50 set and
    ''' both unit strings accepted by UnitsExist, it rescales through feet from OverrideD50Units
    ''' into d50d85Units, then refreshes the meter values. Assigning a number equal to the stored
    ''' one does nothing, including no meter refresh.
    ''' </summary>
    Friend Property d50() As Single
        Get

            d50 = mvarD50
        End Get
        Set(ByVal Value As Single)

            If mvarD50 <> Value Then
                mvarD50 = Value
                If OverrideD50 Then
                    If UnitsExist(OverrideD50Units) = True And UnitsExist(d50d85Units) = True Then
                        ' Example: if Convert_To_Feet returns 0.5 and Convert_From_Feet returns
                        ' 12, an input of 2 is stored as 2 × 0.5 × 12 = 12.
                        mvarD50 = mvarD50 * Convert_To_Feet(OverrideD50Units) * Convert_From_Feet(d50d85Units)
                    End If

                End If
                Call SetD50D85Units()

            End If


        End Set
    End Property

    ''' <summary>
    ''' Changing the units does not rescale d50 or d85. It only recomputes the meter values from the
    ''' existing numbers, read in the new units.
    ''' </summary>
    Friend Property d50d85Units() As String
        Get
            d50d85Units = Me.mvarD50D85Units
        End Get
        Set(ByVal Value As String)
            If mvarD50D85Units <> Value Then
                Me.mvarD50D85Units = Value
                Call SetD50D85Units()
            End If


        End Set
    End Property

    ''' <summary>
    ''' Derived from d50 and the current d50/d85 units. It is refreshed through the d50, d85
    ''' and d50d85Units setters and when a record is parsed.
    ''' </summary>
    Friend ReadOnly Property d50Meters() As Single
        Get
            d50Meters = mvarD50Meters

        End Get

    End Property

    ''' <summary>
    ''' Derived by SetD50D85Units from d85 in the same way as d50Meters.
    ''' </summary>
    Friend ReadOnly Property d85Meters() As Single
        Get
            d85Meters = mvarD85Meters

        End Get
    End Property

    ''' <summary>
    ''' Mirrors the d50 setter, using OverrideD85 and OverrideD85Units.
    ''' </summary>
    Friend Property d85() As Single
        Get


            d85 = mvarD85
        End Get
        Set(ByVal Value As Single)

            If mvarD85 <> Value Then
                mvarD85 = Value
                If OverrideD85 Then
                    If UnitsExist(OverrideD85Units) = True And UnitsExist(d50d85Units) = True Then
                        mvarD85 = mvarD85 * Convert_To_Feet(OverrideD85Units) * Convert_From_Feet(d50d85Units)
                    End If

                End If
                Call SetD50D85Units()

            End If

        End Set
    End Property

    ''' <summary>
    ''' Valid indices are 1 to NumMeshPoints. Outside that range, reads return 0 and writes are
    ''' dropped. The array is sized by SetupMeshData, which also sets NumMeshPoints.
    ''' </summary>
    Friend Property MeshPct(ByVal Index As Integer) As Single
        Get

            If Index > 0 And Index <= NumMeshPoints Then
                MeshPct = mvarMeshPct(Index)
            End If

        End Get
        Set(ByVal Value As Single)

            If Index > 0 And Index <= NumMeshPoints Then
                mvarMeshPct(Index) = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Only DENS_SOLID, SP_HEAT and THERM_COND report True. The other listed types and any unlisted
    ''' value report False.
    ''' </summary>
    Public ReadOnly Property PhysicalPropertyIsPolynomial(ByVal propertyIndex As Integer) As Boolean
        Get
            PhysicalPropertyIsPolynomial = False

            Select Case propertyIndex
                Case EnumPropertyType.DENS_SOLID
                    PhysicalPropertyIsPolynomial = True
                Case EnumPropertyType.SP_HEAT
                    PhysicalPropertyIsPolynomial = True

                Case EnumPropertyType.THERM_COND
                    PhysicalPropertyIsPolynomial = True

                Case EnumPropertyType.VISC
                    PhysicalPropertyIsPolynomial = False
                Case EnumPropertyType.DENSITY
                    PhysicalPropertyIsPolynomial = False
                Case EnumPropertyType.VAPOR_PRES
                    PhysicalPropertyIsPolynomial = False

                Case EnumPropertyType.BULK_MOD
                    PhysicalPropertyIsPolynomial = False

            End Select
        End Get
    End Property

    ''' <summary>
    ''' BULK_MOD and any unlisted type report False. The six other listed types report True.
    ''' </summary>
    Public ReadOnly Property PhysicalPropertyIsUsed(ByVal propertyIndex As Integer) As Boolean
        Get
            PhysicalPropertyIsUsed = False

            Select Case propertyIndex
                Case EnumPropertyType.DENS_SOLID
                    PhysicalPropertyIsUsed = True
                Case EnumPropertyType.SP_HEAT
                    PhysicalPropertyIsUsed = True

                Case EnumPropertyType.THERM_COND
                    PhysicalPropertyIsUsed = True

                Case EnumPropertyType.VISC
                    PhysicalPropertyIsUsed = True
                Case EnumPropertyType.DENSITY
                    PhysicalPropertyIsUsed = True
                Case EnumPropertyType.VAPOR_PRES
                    PhysicalPropertyIsUsed = True

                Case EnumPropertyType.BULK_MOD
                    PhysicalPropertyIsUsed = False

            End Select
        End Get
    End Property

    ''' <summary>
    ''' A positive count resizes the array to that upper bound and keeps existing values. Zero or a
    ''' negative count stores 0 and keeps an array with indices 0 and 1, so mvarDensityConstant(0)
    ''' stays readable. Example: setting 3 gives indices 0 to 3, of which 0 to 2 hold constants.
    ''' </summary>
    Friend Property NumDensityCurveFitConstants() As Integer
        Get

            NumDensityCurveFitConstants = mvarNumDensityCurveFitConstants

        End Get

        Set(ByVal Value As Integer)


            If Value > 0 Then

                mvarNumDensityCurveFitConstants = Value
                ReDim Preserve mvarDensityConstant(mvarNumDensityCurveFitConstants)
            Else
                mvarNumDensityCurveFitConstants = 0
                ReDim Preserve mvarDensityConstant(1)

            End If

        End Set
    End Property

    ''' <summary>
    ''' Follows the same sizing rule as NumDensityCurveFitConstants, for the specific heat array.
    ''' </summary>
    Friend Property NumSpecificHeatCurveFitConstants() As Integer
        Get

            NumSpecificHeatCurveFitConstants = mvarNumSpecificHeatCurveFitConstants

        End Get

        Set(ByVal Value As Integer)


            If Value > 0 Then

                mvarNumSpecificHeatCurveFitConstants = Value
                ReDim Preserve mvarSpecificHeatConstant(mvarNumSpecificHeatCurveFitConstants)
            Else
                mvarNumSpecificHeatCurveFitConstants = 0
                ReDim Preserve mvarSpecificHeatConstant(1)

            End If

        End Set
    End Property

    ''' <summary>
    ''' Follows the same sizing rule as NumDensityCurveFitConstants, for the thermal conductivity
    ''' array.
    ''' </summary>
    Friend Property NumThermalConductivityCurveFitConstants() As Integer
        Get


            NumThermalConductivityCurveFitConstants = mvarNumThermalConductivityCurveFitConstants

        End Get

        Set(ByVal Value As Integer)


            If Value > 0 Then

                mvarNumThermalConductivityCurveFitConstants = Value
                ReDim Preserve mvarThermalConductivityConstant(mvarNumThermalConductivityCurveFitConstants)
            Else
                mvarNumThermalConductivityCurveFitConstants = 0
                ReDim Preserve mvarThermalConductivityConstant(1)

            End If

        End Set
    End Property
    ''' <summary>
    ''' Follows the same sizing rule as NumDensityCurveFitConstants, for the bulk modulus array.
    ''' </summary>
    Friend Property NumBulkModulusCurveFitConstants() As Integer
        Get


            NumBulkModulusCurveFitConstants = mvarNumBulkModulusCurveFitConstants

        End Get

        Set(ByVal Value As Integer)


            If Value > 0 Then

                mvarNumBulkModulusCurveFitConstants = Value
                ReDim Preserve mvarBulkModulusConstant(mvarNumBulkModulusCurveFitConstants)
            Else
                mvarNumBulkModulusCurveFitConstants = 0
                ReDim Preserve mvarBulkModulusConstant(1)

            End If

        End Set
    End Property
    Friend Property DensityConstant(Optional ByVal Index As Integer = 0) As Single
        '************************************************************************
        'This procedure sets and checks the density equation temperature constants.
        '
        'Called By:
        '   Numerous Locations
        '
        'Calls:
        '   Nothing
        '
        'Arguments:  Index (0 = a, 1 = b, ...)
        '
        'Notes:
        '   1. This procedure checks to determine if Index is within the range
        '   of constants for the for the density equation.  If it is the corresponsding
        '   constant is set to Value, otherwise it is set to zero.
        '
        '************************************************************************

        Get
            If EXE_Mode = True Then On Error GoTo Handler


            ' The bound comes from the count property, so a freshly constructed solid with count 0
            ' reads 0 for every index. When omitted, Index defaults to the first constant.
            If (Index >= 0) And (Index < Me.NumDensityCurveFitConstants) Then
                DensityConstant = Me.mvarDensityConstant(Index)
            Else
                DensityConstant = 0
            End If
            Exit Property

Handler:
            Err.Clear()

            Exit Property
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode = True Then On Error GoTo Handler


            If (Index >= 0) And (Index < Me.NumDensityCurveFitConstants) Then
                Me.mvarDensityConstant(Index) = Value
            End If
            Exit Property

Handler:
            Err.Clear()

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Changed only by CreateRawDataSet, DestroyRawDataSet, ParseSolidsString and
    ''' BuildSolidsString.
    ''' </summary>
    Friend ReadOnly Property NumRawDataSets() As Integer
        Get
            NumRawDataSets = mvarNumRawDataSets
        End Get

    End Property

    ''' <summary>
    ''' Gives plain access to the held set with no lazy creation, so the getter can return Nothing.
    ''' Assigning here leaves NumRawDataSets unchanged, and BuildSolidsString writes the set only
    ''' when that count is above 0.
    ''' </summary>
    Friend Property RawDataSet() As RawDataSet
        Get

            If EXE_Mode = True Then On Error GoTo Handler

            RawDataSet = mvarRawDataSet
            Exit Property

Handler:
            Err.Clear()

            Exit Property
        End Get
        Set(ByVal Value As RawDataSet)

            If EXE_Mode = True Then On Error GoTo Handler

            mvarRawDataSet = Value
            Exit Property

Handler:
            Err.Clear()

            Exit Property


        End Set

    End Property

    Friend Property ThermalConductivityConstant(ByVal Index As Integer) As Single
        'THERMAL CONDUCTIVITY RELATES NOW BACK TO THE ORIGINAL FATHOM THERMAL CONDUCTIVITY COEFFICIENTIZED FORMULATION
        '************************************************************************
        'This procedure sets and checks the thermal conductivity equation temperature constants.
        '
        'Called By:
        '   Numerous Locations
        '
        'Calls:
        '   Nothing
        '
        'Arguments:  Index (0 = a, 1 = b, ...)
        '
        'Notes:
        '   1. This procedure checks to determine if Index is within the range
        '   of constants for the for the thermal conductivity equation.  If it is the corresponsding
        '   constant is set to Value, otherwise it is set to zero.
        '
        '************************************************************************

        Get
            If EXE_Mode = True Then On Error GoTo Handler


            ' A count of 0 puts every index out of range, so reads return 0 and writes are
            ' skipped.
            If (Index >= 0) And (Index < Me.NumThermalConductivityCurveFitConstants) Then
                ThermalConductivityConstant = Me.mvarThermalConductivityConstant(Index)
            Else
                ThermalConductivityConstant = 0
            End If
            Exit Property

Handler:
            Err.Clear()

            Exit Property
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode = True Then On Error GoTo Handler


            If (Index >= 0) And (Index < Me.NumThermalConductivityCurveFitConstants) Then
                Me.mvarThermalConductivityConstant(Index) = Value
            End If
            Exit Property

Handler:
            Err.Clear()

            Exit Property

        End Set
    End Property
    Friend Property SpecificHeatConstant(ByVal Index As Integer) As Single
        '************************************************************************
        'This procedure sets and checks the specific heat equation temperature constants.
        '
        'Called By:
        '   Numerous Locations
        '
        'Calls:
        '   Nothing
        '
        'Arguments:  Index (0 = a, 1 = b, ...)
        '
        'Notes:
        '   1. This procedure checks to determine if Index is within the range
        '   of constants for the for the specific heat equation.  If it is the corresponsding
        '   constant is set to Value, otherwise it is set to zero.
        '
        '************************************************************************

        Get
            If EXE_Mode = True Then On Error GoTo Handler


            If (Index >= 0) And (Index < Me.NumSpecificHeatCurveFitConstants) Then
                SpecificHeatConstant = Me.mvarSpecificHeatConstant(Index)
            Else
                SpecificHeatConstant = 0
            End If
            Exit Property

Handler:
            Err.Clear()

            Exit Property
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode = True Then On Error GoTo Handler


            If (Index >= 0) And (Index < Me.NumSpecificHeatCurveFitConstants) Then
                Me.mvarSpecificHeatConstant(Index) = Value
            End If
            Exit Property

Handler:
            Err.Clear()

            Exit Property

        End Set
    End Property

    Friend Property BulkModulusConstant(ByVal Index As Integer) As Single
        '************************************************************************
        'This procedure sets and checks the bulk modulus equation temperature constants.
        '
        'Called By:
        '   Numerous Locations
        '
        'Calls:
        '   Nothing
        '
        'Arguments:  Index (0 = a, 1 = b, ...)
        '
        'Notes:
        '   1. This procedure checks to determine if Index is within the range
        '   of constants for the for the bulk modulus equation.  If it is the corresponsding
        '   constant is set to Value, otherwise it is set to zero.
        '
        '************************************************************************

        Get
            If EXE_Mode = True Then On Error GoTo Handler


            If (Index >= 0) And (Index < Me.NumBulkModulusCurveFitConstants) Then
                BulkModulusConstant = Me.mvarBulkModulusConstant(Index)
            Else
                BulkModulusConstant = 0
            End If
            Exit Property

Handler:
            Err.Clear()

            Exit Property
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode = True Then On Error GoTo Handler


            If (Index >= 0) And (Index < Me.NumBulkModulusCurveFitConstants) Then
                Me.mvarBulkModulusConstant(Index) = Value
            End If
            Exit Property

Handler:
            Err.Clear()

            Exit Property

        End Set
    End Property

    ''' <summary>
    ''' Returns the layout version this object writes, which is 3 after construction.
    ''' </summary>
    Friend ReadOnly Property SolidsVersion() As Integer
        Get
            SolidsVersion = mvarSolidsVersion
        End Get
    End Property


    Friend Function InterpolatedColumn(ByRef propertyIndex As Integer) As Integer

        'Gets correct raw data column for numerical integration and interpolation of polynomial
        'constants as a function of temperature
        'Note : cout is column number ( 1 to (n+1) for n raw data columns)
        'Parse as follows:
        'Cols 1->NumXYColumns (Independent/Dependent Data)
        'Col NumXYColumns+1 (First Derivative W.R.T X, NA for constants)
        'Col NumXYColumns+2 (First Derivative W.R.T Y, NA for constants)
        'Col NumXYColumns+3(Second Derivative W.R.T Y=0.5, NA for constants)
        'Col NumXYColumns+4 (Integral W.R.T Y)
        'Notes:
        'For Solid Particles the columns are
        'inprem(0,nmat+1) = c1 (number of input x-y col = 1)
        'cnt = c1+1 = 2 = 1st deriviative wrt to X (x is the independent variable)
        'cnt = c1+2 = 3 = 1st deriviative wrt to Y (y is the dependent variable)
        'cnt = c1+3 = 4 = 2nd deriviative wrt to Y (y is the dependent variable)
        'cnt = c1+4 = 5 = intergral
        '************************************************************************
        'Below redim preserve the inprem array to allow for additional columns that
        'are added for diffrentiation and integration
        'inprem(17, nmat+1) where (1,nmat+1) corresponds to the added columns

        Select Case propertyIndex
            Case EnumPropertyType.DENS_SOLID
                InterpolatedColumn = 1
            Case EnumPropertyType.SP_HEAT
                InterpolatedColumn = 2

            Case EnumPropertyType.THERM_COND
                InterpolatedColumn = 3

            Case EnumPropertyType.BULK_MOD
                InterpolatedColumn = 4
            ' Any other type leaves the function at its default result, 0.
            Case Else

        End Select
    End Function
    ''' <summary>
    ''' Replaces any held set with a new RawDataSet, filled through its CopyMeFrom from the
    ''' argument, instead of keeping the argument's reference. It then marks one set present so that
    ''' BuildSolidsString writes it.
    ''' </summary>
    Friend Sub CreateRawDataSet(ByRef LocalRawDataObj As RawDataSet)

        mvarRawDataSet = Nothing

        mvarRawDataSet = New RawDataSet
        mvarRawDataSet.CopyMeFrom(LocalRawDataObj)

        mvarNumRawDataSets = 1

    End Sub
    ''' <summary>
    ''' Drops the held set and zeroes the count, so the next record written carries a count of 0 and
    ''' no set data.
    ''' </summary>
    Friend Sub DestroyRawDataSet()

        mvarRawDataSet = Nothing

        mvarNumRawDataSets = 0

    End Sub


    ''' <summary>
    ''' Both steps are needed. With MRawDataUsed at 0 the M data is neither written nor parsed, and
    ''' the next MRawData read creates a fresh empty set.
    ''' </summary>
    Friend Sub ClearMRawData()

        Me.MRawDataUsed = 0
        Me.mvarMRawData = Nothing

    End Sub


    ''' <summary>
    ''' Sets NumMeshPoints and reallocates without Preserve, so earlier percentages are lost. The
    ''' array is dimensioned to NumPoints so that 1-based indices 1 to NumPoints fit. Zero or
    ''' negative counts still allocate indices 0 and 1, but NumMeshPoints keeps the given value and
    ''' MeshPct then accepts no index.
    ''' </summary>
    Friend Sub SetupMeshData(ByRef NumPoints As Integer)

        NumMeshPoints = NumPoints

        If NumPoints > 0 Then
            ReDim mvarMeshPct(NumPoints)
        Else

            ReDim mvarMeshPct(1)
        End If

    End Sub

    ''' <summary>
    ''' Unlisted types return 0, the Integer default.
    ''' </summary>
    Friend Function PhysicalPropertyUnitFamily(ByRef propertyIndex As Integer) As Integer
        Select Case propertyIndex
            Case EnumPropertyType.DENS_SOLID
                PhysicalPropertyUnitFamily = EnumUnitFamily.DENS_UNITS
            Case EnumPropertyType.SP_HEAT
                PhysicalPropertyUnitFamily = EnumUnitFamily.SPHEAT_UNITS

            Case EnumPropertyType.THERM_COND
                PhysicalPropertyUnitFamily = EnumUnitFamily.THERM_COND_UNITS

            Case EnumPropertyType.VISC
                PhysicalPropertyUnitFamily = EnumUnitFamily.NA
            Case EnumPropertyType.DENSITY
                PhysicalPropertyUnitFamily = EnumUnitFamily.NA
            Case EnumPropertyType.VAPOR_PRES
                PhysicalPropertyUnitFamily = EnumUnitFamily.NONE_SELECTED

            Case EnumPropertyType.BULK_MOD
                PhysicalPropertyUnitFamily = EnumUnitFamily.PRES_UNITS

        End Select

    End Function

    ''' <summary>
    ''' Returns the override when OverrideDensityFlag is nonzero, the override value is positive and
    ''' UnitsExist accepts its units. Otherwise it evaluates the density fit. With exactly one
    ''' constant, or with curve fit temperature units that UnitsExist rejects, the first constant is
    ''' returned and the temperature is ignored. Otherwise fit type 1 sums constant(i) × T^i, and
    ''' any other fit type returns 0.
    ''' </summary>
    Friend Function GetDensityValue(ByVal Temperature As Single) As Single

        Dim TempTemp As Single
        Dim i As Integer
        If OverrideDensityFlag <> 0 And OverrideDensityValue > 0 And UnitsExist(OverrideDensityUnits) Then
            'override density is present and when set uses environmental density... regardless of density input
            GetDensityValue = Me.OverrideDensityValue
            If OverrideDensityUnits <> DensityUnits Then
                ' Converts through lbm/ft3: the override is multiplied by the factor out of its
                ' own units, then by the factor into DensityUnits. Identical unit strings skip
                ' this step.
                GetDensityValue = GetDensityValue * Convert_To_lbm_ft3(OverrideDensityUnits) * Convert_From_lbm_ft3(DensityUnits)
            End If
        Else

            If mvarNumDensityCurveFitConstants = 1 Or (UnitsExist(CurveFitTemperatureUnits) = False) Then
                GetDensityValue = mvarDensityConstant(0)
            Else


                ' The temperature is taken in deg. C and copied, so the conversion never alters
                ' the caller's value.
                TempTemp = Temperature
                If CurveFitTemperatureUnits <> "deg. C" Then
                    'Convert all temperatures back to deg. C first (conversion to equation temperature units)
                    TempTemp = ConvertTemperature(TempTemp, "deg. C", CurveFitTemperatureUnits)
                End If

                Select Case DensityCurveFitType
                    ' Example: constants 1000 and -0.5 with TempTemp 20 give 1000 + (-0.5 × 20) =
                    ' 990. A count of 0 leaves the loop empty and returns 0.
                    Case 1
                        GetDensityValue = 0
                        For i = 0 To mvarNumDensityCurveFitConstants - 1
                            GetDensityValue = GetDensityValue + mvarDensityConstant(i) * TempTemp ^ i
                        Next i

                    Case Else
                End Select

            End If

        End If

    End Function

    ''' <summary>
    ''' Uses the same evaluation as GetDensityValue, without an override path. Temperature is ByRef
    ''' but only read, because the conversion works on the copy TempTemp.
    ''' </summary>
    Friend Function GetSpecificHeatValue(ByRef Temperature As Single) As Single

        Dim TempTemp As Single
        Dim i As Integer

        If mvarNumSpecificHeatCurveFitConstants = 1 Or (UnitsExist(CurveFitTemperatureUnits) = False) Then
            GetSpecificHeatValue = mvarSpecificHeatConstant(0)
        Else


            TempTemp = Temperature
            If CurveFitTemperatureUnits <> "deg. C" Then
                'Convert all temperatures back to deg. C first (conversion to equation temperature units)
                TempTemp = ConvertTemperature(TempTemp, "deg. C", CurveFitTemperatureUnits)
            End If

            ' Fit types other than 1 fall through and return 0.
            Select Case SpecificHeatCurveFitType
                Case 1

                    GetSpecificHeatValue = 0
                    For i = 0 To mvarNumSpecificHeatCurveFitConstants - 1
                        GetSpecificHeatValue = GetSpecificHeatValue + mvarSpecificHeatConstant(i) * TempTemp ^ i
                    Next i

            End Select

        End If

    End Function

    ''' <summary>
    ''' Applies the same constant-or-polynomial rule as GetSpecificHeatValue to the thermal
    ''' conductivity constants. Fit types other than 1 return 0.
    ''' </summary>
    Friend Function GetThermalConductivityValue(ByRef Temperature As Single) As Single

        Dim TempTemp As Single
        Dim i As Integer
        If mvarNumThermalConductivityCurveFitConstants = 1 Or (UnitsExist(CurveFitTemperatureUnits) = False) Then
            GetThermalConductivityValue = mvarThermalConductivityConstant(0)
        Else


            TempTemp = Temperature
            If CurveFitTemperatureUnits <> "deg. C" Then
                'Convert all temperatures back to deg. C first (conversion to equation temperature units)
                TempTemp = ConvertTemperature(TempTemp, "deg. C", CurveFitTemperatureUnits)
            End If

            Select Case ThermalConductivityCurveFitType
                Case 1


                    GetThermalConductivityValue = 0
                    For i = 0 To mvarNumThermalConductivityCurveFitConstants - 1
                        GetThermalConductivityValue = GetThermalConductivityValue + mvarThermalConductivityConstant(i) * TempTemp ^ i
                    Next i

                Case Else
            End Select

        End If

    End Function


    ''' <summary>
    ''' The override takes precedence under the same three conditions as in GetDensityValue,
    ''' converting through psid instead of lbm/ft3. Otherwise the bulk modulus fit is evaluated by
    ''' the same constant-or-polynomial rule.
    ''' </summary>
    Friend Function GetBulkModulusValue(ByRef Temperature As Single) As Single

        Dim TempTemp As Single
        Dim i As Integer
        If OverrideBulkModulusFlag <> 0 And OverrideBulkModulusValue > 0 And UnitsExist(OverrideBulkModulusUnits) Then
            'override bulk modulus is present and when set is used regardless of bulk modulus input
            GetBulkModulusValue = Me.OverrideBulkModulusValue
            If OverrideBulkModulusUnits <> BulkModulusUnits Then
                GetBulkModulusValue = GetBulkModulusValue * Convert_To_psid(OverrideBulkModulusUnits) * Convert_From_psid(BulkModulusUnits)
            End If
        Else

            If mvarNumBulkModulusCurveFitConstants = 1 Or (UnitsExist(CurveFitTemperatureUnits) = False) Then
                GetBulkModulusValue = mvarBulkModulusConstant(0)
            Else


                TempTemp = Temperature
                If CurveFitTemperatureUnits <> "deg. C" Then
                    'Convert all temperatures back to deg. C first (conversion to equation temperature units)
                    TempTemp = ConvertTemperature(TempTemp, "deg. C", CurveFitTemperatureUnits)
                End If

                Select Case BulkModulusCurveFitType
                    Case 1
                        GetBulkModulusValue = 0
                        For i = 0 To mvarNumBulkModulusCurveFitConstants - 1
                            GetBulkModulusValue = GetBulkModulusValue + mvarBulkModulusConstant(i) * TempTemp ^ i
                        Next i

                    Case Else
                End Select

            End If

        End If

    End Function

    ''' <summary>
    ''' Writes fields, comma-separated, in the exact order ParseSolidsString reads them. The order
    ''' is: name, version, type and curve fit temperature units. Then, for density, specific heat
    ''' and thermal conductivity: fit type and units, plus count and constants for type 1. Then:
    ''' d50/d85 units, d50, d85, VoVs, BETA, the mesh block, MExponent, the M flag and data, and the
    ''' raw data set count and data. The bulk modulus block comes last. Numbers pass through ToSTR
    ''' and CDecimalWrite.
    ''' </summary>
    Friend Function BuildSolidsString() As String

        Dim TempString As System.Text.StringBuilder
        TempString = New System.Text.StringBuilder
        Dim N As Integer

        TempString.Append(SolidName)
        ' Always writes this object's own version, 3 after construction, so a record parsed from
        ' an older version is written back in the current layout.
        TempString.Append("," & CDecimalWrite(ToSTR(Me.mvarSolidsVersion)))
        TempString.Append("," & CDecimalWrite(ToSTR(SolidType)))

        TempString.Append("," & Me.CurveFitTemperatureUnits)

        TempString.Append("," & CDecimalWrite(ToSTR(DensityCurveFitType)))
        TempString.Append("," & DensityUnits)
        ' Count and constants appear only for fit type 1. The parser applies the same test to
        ' decide whether to read them.
        Select Case DensityCurveFitType
            Case 1

                TempString.Append("," & CDecimalWrite(ToSTR(NumDensityCurveFitConstants)))
                For N = 0 To NumDensityCurveFitConstants - 1
                    TempString.Append("," & CDecimalWrite(ToSTR(mvarDensityConstant(N))))
                Next N
            Case Else

        End Select

        TempString.Append("," & CDecimalWrite(ToSTR(SpecificHeatCurveFitType)))
        TempString.Append("," & SpecificHeatUnits)
        Select Case SpecificHeatCurveFitType
            Case 1

                TempString.Append("," & CDecimalWrite(ToSTR(NumSpecificHeatCurveFitConstants)))
                For N = 0 To NumSpecificHeatCurveFitConstants - 1
                    TempString.Append("," & CDecimalWrite(ToSTR(mvarSpecificHeatConstant(N))))
                Next N
            Case Else

        End Select

        TempString.Append("," & CDecimalWrite(ToSTR(ThermalConductivityCurveFitType)))
        TempString.Append("," & ThermalConductivityUnits)
        Select Case ThermalConductivityCurveFitType
            Case 1

                TempString.Append("," & CDecimalWrite(ToSTR(NumThermalConductivityCurveFitConstants)))
                For N = 0 To NumThermalConductivityCurveFitConstants - 1
                    TempString.Append("," & CDecimalWrite(ToSTR(mvarThermalConductivityConstant(N))))
                Next N

            Case Else
        End Select


        ' The stored sizes are written, not the meter values. The units go first so the reader has
        ' them before d50 and d85 pass through the setters.
        TempString.Append("," & mvarD50D85Units)
        TempString.Append("," & CDecimalWrite(ToSTR(mvarD50)))
        TempString.Append("," & CDecimalWrite(ToSTR(mvarD85)))
        TempString.Append("," & CDecimalWrite(ToSTR(VoVs)))

        TempString.Append("," & CDecimalWrite(ToSTR(BETA)))

        TempString.Append("," & CDecimalWrite(ToSTR(MeshType)))
        Select Case MeshType
            Case -1
                'Meshtype not specified do nothing here

            Case 0
                'This is a continuous mesh, no extra data is needed

            Case 1
                'This is a discrete mesh

                TempString.Append("," & CDecimalWrite(ToSTR(NumMeshPoints)))
                ' Mesh values are written from index 1, matching the 1-based range of MeshPct.
                For N = 1 To NumMeshPoints
                    TempString.Append("," & CDecimalWrite(ToSTR(mvarMeshPct(N))))
                Next N
            Case Else
        End Select

        TempString.Append("," & CDecimalWrite(ToSTR(MExponent)))

        ' Any value other than 1 is normalized to 0 on this object before being written.
        If MRawDataUsed = 1 Then
            TempString.Append("," & CDecimalWrite(ToSTR(MRawDataUsed)))
            ' The set writes its own fields with the flag True. ParseSolidsString reads them back
            ' with the same flag.
            TempString.Append("," & mvarMRawData.BuildDataSetData(True))
        Else
            MRawDataUsed = 0
            TempString.Append("," & CDecimalWrite(ToSTR(MRawDataUsed)))
        End If


        'Add solids arrays and add correct number
        If mvarRawDataSet Is Nothing Then
            ' A missing set forces the count to 0, so the reader does not expect set data that is
            ' never written.
            mvarNumRawDataSets = 0
        End If

        TempString.Append("," & CDecimalWrite(ToSTR(mvarNumRawDataSets)))

        If mvarNumRawDataSets > 0 Then
            ' Only one set is written, whatever the count.
            TempString.Append("," & mvarRawDataSet.BuildDataSetData(True))
        End If


        ' Bulk modulus comes last because ParseSolidsString reads it only for version 3 and later.
        TempString.Append("," & CDecimalWrite(ToSTR(BulkModulusCurveFitType)))
        TempString.Append("," & BulkModulusUnits)
        Select Case BulkModulusCurveFitType
            Case 1

                TempString.Append("," & CDecimalWrite(ToSTR(NumBulkModulusCurveFitConstants)))
                For N = 0 To NumBulkModulusCurveFitConstants - 1
                    TempString.Append("," & CDecimalWrite(ToSTR(mvarBulkModulusConstant(N))))
                Next N
            Case Else

        End Select

        BuildSolidsString = TempString.ToString

        Exit Function

    End Function

    ''' <summary>
    ''' Reads one record starting at IPos. Each Get...Data call advances IPos past its field, so the
    ''' reads must follow the order of BuildSolidsString exactly, and a caller can continue reading
    ''' after the record. ErrorNumber is examined only before the raw data set is read.
    ''' </summary>
    Friend Sub ParseSolidsString(ByRef DataString As String, ByRef IPos As Integer)


        Dim ErrorNumber As Integer
        Dim IValue As Integer
        Dim Value As Single
        Dim SepType As Integer
        Dim FileVersion As Integer


        Dim N As Integer
        ' Separator type 0 is passed to every field read.
        SepType = 0

        GetStringData(DataString, IPos, SepType, SolidName, ErrorNumber, True)

        ' The version goes into a local and decides which later blocks exist. The object's own
        ' version is unchanged.
        Call GetIntegerData(DataString, IPos, SepType, FileVersion, ErrorNumber)


        Call GetIntegerData(DataString, IPos, SepType, SolidType, ErrorNumber)


        GetStringData(DataString, IPos, SepType, CurveFitTemperatureUnits, ErrorNumber, True)

        Call GetIntegerData(DataString, IPos, SepType, IValue, ErrorNumber)
        DensityCurveFitType = IValue
        GetStringData(DataString, IPos, SepType, DensityUnits, ErrorNumber, True)

        Select Case DensityCurveFitType
            Case 1
                'Constant

                Call GetIntegerData(DataString, IPos, SepType, IValue, ErrorNumber)
                ' The count setter resizes the array. The ReDim without Preserve then clears it to
                ' upper bound count before the constants are read into indices 0 to count minus 1.
                ' For counts of 0 or below the setter stores 0, and the ReDim leaves a single
                ' element, index 0.
                Me.NumDensityCurveFitConstants = IValue
                ReDim mvarDensityConstant(NumDensityCurveFitConstants)

                For N = 0 To NumDensityCurveFitConstants - 1
                    Call GetSingleData(DataString, IPos, SepType, mvarDensityConstant(N), ErrorNumber)
                Next N
            Case Else
        End Select

        Call GetIntegerData(DataString, IPos, SepType, IValue, ErrorNumber)
        SpecificHeatCurveFitType = IValue
        GetStringData(DataString, IPos, SepType, SpecificHeatUnits, ErrorNumber, True)
        Select Case SpecificHeatCurveFitType
            Case 1
                'Constant

                Call GetIntegerData(DataString, IPos, SepType, IValue, ErrorNumber)
                ' Follows the same resize-then-clear sequence as density.
                Me.NumSpecificHeatCurveFitConstants = IValue
                ReDim mvarSpecificHeatConstant(NumSpecificHeatCurveFitConstants)


                For N = 0 To NumSpecificHeatCurveFitConstants - 1
                    Call GetSingleData(DataString, IPos, SepType, mvarSpecificHeatConstant(N), ErrorNumber)
                Next N
            Case Else
        End Select

        Call GetIntegerData(DataString, IPos, SepType, IValue, ErrorNumber)
        Me.ThermalConductivityCurveFitType = IValue
        GetStringData(DataString, IPos, SepType, ThermalConductivityUnits, ErrorNumber, True)


        Select Case ThermalConductivityCurveFitType

            Case 1
                'Constant

                Call GetIntegerData(DataString, IPos, SepType, IValue, ErrorNumber)
                ' Follows the same resize-then-clear sequence as density.
                Me.NumThermalConductivityCurveFitConstants = IValue
                ReDim mvarThermalConductivityConstant(NumThermalConductivityCurveFitConstants)

                For N = 0 To NumThermalConductivityCurveFitConstants - 1
                    Call GetSingleData(DataString, IPos, SepType, mvarThermalConductivityConstant(N), ErrorNumber)
                Next N
            Case Else
        End Select


        'Note Prior to solids version 2
        'there where two temperature terms for thermal conductivity
        'only the left over value is the current value
        'OLD FORMAT
        If FileVersion >= 2 Then
            'Get d50,d85 units
            GetStringData(DataString, IPos, SepType, mvarD50D85Units, ErrorNumber, True)

            'Read d50 ,d85 , VovS
            GetSingleData(DataString, IPos, SepType, Value, ErrorNumber)
            ' Goes through the d50 property, so an active OverrideD50 converts the stored value
            ' from OverrideD50Units into the d50/d85 units read just above. The units must
            ' therefore be read before d50 and d85. The meter values are recomputed once both
            ' values have been read.
            d50 = Value


            GetSingleData(DataString, IPos, SepType, Value, ErrorNumber)
            d85 = Value
            Call SetD50D85Units()


            ' VoVs is read directly into the field, so no setter logic runs for it.
            GetSingleData(DataString, IPos, SepType, VoVs, ErrorNumber)
        End If
        'This info was very early on embedded in the
        'Soilin eval so it may be missing
        If FileVersion >= 2 Then


            ' Version 2 and later also carry BETA, the mesh, MExponent and both raw data blocks.
            ' Older records leave those fields at their current values.
            GetSingleData(DataString, IPos, SepType, BETA, ErrorNumber)

            GetIntegerData(DataString, IPos, SepType, MeshType, ErrorNumber)

            Select Case MeshType
                Case -1
                    'Meshtype not specified do nothing here

                Case 0
                    'This is a continuous mesh, no extra data is needed

                Case 1
                    'This is a discrete mesh

                    'Get the number of mesh points
                    GetIntegerData(DataString, IPos, SepType, NumMeshPoints, ErrorNumber)
                    ' SetupMeshData reallocates for the count just read, and MeshPct then stores
                    ' values 1 to NumMeshPoints. A count of 0 or less reads no values.
                    SetupMeshData(NumMeshPoints)
                    For N = 1 To NumMeshPoints
                        GetSingleData(DataString, IPos, SepType, Value, ErrorNumber)
                        MeshPct(N) = Value
                    Next N
                Case Else

            End Select

            GetSingleData(DataString, IPos, SepType, MExponent, ErrorNumber)

            GetIntegerData(DataString, IPos, SepType, MRawDataUsed, ErrorNumber)


            ' Any previous M data is discarded. The new set parses its own fields from the same
            ' string and advances IPos. Flag values other than 1 are stored as 0 and the M data is
            ' dropped.
            If MRawDataUsed = 1 Then
                mvarMRawData = Nothing
                mvarMRawData = New RawDataSet
                mvarMRawData.ParseDataSetData(DataString, IPos, True)
            Else
                MRawDataUsed = 0
                mvarMRawData = Nothing
            End If

            GetIntegerData(DataString, IPos, SepType, IValue, ErrorNumber)
            ' A set is parsed only when the count was read without error and is positive. The
            ' count is kept as read even above 1, while one set is parsed.
            If ErrorNumber = 0 And IValue > 0 Then
                mvarNumRawDataSets = IValue
                mvarRawDataSet = Nothing
                mvarRawDataSet = New RawDataSet
                mvarRawDataSet.ParseDataSetData(DataString, IPos, True)

            Else
                mvarNumRawDataSets = 0
                mvarRawDataSet = Nothing
            End If


        End If

        ' Version 3 adds the bulk modulus block. A type of -1 or below means no block follows, and
        ' the bulk modulus type, units and constants keep their current values.
        If FileVersion >= 3 Then


            Call GetIntegerData(DataString, IPos, SepType, IValue, ErrorNumber)
            If IValue > -1 Then
                Me.BulkModulusCurveFitType = IValue
                GetStringData(DataString, IPos, SepType, BulkModulusUnits, ErrorNumber, True)


                Select Case BulkModulusCurveFitType
                    Case 1
                        'Constant
                        Call GetIntegerData(DataString, IPos, SepType, IValue, ErrorNumber)
                        ' As for density, the setter resizes before the ReDim clears the array for
                        ' reading.
                        NumBulkModulusCurveFitConstants = IValue
                        ReDim mvarBulkModulusConstant(NumBulkModulusCurveFitConstants)


                        For N = 0 To NumBulkModulusCurveFitConstants - 1


                            Call GetSingleData(DataString, IPos, SepType, mvarBulkModulusConstant(N), ErrorNumber)


                        Next N
                    Case Else
                End Select

            End If
        Else
            ' Older records hold one value at this position. It is consumed so that IPos ends past
            ' the record, then discarded, and the bulk modulus constant count is reset to 0.
            Call GetSingleData(DataString, IPos, SepType, Value, ErrorNumber)
            NumBulkModulusCurveFitConstants = 0

        End If


    End Sub


    ''' <summary>
    ''' Recomputes both meter values from the stored sizes. Units accepted by UnitsExist give a
    ''' factor of units-to-feet times feet-to-meters. Other units give a factor of 1, so the meter
    ''' values equal the raw numbers. Example: a factor of 0.001 turns a d50 of 2.5 into 0.0025.
    ''' </summary>
    Private Sub SetD50D85Units()

        Dim Factor As Single
        If UnitsExist(mvarD50D85Units) Then
            'Convert Value to feet


            Factor = Convert_To_Feet(mvarD50D85Units) * Convert_From_Feet("meters")
        Else
            Factor = 1
        End If

        mvarD50Meters = Factor * mvarD50
        mvarD85Meters = Factor * mvarD85
        Exit Sub

    End Sub

    Private Sub Class_Initialize_Renamed()

        ' Starts every new solid at layout version 3 with particle type, constant fit types, unit
        ' strings "None", zero counts and -1 markers. Record writes and the unit checks in the
        ' evaluators depend on these values.
        mvarSolidsVersion = 3

        Me.SolidType = EnumSolidTypes.SOLID_PARTICLES

        'Note if these values control the dataset
        'Potentially if they were changed could create problems
        Me.CurveFitTemperatureUnits = "None"

        DensityCurveFitType = EnumCurveFitTypes.CONSTANT_VALUE

        DensityUnits = "None"

        SpecificHeatCurveFitType = EnumCurveFitTypes.CONSTANT_VALUE
        SpecificHeatUnits = "None"

        ThermalConductivityCurveFitType = EnumCurveFitTypes.CONSTANT_VALUE
        ThermalConductivityUnits = "None"

        BulkModulusCurveFitType = EnumCurveFitTypes.CONSTANT_VALUE
        BulkModulusUnits = "None"
        ' Going through the count setters allocates each constant array with indices 0 and 1, so
        ' the Get...Value functions can read index 0 on a new solid.
        NumDensityCurveFitConstants = 0
        NumSpecificHeatCurveFitConstants = 0
        NumThermalConductivityCurveFitConstants = 0
        NumBulkModulusCurveFitConstants = 0
        mvarD50D85Units = "None"

        ' Both setters see no change from the default 0 and do nothing, so the meter values stay
        ' 0.
        d50 = 0
        d85 = 0

        VoVs = 1

        OverrideDensityFlag = 0
        OverrideDensityValue = 0
        OverrideDensityUnits = "None"
        OverrideD50 = 0
        OverrideD50Units = "None"
        OverrideD85 = 0
        OverrideD85Units = "None"

        OverrideBulkModulusFlag = 0
        OverrideBulkModulusValue = 0
        OverrideBulkModulusUnits = "None"
        OverrideVoVs = 0

        BETA = -1
        ' MeshType -1 is the not-specified case, so no mesh data is written until it changes.
        MeshType = -1
        NumMeshPoints = 0

        ' Allocates the mesh array with indices 0 and 1 for the zero count.
        SetupMeshData(NumMeshPoints)

        MExponent = -1

        MRawDataUsed = 0


    End Sub

    ''' <summary>
    ''' Runs the initializer after the base constructor, so every instance starts with the defaults
    ''' and allocated arrays.
    ''' </summary>
    Friend Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Drops both raw data references and sets the raw data set count to 0.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        mvarMRawData = Nothing
        DestroyRawDataSet()

    End Sub
    ''' <summary>
    ''' Runs the cleanup before the base finalizer when the object is collected.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()

        MyBase.Finalize()
    End Sub

End Class
