Option Explicit On

Namespace Global.Fathom.ComponentData

    ''' <summary>Junction type codes of the relational and special junctions (see SolveMod.TypeCodes).</summary>
    Public Enum JctTypeEnum
        ValveJctType = 8
        PumpJctType = 17
        UniformFlowJctType = 27
        RelationalJunctionType = 161
    End Enum

    ''' <summary>Junction data codes the leg pressure search compares JctType with.</summary>
    Public Class JunctionData
        Public Enum JctTypeEnum
            JctType_2_Way = 1
            JctType_Reducing = 5
            JctType_Tee = 7
            JctType_Control_Valve_List = 9
            JctType_Closed_Capped = 11
            JctType_Sprinkler_Head = 16
            JctType_Users_K_factor = 20
            JctType_Relief_Valve = 21
            JctType_Weir_Special = 28
            RelationalJunctionType = 161
            JctType_Dummy = 162
            JctType_Atomizer_List = 163
        End Enum
    End Class

    ''' <summary>Solution state of a relational junction (JunctionCommon.SolutionStatus); 0 is solved.</summary>
    Public Enum JctSolutionStatusEnum
        Q_SecStObj1_Lft_Solved_Rgt_Given_T_SecStObj1_Lft_Solved_Rgt_Given = 1
        Q_SecStObj2_Lft_Solved_Rgt_Given_T_SecStObj1_Lft_Solved_Rgt_Given = 2
        Q_SecStObj2_Lft_Solved_Rgt_Given_T_SecStObj2_Lft_Solved_Rgt_Given = 3
        SolutionNotPossible = 4
    End Enum

    ''' <summary>SpecialConditionSolver values of the solver's special junctions.</summary>
    Public Class JctSpecialCondSolverConstant
        Public Const pdefined As Integer = 1
    End Class

    Public Class JctSpecCondCVSolverConstant
        Public Const HxUsed As Integer = 2
    End Class

    Public Class CVPumpSolverConstant
        Public Const pressure_controlled_on As Integer = 3
    End Class

    Public Class UFJSolverConstant
        Public Const uflow_out1 As Integer = 2
        Public Const uflow_out_2 As Integer = 3
        Public Const uflow_out_all As Integer = 4
    End Class

    ''' <summary>ModelStatus values of a control valve (open, closed, failed open, failed closed).</summary>
    Public Class ControlValveStatusConstant
        Public Const statusOPNV As Integer = 2
        Public Const statusCLSD As Integer = 3
        Public Const statusFOPV As Integer = 9
        Public Const statusFCPV As Integer = 10
    End Class

    ''' <summary>Failure actions of a control valve (JControlValve.FailureActionInletSolver): 0 open, 1 closed.</summary>
    Public Class ControlValveActionConstant
        Public Const MaintainsOutletFlowDirection As Integer = 2
    End Class

    ''' <summary>Component type codes counted by NumberOfComponentTypes.</summary>
    Public Class DataObjNumber
        Public Const AFTPressureRegulatorObjCode As Integer = 9
        Public Const MixedObjCode As Integer = 19
        Public Const SpecialValveObjCode As Integer = 27 ' the three-way valve
    End Class

End Namespace
