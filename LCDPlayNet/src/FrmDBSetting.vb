' Lets the user view and edit the database connection settings held in a DBDetail, with labels and
' tooltips read from a language XML. The caller sets Detail before showing the form, and the Load
' handler copies it into the controls. Connect writes the control values back into that same
' DBDetail and sets the flag that IsConn reports. Exit, or closing the form any other way, leaves
' the flag False.
Imports DataTool
Imports DevComponents.DotNetBar
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO.Ports
Imports Newtonsoft.Json
Imports System.ComponentModel

Public Class FrmDBSetting


#Region "定义变量"

    Dim mXML As XMLOpt
    ''' <summary>
    ''' Set True only by the Connect button; callers read it through IsConn after the form closes.
    ''' </summary>
    Dim mIsSave As Boolean
    Dim mDB As DBDetail

#End Region

#Region "定义属性"

    ReadOnly Property IsConn() As Boolean
        Get
            Return mIsSave
        End Get
    End Property

    Property Detail As DBDetail

        Get
            Return mDB
        End Get
        Set(ByVal value As DBDetail)
            mDB = value
        End Set
    End Property

#End Region

#Region "窗体设置相关"

    Private Sub FrmDBSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        LoadLanguage()
        ' Selecting the first item here makes the visibility handler run once, so the user and
        ' password fields start out hidden even when GetDBConn also picks index 0 and raises no
        ' further change.
        cmbDatabaseMode.SelectedIndex = 0
        GetDBConn()

        ' Reset after loading so that closing the form from the title bar also counts as not
        ' saved.
        mIsSave = False
        AddMouseEventOnFormMove(plContext)
    End Sub

    Private Sub LoadLanguage()
        mXML = GetLanguageXML("LCDPalyV2_FrmDBSetting")
        Me.Text = mXML.GetValue("Caption", "")


        ' The item order fixes the mapping used elsewhere: index 0 is DBLogMode.OnWindows and
        ' index 1 is DBLogMode.OnSQLServer.
        cmbDatabaseMode.Items.Add(mXML.GetValue("OptWindows_Caption", ""))
        cmbDatabaseMode.Items.Add(mXML.GetValue("OptSQLServerUser_Caption", ""))


        btnConnection.Text = mXML.GetValue("Conn", "")
        btnConnection.Tooltip = mXML.GetValue("Conn_Tip", "")
        btnExit.Text = mXML.GetValue("Exit", "")
        btnExit.Tooltip = mXML.GetValue("Exit_Tip", "")


        lblDataBaseName.Text = mXML.GetValue("DataBaseName", "")
        lblDataBasePassword.Text = mXML.GetValue("DataBasePassword", "")

        ttPoint.SetSuperTooltip(txtDataBasePassword, New DevComponents.DotNetBar.SuperTooltipInfo("", "", mXML.GetValue("DataBasePassword_Tip", ""), Nothing, Nothing, eTooltipColor.Yellow))
        lblServerAddr.Text = mXML.GetValue("ServerAddr", "")
        ttPoint.SetSuperTooltip(txtServerAddr, New DevComponents.DotNetBar.SuperTooltipInfo("", "", mXML.GetValue("ServerAddr_Tip", ""), Nothing, Nothing, eTooltipColor.Yellow))
        lblDataBaseUserName.Text = mXML.GetValue("DataBaseUserName", "")
        ttPoint.SetSuperTooltip(txtDataBaseUserName, New DevComponents.DotNetBar.SuperTooltipInfo("", "", mXML.GetValue("DataBaseUserName_Tip", ""), Nothing, Nothing, eTooltipColor.Yellow))
        lblValidateMode.Text = mXML.GetValue("ValidateMode", "")

    End Sub

    Private Sub GetDBConn()
        ' If Detail was never set, mDB is Nothing, the exception is swallowed and the controls
        ' keep their defaults.
        Try
            If mDB.CheckType = DBLogMode.OnWindows Then
                cmbDatabaseMode.SelectedIndex = 0
            Else
                cmbDatabaseMode.SelectedIndex = 1
            End If

            txtServerAddr.Text = mDB.ServerIP
            txtDataBaseName.Text = mDB.DBName
            txtDataBaseUserName.Text = mDB.User
            txtDataBasePassword.Text = mDB.Password
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        mIsSave = False
        Me.Close()
    End Sub

    Private Sub cmbDatabaseMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDatabaseMode.SelectedIndexChanged
        ' Index 0 is Windows login, which uses no user name or password, so those fields are
        ' hidden.
        If cmbDatabaseMode.SelectedIndex = 0 Then
            txtDataBaseUserName.Visible = False
            txtDataBasePassword.Visible = False
            lblDataBasePassword.Visible = False
            lblDataBaseUserName.Visible = False
        Else
            txtDataBaseUserName.Visible = True
            txtDataBasePassword.Visible = True
            lblDataBasePassword.Visible = True
            lblDataBaseUserName.Visible = True
        End If
    End Sub

    Private Sub btnConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnection.Click

        ' Copies the controls back into mDB, which the caller then reads through Detail.
        If cmbDatabaseMode.SelectedIndex = 0 Then
            mDB.CheckType = DBLogMode.OnWindows
        Else
            mDB.CheckType = DBLogMode.OnSQLServer
        End If
        mDB.ServerIP = txtServerAddr.Text
        mDB.DBName = txtDataBaseName.Text
        mDB.User = txtDataBaseUserName.Text
        mDB.Password = txtDataBasePassword.Text

        mIsSave = True

        Me.Close()

    End Sub

#End Region

End Class
