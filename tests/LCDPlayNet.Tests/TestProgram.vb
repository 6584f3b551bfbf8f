Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's surroundings for the tests: a fresh database on the SQL Server stand-in (started
''' by scripts/test.sh) holding Card3500's tables, and a program folder with the files beside the
''' program, the globals filled as ModMain.Main fills them.
''' </summary>
Public Module TestProgram
    Public Const DatabaseName As String = "LCDPlayNetTests"
    Public Const Password As String = "123456"
    Public ReadOnly Root As String = FindRoot()
    Public ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory

    Private Function FindRoot() As String
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do While Not File.Exists(Path.Combine(sDir, "Enterprise.slnx"))
            sDir = Path.GetDirectoryName(sDir)
        Loop
        Return sDir
    End Function

    Public Function ServerSetting(ByVal sKey As String) As String
        Dim sJson As String = File.ReadAllText(Path.Combine(Root, "stubs", "SqlServer", "settings.json"))
        Return Regex.Match(sJson, """" & sKey & """: *""([^""]*)""").Groups(1).Value
    End Function

    Private Function ConnectionString(ByVal sDatabase As String) As String
        Return "Data Source=127.0.0.1,1433;User ID=" & ServerSetting("User") & ";Password=" & ServerSetting("Password") & ";Pooling=false;Initial Catalog=" & sDatabase
    End Function

    ''' <summary>
    ''' Drops and creates the test database from Card3500.sql.
    ''' </summary>
    Public Sub CreateDatabase()
        ' Pooled connections of an earlier test would still reach the dropped database.
        SqlConnection.ClearAllPools()
        Using lMaster As New SqlConnection(ConnectionString("master"))
            lMaster.Open()
            Dim lCheck As New SqlCommand("SELECT COUNT(0) FROM master.dbo.sysdatabases WHERE name=@n", lMaster)
            lCheck.Parameters.AddWithValue("@n", DatabaseName)
            If CInt(lCheck.ExecuteScalar()) > 0 Then
                Call New SqlCommand("DROP DATABASE [" & DatabaseName & "]", lMaster).ExecuteNonQuery()
            End If
            Call New SqlCommand("CREATE DATABASE [" & DatabaseName & "]", lMaster).ExecuteNonQuery()
        End Using
        Dim sScript As String = File.ReadAllText(Path.Combine(Root, "stubs", "SqlServer", "Card3500.sql"))
        For Each sBatch In Regex.Split(sScript, "^\s*GO\s*$", RegexOptions.Multiline)
            If sBatch.Trim().Length > 0 Then Execute(sBatch)
        Next
    End Sub

    ''' <summary>
    ''' Runs SQL on the test database, with parameters given as name, value pairs.
    ''' </summary>
    Public Sub Execute(ByVal sSql As String, ParamArray lParameters() As Object)
        Using lConnection As New SqlConnection(ConnectionString(DatabaseName))
            lConnection.Open()
            Dim lCommand As New SqlCommand(sSql, lConnection)
            For i As Integer = 0 To lParameters.Length - 2 Step 2
                lCommand.Parameters.AddWithValue(CStr(lParameters(i)), lParameters(i + 1))
            Next
            lCommand.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' The connection settings for the test database, with SQL Server authentication.
    ''' </summary>
    Public Function TestDB(Optional ByVal sPassword As String = Nothing) As DBDetail
        Return New DBDetail With {.DBName = DatabaseName, .CheckType = DBLogMode.OnSQLServer, .ServerIP = "127.0.0.1",
                                  .User = ServerSetting("User"), .Password = If(sPassword, ServerSetting("Password"))}
    End Function

    ''' <summary>
    ''' A new program folder whose System.xml is the shipped one; with bConnected the database
    ''' settings of TestDB are stored in it as frmLogin stores them.
    ''' </summary>
    Public Sub NewProgramFolder(ByVal bConnected As Boolean, Optional ByVal sDBPassword As String = Nothing)
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "LCDPlayNetTests")
        Directory.CreateDirectory(sDir)
        gSettingPath = Path.Combine(sDir, "System.xml")
        File.Copy(Path.Combine(Bin, "System.xml"), gSettingPath, True)
        gLanguagePath = Path.Combine(Bin, "Chinese.XML")
        gSoftwareInfo = Path.Combine(Bin, "SoftWareInfo_Chinese.XML")
        gEncoding = System.Text.Encoding.GetEncoding("GB2312")
        gLanguageXML = GetLanguageXML("Enum")
        gSkinPath = Path.Combine(Bin, "Skin")
        If bConnected Then
            Dim lDB As DBDetail = TestDB(sDBPassword)
            Dim lXML = GetSettingXML()
            lXML.SetValue("First", "False")
            lXML.SetValue("DatabaseName", lDB.DBName)
            lXML.SetValue("LogMode", lDB.CheckType)
            lXML.SetValue("DBName", frmLogin.EncryptSettingPar(lDB.User))
            lXML.SetValue("DBPW", frmLogin.EncryptSettingPar(lDB.Password))
            lXML.SetValue("DBAddr", frmLogin.EncryptSettingPar(lDB.ServerIP))
            lXML.Save(gSettingPath)
        End If
    End Sub

    Public Function Language(ByVal sSection As String, ByVal sKey As String) As String
        Return GetLanguageXML(sSection).GetValue(sKey, "")
    End Function

    ''' <summary>
    ''' A value of the LCDPalyV2 section of System.xml.
    ''' </summary>
    Public Function LCDSetting(ByVal sKey As String) As String
        Dim lXML = GetSettingXML()
        lXML.SelectElement("LCDPalyV2")
        Return lXML.GetValue(sKey, Nothing)
    End Function
End Module

''' <summary>
''' Shows forms on a UI thread of their own and works them as a user would: every 100 ms it closes
''' the message boxes that are open (keeping their caption and text in Messages) and runs the first
''' of its steps, dropping it once it returns True.
''' </summary>
Public Class UiRun
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly mSteps As New List(Of Func(Of Boolean))
    Private ReadOnly mClosed As New HashSet(Of Form)
    Private mError As Exception

    Public Sub Add(ByVal lStep As Func(Of Boolean))
        mSteps.Add(lStep)
    End Sub

    ''' <summary>
    ''' Clicks after the step returns, so that a dialog the click opens does not hold the step.
    ''' </summary>
    Public Shared Sub Click(ByVal lButton As Button)
        lButton.BeginInvoke(New Action(AddressOf lButton.PerformClick))
    End Sub

    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
    End Function

    ' One UI thread for every test: Mono's WinForms keeps its synchronization context on the first one.
    Private Shared sHost As Control

    Private Shared Sub StartHost()
        If sHost IsNot Nothing Then Exit Sub
        Dim lReady As New ManualResetEvent(False)
        Dim lThread As New Thread(
            Sub()
                sHost = New Control()
                sHost.CreateControl()
                Dim lHandle = sHost.Handle
                lReady.Set()
                Application.Run()
            End Sub)
        lThread.IsBackground = True
        lThread.SetApartmentState(ApartmentState.STA)
        lThread.Start()
        lReady.WaitOne()
    End Sub

    Public Sub Run(ByVal lShow As Action, Optional ByVal iSeconds As Integer = 60)
        StartHost()
        Dim lDone As New ManualResetEvent(False)
        sHost.BeginInvoke(New Action(
            Sub()
                Dim lTimer As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler lTimer.Tick, AddressOf Tick
                lTimer.Start()
                Try
                    lShow()
                Catch ex As Exception
                    mError = ex
                End Try
                lTimer.Dispose()
                lDone.Set()
            End Sub))
        If Not lDone.WaitOne(iSeconds * 1000) Then
            Throw New TimeoutException("the forms did not close; steps left: " & mSteps.Count & "; messages: " & String.Join(" | ", Messages) & "; open: " & String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name & If(f.Visible, "+", "-"))))
        End If
        If mError IsNot Nothing Then Throw New Exception("UI step failed", mError)
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each lForm In Application.OpenForms.Cast(Of Form)().ToList()
            If lForm.GetType().Name = "MessageBoxForm" AndAlso mClosed.Add(lForm) Then
                Dim lText = lForm.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                SyncLock Messages
                    Messages.Add(lForm.Text & ": " & If(lText Is Nothing, "", CStr(lText.GetValue(lForm))))
                End SyncLock
                lForm.BeginInvoke(New Action(Sub() lForm.DialogResult = DialogResult.OK))
            End If
        Next
        If mSteps.Count = 0 Then Exit Sub
        Try
            If mSteps(0)() Then mSteps.RemoveAt(0)
        Catch ex As Exception
            mError = ex
            mSteps.Clear()
            For Each lForm In Application.OpenForms.Cast(Of Form)().ToList()
                lForm.BeginInvoke(New Action(AddressOf lForm.Close))
            Next
        End Try
    End Sub
End Class
