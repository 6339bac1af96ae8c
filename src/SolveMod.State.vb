Option Explicit On

''' <summary>
''' Run state of the solver that the solver files share: batch runs and automatic valve
''' variation, optimization bookkeeping, debug switches, the junctions of each type, and small
''' holders the solver files address by name.
''' </summary>
Partial Module SolveMod

#Region "Batch runs and automatic variation"
    Friend BatchRunTypeSelected As BatchRunTypeEnum = BatchRunTypeEnum.SelectedScenarios
    Friend NumberOfBatchFiles As Integer
    Friend BatchFiles() As String = {""}
    Friend BatchExportOnly As Boolean
    Friend BatchFileError As Boolean
    ''' <summary>The batch run window; its check boxes tell what each run writes (the output report file and its PDF copy).</summary>
    Friend FormBatchManager As BatchManager_Form

    Friend NumAutoVaryValves As Integer
    Friend AutoVaryValveJctIndex() As Integer = {0}
    Friend AutoVaryValveSearchMinTime_ms As Integer
    Friend AutoVaryValveSearchMaxTime_ms As Integer
    Friend AutoVaryValveSearchIncrTime_ms As Integer = 1
    Friend AutoVaryCurrentCycleTime_ms As Integer
    Friend AutoVaryComplete As Boolean
    Friend AutoVaryBatchError As Boolean
#End Region

#Region "Run bookkeeping"
    Friend SolutionStage As SolutionStageEnum
    Friend GeneralDebugFlag As gendebugEnum = CType(-1, gendebugEnum)
    Friend NumStoredWarnings As Integer
    Friend StoredWarnings() As String
    Friend VacValveMgsShown As Boolean
    Friend OutputFileName As String = ""
    Friend OutputPDFFilePathName As String = ""
    Friend FormCancelGlobal As Cancel_Form
    Friend FormGlobalMesssage As Cancel_Form
    Friend IsThereOutput As Boolean
#End Region

#Region "Model switches read by the solver"
    ''' <summary>Set False once SetupSystemData has chosen the method for the ATKF friction update.</summary>
    Friend ATKFMethodUndefined As Boolean
    Friend EnableJalbeliaFeatures As Boolean
    ''' <summary>User's lowest flow split for tee losses (0 to 0.1); negative keeps the default.</summary>
    Friend UserMinFlowSplit As Single = -1
    Friend UseStaticPressureAtDeadTee As Integer
    Friend UserATKFRoughnessFeet As Single
    Friend TVSimpleType As TVSimpleTypeEnum = TVSimpleTypeEnum.None
    ' Index of the friction-factor caller argument that asks f_factor for the Darcy value.
    Friend Const dCallersF As Integer = -1
    ' Diameter state whose roughness the stock friction model reads (PipeObj.eps(slnIgnore)).
    Friend Const slnIgnore As diaChangeEnum = diaChangeEnum.diaSolver
    ' Scale-table flag that marks a table set to be used.
    Friend Const statSet As Integer = 1
    Friend Const IMBMDOT As Integer = 10
    ' ParameterData.PreferredUnits indexes of the volumetric and mass flow units
    Friend Const PrefUnitFlowPsiGPM As Integer = 4
    Friend Const PrefUnitFlowKGS As Integer = 5
#End Region

#Region "Transient control"
    ''' <summary>The model's transient control settings (time step, start and stop times, units), as the solver reads them.</summary>
    Friend ReadOnly Property TransientControl As Object
        Get
            Return ComponentData.TransientControl
        End Get
    End Property
#End Region

#Region "Junctions of one type"
    ''' <summary>The junctions whose JctType is Code, numbered from 1 (index 0 is spare).</summary>
    Private Function JctsOfType(ByVal Code As Integer) As JunctionCommon()
        Dim found As New List(Of JunctionCommon) From {Nothing}
        For j As Integer = 1 To MaxJctIndex
            If JctObj(j) IsNot Nothing AndAlso JctObj(j).JctType = Code Then found.Add(JctObj(j))
        Next
        Return found.ToArray()
    End Function

    Friend ReadOnly Property JctTank As JunctionCommon()
        Get
            Return JctsOfType(2)
        End Get
    End Property

    Friend ReadOnly Property JctPressureKnown As JunctionCommon()
        Get
            Return JctsOfType(4)
        End Get
    End Property

    Friend ReadOnly Property JctJetPump As JunctionCommon()
        Get
            Return JctsOfType(18)
        End Get
    End Property

    Friend ReadOnly Property JctVolBal As JunctionCommon()
        Get
            Return JctsOfType(19)
        End Get
    End Property

    Friend ReadOnly Property JctReliefValve As JunctionCommon()
        Get
            Return JctsOfType(21)
        End Get
    End Property
#End Region

#Region "Named holders"
    ''' <summary>Folder codes of BuildFilePath and PathObj.</summary>
    Friend Enum FilePath
        AppPath = 0
    End Enum

    Friend Class SolverPath
        Friend CurrentPath As String
    End Class

    ''' <summary>The program's folders by code; each is the application folder unless set.</summary>
    Friend ReadOnly Property PathObj(ByVal Index As Integer) As SolverPath
        Get
            Return New SolverPath With {.CurrentPath = System.Windows.Forms.Application.StartupPath}
        End Get
    End Property

    Friend Enum InputTypeOffset
        Name = 1
    End Enum

    Friend Enum MultiScenarios
        Single_Scenario = 0
    End Enum

    Friend Enum AFTOutput
        SingleScenDisp = 0
        NoWrapHeader = 0
    End Enum

    Friend Class ScenarioManager
        Friend Enum outscenNameEnum
            outscenNameShort = 0
        End Enum
        Friend Enum outscenDispCurrentEnum
            outscenDispCurrentFirst = 1
            outscenDispCurrentBoth = 2
        End Enum
    End Class

    Friend Class JctV
        Friend Enum StagOption
            MinorStag = 1
        End Enum
    End Class

    Friend Class ViscosityData
        Friend Enum ViscosityUnitsENUM
            centipoise = 1
        End Enum
    End Class

    Friend Enum VariableObjectType
        OBJECT_PIPE = 0
    End Enum

    Friend Enum UnitFamilyCode
        kPressure = UnitFamilyEnum.PressureHeadUnitFamily
    End Enum

    Friend Enum PipeJctParameter
        PIPE_PROPERTIES = 0
    End Enum

    Friend Class PFAParameterData
        ''' <summary>Junction index where the PFA pulse is applied.</summary>
        Friend PFAPulseLocationJctIndex As Integer
    End Class
    Friend PFAParameters As New PFAParameterData

    ' Fluids of the model that the fluid libraries did not find (listed after setup)
    Friend SystemFluidIRsNotFound As New List(Of String)
    Friend MixtureFluidIRsNotFound As New List(Of String)
    Friend ConvectionFluidsNotFound As New List(Of String)
#End Region

End Module
