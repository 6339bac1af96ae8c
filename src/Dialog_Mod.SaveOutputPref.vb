' Writes the output display preferences held in ComponentData.OutputData to an already-open text
' stream as "Key= value" lines. Each result category produces two lines: the comma-separated
' parameter IDs in display order, then the matching display units. The arrays are read from index
' 1 up to that category's used-parameter count. After those, report, formatting, transfer and
' colour settings follow, and a blank line closes the block. Any runtime error shows a caution
' box, and writing resumes at the following statement, so the rest of the block is still written.
Option Strict Off
Option Explicit On
Imports FathomXXIV
Imports DevExpress.Utils

Partial Module Dialog_Mod

    ''' <summary>
    ''' The caller opens the StreamWriter and keeps ownership of it. This sub neither flushes nor
    ''' closes it, so the caller must do that after the call. Every line begins with fixed key text
    ''' followed by "= ", and the lines always come out in the same sequence. Renaming a key or
    ''' moving a block changes what appears at that place in the saved file.
    ''' </summary>
    Friend Sub SaveOutputPref(ByVal StreamWriter As System.IO.StreamWriter)
        '************************************************************************
        '*  SubName:  SaveOutputPref (StreamWriter As StreamWriter)
        '*
        '*  Function: Write the output style to a File
        '************************************************************************
        On Error GoTo SaveError
        ' PrefString is rebuilt from its key text for every list line, so nothing from one
        ' category carries into the next.
        Dim PrefString As String
        Dim I As Integer

        'Pipe Output Order
        PrefString = "Pipe Data Order= "
        ' When NumPipeParamsUsed is 0, the loop body does not run and the line is just "Pipe Data
        ' Order= " with its trailing space. With three IDs 5, 2 and 9, the line becomes "Pipe Data
        ' Order= 5,2,9".
        For I = 1 To ComponentData.OutputData.NumPipeParamsUsed
            ' The comma goes before every item except the first, so the list never ends in a
            ' comma.
            If I > 1 Then PrefString = PrefString + ","
            ' ParamID is passed through CommonStrings.ToSTR before it is joined, while the units
            ' below are joined as they are.
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderPipe(I).ParamID)
        Next
        ' Appending an empty string leaves PrefString unchanged. The same step ends every list
        ' block below.
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Pipe Output Units
        PrefString = "Pipe Data Units= "
        ' This line uses the same count and array as the order line above, so the nth unit pairs
        ' with the nth ID. The unit text is joined with no quoting, so a comma inside a unit would
        ' look like a separator in the saved line.
        For I = 1 To ComponentData.OutputData.NumPipeParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderPipe(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Junction Output Order
        PrefString = "Junction Data Order= "
        ' Junction results repeat the pipe pattern, with DisplayOrderJct bounded by
        ' NumJctParamsUsed.
        For I = 1 To ComponentData.OutputData.NumJctParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderJct(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Junction Output Units
        PrefString = "Junction Data Units= "
        ' This loop must use NumJctParamsUsed, as the order loop does, to keep the units aligned
        ' with the IDs.
        For I = 1 To ComponentData.OutputData.NumJctParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderJct(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Pipe Transient Order
        PrefString = "Pipe Transient Data Order= "
        ' Pipe transient lists use their own array and count, which are separate from the
        ' steady-state pipe lists.
        For I = 1 To ComponentData.OutputData.NumPipeTransParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderPipeTrans(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Pipe Transient Units
        PrefString = "Pipe Transient Data Units= "
        For I = 1 To ComponentData.OutputData.NumPipeTransParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderPipeTrans(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Junction Transient Order
        PrefString = "Jct Transient Data Order= "
        ' The key here starts with "Jct" rather than "Junction", unlike the steady-state junction
        ' lines, so the two sets of keys differ.
        For I = 1 To ComponentData.OutputData.NumJctTransParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderJctTrans(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Junction Transient Units
        PrefString = "Jct Transient Data Units= "
        For I = 1 To ComponentData.OutputData.NumJctTransParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderJctTrans(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Pump Summary Order
        PrefString = "Pump Summary Order= "
        ' The pump, valve, heat exchanger and tank summary blocks follow. Each has its own
        ' DisplayOrder array and used count.
        For I = 1 To ComponentData.OutputData.NumPumpSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderPumpSum(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Pump Summary Units
        PrefString = "Pump Summary Units= "
        For I = 1 To ComponentData.OutputData.NumPumpSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderPumpSum(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Valve Summary Order
        PrefString = "Valve Summary Order= "
        ' Valve summary uses DisplayOrderValveSum with NumValveSumParamsUsed.
        For I = 1 To ComponentData.OutputData.NumValveSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderValveSum(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Valve Summary Units
        PrefString = "Valve Summary Units= "
        For I = 1 To ComponentData.OutputData.NumValveSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderValveSum(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Hex Summary Order
        PrefString = "Hex Summary Order= "
        ' Hex summary uses DisplayOrderHexSum with NumHexSumParamsUsed.
        For I = 1 To ComponentData.OutputData.NumHexSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderHexSum(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Hex Summary Units
        PrefString = "Hex Summary Units= "
        For I = 1 To ComponentData.OutputData.NumHexSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderHexSum(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Tank Summary Order
        PrefString = "Tank Summary Order= "
        ' Tank summary uses DisplayOrderTankSum with NumTankSumParamsUsed.
        For I = 1 To ComponentData.OutputData.NumTankSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderTankSum(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Tank Summary Units
        PrefString = "Tank Summary Units= "
        For I = 1 To ComponentData.OutputData.NumTankSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderTankSum(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Pump Transient Order
        PrefString = "Pump Transient Order= "
        ' The count field is NumPumpTransSumParamsUsed, but the array is DisplayOrderPumpTrans.
        ' The loop reads that array up to that count, so the array needs at least that many
        ' elements.
        For I = 1 To ComponentData.OutputData.NumPumpTransSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderPumpTrans(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Pump Transient Units
        PrefString = "Pump Transient Units= "
        For I = 1 To ComponentData.OutputData.NumPumpTransSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderPumpTrans(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Valve Transient Order
        PrefString = "Valve Transient Order= "
        ' Valve transient pairs NumValveTransSumParamsUsed with DisplayOrderValveTrans.
        For I = 1 To ComponentData.OutputData.NumValveTransSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderValveTrans(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Valve Transient Units
        PrefString = "Valve Transient Units= "
        For I = 1 To ComponentData.OutputData.NumValveTransSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderValveTrans(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Hex Transient Order
        PrefString = "Hex Transient Order= "
        ' Hex transient pairs NumHexTransSumParamsUsed with DisplayOrderHexTrans.
        For I = 1 To ComponentData.OutputData.NumHexTransSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderHexTrans(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Hex Transient Units
        PrefString = "Hex Transient Units= "
        For I = 1 To ComponentData.OutputData.NumHexTransSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderHexTrans(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Tank Transient Order
        PrefString = "Tank Transient Order= "
        ' Tank transient pairs NumTankTransSumParamsUsed with DisplayOrderTankTrans.
        For I = 1 To ComponentData.OutputData.NumTankTransSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderTankTrans(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Tank Transient Units
        PrefString = "Tank Transient Units= "
        For I = 1 To ComponentData.OutputData.NumTankTransSumParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderTankTrans(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Pipe Sizing Order
        PrefString = "Pipe Sizing Order= "
        ' The "Pipe Sizing" lines are written from the PipeOpt array and count.
        For I = 1 To ComponentData.OutputData.NumPipeOptParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderPipeOpt(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Pipe Sizing Units
        PrefString = "Pipe Sizing Units= "
        For I = 1 To ComponentData.OutputData.NumPipeOptParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderPipeOpt(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Pipe Cost Report Order
        PrefString = "Cost Report Order= "
        ' The cost report lists are the last category written before the scalar cost-report
        ' settings.
        For I = 1 To ComponentData.OutputData.NumCostReportParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderCostReport(I).ParamID)
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        'Pipe Cost Report Units
        PrefString = "Cost Report Units= "
        For I = 1 To ComponentData.OutputData.NumCostReportParamsUsed
            If I > 1 Then PrefString = PrefString + ","
            PrefString = PrefString + ComponentData.OutputData.DisplayOrderCostReport(I).OutputDisplayUnits
        Next
        PrefString = PrefString + ""
        StreamWriter.WriteLine(PrefString)

        ' Inside this With block, the loops still name ComponentData.OutputData in full, which is
        ' the same object as the With target.
        With ComponentData.OutputData
            ' These cost-report settings are written with CStr rather than the ToSTR or
            ' CBooleanWrite used elsewhere, so their text form is whatever CStr produces for each
            ' value's type.
            StreamWriter.WriteLine("Show Optimized Only= " + CStr(.ShowOptOnly))
            StreamWriter.WriteLine("Highlight Optimized= " + CStr(.HighlightOpt))
            StreamWriter.WriteLine("Dont Show Zero Cost= " + CStr(.DontShowZeroCost))
            StreamWriter.WriteLine("Group Pipe Costs= " + CStr(.GroupPipeCosts))
            StreamWriter.WriteLine("Show Subtotals Only= " + CStr(.ShowSubTotalsOnly))
            ' With Option Strict Off, + with a numeric operand can attempt numeric addition. The &
            ' operator always concatenates, whatever the type of UnitStyle and the decimal counts.
            StreamWriter.WriteLine("Unit Style= " & .UnitStyle)
            ' SubtotalNumDecimal and ItemsNumDecimal are written on separate lines, after Unit
            ' Style and in that order.
            StreamWriter.WriteLine("SubtotalNumDecimal= " & .SubtotalNumDecimal)
            StreamWriter.WriteLine("ItemsNumDecimal= " & .ItemsNumDecimal)

            'Pipe HT Output Order
            PrefString = "Pipe HT Data Order= "
            ' The pipe heat transfer lists use the same order-then-units pattern, read from
            ' DisplayOrderPipeHT up to NumPipeHTParamsUsed.
            For I = 1 To ComponentData.OutputData.NumPipeHTParamsUsed
                If I > 1 Then PrefString = PrefString + ","
                PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderPipeHT(I).ParamID)
            Next
            PrefString = PrefString + ""
            StreamWriter.WriteLine(PrefString)

            'Pipe HT Output Units
            PrefString = "Pipe HT Data Units= "
            For I = 1 To ComponentData.OutputData.NumPipeHTParamsUsed
                If I > 1 Then PrefString = PrefString + ","
                PrefString = PrefString + ComponentData.OutputData.DisplayOrderPipeHT(I).OutputDisplayUnits
            Next
            PrefString = PrefString + ""
            StreamWriter.WriteLine(PrefString)

            ' Slurry Data
            PrefString = "Slurry Output Order= "
            ' The slurry lists start at this line; the key says "Output" rather than "Data".
            For I = 1 To ComponentData.OutputData.NumSlurryParamsUsed
                If I > 1 Then PrefString = PrefString + ","
                PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderSlurry(I).ParamID)
            Next
            PrefString = PrefString + ""
            StreamWriter.WriteLine(PrefString)

            'Slurry Output Units
            PrefString = "Slurry Output Units= "
            For I = 1 To ComponentData.OutputData.NumSlurryParamsUsed
                If I > 1 Then PrefString = PrefString + ","
                PrefString = PrefString + ComponentData.OutputData.DisplayOrderSlurry(I).OutputDisplayUnits
            Next
            PrefString = PrefString + ""
            StreamWriter.WriteLine(PrefString)

            'Slurry Transient Order
            PrefString = "Slurry Transient Order= "
            ' Slurry transient lists use NumSlurryTransParamsUsed with DisplayOrderSlurryTrans.
            For I = 1 To ComponentData.OutputData.NumSlurryTransParamsUsed
                If I > 1 Then PrefString = PrefString + ","
                PrefString = PrefString + CommonStrings.ToSTR(ComponentData.OutputData.DisplayOrderSlurryTrans(I).ParamID)
            Next
            PrefString = PrefString + ""
            StreamWriter.WriteLine(PrefString)

            'Slurry Transient Units
            PrefString = "Slurry Transient Units= "
            For I = 1 To ComponentData.OutputData.NumSlurryTransParamsUsed
                If I > 1 Then PrefString = PrefString + ","
                PrefString = PrefString + ComponentData.OutputData.DisplayOrderSlurryTrans(I).OutputDisplayUnits
            Next
            PrefString = PrefString + ""
            StreamWriter.WriteLine(PrefString)

            PrefString = "General Section Options= "
            PrefString = PrefString + ","
            PrefString = PrefString + ","
            PrefString = PrefString + ","
            PrefString = PrefString + ","
            PrefString = PrefString + ","
            PrefString = PrefString + ","
            PrefString = PrefString + ","
            ' Each flag is converted with ToSTR and followed by a comma that closes its field.
            PrefString = PrefString & CommonStrings.ToSTR(.BalanceDetail) & ","
            PrefString = PrefString & CommonStrings.ToSTR(.ShowControlValves) & ","
            PrefString = PrefString & CommonStrings.ToSTR(.ShowReliefValves) & ","
            PrefString = PrefString & CommonStrings.ToSTR(.ShowCheckValves) & ","
            PrefString = PrefString & CommonStrings.ToSTR(.ShowRegularValves) & ","
            PrefString = PrefString & CommonStrings.ToSTR(.DetailedOptControls) & ","
            ' This comma alone leaves field 14 empty between DetailedOptControls and
            ' ShowThreeWayValves.
            PrefString = PrefString + ","
            ' No comma follows the last field, so the line ends with the ShowThreeWayValves value.
            PrefString = PrefString & CommonStrings.ToSTR(.ShowThreeWayValves)
            StreamWriter.WriteLine(PrefString)

            ' Grid and number formatting options follow, each on its own line.
            StreamWriter.WriteLine("Wrap Headers= " + CStr(.WrapHeaders))
            ' Digits, Exponential, DecAlign and Limit are written with CStr, one per line.
            StreamWriter.WriteLine("Digits= " + CStr(.Digits))
            StreamWriter.WriteLine("Use Exponential= " + CStr(.Exponential))
            StreamWriter.WriteLine("Column Alignment= " + CStr(.DecAlign))
            StreamWriter.WriteLine("Magnitude Limit= " + CStr(.Limit))
            ' The output destination flags come next: printer first, then file.
            StreamWriter.WriteLine("Output To Printer= " + CStr(.OutputToPrinter))
            StreamWriter.WriteLine("Output To File= " + CStr(.OutputToFile))
            ' The transfer settings are auto transfer, valve state and whether the model is saved
            ' after transfer.
            StreamWriter.WriteLine("Auto Transfer Results= " + CStr(.AutoTransfer))
            StreamWriter.WriteLine("Transfer Valve State= " + CStr(.XferValveState))
            StreamWriter.WriteLine("Save Model After Transfer= " + CStr(.SaveModel))

            ' Title and TimeFormat are written as raw text. A line break inside either one would
            ' split its value across lines of the file.
            StreamWriter.WriteLine("Analysis Title= " + .Title)
            StreamWriter.WriteLine("TimeFormat= " + .TimeFormat)
            ' This boolean is written with CommonNumbers.CBooleanWrite rather than CStr, as is
            ' ShowGridsBW below.
            StreamWriter.WriteLine("DAReverseColors= " + CommonNumbers.CBooleanWrite(.DesignAlertReverseColors))
            ' ColorTranslator.ToOle turns each Color into an OLE colour integer, so the colour's
            ' alpha channel is not carried into the file. ToSTR then turns that integer into text.
            StreamWriter.WriteLine("DABackColor= " & CommonStrings.ToSTR(System.Drawing.ColorTranslator.ToOle(.DesignAlertBackColor)))
            StreamWriter.WriteLine("DAForeColor= " & CommonStrings.ToSTR(System.Drawing.ColorTranslator.ToOle(.DesignAlertForeColor)))
            ' The grid header and fixed-column colours follow the same ToOle and ToSTR path.
            StreamWriter.WriteLine("GridHeaderColor= " + CommonStrings.ToSTR(System.Drawing.ColorTranslator.ToOle(.HeaderColor)))
            StreamWriter.WriteLine("GridFixedColumnColor= " & CommonStrings.ToSTR(System.Drawing.ColorTranslator.ToOle(.FixedColColor)))

            ' These display flags for grids and results are written with CBooleanWrite and ToSTR
            ' respectively.
            StreamWriter.WriteLine("ShowGridsBW= " & CommonNumbers.CBooleanWrite(.ShowGridsBW))
            ' ShowResultsDiagCol is passed through ToSTR, like the General Section Options fields.
            StreamWriter.WriteLine("ShowResultsDiagCol= " & CommonStrings.ToSTR(.ShowResultsDiagCol))

            'Jct Connectors
            StreamWriter.WriteLine("Show Jct Connectors= " + CStr(.ShowJctConnectors))

        End With

        ' The empty line ends the preference block, separating it from whatever the caller writes
        ' next.
        StreamWriter.WriteLine()
        ' Exit Sub keeps a run without errors from falling through into the error handler.
        Exit Sub
SaveError:
        ' The message joins the error description, the number in parentheses and this sub's name.
        ' For a description "X" with number 5, the box reads "X (5). Error in SaveOutputPref().".
        CommonNumbers.CautionBox((Err.Description & (" (" & (CStr(Err.Number) & "). Error in SaveOutputPref()."))))
        ' Resume Next continues at the statement after the one that failed. Each failing statement
        ' therefore raises its own caution box, and the remaining lines are still attempted.
        Resume Next
    End Sub

End Module
