' Defines the numbered message types that the program's messages are keyed by, plus debug and
' retrieval helpers that read a shared `messages` store. That store is indexed first by warning
' level and then by message type, and each entry holds a list of MsgMgrMessage objects. dbgDisplay
' and dbgSaveMessages write those stored messages to text files on the desktop. dbgDumpAllMessages
' and dbgDumpIntoTree build one sample message per enum value through buildMsg so every text can
' be previewed. The GetAllMessages overloads flatten the store into strings, and unlike the debug
' methods they check that each level and type exists before reading it.
Partial Friend Class MessageMgr
    'order insertions/updates for messageTypeEnums by 'ckF<error level><cat #>' to avoid re-numbering existing entries for backwards compatibility.
    'error levels application error     appErr	1
    '                analysis error     err 	2
    '                caution            c   	3
    '                recommendation     rec 	4
    '                warning            w   	5
    '                doc warning        dw  	6
    '                critical warning   cw  	7
    '                info message	        8
    'category #     incrementing integer, 1 based.  Please add new items above 'maxEnum' item
    Public Enum messageTypeEnum As Integer
        ''' <summary>
        ''' Zero is the lower bound of both dump loops, so UnknownMessage is built and shown like
        ''' any other type. The values run from here to maxEnum without gaps, so those loops step
        ''' through every member.
        ''' </summary>
        UnknownMessage = 0

        'app error messages go here
        PumpCombinedCheckValveClosedInSteadySt = 1
        PumpEst4QSet = 2
        Pump4QAutoSelectSet = 3
        Pump4QBestEffPtCurve = 4
        Pump4QSteadyStOperatingPtCurve = 5
        Pump4QSteadyStToBestEffCurve = 6
        'analysis error messages go here

        'caution messages go here
        ATKFChangedToImproved = 7
        ''' <summary>
        ''' An entry's position under a group heading does not place it in a level: dbgDumpIntoTree
        ''' files each sample by the warningLevel found on the message after buildMsg, not by where
        ''' it sits in this enum.
        ''' </summary>
        PipeDiamLowerEdge = 8
        PipeDiamUpperEdge = 9
        PipeDuctWidthLowerEdge = 10
        PipeDuctWidthUpperEdge = 11
        PipeDuctHeightLowerEdge = 12
        PipeDuctHeightUpperEdge = 13
        JctMaxMsgs = 14
        ConstFrictionFactorsUsedInTransAnalysisFrictionEstimated = 15
        ConstFrictionFactorsUsedInTransAnalysisSteadyStFriction = 16
        PumpZeroFlowSteadySt = 17
        AssignedFlowConstFlowDuringTrans = 18
        ImpVacValveRunWithShorterTimeStepAndPipeSections = 19
        PumpNoEffCurve = 20
        PumpNoEffCurveNoNominalEffData = 21
        PumpPropOutsideValidRangeViscCorrection = 22
        PipeNegFlow = 23
        JctNegFlow = 24
        PipeShortElevChange = 25
        PipeSegShortElevChange = 26
        PumpChkValveClose = 27
        PumpAffectedByVisc = 28
        PumpExceedFlowCurve4QSuggested = 29
        PumpExceedFlowCurve4QSuggestedModifiedSpeed = 30
        SteadyResultsPumpAffectedByVisc = 31
        Pump4QUseWithCaution = 32
        CompFanChkValveClosed = 33
        ChkValveClosed = 34
        JctDefaultActionsUsed = 35
        JctFlowRateMin = 36
        JctFlowRateMax = 37
        PrandtlReynoldsProductLow = 38
        ReynoldsOutsideRange = 39
        PipeDiamLenRatio = 40
        MeaninglessInZeroG = 41
        HeadRiseRefToSysGLevel = 42
        MultiScenarioOutputNoValidOutput = 43
        MultiScenarioOutputNoneSelected = 44
        MultiScenarioOutputCurrentNotDisplayed = 45
        MultiScenarioOutputScenarioList = 46
        MultiScnearioOutputErrorList = 47
        PipeElevBelowResevElev = 48
        TransNotExtendToStop = 49
        DownStreamOfShockStatic = 50
        DownStreamOfShockStag = 51
        DownStreamOfShockStagSonicChoke = 52
        SonicChokingAtPipe = 53
        SonicChokingAtJct = 54
        SonicChokingAtJctDischarge = 55
        SysLifeXTSDiff = 56
        PipeVelocityBelowDiposition = 57
        JctDensityChange = 58

        'Recommendation messages go here
        AppPerformsMassBalance = 59
        PipeOutNFPAEquivLenTableRange = 60

        '<warning messages go here


        ReliefValveOpenedPressureDiffAcrossValve = 61
        ReliefValveOpenedPressureAtValve = 62
        ReliefValveOpenedPressureAtPipeOutlet = 63
        ReliefValveOpenedPressureAtPipeInlet = 64
        '<doc warning messages go here
        AssignedFlowTransChoking = 65
        MaxMachBelowEst = 66
        MaxMachAboveSteadyMach = 67
        TransTempNearFluidMinTemp = 68
        TransTempNearSatTemp = 69
        MOCSteadyMode = 70
        TransientJunctionBehaviorDisabled = 71
        VBVAirVolumeExceedingPipeVolume = 72
        VBVAirVolumeExceedingSectionVolume = 73
        CheckValveTypeRefSizeNotMatchedNoRecommendation = 74
        CheckValveTypeRefSizeNotMatchedWithRecommendation = 75
        DeadPipesWithHeatTransferInputs = 76
        RecSolutionTolerancesOrGSCParamsBeAdjusted = 77

        'critical warning messages go here
        PipeMaxPeakToPeakPressureLimit = 78
        PipeVaporPressure = 79
        SurgeTankDrained = 80
        TankDrained = 81
        PipeDrained = 82
        PipeUnreliableForceCalcs = 83
        VacBreakValvSteadyStPressureBelowCracking = 84
        JctCavitates = 85
        JctCavitatesPumpAsTurbine = 86
        ReliefValveCyclesNoUniqueSolution = 87
        FlowIntoSystemAtTank = 88
        FlowIntoSystemAtReservoir = 89
        PipeInletStaticPressureLowerVapor = 90
        PipeOutletStaticPressureLowerVapor = 91
        PipeIntermediateElevStaticPressureLowerVapor = 92
        StaticPressureLowerVaporWithinPipe = 93
        PipeTransStaticPressureLowerVapor = 94
        JctInletStaticPressureLowerVapor = 95
        PumpInsufficientNPSH = 96
        PumpInsufficientNPSP = 97

        JctBEPBelowPORRange = 98
        JctBEPAbovePORRange = 99
        JctBEPBelowPORRangeSteadySt = 100
        JctBEPAbovePORRangeSteadySt = 101
        JctFlowBelowAORRange = 102
        JctFlowAboveAORRange = 103
        JctFlowBelowAORRangeSteadySt = 104
        JctFlowAboveAORRangeSteadySt = 105

        PumpAddedNegPressure = 106
        JctExceededRunoutFlow = 107
        ImpPumpIsufficientNPSH = 108
        ImpPumpIsufficientNPSP = 109
        PosDispPumpAddedNegPressure = 110

        PumpStandardCurveHeadRiseNeg4QSuggested = 111
        PumpStandardCurveHeadRiseNegSetToZero4QSuggested = 112
        PumpExceedCurveQuadrantNotClosed4QSuggested = 113
        PumpStandardCurveHeadRisePowerEstimated4QSuggested = 114
        PumpStandardCurveNegPower4QSuggested = 115
        PumpOver100Efficiency = 116

        PRVCouldntControlPressure = 117
        PSVCouldntControlPressure = 118
        FCVCouldntControlFlow = 119

        PipeInletTempAboveMaxFluidTemp = 120
        PipeExitTempAboveMaxFluidTemp = 121
        PipeInletTempBelowMinFluidTemp = 122
        PipeExitTempBelowMinFluidTemp = 123
        PipeInletAmbFluidFilmTempLow = 124
        PipeOutletAmbFluidFilmTempLow = 125
        PipeInletAmbFluidFilmTempHigh = 126
        PipeOutletAmbFluidFilmTempHigh = 127

        JctEnergyImbalance = 128
        JctInletOutletStagEnthalpyDiff = 129
        ExceededEnthalpyTableMaxPressure = 130
        JctFlowImbalance = 131
        JctFlowRateDropoff = 132
        UserEarlyTermination = 133
        NotMeaningfulInVariableDensity = 134
        JctExtrapolatedTrans = 135
        PipeReynoldsExceedsMax = 136
        CtrValveOutsideValidRange = 137
        JctPossibleCavitation = 138
        InvalidGSCGoal = 139
        PipeTempAtOrBeloweUserMinTemp = 140
        PipeTempAtOrAboveUserMaxTemp = 141
        PumpBackwardsFlowUnrelialeHeadData = 142
        PipeLargeVaporVolume = 143
        PipeNegFlowInNFPAPath = 144
        ChempakPipeTempBelowSaturation = 145
        SteamCalcPipeTempBelowSaturation = 146
        AFTStandardPipePressAboveSaturation = 147
        SeparatorNoneEntering = 148
        SeparatorOnlyAAAAEntering = 149
        JctIgnoredSonicChoking = 150
        CompFanAddedNegPressure = 151
        CompFanOver100Efficiency = 152
        ArrowIterMessage = 153
        FlowBalanceDisabled = 154
        EnergyBalanceDisabled = 155

        CPPipeInletTempLow = 156
        CPPipeOutletTempLow = 157
        CPPipeInletTempHigh = 158
        CPPipeOutletTempHigh = 159
        CPPipeInletPressureLow = 160
        CPPipeOutletPressureLow = 161
        CPPipeInletPressureHigh = 162
        CPPipeOutletPressureHigh = 163
        MultiplePipesCanSetStatPressure = 164
        MOCSteadyVelocityDiff = 165
        ArtificialTransientResolutionDisabled = 166
        AFTArrowSteadyBypassed = 167
        CompressorReverseFlow = 168
        MaxTempAboveEst = 169
        MaxTempBelowEst = 170

        AutoSecNotDesiredError = 171
        TransTempBelowFluidMinTemp = 172
        TransTempBelowSatTemp = 173
        TankFlowIntoSystem = 174
        TankFlowIntoSystemTrans = 175

        PFANumMaxPeakExceeded = 176
        PFAMaxPeakPresAt = 177
        PFALargestPeakPresOverLimit = 178
        PFAAllPeakPressOK = 179
        PFAVaporPress = 180
        PFAAllVaporPressOK = 181

        CompFanHadNegPower = 182
        CompFanExceedFlowCurve = 183
        CompFanHadNegHead = 184

        TransientThermalStabilityCriteriaExceeded = 185
        '<critical warning messages

        PipeDesignReqViolated = 186
        JctDesignReqViolated = 187

        JctCavitatesInfinitePipeUnsupporded = 188
        ImpArtificialTransPipeUnsteadyInitialPressure = 189
        ImpArtificialTransPipeUnsteadyInitialFlow = 190
        ImpJctFixedStagPressureNotMaintained = 191

        JctRevFlowHeadUncalculated = 192

        RelaxationLowerPressureTolerance = 193
        RelaxationLowerFlowTolerance = 194

        'new cat 2 error messages go here.
        PRVCouldntControlPressurePressureAdded = 195
        PRVCouldntControlPressurePressureAddedFullOpenDp = 196
        PRVCouldntControlPressureReverseFlow = 197
        PRVCouldntControlPressureReverseFlowPressureAdded = 198
        PRVCouldntControlPressureFlowChoked = 199
        PSVCouldntControlPressurePressureAdded = 200
        PSVCouldntControlPressurePressureAddedFullOpenDp = 201
        PSVCouldntControlPressureReverseFlow = 202
        PSVCouldntControlPressureReverseFlowPressureAdded = 203
        PSVCouldntControlPressureFlowChoked = 204
        FCVCouldntControlFlowPressureAdded = 205
        FCVCouldntControlFlowPressureAddedFullOpenDp = 206

        '<frmCostDesSizing msgs
        'caution messages
        GlobalMassBalanceDisabled = 207
        GlobalEnergyBalanceDisabled = 208

        'error
        InvalidAutoSizingResult = 209
        NotConvergedResults = 210

        'new steady st error message

        PipeVaporVolumeOver100 = 211
        JctSpecifiedFlowOutAboveSonicFlow = 212
        JctSpecifiedFlowThroughAboveSonicFlow = 213
        CtrValveRequiredSupplyFlowAboveSonicFlow = 214
        PipePathFlowAboveSonicFlow = 215
        JctNormStandardFlowUnitsInDynamicGasMixingPath = 216


        'new errors
        JctRevFlowCompFanPressureRiseNotPredicted = 217
        InitialCostDesignReqViolated = 218
        SolverError = 219

        'new critical warning messages
        MOCSteadyNotSettled = 220

        'new doc warnings
        MaxMachAboveEst = 221
        MOCInterpolationAbove1 = 222
        PipeMachAbove1 = 223
        DynamicMixingOver5MolePercentH2O = 224
        DynamicMixingWithDryAir = 225
        FiniteTankExperiencesDynamicMixing = 226
        ZeroLengthConnectorHadCavitation = 227
        ChkValveNegPressure = 228
        ReliefValveUpstreamPressureAboveCracking = 229
        CtrlValveAddedPressure = 230

        'NO NEW CAT 4 MESSAGES (recommendation)
        '<DATA AGE MESSAGES
        DAPipeMin = 231
        DAPipeMinSteady = 232
        DAPipeMax = 233
        DAPipeMaxSteady = 234
        DAJctMin = 235
        DAJctMinSteady = 236
        DAJctMax = 237
        DAJctMaxSteady = 238
        DAPumpMin = 239
        DAPumpMinSteady = 240
        DAPumpMax = 241
        DAPumpMaxSteady = 242
        DACompFanMin = 243
        DACompFanMinSteady = 244
        DACompFanMax = 245
        DACompFanMaxSteady = 246
        DAValveMin = 247
        DAValveMinSteady = 248
        DAValveMax = 249
        DAValveMaxSteady = 250
        DAHeatExMin = 251
        DAHeatExMinSteady = 252
        DAHeatExMax = 253
        DAHeatExMaxSteady = 254
        DATankMin = 255
        DATankMinSteady = 256
        DATankMax = 257
        DATankMaxSteady = 258
        DAReservoirMin = 259
        DAReservoirMinSteady = 260
        DAReservoirMax = 261
        DAReservoirMaxSteady = 262

        'NO NEW WARNING MESSAGES
        '<DATA AGE WARNING MESSAGES

        DAPipeMinWH = 263
        DAPipeMaxWH = 264
        DAGenJctMinWH = 265
        DAGenJctMaxWH = 266
        DAPumpMinWH = 267
        DAPumpMaxWH = 268
        DAValveMinWH = 269
        DAValveMaxWH = 270
        DAForceMaxWH = 271
        ''' <summary>
        ''' maxEnum shares 272 with this name and must always equal the highest value in the enum.
        ''' Both dump loops run UnknownMessage To maxEnum, so any type above it is never built or
        ''' shown.
        ''' </summary>
        warning_Renamed = 272

        '<NO NEW CRITICAL MESSAGES

        maxEnum = 272

    End Enum



    ''' <summary>
    ''' Writes every stored message to a text file, from the error level down to info, skipping
    ''' cautions or infos when skipCautions or skipInfos is set. Within a level, junction messages
    ''' come first, then pipe messages, then all others. Types listed in moList are merged into one
    ''' message per type. A blank line separates runs of different types, and two blank lines close
    ''' each level that wrote anything.
    ''' </summary>
    Friend Sub dbgDisplay()
        ' The file name is joined to the desktop path with a backslash, and the writer replaces
        ' any earlier file of that name instead of appending to it.
        Dim sw As New System.IO.StreamWriter(System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\msgmgrtest.txt")
        Dim first As Boolean = False
        ' The loop starts at the error level and subtracts one until it passes info, so it visits
        ' every integer between the two. messages.Item must hold an entry for each of those
        ' levels, because no key check is made here.
        Dim level As Output_Mod.warninglevelEnum = Output_Mod.warninglevelEnum.warninglevelError
        Do
            ' Reset for each level; it becomes True only after a line is written, and it decides
            ' below whether this level gets its closing blank lines and flush.
            first = False
            If (level = Output_Mod.warninglevelEnum.warninglevelCaution AndAlso skipCautions) Then
                GoTo continueLoop1
            ElseIf (level = Output_Mod.warninglevelEnum.warninglevelInfo AndAlso skipInfos) Then
                GoTo continueLoop1
            End If
            ' These lists are rebuilt for each level, so the junction, pipe and other grouping
            ' never mixes levels. restoreList remembers the stored messages that get extra
            ' fragments during merging.
            Dim jctList As New List(Of MsgMgrMessage)
            Dim pipeList As New List(Of MsgMgrMessage)
            Dim othList As New List(Of MsgMgrMessage)
            Dim restoreList As New List(Of KeyValuePair(Of MsgMgrMessage, Integer))
            For Each type As messageTypeEnum In messages.Item(level).Keys
                ' For a type in moList, all its messages are collapsed into one entry whose
                ' fragment list holds the first message's fragments followed by the tail fragments
                ' of each later message.
                If moList.Contains(type) Then
                    Dim combinedMsg As New MsgMgrMessage
                    Dim first2 As Boolean = True
                    For Each msg As MsgMgrMessage In messages.Item(level).Item(type)
                        If first2 Then
                            ' The first stored message object itself becomes the combined message,
                            ' so the later messages' fragments are appended to that stored
                            ' instance until its original fragment count is restored after
                            ' writing. The New MsgMgrMessage above is discarded.
                            combinedMsg = msg
                            ' The fragment count is recorded before anything is appended, so the
                            ' cleanup loop below can trim the stored message back to exactly its
                            ' own fragments.
                            restoreList.Add(New KeyValuePair(Of MsgMgrMessage, Integer)(msg, msg.msgFragments.Count))
                            first2 = False
                        Else
                            ' Later messages contribute fragments from index multiObjFgmntSkip
                            ' onward. For example, with a skip of 2 and five fragments, indices 2,
                            ' 3 and 4 are appended. A skip equal to or above the count adds
                            ' nothing.
                            For idx As Integer = msg.multiObjFgmntSkip To msg.msgFragments.Count - 1
                                combinedMsg.msgFragments.Add(msg.msgFragments(idx))
                            Next
                        End If
                    Next
                    ' A merged message is sorted by the object type of its first message only,
                    ' whatever the object types of the messages merged into it.
                    If combinedMsg.objtype = ComponentData.objtypesEnum.objtypeJct Then
                        jctList.Add(combinedMsg)
                    ElseIf combinedMsg.objtype = ComponentData.objtypesEnum.objtypePipe Then
                        pipeList.Add(combinedMsg)
                    Else
                        othList.Add(combinedMsg)
                    End If
                Else
                    For Each msg As MsgMgrMessage In messages.Item(level).Item(type)
                        If msg.objtype = ComponentData.objtypesEnum.objtypeJct Then
                            jctList.Add(msg)
                        ElseIf msg.objtype = ComponentData.objtypesEnum.objtypePipe Then
                            pipeList.Add(msg)
                        Else
                            othList.Add(msg)
                        End If
                    Next
                End If
            Next
            ' -1 is a marker meaning no type has been written yet. The variable is shared by all
            ' three lists, so a type change across list boundaries also gets a blank line. For
            ' example, a junction run ending with 85 followed by a pipe run starting with 90 is
            ' separated by one.
            Dim curmsgtype As messageTypeEnum = -1
            For Each msg As MsgMgrMessage In jctList
                ' The first message of the level only records its type; a blank line is written
                ' only when a later message's type differs from the previous one.
                If msg.msgType <> curmsgtype And curmsgtype = -1 Then
                    curmsgtype = msg.msgType
                ElseIf msg.msgType <> curmsgtype Then
                    sw.WriteLine()
                    curmsgtype = msg.msgType
                End If
                ' Each message's dbgDisplay text is written on its own line.
                sw.WriteLine(msg.dbgDisplay)
                first = True
            Next
            For Each msg As MsgMgrMessage In pipeList
                If msg.msgType <> curmsgtype And curmsgtype = -1 Then
                    curmsgtype = msg.msgType
                ElseIf msg.msgType <> curmsgtype Then
                    sw.WriteLine()
                    curmsgtype = msg.msgType
                End If
                sw.WriteLine(msg.dbgDisplay)
                first = True
            Next
            For Each msg As MsgMgrMessage In othList
                If msg.msgType <> curmsgtype And curmsgtype = -1 Then
                    curmsgtype = msg.msgType
                ElseIf msg.msgType <> curmsgtype Then
                    sw.WriteLine()
                    curmsgtype = msg.msgType
                End If
                sw.WriteLine(msg.dbgDisplay)
                first = True
            Next
            ' Removes the fragments appended during merging, so the stored message shows only its
            ' own text on later calls. For example, a count recorded as 3 that grew to 7 is cut
            ' back to 3 from the end. This must run after all three lists are written.
            For Each entry As KeyValuePair(Of MsgMgrMessage, Integer) In restoreList
                While entry.Key.msgFragments.Count > entry.Value
                    entry.Key.msgFragments.RemoveAt(entry.Key.msgFragments.Count - 1)
                End While
            Next
            ' A level with no written messages adds no blank lines, so skipped or empty levels
            ' leave no gap in the file.
            If first Then
                sw.WriteLine()
                sw.WriteLine()
                sw.Flush()
            End If
' Skipped levels jump here, so the level still decrements and the loop moves on instead of
' repeating the same level.
continueLoop1:
            level -= 1
        Loop While level >= Output_Mod.warninglevelEnum.warninglevelInfo
        ' The writer is closed only after the last level, so the file's final contents appear once
        ' the whole walk is done.
        sw.Close()
    End Sub

    ''' <summary>
    ''' Writes one comma-separated record per stored message: a leading 1, the type number, the
    ''' parameter count, each parameter, the first object ID and the transient flag, each followed
    ''' by a comma. For example, type 85 with parameters P1 and 3 on object 12 gives
    ''' "1,85,2,P1,3,12," followed by the written flag and a comma.
    ''' </summary>
    Friend Sub dbgSaveMessages()
        Dim sw As New System.IO.StreamWriter(System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\msgmgrsavetest.txt")
        ' This walks the levels upward from info to error, the reverse of dbgDisplay. Every
        ' integer in between is read through messages.Item without a key check.
        For curlevel As Output_Mod.warninglevelEnum = Output_Mod.warninglevelEnum.warninglevelInfo To Output_Mod.warninglevelEnum.warninglevelError
            For Each curtype As messageTypeEnum In messages.Item(curlevel).Keys
                For Each curmsg As MsgMgrMessage In messages.Item(curlevel).Item(curtype)
                    Dim fullMsg As New System.Text.StringBuilder
                    fullMsg.Append(CInt(1) & ",") '1 just for legacy support.  1 was used to designate the old 'MSGS' parameter type.
                    ' The type is stored as its integer value, which is why existing enum numbers
                    ' must keep their values once records have been written.
                    fullMsg.Append(CInt(curmsg.msgType) & ",")
                    fullMsg.Append(curmsg.paramList.Count & ",")
                    For Each param As String In curmsg.paramList
                        fullMsg.Append(param & ",")
                    Next

                    ' Only objID(0) is written, so a message that refers to several objects keeps
                    ' just its first ID in the record.
                    fullMsg.Append(CStr(curmsg.objID(0)) & ",")
                    fullMsg.Append(CBooleanWrite(curmsg.isTransient) & ",")
                    sw.WriteLine(fullMsg.ToString)
                Next
            Next
        Next
        sw.Close()
    End Sub


    ''' <summary>
    ''' Builds a sample message for every type from UnknownMessage to maxEnum with placeholder
    ''' parameters and writes each one's dbgDisplay text to a desktop file, with a blank line
    ''' between entries. Nothing in the stored messages is read or changed.
    ''' </summary>
    Friend Sub dbgDumpAllMessages()
        Dim writer As New System.IO.StreamWriter(System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\messageDump.txt")
        ' The six placeholders are all different, so the output shows which parameter ended up in
        ' which place in each message text.
        Dim testparams As New List(Of String)
        testparams.Add("xxxx")
        testparams.Add("yyyy")
        testparams.Add("zzzz")
        testparams.Add("rrrr")
        testparams.Add("ssss")
        testparams.Add("tttt")
        For mType As MessageMgr.messageTypeEnum = MessageMgr.messageTypeEnum.UnknownMessage To MessageMgr.messageTypeEnum.maxEnum
            Dim testMessage As New MsgMgrMessage
            ' A fresh MsgMgrMessage is built for each type, so no text carries over from one type
            ' to the next.
            buildMsg(testMessage, mType, testparams, -1, False)
            writer.Write(testMessage.dbgDisplay)
            ' Two line breaks follow every entry because dbgDisplay's text is written with Write,
            ' which adds no line break of its own.
            writer.Write(vbNewLine & vbNewLine)
        Next

        writer.Close()
    End Sub

    ''' <summary>
    ''' Fills a DevExpress TreeList with one top-level node per warning level, then places a sample
    ''' of every message type under the node matching the level on the built message. A level not
    ''' named in the Select Case is not shown at all.
    ''' </summary>
    Friend Sub dbgDumpIntoTree(tree As DevExpress.XtraTreeList.TreeList)
        Dim testparams As New List(Of String)
        testparams.Add("xxxx")
        testparams.Add("yyyy")
        testparams.Add("zzzz")
        testparams.Add("rrrr")
        testparams.Add("ssss")
        testparams.Add("tttt")
        ' Passing Nothing as the parent to AppendNode adds the six level nodes at the top of the
        ' tree, in the order info to error.
        Dim rootNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
        Dim infoNode As New DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim cautionNode As New DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim recommendationNode As New DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim warningNode As New DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim criticalwarningNode As New DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim errorNode As New DevExpress.XtraTreeList.Nodes.TreeListNode
        ' The nodes created with New above are replaced here by the nodes AppendNode returns, and
        ' only those returned nodes are attached to the tree.
        infoNode = tree.AppendNode(New Object() {"INFORMATION"}, rootNode)
        cautionNode = tree.AppendNode(New Object() {"CAUTION"}, rootNode)
        recommendationNode = tree.AppendNode(New Object() {"RECOMMENDATION"}, rootNode)
        warningNode = tree.AppendNode(New Object() {"WARNING"}, rootNode)
        criticalwarningNode = tree.AppendNode(New Object() {"CRITICAL WARNING"}, rootNode)
        errorNode = tree.AppendNode(New Object() {"ERROR"}, rootNode)
        For mType As MessageMgr.messageTypeEnum = MessageMgr.messageTypeEnum.UnknownMessage To MessageMgr.messageTypeEnum.maxEnum
            Dim testMessage As New MsgMgrMessage
            ' The same placeholder list is passed for every type, so each sample shows the same
            ' six parameter values in different templates.
            buildMsg(testMessage, mType, testparams, -1, False)
            Select Case testMessage.warningLevel
                Case Output_Mod.warninglevelEnum.warninglevelInfo
                    testMessage.display(tree, infoNode, "", False)
                Case Output_Mod.warninglevelEnum.warninglevelCaution
                    testMessage.display(tree, cautionNode, "", False)
                Case Output_Mod.warninglevelEnum.warninglevelRecommendation
                    testMessage.display(tree, recommendationNode, "", False)
                Case Output_Mod.warninglevelEnum.warninglevelWarning
                    testMessage.display(tree, warningNode, "", False)
                Case Output_Mod.warninglevelEnum.warninglevelCritical
                    testMessage.display(tree, criticalwarningNode, "", False)
                Case Output_Mod.warninglevelEnum.warninglevelError
                    testMessage.display(tree, errorNode, "", False)
            End Select
        Next
        ' Expanding everything after all nodes are added shows every sample at once without any
        ' clicking.
        tree.ExpandAll()
    End Sub

    ''' <summary>
    ''' Appends the text of every stored message of one type, across all warning levels, to the
    ''' caller's list without clearing it first. The levels come from Enum.GetValues in order of
    ''' value. Levels or types with no entry are skipped, so an empty store adds nothing.
    ''' </summary>
    Friend Sub GetAllMessages(MessageEnum As messageTypeEnum, ByRef MessagesToReturn As List(Of String))
        For Each warnLevel As Output_Mod.warninglevelEnum In [Enum].GetValues(GetType(Output_Mod.warninglevelEnum))
            If messages.ContainsKey(warnLevel) AndAlso messages(warnLevel).ContainsKey(MessageEnum) Then
                For Each msg As MsgMgrMessage In messages(warnLevel)(MessageEnum)
                    MessagesToReturn.Add(msg.ToString)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends the text of every stored message at every level, in the order the level's dictionary
    ''' gives its type lists. Anything already in the caller's list is kept.
    ''' </summary>
    Friend Sub GetAllMessages(ByRef MessagesToReturn As List(Of String))
        For Each warnLevel As Output_Mod.warninglevelEnum In [Enum].GetValues(GetType(Output_Mod.warninglevelEnum))
            If messages.ContainsKey(warnLevel) Then
                For Each typeSorted As List(Of MsgMgrMessage) In messages(warnLevel).Values
                    For Each msg As MsgMgrMessage In typeSorted
                        MessagesToReturn.Add(msg.ToString)
                    Next
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Wraps the type filter overload so each call returns a new list holding only that type's
    ''' messages.
    ''' </summary>
    Friend Function GetAllMessages(MessageEnum As messageTypeEnum) As List(Of String)
        Dim MessagesToReturn As New List(Of String)
        GetAllMessages(MessageEnum, MessagesToReturn)
        Return MessagesToReturn
    End Function

    ''' <summary>
    ''' Wraps the unfiltered overload so each call returns a new list holding the text of every
    ''' stored message.
    ''' </summary>
    Friend Function GetAllMessages() As List(Of String)
        Dim MessagesToReturn As New List(Of String)
        GetAllMessages(MessagesToReturn)
        Return MessagesToReturn
    End Function

End Class
