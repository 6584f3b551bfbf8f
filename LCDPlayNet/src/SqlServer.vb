' Wraps a SqlConnection to one SQL Server database. GetLoginValidate builds a connection string
' whose database is a "{0}" placeholder. Connection(oDB) first opens it on master to confirm the
' database exists, then reopens the same connection object on that database. The filled string is
' published in the shared CARD3500DBConnectionString, which the ClownFish registration reads. The
' Execute helpers, backup, restore and repair all run on mSqlCon and expect it to be open.
' Failures are reported through mErr and GetErrCode or through message boxes.
Imports DevComponents.DotNetBar
Imports System.Data.SqlClient
Imports ClownFish

Public Class SqlServer
    Implements IDisposable


    ''' <summary>
    ''' The one connection every helper uses; Connection and RecoverDatabase replace it with new
    ''' objects, and Dispose sets it to Nothing.
    ''' </summary>
    Private mSqlCon As New SqlConnection
    ''' <summary>
    ''' Connection-string template containing "{0}" for the database name, filled with "master" or
    ''' mDatabaseName before use.
    ''' </summary>
    Private mSQLConnStr As String
    Private mDatabaseName As String
    ''' <summary>
    ''' Last DBErrCode value; only the connection paths set it, and only for the error numbers they
    ''' recognise.
    ''' </summary>
    Private mErr As Integer
    Private Const mDBVer As Long = 43317

    Public Sub New()
    End Sub

    Public Shared DataBaseIni As Boolean
    Public Shared CARD3500DBConnectionString As String
    ''' <summary>
    ''' Runs once before the class is first used; together with the DataBaseIni flag, it ensures the
    ''' ClownFish settings are applied once.
    ''' </summary>
    Shared Sub New()
        ConfigClownFish()
    End Sub

    Private Shared Sub ConfigClownFish()
        If Not DataBaseIni Then
            DbHelper.DefaultCommandKind = CommandKind.SqlTextWithParams
            DbContextDefaultSetting.AutoRetrieveOutputValues = True
            DbContextDefaultSetting.ListResultCapacity = 100
            ' The lambda reads CARD3500DBConnectionString each time it is invoked, so whatever the
            ' latest Connection call stored is what ClownFish connects with.
            DbContext.RegisterDbConnectionInfo("SQLServer", "System.Data.SqlClient", "@", Function(x) CARD3500DBConnectionString)
            DataBaseIni = True
            Profiler.TryStartClownFishProfiler()
        End If
    End Sub

    ''' <summary>
    ''' Closes the connection and drops the reference.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If mSqlCon IsNot Nothing Then mSqlCon.Dispose()
        mSqlCon = Nothing
    End Sub

    Public Function GetErrCode() As Integer
        Return mErr
    End Function

    ''' <summary>
    ''' Bracket-quotes a name for statements that cannot take it as a parameter, doubling "]" so
    ''' "a]b" becomes "[a]]b]".
    ''' </summary>
    Private Shared Function QuoteName(ByVal sName As String) As String
        Return "[" & sName.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Reconnects using the template and name stored by an earlier Connection(oDB) call, returning
    ''' False when either is empty. The shared string is assigned before Open, so it changes even if
    ''' opening fails.
    ''' </summary>
    Public Function Connection() As Boolean
        If String.IsNullOrEmpty(mSQLConnStr) Then
            Return False
        End If
        If String.IsNullOrEmpty(mDatabaseName) Then
            Return False
        End If

        mSqlCon = New SqlConnection(String.Format(mSQLConnStr, mDatabaseName))
        Try
            CARD3500DBConnectionString = String.Format(mSQLConnStr, mDatabaseName)
            mSqlCon.Open()
            mErr = DBErrCode.CodeNull
            Return True
        Catch ex As SqlException
            Dim lMsgText As String = String.Empty


            Dim lIdx As Integer
            ' Every error in the collection is examined; number 53 counts only with State 0, and
            ' any unlisted number shows a message box while leaving mErr unchanged.
            For lIdx = 0 To ex.Errors.Count - 1
                With ex.Errors.Item(lIdx)
                    Select Case .Number
                        Case 53
                            If .State = 0 Then
                                mErr = DBErrCode.DBConnectionErr

                            End If
                        Case 10061
                            mErr = DBErrCode.DBConnectionErr
                        Case 10060
                            mErr = DBErrCode.DBConnectionErr
                        Case 18470
                            mErr = DBErrCode.DBSQLUserErr
                        Case Else
                            MsgBox("连接数据库发生错误：" & ex.Message, MsgBoxStyle.OkOnly, "提示")
                    End Select
                End With
            Next

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True only after the master check finds the database and the reopen on it succeeds;
    ''' mErr is reset first, so a True result leaves CodeNull. Any unexpected exception returns
    ''' False.
    ''' </summary>
    Public Function Connection(ByVal oDB As DBDetail) As Boolean
        mErr = DBErrCode.CodeNull

        Dim lDatabaseName As String
        Try
            With oDB
                mSQLConnStr = GetLoginValidate(oDB.CheckType, oDB.User, oDB.Password, oDB.ServerIP)
                lDatabaseName = oDB.DBName
                mDatabaseName = lDatabaseName
                Dim lMasterConnStr As String = String.Format(mSQLConnStr, "master")
                Dim lCheckDatabaseSql As String = "SELECT name FROM master.dbo.sysdatabases WHERE name=@DatabaseName;"
                ' The previous connection is closed before the field is replaced.
                If mSqlCon IsNot Nothing Then mSqlCon.Close()
                mSqlCon = New SqlConnection(lMasterConnStr)


                ' A failed open is caught here and falls through to the State test below, which
                ' then returns False.
                Try
                    mSqlCon.Open()
                Catch ex As SqlException
                    Dim lMsgText As String = String.Empty


                    Dim lIdx As Integer
                    For lIdx = 0 To ex.Errors.Count - 1
                        With ex.Errors.Item(lIdx)
                            Select Case .Number
                                Case 53
                                    If .State = 0 Then
                                        mErr = DBErrCode.DBConnectionErr

                                    End If
                                Case 10061
                                    mErr = DBErrCode.DBConnectionErr
                                Case 10060
                                    mErr = DBErrCode.DBConnectionErr
                                Case 18470
                                    mErr = DBErrCode.DBSQLUserErr
                                Case Else
                                    MsgBox("连接数据库发生错误：" & ex.Message, MsgBoxStyle.OkOnly, "提示")
                            End Select
                        End With
                    Next

                End Try

                Dim lExistDB As Boolean = False

                If mSqlCon.State = ConnectionState.Open Then
                    Dim lCmdCheck As New SqlCommand(lCheckDatabaseSql, mSqlCon)
                    ' The database name is passed as a parameter, so no quoting is needed in this
                    ' query.
                    lCmdCheck.Parameters.AddWithValue("@DatabaseName", mDatabaseName)
                    Dim lDataReader As SqlDataReader = lCmdCheck.ExecuteReader
                    If lDataReader.HasRows <> 0 Then
                        lExistDB = True
                    Else
                        lExistDB = False
                    End If
                    lDataReader.Close()
                    ' The master connection is closed here, because a SqlConnection's
                    ' ConnectionString can be changed only while it is closed.
                    mSqlCon.Close()


                    If lExistDB = True Then
                        mSqlCon.ConnectionString = String.Format(mSQLConnStr, mDatabaseName)
                        Try
                            mSqlCon.Open()
                        Catch ex As Exception
                            mErr = DBErrCode.DBOpenErr
                            Return False
                        End Try
                        '写配置文件 

                        If mSqlCon.State = ConnectionState.Open Then
                            mErr = DBErrCode.CodeNull
                            CARD3500DBConnectionString = String.Format(mSQLConnStr, mDatabaseName)
                            ' CheckDatabase currently returns True, so success here depends only
                            ' on the open.
                            Return CheckDatabase()
                        Else
                            mErr = DBErrCode.DBOpenErr
                            Return False
                        End If

                    Else
                        mErr = DBErrCode.DBDatabaseNull
                        Return False
                    End If
                Else
                    Return False
                End If

            End With
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Also returns False when mSqlCon is Nothing after Dispose, because the resulting exception is
    ''' caught.
    ''' </summary>
    Public Function IsConnection() As Boolean
        Try
            If mSqlCon.State = ConnectionState.Open Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Returns True even when there was nothing open to close.
    ''' </summary>
    Public Function DBClose() As Boolean
        Try
            If IsConnection() Then
                mSqlCon.Close()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds a string with the literal "{0}" as its database, so every caller must String.Format
    ''' it. Windows mode uses SSPI and ignores the user name and password. The 10-second timeout
    ''' bounds each Open.
    ''' </summary>
    Private Function GetLoginValidate(ByVal lLogMode As DBLogMode, ByVal sUserName As String, ByVal sPassword As String, ByVal sServerPath As String) As String
        Dim myConBuilder As New Data.SqlClient.SqlConnectionStringBuilder()
        myConBuilder("Connect Timeout") = 10
        myConBuilder("server") = sServerPath
        myConBuilder("database") = "{0}"

        If (lLogMode = DBLogMode.OnWindows) Then
            myConBuilder("Integrated Security") = "SSPI"
            myConBuilder("Persist Security Info") = "true"

        Else
            myConBuilder("uid") = sUserName
            myConBuilder("password") = sPassword
        End If

        Return myConBuilder.ConnectionString

    End Function

    Private Function CheckDatabase() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The file path is resolved on the database server's machine; NOINIT appends a new backup set
    ''' named "&lt;database&gt; Backup" instead of overwriting the file.
    ''' </summary>
    Public Function BackupsDatabase(ByVal sBackupFile As String) As Boolean
        Try

            If IsConnection() = False Then
                Return False
            End If
            Dim lSqlText As String = "BACKUP DATABASE " & QuoteName(mDatabaseName) & " TO  DISK = @BackupFile WITH  NOINIT ,  NOUNLOAD ,  NAME = @BackupName,  NOSKIP ,   NOFORMAT"
            Dim lSqlCmd As New SqlCommand(lSqlText, mSqlCon)
            lSqlCmd.Parameters.AddWithValue("@BackupFile", sBackupFile)
            lSqlCmd.Parameters.AddWithValue("@BackupName", mDatabaseName & " Backup")
            lSqlCmd.ExecuteNonQuery()

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns an open reader over mSqlCon; since the built string does not enable multiple active
    ''' result sets, the caller must close it before running another command on this connection.
    ''' </summary>
    Public Function GetRecoverList(ByVal sBackupFile As String) As SqlDataReader
        Dim lSqlText As String = "RESTORE HEADERONLY FROM DISK = @BackupFile "
        If IsConnection() = False Then Return Nothing
        Try
            Dim lCmd As New SqlCommand(lSqlText, mSqlCon)
            lCmd.Parameters.AddWithValue("@BackupFile", sBackupFile)
            Dim lRead As SqlDataReader = lCmd.ExecuteReader
            Return lRead
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Restore needs the target database unused. The method drops its own connection and clears the
    ''' pools, then connects through master and restores the chosen backup set with REPLACE. The
    ''' index is a FILE position as listed by GetRecoverList. Afterwards it reconnects to the
    ''' restored database.
    ''' </summary>
    Public Function RecoverDatabase(ByVal sBackupFile As String, ByVal lBackupIndex As Integer) As Boolean

        Try
            If IsConnection() = False Then
                Return False
            End If


            mSqlCon.Close()
            mSqlCon = Nothing
            SqlConnection.ClearAllPools()
            Dim lSqlText As String
            Dim lConnStr As String = String.Format(mSQLConnStr, "master")
            mSqlCon = New SqlConnection()
            mSqlCon.ConnectionString = lConnStr
            mSqlCon.Open()
            lSqlText = "RESTORE DATABASE " & QuoteName(mDatabaseName) & " FROM DISK = @BackupFile WITH Replace ,  NOUNLOAD ,FILE = @BackupIndex"
            Dim lCmd As New SqlCommand(lSqlText, mSqlCon)
            lCmd.Parameters.AddWithValue("@BackupFile", sBackupFile)
            lCmd.Parameters.AddWithValue("@BackupIndex", lBackupIndex)
            ' Allows up to 120 seconds for the restore instead of the default command timeout.
            lCmd.CommandTimeout = 120
            lCmd.ExecuteNonQuery()
            mSqlCon.Close()

            lConnStr = String.Format(mSQLConnStr, mDatabaseName)
            mSqlCon.ConnectionString = lConnStr
            mSqlCon.Open()
            CheckDatabase()

            Return True
        Catch ex As Exception
            ' On failure it tries to reopen the target database so later calls still have a
            ' connection; any error from that attempt is swallowed.
            Try
                If mSqlCon IsNot Nothing Then
                    mSqlCon.Close()
                    mSqlCon.ConnectionString = String.Format(mSQLConnStr, mDatabaseName)
                    mSqlCon.Open()
                End If
            Catch
            End Try
            Return False

        End Try

    End Function

    Public Function GetSQLServerVer() As Integer
        Dim lSelectCmd As String = "Select @@version"
        Dim lCmdText As String

        lCmdText = ExecuteSaclar(CommandType.Text, lSelectCmd, Nothing)
        lCmdText = Mid(lCmdText, 1, InStr(lCmdText, "-") - 1)
        lCmdText = lCmdText.Replace("Microsoft SQL Server", String.Empty).Trim
        If InStr(lCmdText, " ") > 0 Then
            lCmdText = Mid(lCmdText, 1, InStr(lCmdText, " ") - 1)
        End If

        Return CInt(lCmdText)
    End Function

    Public Function RepairDB() As Boolean
        ' Falls back to Connection() when the connection is not open; versions not matched below
        ' run nothing but still close and return True.
        If (Me.IsConnection() OrElse Me.Connection()) Then
            Dim lSqlServerVer As Integer = Me.GetSQLServerVer
            Dim lCmdText As String

            ' Each ExecuteSQL overload with parameters swallows its own failure, so one failing
            ' statement does not stop the ones after it.
            If (lSqlServerVer = 2000) Then
                lCmdText = ("backup log " & QuoteName(mDatabaseName) & " with NO_LOG ")
                Me.ExecuteSQL(lCmdText, Nothing)
                lCmdText = ("dump transaction " & QuoteName(mDatabaseName) & " with no_log")
                Me.ExecuteSQL(lCmdText, Nothing)
                lCmdText = ("dbcc shrinkdatabase(" & QuoteName(mDatabaseName) & " ,10)")
                Me.ExecuteSQL(lCmdText, Nothing)
            End If
            If (lSqlServerVer = 2005) Then
                lCmdText = ("backup log " & QuoteName(mDatabaseName) & " with NO_LOG ")
                Me.ExecuteSQL(lCmdText, Nothing)
                lCmdText = ("dump transaction " & QuoteName(mDatabaseName) & " with no_log")
                Me.ExecuteSQL(lCmdText, Nothing)
                lCmdText = "dbcc SHRINKFILE (2)"
                Me.ExecuteSQL(lCmdText, Nothing)
            End If
            ' The database is switched to simple recovery and the file with id 2 is shrunk, then
            ' full recovery is restored.
            If (lSqlServerVer >= 2008) Then
                lCmdText = "ALTER DATABASE " & QuoteName(mDatabaseName) & " SET RECOVERY SIMPLE WITH NO_WAIT"
                Me.ExecuteSQL(lCmdText, Nothing)
                lCmdText = "ALTER DATABASE " & QuoteName(mDatabaseName) & " SET RECOVERY SIMPLE"
                Me.ExecuteSQL(lCmdText, Nothing)
                lCmdText = "dbcc SHRINKFILE (2)"
                Me.ExecuteSQL(lCmdText, Nothing)
                lCmdText = "ALTER DATABASE " & QuoteName(mDatabaseName) & " SET RECOVERY FULL WITH NO_WAIT"
                Me.ExecuteSQL(lCmdText, Nothing)
                lCmdText = "ALTER DATABASE " & QuoteName(mDatabaseName) & " SET RECOVERY FULL"
                Me.ExecuteSQL(lCmdText, Nothing)
            End If
            ' The connection is closed on success, so callers must reconnect before using the
            ' Execute helpers.
            Me.DBClose()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' SqlDataAdapter.Fill opens mSqlCon itself if it is closed and restores that state afterwards;
    ''' exceptions reach the caller.
    ''' </summary>
    Public Function ExecuteDataSet(ByVal commandType As CommandType, ByVal commandText As String, _
          ByVal params As SqlParameter()) As DataSet

        Dim mConn As SqlConnection = mSqlCon
        Dim comm As SqlCommand = New SqlCommand
        PreCommand(mConn, comm, commandType, commandText, params)
        Dim da As SqlDataAdapter = New SqlDataAdapter(comm)
        Dim ds As DataSet = New DataSet
        da.Fill(ds)
        Return ds
    End Function

    ''' <summary>
    ''' Returns False silently on any error, unlike the one-argument overload, which shows a message
    ''' box.
    ''' </summary>
    Public Function ExecuteSQL(ByVal commandText As String, ByVal params As SqlParameter()) As Boolean
        Try
            Dim comm As SqlCommand = New SqlCommand
            PreCommand(mSqlCon, comm, CommandType.Text, commandText, params)
            comm.ExecuteNonQuery()
            comm.Dispose()
            Return True
        Catch
            Return False
        End Try

    End Function


    Public Function ExecuteSQL(ByVal commandText As String) As Boolean
        Try
            ' Short text has line breaks removed, so a command consisting only of line breaks
            ' becomes empty and is treated as success.
            If commandText.Length < 10 Then commandText = commandText.Replace(vbCrLf, "")
            If String.IsNullOrEmpty(commandText) Then Return True

            Dim comm As SqlCommand = New SqlCommand
            PreCommand(mSqlCon, comm, CommandType.Text, commandText, Nothing)
            comm.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MsgBoxEx("ExecuteSQL" & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

    Public Function ExecuteReader(ByVal commandType As CommandType, ByVal commandText As String, _
     ByVal params As SqlParameter()) As SqlDataReader
        Try

            Dim mConn As SqlConnection = mSqlCon
            Dim comm As SqlCommand = New SqlCommand
            PreCommand(mConn, comm, commandType, commandText, params)
            Dim dr As SqlDataReader = comm.ExecuteReader()
            Return dr
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' A SqlParameter can belong to only one command's collection at a time, so AddRange throws if
    ''' the same array is reused before its earlier command releases it.
    ''' </summary>
    Protected Sub PreCommand(ByVal conn As SqlConnection, ByVal comm As SqlCommand, ByVal commandType As CommandType, ByVal commandText As String, ByVal params As SqlParameter())
        comm.Connection = conn
        comm.CommandText = commandText
        comm.CommandType = commandType
        If (params IsNot Nothing) Then
            Try
                comm.Parameters.AddRange(params)
            Catch
                Throw
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row, or Nothing when the query yields no rows.
    ''' </summary>
    Public Function ExecuteSaclar(ByVal commandType As CommandType, ByVal commandText As String, _
      ByVal params As SqlParameter()) As Object
        Dim mConn As SqlConnection = mSqlCon
        Dim comm As SqlCommand = New SqlCommand
        PreCommand(mConn, comm, commandType, commandText, params)
        Return comm.ExecuteScalar
    End Function

    ''' <summary>
    ''' Callers get the current object; a later Connection or RecoverDatabase call replaces it,
    ''' leaving their reference pointing to a connection no longer used here.
    ''' </summary>
    Public Function GetSQLConnect() As SqlConnection

        Return mSqlCon
    End Function

End Class
