''' <summary>
''' The primary windows of the main window, numbered as the print window and the output routines
''' number them (1 workspace, 2 model data, 3 output, 4 graph results, 5 visual report).
''' </summary>
Public Enum PrimaryWindowEnum
    WORKSPACE_WINDOW = 1
    MODEL_DATA_WINDOW = 2
    OUTPUT_WINDOW = 3
    GRAPH_RESULTS_WINDOW = 4
    VISUAL_REPORT_WINDOW = 5
    SIZING_WINDOW = 6
End Enum
