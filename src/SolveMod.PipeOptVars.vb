Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid
Imports DevExpress.Spreadsheet

Partial Module SolveMod


    ''' <summary>
    ''' Fills TempArray(i1..i2) with one numeric result per row for the result tables. A number is
    ''' written only by the cases below; every other OutType gets the special flag value from Case
    ''' Else. When OptimizationUse is OptimizationUseGSC the routine returns at once and leaves
    ''' TempArray exactly as the caller passed it.
    ''' </summary>
    Friend Sub GetPipeOptOutputVars(ByRef NumDataObjs As Integer, ByRef RowOptPipeIndex As Integer(), ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef UseOutputFile As Boolean = False)

        'This function collects output variables into an array of values depending on type
        'OutType - valid values are see types listed in SetPipeDataGrid below
        'Index - which row to update: 0 - original , > 0 row number ,-1 for all rows
        'ConvertUnits - true to convert to selected units within this routine

        If OptimizationUse = OptimizationUseEnum.OptimizationUseGSC Then Exit Sub


        ' Row range: Index > 0 fills only that row. Index = -1 fills 1..MSOptPipeOutput.NumItems.
        ' Any other value, 0 or below -1, fills 1..NumDataObjs. TempArray is indexed from 1, so it
        ' needs an upper bound of at least i2.
        Dim i1, i2 As Integer
        ' This is a Single, so a conversion factor is kept to about seven significant digits
        ' before it multiplies a Double value.
        Dim xMultiply As Single
        Dim UseOutFile As Boolean = UseOutputFile

        'Set up indicies
        If Index > 0 Then
            'Just set up one row
            i1 = Index
            i2 = Index
        Else
            ' NumDataObjs is ignored on this path; the row count comes from the multiscenario
            ' output object.
            If Index = -1 Then
                'All scenarios
                i1 = 1
                i2 = MSOptPipeOutput.NumItems
            Else
                'Optimization or Base Pipes
                i1 = 1
                i2 = NumDataObjs
            End If
        End If

        ' Without conversion every value stays in the stored base units (feet, square feet, or the
        ' base cost units).
        If ConvertUnits = False Then xMultiply = 1.0

        'Go through all variables that can be displayed
        Select Case OutType

            Case 4 'Pipe size
                ' Units is the same for every row, so the factor is worked out once before the
                ' loop.
                If ConvertUnits Then xMultiply = Convert_From_Feet(Units)

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                ' Row index i3 is Long; the bounds are copied from the Integer i1 and i2.
                For i3 As Long = L_I1 To L_I2

                    ' Diameters are reported only at OptimizeLevel 4 or above. Below that, every
                    ' row gets the special flag for code 3.
                    If OptimizationData.OptimizeLevel >= 4 Then
                        Dim Pipe As Pipe_Cls = Nothing
                        Dim PipeID As Integer

                        Dim xImportMult As Double
                        Dim xUnits As String
                        'Get value from multiscenario output object and which pipe to get it from
                        GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, OutType, 0, UseOutFile, False, PipeID, xImportMult, xUnits)

                        ' The helper returns either a live pipe (PipeID > 0) or, with PipeID not
                        ' above 0, a value read for the row in xImportMult. Only the live-pipe
                        ' path depends on the geometry and discrete tests.
                        If PipeID > 0 Then
                            Pipe = PipeObj(PipeID)
                            ' Only discrete or dependent circular pipes have a solver diameter.
                            ' Rectangular pipes and continuous pipes get the flag instead.
                            If Pipe.IsPipeDiscreteOrDependent And Pipe.Geometry = CompGeometryEnum.CompGeomCircular Then
                                'If pipe is diescrete or dependent 
                                'and the pipe is actually modeled as discrete
                                'probably should look at the optimization engine...,
                                'The number of diameters passed on
                                TempArray(i3) = xMultiply * PipeObj(PipeID).IDFeet(diaChangeEnum.diaSolver)
                            Else
                                TempArray(i3) = GetSpecialOutputFlags(3, False)
                            End If
                            Pipe = Nothing
                        Else
                            'If no pipe, pluck it from the multiscenarioout object
                            If xImportMult > GetSpecialOutputFlags(0, True) Then
                                ' Only imported values above the threshold for code 0 are scaled.
                                ' The Else branch copies anything at or below it exactly as read,
                                ' so flag values in the file are not multiplied.
                                TempArray(i3) = xMultiply * xImportMult
                            Else
                                TempArray(i3) = xImportMult

                            End If
                        End If

                    Else
                        TempArray(i3) = GetSpecialOutputFlags(3, False)
                    End If

                Next

            ' Area does not use the OptimizeLevel gate for Rect geometry. Other pipes need
            ' discrete or dependent sizing and level 4 or above.
            Case 5 'Pipe area
                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    Dim PipeID As Integer

                    Dim xImportMult As Double
                    Dim xUnits As String
                    'Get value from multiscenario output object and which pipe to get it from
                    GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, OutType, 0, UseOutFile, False, PipeID, xImportMult, xUnits)

                    ' xMultiply can change from row to row in this case. Every branch that
                    ' multiplies therefore sets it again before using it, and any new branch must
                    ' do the same.
                    If PipeID > 0 Then
                        ' For Rect pipes NonCylinderDimension1 is taken as the area in its own
                        ' units. The factor is (factor for Units) / (factor for the stored units).
                        ' If those are 144 and 1, a stored 2 becomes 288.
                        If PipeObj(PipeID).Geometry = CompGeometryEnum.CompGeomRect Then
                            'Override units (Convert from area to area)
                            If ConvertUnits Then xMultiply = Convert_From_Feet_Squared(Units) / Convert_From_Feet_Squared(PipeObj(PipeID).NonCylinderDimension1Units)
                            TempArray(i3) = xMultiply * PipeObj(PipeID).NonCylinderDimension1
                        ElseIf PipeObj(PipeID).IsPipeDiscreteOrDependent And OptimizationData.OptimizeLevel >= 4 Then
                            'Only give area for discrete pipes
                            If Not String.IsNullOrEmpty(Units) Then
                                ' An empty Units falls back to the preferred area units. Units
                                ' itself is not overwritten here.
                                If ConvertUnits Then xMultiply = Convert_From_Feet_Squared(Units)
                            Else
                                If ConvertUnits Then xMultiply = Convert_From_Feet_Squared(ParameterData.PreferredUnits(CompPropNumEnum.AreaSqFt))
                            End If
                            ' Area uses the diaSolverReduced size, while the length cases use
                            ' diaSolver.
                            TempArray(i3) = xMultiply * PipeObj(PipeID).Area(diaChangeEnum.diaSolverReduced)
                        Else
                            ' Rows that get the flag here are never scaled.
                            TempArray(i3) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        'If no pipe, pluck it from the multiscenarioout object
                        If Not String.IsNullOrEmpty(Units) Then
                            ' The imported path needs the same empty-Units fallback as the live
                            ' pipe path, so both give the same units.
                            If ConvertUnits Then xMultiply = Convert_From_Feet_Squared(Units)
                        Else
                            If ConvertUnits Then xMultiply = Convert_From_Feet_Squared(ParameterData.PreferredUnits(CompPropNumEnum.AreaSqFt))
                        End If

                        If xImportMult > GetSpecialOutputFlags(0, True) Then
                            TempArray(i3) = xMultiply * xImportMult
                        Else
                            TempArray(i3) = xImportMult

                        End If
                    End If

                Next

                ' Duct width, duct height, width and height (cases 9, 10, 12 and 13) follow the
                ' pattern of case 4 but apply only to Rectangular geometry. Case 11 applies only
                ' to Circular geometry.
                Case 9 'Pipe duct width
                If ConvertUnits Then xMultiply = Convert_From_Feet(Units)

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2
                    If OptimizationData.OptimizeLevel >= 4 Then
                        Dim Pipe As Pipe_Cls = Nothing
                        Dim PipeID As Integer

                        Dim xImportMult As Double
                        Dim xUnits As String
                        'Get value from multiscenario output object and which pipe to get it from
                        GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, OutType, 0, UseOutFile, False, PipeID, xImportMult, xUnits)

                        If PipeID > 0 Then
                            Pipe = PipeObj(PipeID)
                            ' Rectangular is tested here, while the area case tests Rect. These
                            ' are separate enum members.
                            If Pipe.IsPipeDiscreteOrDependent And Pipe.Geometry = CompGeometryEnum.CompGeomRectangular Then
                                'If pipe is diescrete or dependent 
                                'and the pipe is actually modeled as discrete
                                'probably should look at the optimization engine...,
                                'The number of diameters passed on
                                TempArray(i3) = xMultiply * PipeObj(PipeID).DuctWidthFeet(diaChangeEnum.diaSolver)
                            Else
                                TempArray(i3) = GetSpecialOutputFlags(3, False)
                            End If
                            Pipe = Nothing
                        Else
                            'If no pipe, pluck it from the multiscenarioout object
                            If xImportMult > GetSpecialOutputFlags(0, True) Then
                                TempArray(i3) = xMultiply * xImportMult
                            Else
                                TempArray(i3) = xImportMult

                            End If
                        End If
                    Else
                        TempArray(i3) = GetSpecialOutputFlags(3, False)
                    End If
                Next

            Case 10 'Pipe duct height
                If ConvertUnits Then xMultiply = Convert_From_Feet(Units)

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    If OptimizationData.OptimizeLevel >= 4 Then
                        Dim Pipe As Pipe_Cls = Nothing
                        Dim PipeID As Integer

                        Dim xImportMult As Double
                        Dim xUnits As String
                        'Get value from multiscenario output object and which pipe to get it from
                        GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, OutType, 0, UseOutFile, False, PipeID, xImportMult, xUnits)

                        If PipeID > 0 Then
                            Pipe = PipeObj(PipeID)
                            If Pipe.IsPipeDiscreteOrDependent And Pipe.Geometry = CompGeometryEnum.CompGeomRectangular Then
                                'If pipe is diescrete or dependent 
                                'and the pipe is actually modeled as discrete
                                'probably should look at the optimization engine...,
                                'The number of diameters passed on
                                TempArray(i3) = xMultiply * PipeObj(PipeID).DuctHeightFeet(diaChangeEnum.diaSolver)
                            Else
                                TempArray(i3) = GetSpecialOutputFlags(3, False)
                            End If
                            Pipe = Nothing
                        Else
                            'If no pipe, pluck it from the multiscenarioout object
                            If xImportMult > GetSpecialOutputFlags(0, True) Then
                                TempArray(i3) = xMultiply * xImportMult
                            Else
                                TempArray(i3) = xImportMult

                            End If
                        End If
                    Else
                        TempArray(i3) = GetSpecialOutputFlags(3, False)
                    End If

                Next

            Case 11 'Pipe continuous diameter
                If ConvertUnits Then xMultiply = Convert_From_Feet(Units)

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    If OptimizationData.OptimizeLevel >= 4 Then
                        Dim Pipe As Pipe_Cls = Nothing
                        Dim PipeID As Integer

                        Dim xImportMult As Double
                        Dim xUnits As String
                        'Get value from multiscenario output object and which pipe to get it from
                        GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, OutType, 0, UseOutFile, False, PipeID, xImportMult, xUnits)

                        If PipeID > 0 Then
                            Pipe = PipeObj(PipeID)
                            If Pipe.IsPipeDiscreteOrDependent And Pipe.Geometry = CompGeometryEnum.CompGeomCircular Then
                                'If pipe is diescrete or dependent 
                                'and the pipe is actually modeled as discrete
                                'probably should look at the optimization engine...,
                                'The number of diameters passed on
                                TempArray(i3) = xMultiply * PipeObj(PipeID).ContinuousDiaFt
                            Else
                                TempArray(i3) = GetSpecialOutputFlags(3, False)
                            End If
                            Pipe = Nothing
                        Else
                            'If no pipe, pluck it from the multiscenarioout object
                            If xImportMult > GetSpecialOutputFlags(0, True) Then
                                TempArray(i3) = xMultiply * xImportMult
                            Else
                                TempArray(i3) = xImportMult

                            End If
                        End If
                    Else
                        TempArray(i3) = GetSpecialOutputFlags(3, False)
                    End If

                Next

            Case 12 'Pipe width
                If ConvertUnits Then xMultiply = Convert_From_Feet(Units)

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    If OptimizationData.OptimizeLevel >= 4 Then
                        Dim Pipe As Pipe_Cls = Nothing
                        Dim PipeID As Integer

                        Dim xImportMult As Double
                        Dim xUnits As String
                        'Get value from multiscenario output object and which pipe to get it from
                        GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, OutType, 0, UseOutFile, False, PipeID, xImportMult, xUnits)

                        If PipeID > 0 Then
                            Pipe = PipeObj(PipeID)
                            If Pipe.IsPipeDiscreteOrDependent And Pipe.Geometry = CompGeometryEnum.CompGeomRectangular Then
                                'If pipe is diescrete or dependent 
                                'and the pipe is actually modeled as discrete
                                'probably should look at the optimization engine...,
                                'The number of diameters passed on
                                TempArray(i3) = xMultiply * PipeObj(PipeID).ContinuousWidthFt
                            Else
                                TempArray(i3) = GetSpecialOutputFlags(3, False)
                            End If
                            Pipe = Nothing
                        Else
                            'If no pipe, pluck it from the multiscenarioout object
                            If xImportMult > GetSpecialOutputFlags(0, True) Then
                                TempArray(i3) = xMultiply * xImportMult
                            Else
                                TempArray(i3) = xImportMult

                            End If
                        End If
                    Else
                        TempArray(i3) = GetSpecialOutputFlags(3, False)
                    End If

                Next

            Case 13 'Pipe height
                If ConvertUnits Then xMultiply = Convert_From_Feet(Units)

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    If OptimizationData.OptimizeLevel >= 4 Then
                        Dim Pipe As Pipe_Cls = Nothing
                        Dim PipeID As Integer

                        Dim xImportMult As Double
                        Dim xUnits As String
                        'Get value from multiscenario output object and which pipe to get it from
                        GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, OutType, 0, UseOutFile, False, PipeID, xImportMult, xUnits)

                        If PipeID > 0 Then
                            Pipe = PipeObj(PipeID)
                            If Pipe.IsPipeDiscreteOrDependent And Pipe.Geometry = CompGeometryEnum.CompGeomRectangular Then
                                'If pipe is diescrete or dependent 
                                'and the pipe is actually modeled as discrete
                                'probably should look at the optimization engine...,
                                'The number of diameters passed on
                                TempArray(i3) = xMultiply * PipeObj(PipeID).ContinuousHeightFt
                            Else
                                TempArray(i3) = GetSpecialOutputFlags(3, False)
                            End If
                            Pipe = Nothing
                        Else
                            'If no pipe, pluck it from the multiscenarioout object
                            If xImportMult > GetSpecialOutputFlags(0, True) Then
                                TempArray(i3) = xMultiply * xImportMult
                            Else
                                TempArray(i3) = xImportMult

                            End If
                        End If
                    Else
                        TempArray(i3) = GetSpecialOutputFlags(3, False)
                    End If

                Next

            ' OutType 6 reads SolverCost and 19 reads OriginalTotalCost. Both use the same
            ' conversion factor.
            Case 6, 19 'Total pipe cost, Annual pipe cost

                ' With any automated sizing in use, the cost category and cost type come from the
                ' optimization objective. Otherwise they come from CostSettings.
                Dim CostDataType As optobjCategoryEnum
                If IsAutomatedSizingUsedAny() = True Then
                    CostDataType = OptimizationData.ObjectiveCategory
                Else
                    CostDataType = CostSettings.CostDataType
                End If

                ' Set to 1 whatever ConvertUnits says. A category that is neither engineering nor
                ' monetary therefore leaves costs unscaled.
                xMultiply = 1
                If CostDataType = optobjCategoryEnum.optobjCatEngineering Then
                    If IsAutomatedSizingUsedAny() = True Then
                        ' Engineering costs are converted from the unit of cost type entry 1 to
                        ' Units.
                        If ConvertUnits Then xMultiply = GetEngUnitConversionFactor(OptimizationData.ObjectiveCostType(1), Units)
                    Else
                        If ConvertUnits Then xMultiply = GetEngUnitConversionFactor(CostSettings.CostType(1), Units)
                    End If
                ElseIf CostDataType = optobjCategoryEnum.optobjCatMonetary Then
                    ' When Units is not a money unit, the preferred money unit is used for the
                    ' factor instead.
                    If IsUnitsInFamily(UnitFamilyEnum.MoneyFamily, Units) = False Then
                        If ConvertUnits Then xMultiply = Convert_From_USDollars(ParameterData.PreferredUnits(CompPropNumEnum.MoneySingle))
                        ' Units is ByRef, so the caller gets the unit that was actually applied.
                        ' The header and the values then agree.
                        Units = ParameterData.PreferredUnits(CompPropNumEnum.MoneySingle)
                    Else
                        If ConvertUnits Then xMultiply = Convert_From_USDollars(Units)
                    End If
                End If

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    ' Costs need only OptimizeLevel above 0, a lower bar than the sizes (4 or
                    ' above).
                    If OptimizationData.OptimizeLevel > 0 Then
                        Dim Pipe As Pipe_Cls = Nothing
                        Dim PipeID As Integer

                        Dim xImportMult As Double
                        Dim xUnits As String
                        'Get value from multiscenario output object and which pipe to get it from
                        GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, OutType, 0, UseOutFile, False, PipeID, xImportMult, xUnits)

                        If PipeID > 0 Then
                            Pipe = PipeObj(PipeID)
                            ' This test depends on the order of optlevelEnum. Only flags at or
                            ' above FixedSize give a cost; lower ones give the flag.
                            If Pipe.OptimizeFlag >= optlevelEnum.FixedSize Then
                                If OutType = 6 Then
                                    TempArray(i3) = xMultiply * PipeObj(PipeID).SolverCost
                                Else
                                    TempArray(i3) = xMultiply * PipeObj(PipeID).OriginalTotalCost
                                End If
                            Else
                                TempArray(i3) = GetSpecialOutputFlags(3, False)
                            End If
                            Pipe = Nothing
                        Else
                            'If no pipe, pluck it from the multiscenarioout object
                            If xImportMult > GetSpecialOutputFlags(0, True) Then
                                TempArray(i3) = xMultiply * xImportMult
                            Else
                                TempArray(i3) = xImportMult

                            End If
                        End If
                    Else
                        TempArray(i3) = GetSpecialOutputFlags(3, False)
                    End If

                Next
            ' This also covers the input-only types (1-3, 7, 8, 14-18), which get the flag value
            ' for every row in range. It loops directly over the Integer bounds.
            Case Else
                For i3 As Long = i1 To i2
                    TempArray(i3) = GetSpecialOutputFlags(3, False)
                Next
        End Select
    End Sub


    ''' <summary>
    ''' String counterpart of GetPipeOptOutputVars, with the same row range rules. There is no
    ''' OptimizationUseGSC exit and no Case Else, so an unlisted InputType leaves TempStrArray
    ''' unchanged.
    ''' </summary>
    Friend Sub GetPipeOptInputVars(ByRef NumDataObjs As Integer, ByRef RowOptPipeIndex As Integer(), ByRef TempStrArray() As String, _
                                ByRef InputType As Integer, ByRef Index As Integer, Optional ByRef UseOutputFile As Boolean = False)

        'This function collects input variables into an array of strings depending on type
        'InputType - valid values are see types listed in SetPipeDataGrid below
        'Index - which row to update: 0 - original , > 0 row number ,-1 for all rows

        Dim i1, i2 As Integer
        ' Declared once for all rows and cases. Each row depends on the helper call to set it for
        ' that row.
        Dim PipeID As Integer
        Dim UseOutFile As Boolean = UseOutputFile

        'Set up indicies
        If Index > 0 Then
            'Just set up one row
            i1 = Index
            i2 = Index
        Else
            If Index = -1 Then
                'All scenarios
                i1 = 1
                i2 = MSOptPipeOutput.NumItems
            Else
                'Optimization or Base Pipes
                i1 = 1
                i2 = NumDataObjs
            End If
        End If


        'Go through all variables that can be displayed
        'The logic below should mimic the Select Case setup in the function GetPipeOptOutputVars above
        Select Case InputType
            ' Material, size (case 2), class (case 3), Size (17) and material type (18) are shown
            ' only for discrete or dependent pipes at OptimizeLevel 4 or above. Other live pipes
            ' get the N/A text.
            Case 1 'Pipe material

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    Dim Dum As Double 'These two fields should not be used in this case, but need to be filled in
                    Dim DumS As String 'This may change in the future

                    'Get value from multiscenario output object and which pipe to get it from
                    GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, InputType, 0, False, UseOutFile, PipeID, Dum, DumS)

                    ' With no live pipe, the text read for the row in DumS is shown as it stands.
                    If PipeID > 0 Then
                        If PipeObj(PipeID).IsPipeDiscreteOrDependent And OptimizationData.OptimizeLevel >= 4 Then
                            'If pipe is multiple choice
                            TempStrArray(i3) = PipeObj(PipeID).Material
                        Else
                            TempStrArray(i3) = GetSpecialOutputTextNA()
                        End If
                    Else
                        'If no pipe, pluck it from the multiscenarioout object
                        TempStrArray(i3) = DumS
                    End If

                Next

            Case 2 'pipe size

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    Dim Dum As Double 'These two fields should not be used in this case, but need to be filled in
                    Dim DumS As String 'This may change in the future

                    'Get value from multiscenario output object and which pipe to get it from
                    GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, InputType, 0, False, UseOutFile, PipeID, Dum, DumS)

                    If PipeID > 0 Then
                        If PipeObj(PipeID).IsPipeDiscreteOrDependent And OptimizationData.OptimizeLevel >= 4 Then
                            'If pipe is multiple choice
                            TempStrArray(i3) = PipeObj(PipeID).SolverSize
                        Else
                            TempStrArray(i3) = GetSpecialOutputTextNA()
                        End If
                    Else
                        'If no pipe, pluck it from the multiscenarioout object
                        TempStrArray(i3) = DumS
                    End If

                Next

            Case 3 'pipe class

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    Dim Dum As Double 'These two fields should not be used in this case, but need to be filled in
                    Dim DumS As String 'This may change in the future

                    'Get value from multiscenario output object and which pipe to get it from
                    GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, InputType, 0, False, UseOutFile, PipeID, Dum, DumS)

                    If PipeID > 0 Then
                        If PipeObj(PipeID).IsPipeDiscreteOrDependent And OptimizationData.OptimizeLevel >= 4 Then
                            'If pipe is multiple choice
                            TempStrArray(i3) = PipeObj(PipeID).SolverMaterialType
                        Else
                            TempStrArray(i3) = GetSpecialOutputTextNA()
                        End If
                    Else
                        'If no pipe, pluck it from the multiscenarioout object
                        TempStrArray(i3) = DumS
                    End If

                Next

            Case 7 'Link type

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    Dim Dum As Double 'These two fields should not be used in this case, but need to be filled in
                    Dim DumS As String 'This may change in the future

                    'Get value from multiscenario output object and which pipe to get it from
                    GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, InputType, 0, False, UseOutFile, PipeID, Dum, DumS)

                    If PipeID > 0 Then
                        ' Link type has no level or geometry test. Every live pipe gets the text
                        ' from GetPipeLinkCSGText, built from its flag, link data and ID.
                        TempStrArray(i3) = Solver3.GetPipeLinkCSGText(PipeObj(PipeID).OptimizeFlag, PipeObj(PipeID).LinkData, PipeID)
                    Else
                        'If no pipe, pluck it from the multiscenarioout object
                        TempStrArray(i3) = DumS
                    End If

                Next

            ' Link name passes DoParam (always False) where the other cases pass UseOutFile. It is
            ' looked up the same way whichever source is chosen.
            Case 8 'Link name

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    Dim Dum As Double 'These two fields should not be used in this case, but need to be filled in
                    Dim DumS As String 'This may change in the future
                    Dim DoParam As Boolean

                    DoParam = False
                    'Get value from multiscenario output object and which pipe to get it from
                    GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, InputType, 0, False, DoParam, PipeID, Dum, DumS)
                    If PipeID > 0 Then

                        TempStrArray(i3) = PipeObj(PipeID).Name

                    Else
                        ' Rows with no live pipe show N/A here rather than the text in DumS.
                        TempStrArray(i3) = GetSpecialOutputTextNA()

                    End If

                Next

            ' Case 14 applies to circular pipes. Cases 15 and 16 apply the same format to the
            ' width and height of rectangular pipes.
            Case 14 'Pipe dia multiple in, +1 format 1+round, no plus normal

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    Dim Dum As Double 'These two fields should not be used in this case, but need to be filled in
                    Dim DumS As String 'This may change in the future
                    Dim DoParam As Boolean

                    DoParam = False
                    'Get value from multiscenario output object and which pipe to get it from
                    GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, InputType, 0, DoParam, UseOutFile, PipeID, Dum, DumS)

                    If PipeID > 0 Then
                        ' All three tests are required. Any other live pipe gets N/A instead of a
                        ' count.
                        If PipeObj(PipeID).IsPipeDiscreteOrDependent And OptimizationData.OptimizeLevel >= 4 And PipeObj(PipeID).Geometry = CompGeometryEnum.CompGeomCircular Then

                            ' A positive count gets a leading "+": 2 is shown as "+" followed by
                            ' ToSTR(2). Zero and negative counts are written by ToSTR alone.
                            If PipeObj(PipeID).DiaNumDiscreteFromCont > 0 Then
                                TempStrArray(i3) = "+" & ToSTR(PipeObj(PipeID).DiaNumDiscreteFromCont)
                            Else
                                TempStrArray(i3) = ToSTR(PipeObj(PipeID).DiaNumDiscreteFromCont)
                            End If
                        Else

                            TempStrArray(i3) = GetSpecialOutputTextNA()
                        End If
                    Else

                        TempStrArray(i3) = DumS
                    End If

                Next

                ' Same layout as case 14, but it reads WidthNumDiscreteFromCont and needs
                ' Rectangular geometry.
                Case 15 'Pipe width num in, same as 14, has format of 1+round, no plus normal and applies to width

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    Dim Dum As Double 'These two fields should not be used in this case, but need to be filled in
                    Dim DumS As String 'This may change in the future
                    Dim DoParam As Boolean

                    DoParam = False
                    'Get value from multiscenario output object and which pipe to get it from
                    GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, InputType, 0, DoParam, UseOutFile, PipeID, Dum, DumS)

                    If PipeID > 0 Then
                        If PipeObj(PipeID).IsPipeDiscreteOrDependent And OptimizationData.OptimizeLevel >= 4 And PipeObj(PipeID).Geometry = CompGeometryEnum.CompGeomRectangular Then
                            If PipeObj(PipeID).WidthNumDiscreteFromCont > 0 Then
                                TempStrArray(i3) = "+" & ToSTR(PipeObj(PipeID).WidthNumDiscreteFromCont)
                            Else
                                TempStrArray(i3) = ToSTR(PipeObj(PipeID).WidthNumDiscreteFromCont)

                            End If
                        Else
                            TempStrArray(i3) = GetSpecialOutputTextNA()

                        End If
                    Else

                        TempStrArray(i3) = DumS
                    End If

                Next

                ' Same layout as case 15, but it reads HeightNumDiscreteFromCont.
                Case 16 'Pipe height num in, see 15

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    Dim Dum As Double 'These two fields should not be used in this case, but need to be filled in
                    Dim DumS As String 'This may change in the future
                    Dim DoParam As Boolean

                    DoParam = False
                    'Get value from multiscenario output object and which pipe to get it from
                    GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, InputType, 0, DoParam, UseOutFile, PipeID, Dum, DumS)

                    If PipeID > 0 Then
                        If PipeObj(PipeID).IsPipeDiscreteOrDependent And OptimizationData.OptimizeLevel >= 4 And PipeObj(PipeID).Geometry = CompGeometryEnum.CompGeomRectangular Then
                            If PipeObj(PipeID).HeightNumDiscreteFromCont > 0 Then
                                TempStrArray(i3) = "+" & ToSTR(PipeObj(PipeID).HeightNumDiscreteFromCont)
                            Else
                                TempStrArray(i3) = ToSTR(PipeObj(PipeID).HeightNumDiscreteFromCont)

                            End If
                        Else
                            TempStrArray(i3) = GetSpecialOutputTextNA()

                        End If
                    Else

                        TempStrArray(i3) = DumS
                    End If

                Next

                Case 17 'Size

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    Dim Dum As Double 'These two fields should not be used in this case, but need to be filled in
                    Dim DumS As String 'This may change in the future
                    Dim DoParam As Boolean

                    DoParam = False
                    'Get value from multiscenario output object and which pipe to get it from
                    GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, InputType, 0, DoParam, UseOutFile, PipeID, Dum, DumS)

                    If PipeID > 0 Then
                        If PipeObj(PipeID).IsPipeDiscreteOrDependent And OptimizationData.OptimizeLevel >= 4 Then
                            'If pipe is multiple choice
                            TempStrArray(i3) = PipeObj(PipeID).Size
                        Else
                            TempStrArray(i3) = GetSpecialOutputTextNA()
                        End If
                    Else
                        'If no pipe, pluck it from the multiscenarioout object
                        TempStrArray(i3) = DumS
                    End If

                Next

                Case 18 'Material type, see 7

                Dim L_I1 As Long
                Dim L_I2 As Long

                L_I1 = i1
                L_I2 = i2
                For i3 As Long = L_I1 To L_I2

                    Dim Dum As Double 'These two fields should not be used in this case, but need to be filled in
                    Dim DumS As String 'This may change in the future
                    Dim DoParam As Boolean

                    DoParam = False
                    'Get value from multiscenario output object and which pipe to get it from
                    GetOptPipeIndexOrValueFromOutFile(Index, i3, RowOptPipeIndex, InputType, 0, DoParam, UseOutFile, PipeID, Dum, DumS)
                    If PipeID > 0 Then
                        If PipeObj(PipeID).IsPipeDiscreteOrDependent And OptimizationData.OptimizeLevel >= 4 Then
                            'If pipe is multiple choice
                            TempStrArray(i3) = PipeObj(PipeID).MaterialType
                        Else
                            TempStrArray(i3) = GetSpecialOutputTextNA()
                        End If
                    Else
                        'If no pipe, pluck it from the multiscenarioout object
                        TempStrArray(i3) = DumS
                    End If

                Next

        End Select

    End Sub


End Module
