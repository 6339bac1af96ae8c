' Declares the form's designer-managed controls and the state fields used by the rest of this
' partial class. The controls are Friend WithEvents, so handlers elsewhere in the class can bind
' to their events with Handles clauses. The Friend fields can be read or set by any code in the
' same assembly.
Imports System.Windows

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class StartupControl_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer-generated container for the form's components, which stays Nothing until it is
    ''' assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents OPT_QuickEasy As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_EnableNFPA As RENVEVIACheckedGroupBox
    Friend WithEvents BTN_Modify As System.Windows.Forms.Button
    Friend WithEvents LBL_SettingsAppConfig As System.Windows.Forms.Label
    Friend WithEvents FRM_PipeDrawingMode As System.Windows.Forms.GroupBox
    Friend WithEvents PNL_SampleUnits As System.Windows.Forms.Panel
    Friend WithEvents BTN_CloseUnitTreeView As System.Windows.Forms.Button
    Friend WithEvents CMB_PressureUnits As AFTUnitComboBox
    Friend WithEvents TXT_Pressure As System.Windows.Forms.TextBox
    Friend WithEvents LBL_FluidPressure As System.Windows.Forms.Label
    Friend WithEvents NavBarGroupPipeMaterial As DevExpress.XtraNavBar.NavBarGroupControlContainer
    Friend WithEvents NavBarPipeMaterial As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents OPT_UnitsCommonPlusIndustry As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_OutputLanguage As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LBL_ModelPrefSummary As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LST_DefaultMaterial As AFTListBox
    Friend WithEvents LBL_DefaultMaterial As System.Windows.Forms.Label
    Friend WithEvents LST_Lanquage As AFTListBox
    Friend WithEvents LBL_PipeMatNote As System.Windows.Forms.Label
    Friend WithEvents CHK_UnitCompressedAir As System.Windows.Forms.CheckBox
    Friend WithEvents pnlAlert As System.Windows.Forms.Panel
    Friend WithEvents lnkAlert As System.Windows.Forms.LinkLabel
    Friend WithEvents picAlert As System.Windows.Forms.PictureBox
    Friend WithEvents lblAlertText As System.Windows.Forms.Label
    Friend WithEvents lblAlertTitle As System.Windows.Forms.Label

    ''' <summary>
    ''' Friend, so code outside the form but in the same assembly can read it; it starts at the
    ''' enum's zero value.
    ''' </summary>
    Friend FormExitType As FormExitOptions

    Friend DoNotShow As Boolean

    ''' <summary>
    ''' Starts as Nothing, not an empty string, until some code assigns it.
    ''' </summary>
    Friend FileToOpen As String

    Friend FastTrackOptions As FastTrackFlags
    ''' <summary>
    ''' Both arrays stay Nothing until they are assigned, so code that reads them must check for
    ''' Nothing first.
    ''' </summary>
    Private mvarSaveUnitFamily() As UnitFamily_Cls
    Private mvarSavePreferredUnits() As String
    Private SaveUnitSystem As Integer
    Private SaveSIDefault As Boolean
    Private SaveUnitFilter As Units_Mod.unitcommonlevelEnum
    ''' <summary>
    ''' Created with New, so unlike the arrays above it is an empty list rather than Nothing from
    ''' construction.
    ''' </summary>
    Private SaveUnitIndustries As New List(Of Integer)
    Private PreviousUnitSystemOption As Integer

    ''' <summary>
    ''' Both flags start as False.
    ''' </summary>
    Private LoadFlag As Boolean
    Private collapsing As Boolean
    ''' <summary>
    ''' Nothing until a tooltip is assigned.
    ''' </summary>
    Private CurrentToolTip As DevExpress.Utils.SuperToolTip

End Class
