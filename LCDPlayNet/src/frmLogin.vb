Imports DataTool
Imports ClownFish


Public Class frmLogin
    ''' <summary>
    ''' Holds the login form's own language section; it is loaded by LoadLanguage before the worker
    ''' starts, because DoWork and every tip or message box read their texts from it.
    ''' </summary>
    Private mXML As XMLOpt
    Private mFormEnabled As Boolean
    ''' <summary>
    ''' Connection details shared by three steps: DoWork fills it from the settings file,
    ''' FrmDBSetting receives it as Detail, and btnServerSet_Click saves its fields after the dialog
    ''' closes.
    ''' </summary>
    Private mDB As DBDetail
    ''' <summary>
    ''' Becomes True only after a successful connection is handled in ProgressChanged;
    ''' btnServerSet_Click checks it before closing an existing connection.
    ''' </summary>
    Private mDBConn As Boolean
    ''' <summary>
    ''' The caller reads this through IsLogin once the form has closed; it is set to True only after
    ''' the typed password matches the selected user's.
    ''' </summary>
    Private mLogin As Boolean
    ''' <summary>
    ''' Created or reused by DoWork; it is closed and set to Nothing once the connection check
    ''' succeeds.
    ''' </summary>
    Private mSQLServer As SqlServer

    ''' <summary>
    ''' Both keys are used together by EncryptSettingPar and DecryptSettingPar, so a value stored
    ''' with one pair can only be read back with the same pair.
    ''' </summary>
    Private Shared mDESKey1 As String = "<DES_KEY_1>"
    Private Shared mDESKey2 As String = "<DES_KEY_2>"

    ''' <summary>
    ''' These codes are sent as ProgressPercentage values and dispatched in ProgressChanged; they
    ''' are message kinds, not percentages.
    ''' </summary>
    Private Const ConnectStringNULL As Integer = 0
    Private Const ConnectProgress As Integer = 1
    Private Const ConnectMessage As Integer = 2
    Private Const ConnectOver As Integer = 3

    Public Shared Function EncryptSettingPar(ByRef sValue As String) As String
        Dim TempRes As String
        Dim dec As New DES_y
        ' The "%E%" prefix is what lets DecryptSettingPar tell an encrypted value from a plain
        ' one.
        TempRes = "%E%" & dec.EncryptText3Des(sValue, mDESKey1, mDESKey2)
        Return TempRes
    End Function

    Public Shared Function DecryptSettingPar(ByRef sValue As String) As String
        Dim TempRes As String
        Dim dec As New DES_y
        ' Values of 10 characters or fewer come back unchanged even when they carry the prefix.
        ' Values without the prefix also pass through unchanged, so plain settings still load.
        ' Because sValue is ByRef, stripping the prefix also changes the caller's variable when a
        ' variable is passed.
        If Len(sValue) > 10 Then
            If Mid(sValue, 1, 3) = "%E%" Then
                sValue = Mid(sValue, 4)
                TempRes = dec.DecryptText3Des(sValue, mDESKey1, mDESKey2)
            Else
                TempRes = sValue
            End If
        Else
            TempRes = sValue
        End If
        Return TempRes
    End Function

    Public Property UserName As String
        Get
            UserName = cmbUName.Text
        End Get
        Set(value As String)
            cmbUName.Text = value
        End Set
    End Property

    Public Function IsLogin() As Boolean
        Return mLogin
    End Function

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only a connection the dialog confirmed is saved. User, password and address are stored
    ''' encrypted, and First is set to False so that DoWork stops reopening this dialog. Any earlier
    ''' connection is then closed and the check runs again.
    ''' </summary>
    Private Sub btnServerSet_Click(sender As Object, e As EventArgs) Handles btnServerSet.Click
        Dim DBSet As FrmDBSetting
        Dim Setting As DataTool.XMLOpt

        DBSet = New FrmDBSetting With {.Detail = mDB}
        DBSet.ShowDialog()
        If DBSet.IsConn Then
            Setting = GetSettingXML()
            Setting.SetValue("DatabaseName", mDB.DBName)
            Setting.SetValue("LogMode", mDB.CheckType)
            Setting.SetValue("DBName", EncryptSettingPar(mDB.User))
            Setting.SetValue("DBPW", EncryptSettingPar(mDB.Password))
            Setting.SetValue("DBAddr", EncryptSettingPar(mDB.ServerIP))
            Setting.SetValue("DBMode", "SQLServer")
            Setting.SetValue("First", "False")
            Setting.Save(gSettingPath)
            If mDBConn Then
                If mSQLServer IsNot Nothing Then
                    If mSQLServer.IsConnection Then
                        mSQLServer.DBClose()
                    End If
                    mSQLServer = Nothing
                End If
            End If
            ' While the worker runs, every control is disabled and FormClosing cancels any close,
            ' so the connection check cannot be interrupted.
            SetFormEnabled(False, False)
            bgwConnectDB.RunWorkerAsync()
        End If
    End Sub

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Dim oUser As User
        Dim sPwd As String
        Dim XML As DataTool.XMLOpt

        ' With no user selected, nothing further happens and this tip stays shown.
        ShowTip(mXML.GetValue("Tip_2", ""), Color.White)
        oUser = cmbUName.SelectedItem
        If oUser IsNot Nothing Then
            sPwd = Me.txtUPwd.Text
            ' The typed text is compared directly with the User object's UserPassword. On a
            ' mismatch the form stays open, and mLogin remains False.
            If Not (oUser.UserPassword = sPwd) Then
                MsgBox(mXML.GetValue("Msg_2", ""), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, gLanguageXML.GetValue("MsgErr", ""))
                ShowTip(String.Empty, Color.White)
                Exit Sub
            End If
            ' The same ID is set whatever user logs in.
            gUserID = 1

            XML = GetSettingXML()
            XML.SetValue("UserName", EncryptSettingPar(oUser.UserName))
            ' The user name is always saved. The password is saved encrypted only when remember is
            ' checked; otherwise it is blanked and SavePassword is "0", which ProgressChanged uses
            ' to skip restoring it.
            If chkRememberPwd.Checked Then
                Dim sTemp = txtUPwd.Text
                XML.SetValue("SavePassword", "1")
                XML.SetValue("UPassword", EncryptSettingPar(sTemp))
            Else
                XML.SetValue("SavePassword", "0")
                XML.SetValue("UPassword", String.Empty)
            End If

            ' The LCDPalyV2 element is selected before the auto-login flag is written;
            ' ProgressChanged selects the same element before reading it back.
            XML.SelectElement("LCDPalyV2")
            If chkAutoLogin.Checked Then
                XML.SetValue("LCDPalyV2_AutoLogin", "1")
            Else
                XML.SetValue("LCDPalyV2_AutoLogin", "0")
            End If
            XML.Save(gSettingPath)

            ShowTip(mXML.GetValue("Tip_3", ""), Color.White)
            ' This must be set before Close so that IsLogin reports success to the caller.
            mLogin = True
            Me.Close()
        End If
    End Sub

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' mDB must exist before the worker starts because DoWork writes into it, and LoadLanguage
        ' must run first because DoWork reads mXML.
        mDB = New DBDetail
        LoadLanguage()
        mLogin = False
        mDBConn = False
        SetFormEnabled(False, False)
        bgwConnectDB.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' bValue drives the exit and server-setting buttons; bLogin drives the login inputs. The form
    ''' calls it with (False, False) while connecting, (True, False) after a failure and (True,
    ''' True) after success.
    ''' </summary>
    Private Sub SetFormEnabled(bValue As Boolean, bLogin As Boolean)
        btnLogin.Enabled = bLogin
        Me.chkRememberPwd.Enabled = bLogin
        Me.chkAutoLogin.Enabled = bLogin
        Me.cmbUName.Enabled = bLogin
        Me.txtUPwd.Enabled = bLogin
        btnExit.Enabled = bValue
        btnServerSet.Enabled = bValue
        mFormEnabled = bValue
    End Sub

    Private Sub LoadLanguage()
        Dim sIcoFile As String
        Dim Language As XMLOpt
        Dim sBoardinfo As String

        mXML = GetLanguageXML("LCDPalyV2_frmLogin")
        ' Without the language section, no icon, label, image or tooltip is set.
        If mXML IsNot Nothing Then
            sIcoFile = gSkinPath & "\" & "System.ico"
            If IO.File.Exists(sIcoFile) Then
                Me.Icon = New Icon(sIcoFile)
            End If
            Language = New XMLOpt
            If Language.LoadXMLOnFile(gSoftwareInfo) = True Then
                Language.SelectDocumentElement("Languages")
                Language.SelectElement("Login")
                ' In this template %Q becomes a double quote, %1 the font, %2 the title and %3 the
                ' abbreviation. For example, a font of Arial gives face = "Arial". The font is
                ' read from the Login element, and the title and abbreviation from SoftWareInfo,
                ' so the order of the SelectElement calls matters.
                sBoardinfo = "<font Size = %Q18%Q face = %Q%1%Q>%2</font><br></br><font Size =%Q11%Q Face = %Q%1%Q>%3</font>"
                sBoardinfo = sBoardinfo.Replace("%Q", Chr(34))
                sBoardinfo = sBoardinfo.Replace("%1", Language.GetValue("CopyrightTitleFont", ""))
                Language.SelectElement("SoftWareInfo")
                sBoardinfo = sBoardinfo.Replace("%2", Language.GetValue("CopyrightTitle", ""))
                sBoardinfo = sBoardinfo.Replace("%3", Language.GetValue("CopyrightAbbreviation", ""))
                Me.lblManufacturer.Text = sBoardinfo
                Me.lblManufacturer.AutoSize = True
                lblManufacturer.ForeColor = Color.White
                lblManufacturer.BackColor = Color.Transparent
                Language.SelectElement("LCDPalyV2")
                LblSoftware.Text = Language.GetValue("SoftwareTitle", "")
                LblSoftware.ForeColor = Color.White
                Me.Text = LblSoftware.Text
            Else
                lblManufacturer.Text = String.Empty
                LblSoftware.Text = String.Empty
                Me.Text = String.Empty
            End If

            ' Unlike the icon, these two image files are loaded without an existence check.
            sIcoFile = IO.Path.Combine(gSkinPath, "System.png")
            Me.PicLogo.Load(sIcoFile)
            Me.BackgroundImage = New Bitmap(IO.Path.Combine(gSkinPath, "Login.JPG"))
            lblTip.Text = String.Empty
            btnServerSet.Text = mXML.GetValue("DBConnStting", "")
            ' DropDownList limits the choice to loaded users, so SelectedItem in btnLogin_Click is
            ' always a User or Nothing.
            cmbUName.DropDownStyle = ComboBoxStyle.DropDownList
            Me.lblUName.Text = mXML.GetValue("UserName", "")
            lblUPwd.Text = mXML.GetValue("Password", "")
            btnLogin.Text = mXML.GetValue("Login", "")
            btnLogin.Tooltip = mXML.GetValue("Login_Tip", "")
            btnExit.Text = gLanguageXML.GetValue("Unload_Dialog", "")
            btnExit.Tooltip = mXML.GetValue("Exit_Tip", "")
            ttPoint.SetSuperTooltip(Me.cmbUName, New DevComponents.DotNetBar.SuperTooltipInfo("", "", mXML.GetValue("UserName_Tip", ""), Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
            ttPoint.SetSuperTooltip(Me.txtUPwd, New DevComponents.DotNetBar.SuperTooltipInfo("", "", mXML.GetValue("Password_Tip", ""), Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.System))
        End If
    End Sub

    Private Sub frmLogin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If bgwConnectDB.IsBusy Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on a background thread, so every UI change is sent through ReportProgress. When First
    ''' is "True" (in any case), ConnectStringNULL opens the settings dialog.
    ''' </summary>
    Private Sub bgwConnectDB_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwConnectDB.DoWork
        Dim XML As DataTool.XMLOpt
        Dim bRes As Boolean

        XML = GetSettingXML()
        mDB.DBName = XML.GetValue("DatabaseName", "")
        mDB.CheckType = Val(XML.GetValue("LogMode", ""))
        mDB.User = DecryptSettingPar(XML.GetValue("DBName", ""))
        mDB.Password = DecryptSettingPar(XML.GetValue("DBPW", ""))
        mDB.ServerIP = DecryptSettingPar(XML.GetValue("DBAddr", ""))
        If UCase(XML.GetValue("First", "")) = UCase("True") Then
            bgwConnectDB.ReportProgress(ConnectStringNULL)
            Exit Sub
        End If

        ' A missing DBMode counts as SQLServer; any other mode reopens the settings dialog.
        If XML.GetValue("DBMode", "SQLServer") = "SQLServer" Then
            If mSQLServer Is Nothing Then
                mSQLServer = New SqlServer
            Else
                If mSQLServer.IsConnection Then
                    mSQLServer.DBClose()
                End If
            End If
            bgwConnectDB.ReportProgress(ConnectProgress, New Object() {mXML.GetValue("Tip_1", ""), Color.White})
            bRes = mSQLServer.Connection(mDB)
            ' The connecting tip is cleared whatever the outcome, because an empty text hides the
            ' label.
            bgwConnectDB.ReportProgress(ConnectProgress, New Object() {String.Empty, Color.Red})
            If bRes = False Then
                ' Each known error code is mapped to its own language key; any other code falls
                ' back to ConnDBErr.
                Select Case mSQLServer.GetErrCode
                    Case DBErrCode.DBConnectionErr
                        bgwConnectDB.ReportProgress(ConnectMessage, mXML.GetValue("ConnDBErr", ""))
                    Case DBErrCode.DBDatabaseNull
                        bgwConnectDB.ReportProgress(ConnectMessage, mXML.GetValue("DBDatabaseNull", ""))
                    Case DBErrCode.DBSQLUserErr
                        bgwConnectDB.ReportProgress(ConnectMessage, mXML.GetValue("DBSQLUserErr", ""))
                    Case DBErrCode.DBOpenErr
                        bgwConnectDB.ReportProgress(ConnectMessage, mXML.GetValue("DBOpenErr", ""))
                    Case DBErrCode.DBDoorDBVerLow
                        bgwConnectDB.ReportProgress(ConnectMessage, mXML.GetValue("DBVerLow", ""))
                    Case Else
                        bgwConnectDB.ReportProgress(ConnectMessage, mXML.GetValue("ConnDBErr", ""))
                End Select

            Else
                Dim sverlong As Long
                Dim sverstring As String = String.Empty
                GetSQLServerVersion(sverlong, sverstring)

                ' The major version below 2000 is rejected outright. For version 2000, the third
                ' part of the build is checked: from "8.00.2039", savesplits is {"8","00","2039"},
                ' and 2039 is not below 2039, so it passes. A build without exactly three parts is
                ' accepted. These early exits report ConnectMessage, so the form shows the message
                ' instead of loading users.
                If sverlong < 2000 Then
                    bgwConnectDB.ReportProgress(ConnectMessage, "数据库版本过低，请更换为 Microsoft SQL Server 2005 或以上版本！")
                    Exit Sub
                ElseIf sverlong = 2000 Then
                    Dim savesplits() As String = Split(sverstring, ".")
                    If UBound(savesplits) = 2 Then
                        If CLng(savesplits(2)) < 2039 Then
                            bgwConnectDB.ReportProgress(ConnectMessage, "数据库版本过低，请更换为 Microsoft SQL Server 2005 或以上版本！")
                            Exit Sub
                        End If
                    End If
                End If

                bgwConnectDB.ReportProgress(ConnectOver)
            End If
        Else
            bgwConnectDB.ReportProgress(ConnectStringNULL)
        End If
    End Sub

    ''' <summary>
    ''' This only handles an exception thrown inside DoWork; normal success and failure arrive
    ''' through ProgressChanged. Login stays disabled, but the user can change the server settings
    ''' or exit.
    ''' </summary>
    Private Sub bgwConnectDB_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwConnectDB.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            ShowTip(String.Empty, Color.Red)
            MsgBox(mXML.GetValue("ConnDBErr", "") & vbCrLf & e.Error.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, gLanguageXML.GetValue("MsgErr", ""))
            SetFormEnabled(True, False)
        End If
    End Sub

    Sub GetSQLServerVersion(ByRef sSQLType As Long, ByRef sSQLVer As String)
        '获取数据库版本
        Dim TempDBVersion As Object
        Dim stemp As String
        Dim ipos As Integer
        TempDBVersion = mSQLServer.ExecuteSaclar(CommandType.Text, "select @@Version", Nothing)
        ipos = InStr(TempDBVersion, "-")
        stemp = Trim(Mid(TempDBVersion, 1, InStr(TempDBVersion, "-") - 1))
        stemp = Replace(stemp, "Microsoft", Nothing)
        stemp = Replace(stemp, "SQL", Nothing)
        stemp = Trim(Replace(stemp, "Server", Nothing))
        TempDBVersion = Trim(Mid(TempDBVersion, ipos + 1))
        TempDBVersion = Mid(TempDBVersion, 1, InStr(TempDBVersion, " ") - 1)


        sSQLType = Val(stemp)
        sSQLVer = TempDBVersion
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, so it is the only place where the worker's results reach the
    ''' controls.
    ''' </summary>
    Private Sub bgwConnectDB_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwConnectDB.ProgressChanged
        Dim Setting As DataTool.XMLOpt
        If e.ProgressPercentage = ConnectStringNULL Then
            btnServerSet_Click(Nothing, Nothing)
        End If
        If e.ProgressPercentage = ConnectProgress Then
            ' UserState is the two-element array {message, color} built in DoWork; it is indexed
            ' late-bound.
            Dim para = e.UserState
            Dim sMsg As String = para(0)
            Dim iColor As Color = para(1)
            ShowTip(sMsg, iColor)
        End If
        If e.ProgressPercentage = ConnectMessage Then
            MsgBox(e.UserState, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, gLanguageXML.GetValue("MsgErr", ""))
            SetFormEnabled(True, False)
        End If
        If e.ProgressPercentage = ConnectOver Then
            ' The worker's connection only served as a check, so it is closed here. The user list
            ' is then read separately through DbHelper.
            mSQLServer.DBClose()
            mSQLServer = Nothing
            Setting = GetSettingXML()
            GetUserList()
            SetFormEnabled(True, True)
            mDBConn = True
            txtUPwd.Text = String.Empty
            Dim Temp As String
            Temp = Setting.GetValue("UserName", "")
            Temp = DecryptSettingPar(Temp)
            ' The last user name is restored only if it decrypts to something non-empty. The
            ' password is restored only when SavePassword is "1" and the stored value decrypts to
            ' non-empty text.
            If Len(Temp) > 0 Then
                cmbUName.Text = Temp
                Temp = Setting.GetValue("SavePassword", "")
                If Temp = "1" Then
                    Temp = Setting.GetValue("UPassword", "")
                    If Temp.Length > 0 Then
                        Temp = DecryptSettingPar(Temp)
                        If Temp.Length > 0 Then
                            txtUPwd.Text = Temp
                            chkRememberPwd.Checked = True
                        End If
                    End If
                End If
            End If

            Setting.SelectElement("LCDPalyV2")
            Temp = Setting.GetValue("LCDPalyV2_AutoLogin", "0")
            If Temp = "1" Then
                chkAutoLogin.Checked = True
                ' The 300 ms wait runs on another task, so this handler returns and the form can
                ' finish showing. Invoke then brings the login call back onto the UI thread, where
                ' it uses the restored selection.
                NewTask(
                    Sub()
                        Sleep(300)

                        Me.Invoke(New UiCallback(
                        Sub()
                            btnLogin_Click(Nothing, Nothing)
                        End Sub))

                    End Sub)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The combo's items are replaced with every row of UserList as User objects, and the first one
    ''' is selected when any exist.
    ''' </summary>
    Private Sub GetUserList()
        Dim List = DbHelper.FillList(Of User)("select * from UserList".AsCPQuery)

        cmbUName.Items.Clear()


        For Each itm In List
            cmbUName.Items.Add(itm)
        Next

        If cmbUName.Items.Count > 0 Then
            cmbUName.SelectedIndex = 0
        End If
    End Sub

    Private Sub ShowTip(sTip As String, iColor As Color)
        lblTip.Text = sTip
        lblTip.ForeColor = iColor
        ' An empty tip hides the label. Refresh repaints at once, so the tip appears even when a
        ' message box or other blocking work follows.
        If String.IsNullOrEmpty(sTip) Then
            lblTip.Visible = False
        Else
            lblTip.Refresh()
            lblTip.Visible = True
        End If
    End Sub

End Class
