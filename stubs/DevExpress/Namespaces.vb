' The DevExpress namespaces that the program's files import but take no type from: each is
' declared here with an empty public marker so that those imports resolve.

Namespace DevExpress.Charts
    ''' <summary>
    ''' NamespaceMarker is no DevExpress type, so code that names any real type from one of these
    ''' namespaces will not compile against this stub.
    ''' </summary>
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Charts.Model
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.CodeParser
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Data
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Data.Async
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Data.Async.Helpers
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Data.Extensions
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Data.Extensions.QueryableExtender
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Data.Filtering
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Docs
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Export
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Export.Xl
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.LookAndFeel
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Office
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Office.Services
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Office.Utils
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Skins
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Spreadsheet
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Spreadsheet.Chart
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Spreadsheet.Export
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Utils.Design
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Utils.Drawing
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Utils.Frames
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Utils.Gesture
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.Utils.Zip
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraBars.Alerter
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraBars.Docking2010.Views.BaseRegistrator
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraBars.Ribbon
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraBars.Ribbon.ViewInfo
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraCharts.Designer
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraCharts.Native
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraCharts.Wizard
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraEditors.Controls
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraEditors.Filtering
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraEditors.Filtering.Templates
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraEditors.Registrator
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraEditors.Repository
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraEditors.ViewInfo
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraGrid
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraGrid.Columns
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraGrid.Menu
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraGrid.Views
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraGrid.Views.BandedGrid
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraGrid.Views.Base
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraGrid.Views.Grid
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraPivotGrid
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraPrinting
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraPrinting.Drawing
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraPrinting.Native
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraPrinting.Native.ExportOptionsPropertiesNames
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraReports
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraReports.UI
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraRichEdit
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraRichEdit.Commands
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraSplashScreen
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraSpreadsheet
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraSpreadsheet.API
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraSpreadsheet.API.Native
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraSpreadsheet.Commands
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraSpreadsheet.Commands.Internal
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraSpreadsheet.Menu
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraSpreadsheet.Model
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraSpreadsheet.Services
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraSpreadsheet.Utils
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraTreeList.Data
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraTreeList.Localization
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraVerticalGrid
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
Namespace DevExpress.XtraVerticalGrid.Events
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
