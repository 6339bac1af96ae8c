''' <summary>Printing and exporting of reports.</summary>
Public Module Printer_Mod

    ''' <summary>Where a report goes; the value is also the index of its page configuration (PrintPageConfigs).</summary>
    Public Enum ExportEnum
        none = 1
        pdf = 2
    End Enum

End Module
