Namespace Logging
    ''' <summary>Kind of a line written by Logger (same values as the other parts' LogType).</summary>
    Public Enum LogType
        Info = 1
        Warning = 2
        [Error] = 3
    End Enum

    ''' <summary>Kind of a line written by SurvLogger (square-off log).</summary>
    Public Enum SurvLogType
        Info = 1
        Warning = 2
        [Error] = 3
    End Enum
End Namespace
