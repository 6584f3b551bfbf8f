''' <summary>
''' Where logs are written; 0 matches neither mode.
''' </summary>
Public Enum DBLogMode
    '本地记录
    OnWindows = 1
    '数据库记录
    OnSQLServer = 2
End Enum
