Public Enum DBErrCode
    ''' <summary>
    ''' Zero means no error; every other value names one failure.
    ''' </summary>
    CodeNull = 0

    '根本不是有效的数据库,甚至都没有找到这个文件，比如：数据库控制文件丢失
    DBDatabaseNull = 1

    '连接错误
    DBConnectionErr = 2

    'SQLServer用户不是数据库所有者
    DBSQLUserErr = 3

    '数据库打开失败
    DBOpenErr = 4

    '删除数据库失败，数据库正在使用
    DBDeleletErr_Use = 5

    '数据库文件不存在
    DBFileErr = 6

    '已经存在
    DBExist = 7

    '数据库版本低于门禁卡客户端版本
    DBDoorDBVerLow = 8

End Enum
