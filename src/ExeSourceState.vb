''' <summary>
''' What CheckForDemo2File finds for a file saved with Demo Option 2 (its "[SCENARIO  MANAGER]"
''' heading), by where the program runs: from the IDE the file opens and is saved as a full
''' version file; in Demo Option 2 it opens as a demo file; the full program refuses it.
''' </summary>
Public Enum ExeSourceState
    idesourcestate = -2
    fathomdemosourcestate = -1
    Notdemosourcestate = 1
End Enum
