''' <summary>
''' The program's own images, read from My Project/Resources.resx. The art is not part of the
''' sources: every image there is a blank placeholder.
''' </summary>
Namespace My.Resources

    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("CodeBase.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Private Function Image(ByVal Name As String) As Global.System.Drawing.Bitmap
            Return CType(ResourceManager.GetObject(Name, Culture), Global.System.Drawing.Bitmap)
        End Function

        Friend ReadOnly Property aft16_annotation_edit() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_annotation_edit")
            End Get
        End Property

        Friend ReadOnly Property aft16_Arrow_Blue_Right_2() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_Arrow_Blue_Right_2")
            End Get
        End Property

        Friend ReadOnly Property aft16_check() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_check")
            End Get
        End Property

        Friend ReadOnly Property aft16_Check_Blue() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_Check_Blue")
            End Get
        End Property

        Friend ReadOnly Property aft16_db_add() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_db_add")
            End Get
        End Property

        Friend ReadOnly Property aft16_db_cancel_2() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_db_cancel_2")
            End Get
        End Property

        Friend ReadOnly Property aft16_Delete() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_Delete")
            End Get
        End Property

        Friend ReadOnly Property aft16_Details_Hide() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_Details_Hide")
            End Get
        End Property

        Friend ReadOnly Property aft16_Details_Show() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_Details_Show")
            End Get
        End Property

        Friend ReadOnly Property aft16_Help() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_Help")
            End Get
        End Property

        Friend ReadOnly Property aft16_object_rotate_right() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_object_rotate_right")
            End Get
        End Property

        Friend ReadOnly Property aft16_Open() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_Open")
            End Get
        End Property

        Friend ReadOnly Property aft16_Table_Draw() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_Table_Draw")
            End Get
        End Property

        Friend ReadOnly Property aft16_table_edit() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_table_edit")
            End Get
        End Property

        Friend ReadOnly Property aft16_warning_blueCircle() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_warning_blueCircle")
            End Get
        End Property

        Friend ReadOnly Property aft16_warning_blueTriangle() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_warning_blueTriangle")
            End Get
        End Property

        Friend ReadOnly Property aft16_warning_redTriangle() As Global.System.Drawing.Bitmap
            Get
                Return Image("aft16_warning_redTriangle")
            End Get
        End Property

        Friend ReadOnly Property chevrondown() As Global.System.Drawing.Bitmap
            Get
                Return Image("chevrondown")
            End Get
        End Property

        Friend ReadOnly Property chevronup() As Global.System.Drawing.Bitmap
            Get
                Return Image("chevronup")
            End Get
        End Property

        Friend ReadOnly Property Cog() As Global.System.Drawing.Bitmap
            Get
                Return Image("Cog")
            End Get
        End Property

        Friend ReadOnly Property Darby_3K_Equation() As Global.System.Drawing.Bitmap
            Get
                Return Image("Darby_3K_Equation")
            End Get
        End Property

        Friend ReadOnly Property DesignAlertBlack() As Global.System.Drawing.Bitmap
            Get
                Return Image("DesignAlertBlack")
            End Get
        End Property

        Friend ReadOnly Property DesignAlertBlack_16() As Global.System.Drawing.Bitmap
            Get
                Return Image("DesignAlertBlack_16")
            End Get
        End Property

        Friend ReadOnly Property guideleftarrowyellow() As Global.System.Drawing.Bitmap
            Get
                Return Image("guideleftarrowyellow")
            End Get
        End Property

        Friend ReadOnly Property ocHEX32() As Global.System.Drawing.Bitmap
            Get
                Return Image("ocHEX32")
            End Get
        End Property

        Friend ReadOnly Property ocPumps32() As Global.System.Drawing.Bitmap
            Get
                Return Image("ocPumps32")
            End Get
        End Property

        Friend ReadOnly Property ocRes32() As Global.System.Drawing.Bitmap
            Get
                Return Image("ocRes32")
            End Get
        End Property

        Friend ReadOnly Property ocValve32() As Global.System.Drawing.Bitmap
            Get
                Return Image("ocValve32")
            End Get
        End Property

        Friend ReadOnly Property OptSumry_Junction_2() As Global.System.Drawing.Bitmap
            Get
                Return Image("OptSumry_Junction_2")
            End Get
        End Property

        Friend ReadOnly Property RENVEVIA_Header_Fathom() As Global.System.Drawing.Bitmap
            Get
                Return Image("RENVEVIA_Header_Fathom")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_AnalysisSetup_Undefined() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_AnalysisSetup_Undefined")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_check() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_check")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_Check_Blue() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_Check_Blue")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_Color_Mode_Spot_Color() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_Color_Mode_Spot_Color")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_Copy() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_Copy")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_db_cancel_2() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_db_cancel_2")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_Eraser_2() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_Eraser_2")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_Help() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_Help")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_object_rotate_right() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_object_rotate_right")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_Paste() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_Paste")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_showAll() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_showAll")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_showSelected() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_showSelected")
            End Get
        End Property

        Friend ReadOnly Property renvevia16_Table_Draw() As Global.System.Drawing.Bitmap
            Get
                Return Image("renvevia16_Table_Draw")
            End Get
        End Property

        Friend ReadOnly Property Sizing_16x16_CandSets() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_16x16_CandSets")
            End Get
        End Property

        Friend ReadOnly Property Sizing_16x16_CostDBs() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_16x16_CostDBs")
            End Get
        End Property

        Friend ReadOnly Property Sizing_16x16_Defined() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_16x16_Defined")
            End Get
        End Property

        Friend ReadOnly Property Sizing_16x16_DesignCases() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_16x16_DesignCases")
            End Get
        End Property

        Friend ReadOnly Property Sizing_16x16_DesignReq() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_16x16_DesignReq")
            End Get
        End Property

        Friend ReadOnly Property Sizing_16x16_Locked() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_16x16_Locked")
            End Get
        End Property

        Friend ReadOnly Property Sizing_16x16_Method() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_16x16_Method")
            End Get
        End Property

        Friend ReadOnly Property Sizing_16x16_Objective() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_16x16_Objective")
            End Get
        End Property

        Friend ReadOnly Property Sizing_16x16_SizeCost() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_16x16_SizeCost")
            End Get
        End Property

        Friend ReadOnly Property Sizing_16x16_Undefined() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_16x16_Undefined")
            End Get
        End Property

        Friend ReadOnly Property Sizing_16x16_Unlocked() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_16x16_Unlocked")
            End Get
        End Property

        Friend ReadOnly Property Sizing_19x19_Cancel() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_19x19_Cancel")
            End Get
        End Property

        Friend ReadOnly Property Sizing_19x19_CancelHover() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_19x19_CancelHover")
            End Get
        End Property

        Friend ReadOnly Property Sizing_CostOnly_Config() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_CostOnly_Config")
            End Get
        End Property

        Friend ReadOnly Property Sizing_CostOnly_Config_PipeFluidWeight() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_CostOnly_Config_PipeFluidWeight")
            End Get
        End Property

        Friend ReadOnly Property Sizing_CostOnly_Config_PipeWeight() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_CostOnly_Config_PipeWeight")
            End Get
        End Property

        Friend ReadOnly Property Sizing_CostOnly_Config_SArea() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_CostOnly_Config_SArea")
            End Get
        End Property

        Friend ReadOnly Property Sizing_CostOnly_Config_Volume() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_CostOnly_Config_Volume")
            End Get
        End Property

        Friend ReadOnly Property Sizing_NoSizing_Config() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_NoSizing_Config")
            End Get
        End Property

        Friend ReadOnly Property Sizing_SizingOn_Config() As Global.System.Drawing.Bitmap
            Get
                Return Image("Sizing_SizingOn_Config")
            End Get
        End Property

        Friend ReadOnly Property Tee_A() As Global.System.Drawing.Bitmap
            Get
                Return Image("Tee_A")
            End Get
        End Property

        Friend ReadOnly Property Tee_Alpha() As Global.System.Drawing.Bitmap
            Get
                Return Image("Tee_Alpha")
            End Get
        End Property

        Friend ReadOnly Property Tee_Angle() As Global.System.Drawing.Bitmap
            Get
                Return Image("Tee_Angle")
            End Get
        End Property

        Friend ReadOnly Property Tee_AreaChange_Base() As Global.System.Drawing.Bitmap
            Get
                Return Image("Tee_AreaChange_Base")
            End Get
        End Property

        Friend ReadOnly Property Tee_AreaChange_Flip_Base() As Global.System.Drawing.Bitmap
            Get
                Return Image("Tee_AreaChange_Flip_Base")
            End Get
        End Property

        Friend ReadOnly Property Tee_B() As Global.System.Drawing.Bitmap
            Get
                Return Image("Tee_B")
            End Get
        End Property

        Friend ReadOnly Property Tee_Background() As Global.System.Drawing.Bitmap
            Get
                Return Image("Tee_Background")
            End Get
        End Property

        Friend ReadOnly Property Tee_C() As Global.System.Drawing.Bitmap
            Get
                Return Image("Tee_C")
            End Get
        End Property

        Friend ReadOnly Property Tee_Round_Base() As Global.System.Drawing.Bitmap
            Get
                Return Image("Tee_Round_Base")
            End Get
        End Property

        Friend ReadOnly Property Tee_Sharp_Base() As Global.System.Drawing.Bitmap
            Get
                Return Image("Tee_Sharp_Base")
            End Get
        End Property

        Friend ReadOnly Property Tee_Wye_Base() As Global.System.Drawing.Bitmap
            Get
                Return Image("Tee_Wye_Base")
            End Get
        End Property

        Friend ReadOnly Property toolboxDrawpipe() As Global.System.Drawing.Bitmap
            Get
                Return Image("toolboxDrawpipe")
            End Get
        End Property

    End Module

End Namespace
