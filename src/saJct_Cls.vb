''' <summary>The states a junction reaches in the solver's special-condition logic.</summary>
Public Class saJct_Cls
    Public Enum jctstatenum
        JCT_STAT_OPEN = 0
        JCT_STAT_CLOSE = 1
        JCT_STAT_CLOSED_BY = 2
        JCT_STAT_CLOSED_BY_PRIOR_JCT = 3
        JCT_STAT_OPENED_BY_USER = 4
        JCT_STAT_CRACKED = 5
        JCT_STAT_FAILED_OPEN = 6
        JCT_STAT_FAILED_CLOSED = 7
        JCT_STAT_FAILED_ADDED_P = 8
        JCT_STAT_INDETERMINENT = 9
        JCT_STAT_TERMINATED = 10
    End Enum
End Class
