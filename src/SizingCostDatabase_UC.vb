''' <summary>
''' The cost databases view of the sizing panel: the cost databases in use above, and below, in
''' PNL_ModifyDB, the panel to change them. SPL splits the two; MinimizeModifyGrid asks the sizing
''' panel to move the split down to the list (28) when there are no objects, else to 665.
''' </summary>
Public Class SizingCostDatabase_UC
    Inherits UserControl

    ''' <summary>A split container whose split is set as SplitPosition.</summary>
    Friend Class SplitPanel
        Inherits SplitContainer
        Friend Property SplitPosition As Integer
            Get
                Return SplitterDistance
            End Get
            Set(ByVal Value As Integer)
                SplitterDistance = Math.Max(Panel1MinSize, Math.Min(Value, Math.Max(Panel1MinSize, Height - Panel2MinSize - SplitterWidth)))
            End Set
        End Property
    End Class

    Friend WithEvents SPL As New SplitPanel With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal}
    Friend PNL_ModifyDB As New Panel With {.Dock = DockStyle.Fill, .Visible = False}
    Friend LST_Databases As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend MinimizeModifyGrid As Boolean = True
    Friend noObjsFlag As Boolean
    ''' <summary>True only while the sizing panel moves the split.</summary>
    Friend pnlClickFlag As Boolean

    Public Sub New()
        Name = "SizingCostDatabaseUC"
        SPL.Panel1.Controls.Add(LST_Databases)
        SPL.Panel2.Controls.Add(PNL_ModifyDB)
        Controls.Add(SPL)
        noObjsFlag = MaxPipeIndex + MaxJctIndex = 0
        LockStatusChanged()
    End Sub

    Friend Sub LockStatusChanged()
        Enabled = Not OptimizationData.PanelLockStatus(SizingConfigPanel_Form.sizingpanelButtonsEnum.sizingpanelCostDB)
    End Sub

End Class
