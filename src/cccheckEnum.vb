''' <summary>
''' The result of a licence check (LogIntoUSBKey). Only TokenFound lets the program or a module run.
''' </summary>
Friend Enum cccheckEnum
    cccheckNoToken = 0
    cccheckTokenFound
    cccheckWrongVersion
    cccheckUSBKeyChanged
    cccheckExceededUsers
End Enum
