' Exposes the loaded model to outside programs as a WCF service: HostOpen builds and opens a host
' for AFTAPIService, and HostClose shuts it down. Each Get or Set call first resolves an object
' from its type and tag, then reads or changes one parameter through the shared model arrays and
' helper modules. The answer is an XML string built in the instance's ReturnXML writer, with
' Object, Parameter and error elements under a Result root. Runs are started on the main window's
' thread while APIRun is raised, and run status is worked out from the progress and output forms.
Imports System.ServiceModel
Imports System.Security.Principal
Imports System.ServiceModel.Description
Module AFTAPI
    ''' <summary>
    ''' Created by HostOpen and left unopened when the process is not an administrator; HostClose
    ''' tolerates it being Nothing.
    ''' </summary>
    Public AFTControlServiceHost As ServiceHost
    ''' <summary>
    ''' True only while a run started through AFTAPIStartRun is inside MNU_AnalysisRun; the run
    ''' window then closes by itself once the run is done.
    ''' </summary>
    Friend APIRun As Boolean = False
    Public Enum ObjectType
        Pipe
        Junction
    End Enum

    ''' <summary>
    ''' Values run from 0 (PipeLength) to 15 (TransPipePStagMax), in declaration order.
    ''' </summary>
    Public Enum GetParameters
        PipeLength
        VolumetricFlowrate
        MassFlowrate
        TemperatureInlet
        TemperatureOutlet
        ValvePosition
        PumpSpeed
        MassFlowRateNetAtJunction
        CdAForSonicChoking
        PressureKnownPressureSet
        JctReliefVlvLossValue
        JctReliefVlvBlowdownPres
        JctReliefVlvOverPres
        JctReliefVlvSetPres
        JctReliefVlvRemoteHighPres
        TransPipePStagMax

    End Enum

    ''' <summary>
    ''' Numbering starts at 5000, so PipeLength is 5000 and JctFlowTemperature is 5014, which keeps
    ''' every set ID apart from the get IDs 0 to 15 although several names appear in both enums.
    ''' </summary>
    Public Enum SetParameters
        PipeLength = 5000
        ValvePosition
        PumpSpeed
        CdAForSonicChoking
        PressureKnownPressureSet
        JctReliefVlvLossValue
        JctReliefVlvBlowdownPres
        JctReliefVlvOverPres
        JctReliefVlvSetPres
        JctReliefVlvRemoteHighPres
        JctHEXSecondaryMassFlowRate
        JctHEXSecondaryTemperatureIn
        JctHEXTemperatureOut
        JctFlowFlowRate
        JctFlowTemperature
    End Enum
    Public Enum SetType
        SetEqualTo
        AddTo
        ChangeByPercentage
    End Enum

    ''' <summary>
    ''' Returned by AFTAPIStartRun and AFTAPICancelRun.
    ''' </summary>
    Public Enum ActionErrorEnum
        NoErrors = -1
        Errors = -2
    End Enum
    ''' <summary>
    ''' Reported by AFTAPIModelRunStatus; Running also covers the time in which results are still
    ''' being loaded after the solver has finished.
    ''' </summary>
    Public Enum SolverStatus
        NotRunningNoOutput
        Running
        NotRunningOutputExists
    End Enum

    ''' <summary>
    ''' Every operation in this contract returns either an enum or an XML string produced by
    ''' AFTAPIService.
    ''' </summary>
    <ServiceContract>
    Public Interface IAFTAPI
        <OperationContract>
        Function AFTAPISetIntValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As SetParameters, ChangeCode As SetType, ChangeValue As Integer) As String
        <OperationContract>
        Function AFTAPISetFloatValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As SetParameters, ChangeCode As SetType, ChangeValue As Single) As String
        <OperationContract>
        Function AFTAPISetDoubleValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As SetParameters, ChangeCode As SetType, ChangeValue As Double) As String
        <OperationContract>
        Function AFTAPISetStringValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As SetParameters, ChangeCode As SetType, ChangeValue As String) As String
        <OperationContract>
        Function AFTAPISetValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As SetParameters, ChangeCode As SetType, ChangeValue As Object) As String
        <OperationContract>
        Function AFTAPIGetValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As GetParameters) As String
        <OperationContract>
        Function AFTAPIStartRun() As ActionErrorEnum
        <OperationContract>
        Function AFTAPIModelRunStatus() As SolverStatus
        <OperationContract>
        Function AFTAPICancelRun() As ActionErrorEnum
        <OperationContract>
        Function AFTAPIGetAllObjects() As String
        <OperationContract>
        Function AFTAPIGetCurrentModelAndScenario() As String
    End Interface

    ''' <summary>
    ''' Returns True only when the host was opened. Any exception during setup is shown in a message
    ''' box and gives False, so callers need only the Boolean.
    ''' </summary>
    Public Function HostOpen() As Boolean
        Try
            Dim ServerAddress As New System.Uri("http://localhost:8888/AFTControl")
            ' Enabling HTTP GET publishes the service metadata at the base address, so clients can
            ' generate proxies from it.
            Dim mb As New Description.ServiceMetadataBehavior()
            mb.HttpGetEnabled = True
            ' The host creates AFTAPIService instances itself, so that class needs a public
            ' parameterless constructor.
            AFTControlServiceHost = New ServiceHost(GetType(AFTAPIService), {ServerAddress})
            Try
                SetPolicyVersion(mb)
            Catch ex As MissingMethodException
                ' A runtime without the setting (Mono's WCF) exports with its default policy.
            End Try
            ' The behavior has to be added before Open, because the host description is fixed once
            ' the host is opened.
            AFTControlServiceHost.Description.Behaviors.Add(mb)
            Dim id = WindowsIdentity.GetCurrent()
            Dim principal = New WindowsPrincipal(id)
            Dim IsAdministrator As Boolean = CBool(principal.IsInRole(WindowsBuiltInRole.Administrator))

            ' A non-administrator gets a message and False, and the host is left created but not
            ' opened.
            If IsAdministrator Then
                AFTControlServiceHost.Open()
                Return True
            Else
                MsgBox("You need to run this application as an administrator to use the AFT API Service")
                Return False
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Kept in its own method so that a runtime lacking PolicyVersion throws MissingMethodException
    ''' when this method is compiled at the call, where HostOpen's inner Try can catch it.
    ''' </summary>
    Private Sub SetPolicyVersion(ByVal mb As Description.ServiceMetadataBehavior)
        mb.MetadataExporter.PolicyVersion = System.ServiceModel.Description.PolicyVersion.Policy15
    End Sub

    ''' <summary>
    ''' Exceptions from Close are swallowed, so shutdown goes on even if the host is faulted.
    ''' </summary>
    Public Sub HostClose()
        Try
            ' Nothing here means HostOpen never reached the point of creating the host.
            If AFTControlServiceHost Is Nothing Then Exit Sub
            AFTControlServiceHost.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Implements the contract. ReturnXML is replaced with a new writer at the start of each
    ''' XML-returning operation, and the private Build helpers write into whichever writer is
    ''' current, so they must only run after that replacement.
    ''' </summary>
    Public Class AFTAPIService
        Implements IAFTAPI
        Private ReturnXML As FileIO_Mod.XMLStringWriter
        Public Sub New()
            ReturnXML = New FileIO_Mod.XMLStringWriter
        End Sub

        ''' <summary>
        ''' Control.Invoke blocks until the run call returns, so APIRun stays True for the whole of
        ''' MNU_AnalysisRun. Any exception that crosses the Invoke, including one from the run
        ''' itself, yields Errors.
        ''' </summary>
        Public Function AFTAPIStartRun() As ActionErrorEnum Implements IAFTAPI.AFTAPIStartRun
            Try
                APIRun = True
                ' The host answers on its own threads here: the run goes on the main window's thread.
                FORMMDI.Invoke(New Action(AddressOf FORMMDI.MNU_AnalysisRun))
                APIRun = False
                Return ActionErrorEnum.NoErrors
            Catch ex As Exception
                Return ActionErrorEnum.Errors
            End Try


        End Function
        ''' <summary>
        ''' Cancels only when the status reads Running, and reports NoErrors whether or not anything
        ''' was cancelled.
        ''' </summary>
        Public Function AFTAPICancelRun() As ActionErrorEnum Implements IAFTAPI.AFTAPICancelRun
            If AFTAPIModelRunStatus() = SolverStatus.Running Then
                FORMSolutionProgress.APICancel()
            End If
            Return ActionErrorEnum.NoErrors
        End Function
        ''' <summary>
        ''' Each step depends on the one before it: the object lookup fills Index and ObjError, and
        ''' the parameter read relies on that Index. The writer is then rebuilt, so the response
        ''' holds only this call's result.
        ''' </summary>
        Public Function AFTAPIGetValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As GetParameters) As String Implements IAFTAPI.AFTAPIGetValue

            Dim APIInfo As New FileIO_Mod.APIGetInfo(ObjectType, ObjectTag, ParameterID)

            APIGetObjectData(APIInfo.ObjectInfo)
            APIGetParameterData(APIInfo.ObjectInfo, APIInfo.ParamInfo)
            ReturnXML = New FileIO_Mod.XMLStringWriter
            ReturnXML.BeginElement("Result", True, Nothing)
            ReturnXML.AddFullElement("version", "1.0", Nothing)
            ReturnXML.BeginElement("Get", True, Nothing)
            BuildObjectXML(APIInfo.ObjectInfo)
            BuildParameterXML(APIInfo.ParamInfo)
            ' An object error outranks a parameter error; "None" is the text that marks the
            ' absence of an object error.
            If APIInfo.ObjectInfo.ObjError <> "None" Then
                ReturnXML.AddFullElement("error", APIInfo.ObjectInfo.ObjError, Nothing)
            Else
                ReturnXML.AddFullElement("error", APIInfo.ParamInfo.ParamError, Nothing)
            End If
            ' Closes Get and Result, which are still open because only Object and Parameter were
            ' ended explicitly.
            ReturnXML.CloseAllOpenedElements()
            Return ReturnXML.ToString

        End Function
        ''' <summary>
        ''' Example: the solver is idle, output exists and results are still loading. The first test
        ''' fails, the second fails because LoadingResults is True, and the third returns Running.
        ''' </summary>
        Public Function AFTAPIModelRunStatus() As SolverStatus Implements IAFTAPI.AFTAPIModelRunStatus
            If (FORMSolutionProgress IsNot Nothing) AndAlso
                 (FORMSolutionProgress.SolutionFormStatus = SolutionProgress_Form.solutionformEnum.solutionformRunning) Then
                Return SolverStatus.Running
            Else

                ' The non-short-circuit And evaluates both operands; output that is still loading
                ' is not yet reported as existing output.
                If (ComponentData.OutputData.IsThereOutput) And Not (FORMOutput.LoadingResults) Then
                    Return SolverStatus.NotRunningOutputExists
                Else
                    If FORMOutput.LoadingResults Then
                        Return SolverStatus.Running
                    Else
                        Return SolverStatus.NotRunningNoOutput
                    End If
                End If


            End If

        End Function

        ''' <summary>
        ''' The typed entry points box their argument into Object and forward it to AFTAPISetValue.
        ''' The boxed value keeps its runtime type (Integer, Single, Double or String) for the code
        ''' further down.
        ''' </summary>
        Public Function AFTAPISetIntValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As SetParameters, ChangeCode As SetType, ChangeValue As Integer) As String Implements IAFTAPI.AFTAPISetIntValue
            Dim Value As Object
            Value = CInt(ChangeValue)
            Return AFTAPISetValue(ObjectType, ObjectTag, ParameterID, ChangeCode, Value)

        End Function
        Public Function AFTAPISetFloatValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As SetParameters, ChangeCode As SetType, ChangeValue As Single) As String Implements IAFTAPI.AFTAPISetFloatValue
            Dim Value As Object
            Value = CSng(ChangeValue)
            Return AFTAPISetValue(ObjectType, ObjectTag, ParameterID, ChangeCode, Value)

        End Function
        Public Function AFTAPISetDoubleValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As SetParameters, ChangeCode As SetType, ChangeValue As Double) As String Implements IAFTAPI.AFTAPISetDoubleValue
            Dim Value As Object
            Value = CDbl(ChangeValue)
            Return AFTAPISetValue(ObjectType, ObjectTag, ParameterID, ChangeCode, Value)
        End Function

        Public Function AFTAPISetStringValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As SetParameters, ChangeCode As SetType, ChangeValue As String) As String Implements IAFTAPI.AFTAPISetStringValue
            Dim Value As Object
            Value = ChangeValue
            Return AFTAPISetValue(ObjectType, ObjectTag, ParameterID, ChangeCode, Value)

        End Function

        ''' <summary>
        ''' Follows the same lookup order as AFTAPIGetValue, then applies the change. The Set
        ''' element begins with the change details (type, previousValue, userValue), followed by
        ''' Object, Parameter and error.
        ''' </summary>
        Public Function AFTAPISetValue(ObjectType As ObjectType, ObjectTag As Integer, ParameterID As SetParameters, ChangeCode As SetType, ChangeValue As Object) As String Implements IAFTAPI.AFTAPISetValue
            Dim SetInfo As New FileIO_Mod.APISetInfo(ObjectType, ObjectTag, ParameterID, ChangeCode, ChangeValue)
            APIGetObjectData(SetInfo.ObjectInfo)
            APIGetParameterData(SetInfo.ObjectInfo, SetInfo.ParamInfo)
            ' Does nothing when the lookup failed or the parameter does not fit the object, so no
            ' model change happens on an error.
            APISetParamAndGetAuxParameterData(SetInfo)
            ReturnXML = New FileIO_Mod.XMLStringWriter
            ReturnXML.BeginElement("Result", True, Nothing)
            ReturnXML.AddFullElement("version", "1.0", Nothing)
            ReturnXML.BeginElement("Set", True, Nothing)
            BuildAuxParameterXML(SetInfo)
            BuildObjectXML(SetInfo.ObjectInfo)
            BuildParameterXML(SetInfo.ParamInfo)
            If SetInfo.ObjectInfo.ObjError <> "None" Then
                ReturnXML.AddFullElement("error", SetInfo.ObjectInfo.ObjError, Nothing)
            Else
                ReturnXML.AddFullElement("error", SetInfo.ParamInfo.ParamError, Nothing)
            End If
            ReturnXML.CloseAllOpenedElements()
            Return ReturnXML.ToString

        End Function
        ''' <summary>
        ''' Lists pipes, then junctions, straight under Result. Index is the 1-based array position,
        ''' while the Get and Set calls take a tag and resolve it through the index-from-tag
        ''' lookups. With a MaxPipeIndex of 0, the first loop writes nothing.
        ''' </summary>
        Public Function AFTAPIGetAllObjects() As String Implements IAFTAPI.AFTAPIGetAllObjects
            ReturnXML = New FileIO_Mod.XMLStringWriter
            ReturnXML.BeginElement("Result", True, Nothing)
            ReturnXML.AddFullElement("version", "1.0", Nothing)
            Dim cnt As Integer
            For cnt = 1 To MaxPipeIndex
                ReturnXML.BeginElement("pipe", True, Nothing)
                ReturnXML.AddFullElement("name", PipeObj(cnt).Name, Nothing)
                ReturnXML.AddFullElement("number", CStr(PipeObj(cnt).Number), Nothing)
                ReturnXML.AddFullElement("index", CStr(cnt), Nothing)
                ReturnXML.EndElement(True)

            Next cnt
            For cnt = 1 To MaxJctIndex
                ReturnXML.BeginElement("junction", True, Nothing)
                ReturnXML.AddFullElement("name", JctObj(cnt).Name, Nothing)
                ReturnXML.AddFullElement("number", CStr(JctObj(cnt).Number), Nothing)
                ' The stored type value is cast to JunctionTypeEnum so ToString writes the member
                ' name; a value with no named member comes out as its number.
                ReturnXML.AddFullElement("type", CType(JctObj(cnt).JctType, GlobalDeclarations.JunctionTypeEnum).ToString, Nothing)
                ReturnXML.AddFullElement("index", CStr(cnt), Nothing)
                ReturnXML.EndElement(True)
            Next cnt
            ReturnXML.CloseAllOpenedElements()
            Return ReturnXML.ToString
        End Function
        ''' <summary>
        ''' The scenario path is read from the slot at ScenarioMgr.CurrentNumber, so that number
        ''' must point to an existing scenario.
        ''' </summary>
        Public Function AFTAPIGetCurrentModelAndScenario() As String Implements IAFTAPI.AFTAPIGetCurrentModelAndScenario
            ReturnXML = New FileIO_Mod.XMLStringWriter
            ReturnXML.BeginElement("Result", True, Nothing)
            ReturnXML.AddFullElement("version", "1.0", Nothing)
            ReturnXML.AddFullElement("modelFile", ProjectPathName, Nothing)
            ReturnXML.AddFullElement("currentScenario", ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).FullPath, Nothing)
            ReturnXML.AddFullElement("scenarioDefined", CStr(FORMMDI.ModelReady), Nothing)
            ReturnXML.CloseAllOpenedElements()
            Return ReturnXML.ToString

        End Function

        ''' <summary>
        ''' ByRef, so the caller's ObjectInfo receives Index, Name and JctType, or Name "ERR" with
        ''' ObjError. On failure Index is left as it was, and later steps treat an Index below 1 as
        ''' a missing object.
        ''' </summary>
        Private Sub APIGetObjectData(ByRef ObjectInfo As FileIO_Mod.APIObjectInfo)
            If ObjectInfo.Type = ObjectType.Pipe Then

                Dim PipeIndex As Integer = PipeIndexFromTag(ObjectInfo.Tag)
                ' The index-from-tag lookup returns a value below 1 when no pipe carries the tag.
                If PipeIndex < 1 Then
                    ObjectInfo.Name = "ERR"
                    ObjectInfo.ObjError = "No Pipe with the given tag exists"
                Else
                    ObjectInfo.Index = PipeIndex
                    ObjectInfo.Name = PipeObj(PipeIndex).NumberAndName(True, 1, False)
                End If

            ElseIf ObjectInfo.Type = ObjectType.Junction Then
                Dim JctIndex As Integer = Workspace_Mod.JctIndexFromTag(ObjectInfo.Tag)
                If JctIndex < 1 Then
                    ObjectInfo.Name = "ERR"
                    ObjectInfo.ObjError = "No Junction with the given tag exists"
                Else
                    ObjectInfo.Index = JctIndex
                    ObjectInfo.Name = JctObj(JctIndex).NumberAndName(True, 1, False)
                    ObjectInfo.JctType = JctObj(JctIndex).JctType
                End If
            Else
                ' Reached only by a numeric ObjectType value that is neither Pipe nor Junction.
                ObjectInfo.Name = "ERR"
                ObjectInfo.ObjError = "This object type is not supported by AFTAPI."

            End If


        End Sub

        ''' <summary>
        ''' ParamInfo is passed ByRef so the mapped name, value, units and type flow back to the
        ''' caller's info object.
        ''' </summary>
        Friend Sub APIGetParameterData(ObjInfo As FileIO_Mod.APIObjectInfo, ByRef ParamInfo As FileIO_Mod.APIParameterInfo)
            ' The flag tells the mapping call whether a read is valid: the object must exist and
            ' the parameter must suit its type (and junction type). Both sides of And are always
            ' evaluated.
            ComponentData.APIMapAndGetParameterData(ParamInfo, ObjInfo, (ObjInfo.Index > 0) And ComponentData.ObjectAndParameterCompatible(ParamInfo.ID, ObjInfo.Type, ObjInfo.JctType))
            ' Runs after the mapping, so the "ERR" fields replace whatever the mapping left when
            ' the object is missing.
            If ObjInfo.Index < 1 Then
                ParamInfo.ParamError = "Parameter cannot be read - given object does not exist"
                ParamInfo.DataType = "ERR"
                ParamInfo.Value = "ERR"
                ParamInfo.Units = "ERR"
            Else

            End If

        End Sub
        Private Sub APISetParamAndGetAuxParameterData(SetInfo As FileIO_Mod.APISetInfo)
            ' Uses the same existence and compatibility test as the read in APIGetParameterData,
            ' so a parameter is changed only when it could also have been read.
            If (SetInfo.ObjectInfo.Index > 0) And ObjectAndParameterCompatible(SetInfo.ParamInfo.ID, SetInfo.ObjectInfo.Type, SetInfo.ObjectInfo.JctType) Then
                ' Must run first: it fills ChangeCodeEquivalentID, which the Change calls below
                ' consume.
                MapAPIChangeTypeToChangeCodeEnum(SetInfo)
                If SetInfo.ObjectInfo.Type = ObjectType.Pipe Then
                    ' The user value is passed in all three value slots, and SetInfo goes along
                    ' too so the change routine can record results such as the previous value.
                    PipeObj(SetInfo.ObjectInfo.Index).ChangePipeParams(SetInfo.ParamInfo.ChangeParamEquivalentID, SetInfo.ChangeCodeEquivalentID, SetInfo.UserValue, SetInfo.UserValue, SetInfo.UserValue, SetInfo)

                ElseIf SetInfo.ObjectInfo.Type = ObjectType.Junction Then
                    JctObj(SetInfo.ObjectInfo.Index).ChangeJctParams(SetInfo.ParamInfo.ChangeParamEquivalentID, SetInfo.ChangeCodeEquivalentID, SetInfo.UserValue, SetInfo.UserValue, SetInfo.UserValue, SetInfo)

                End If


            Else
                ' unknown or unsupported object type or no valid pipe index
            End If
        End Sub


        ''' <summary>
        ''' Writes a closed Object element with type, tag and the resolved name, or "ERR" for a
        ''' failed lookup.
        ''' </summary>
        Private Sub BuildObjectXML(ObjInfo As FileIO_Mod.APIObjectInfo)
            ReturnXML.BeginElement("Object", True, Nothing)
            Dim Type As String = If(ObjInfo.Type = ObjectType.Pipe, "Pipe", "Junction")
            ReturnXML.AddFullElement("type", Type, Nothing)
            ReturnXML.AddFullElement("tag", CStr(ObjInfo.Tag), Nothing)
            ReturnXML.AddFullElement("name", ObjInfo.Name, Nothing)
            ReturnXML.EndElement(True)
        End Sub
        ''' <summary>
        ''' The same attribute dictionary serves both elements, so previousValue and userValue each
        ''' carry the parameter's data type.
        ''' </summary>
        Private Sub BuildAuxParameterXML(SetInfo As FileIO_Mod.APISetInfo)
            ReturnXML.AddFullElement("type", "Direct Assignment", Nothing)
            Dim Attribdic As New Dictionary(Of String, String)
            Attribdic.Add("type", SetInfo.ParamInfo.DataType)
            ReturnXML.AddFullElement("previousValue", CStr(SetInfo.ParamPreviousValue), Attribdic)
            ReturnXML.AddFullElement("userValue", CStr(SetInfo.UserValue), Attribdic)
        End Sub
        ''' <summary>
        ''' The Parameter element carries the ID as an attribute, with name, typed value, units and
        ''' timestep as children.
        ''' </summary>
        Private Sub BuildParameterXML(ParamInfo As FileIO_Mod.APIParameterInfo)
            Dim Attribdic As New Dictionary(Of String, String)
            Attribdic.Add("id", CStr(ParamInfo.ID))
            ReturnXML.BeginElement("Parameter", True, Attribdic)
            ReturnXML.AddFullElement("name", ParamInfo.Name, Nothing)
            ' The dictionary is cleared and reused so the value element gets only the type
            ' attribute, not the id.
            Attribdic.Clear()
            Attribdic.Add("type", ParamInfo.DataType)
            ReturnXML.AddFullElement("value", ParamInfo.Value, Attribdic)
            ReturnXML.AddFullElement("units", ParamInfo.Units, Nothing)
            ReturnXML.AddFullElement("timestep", CStr(ParamInfo.TimeStep), Nothing)
            ReturnXML.EndElement(True)
        End Sub

    End Class

End Module
