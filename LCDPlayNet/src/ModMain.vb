' Startup module that loads settings and then gates the application on a successful login. Main
' reads System.xml from the application folder and checks that both language files exist, storing
' their paths in globals. It also stores the text encoding and skin folder, and copies the date
' formats and encoding into ModPublic. It then shows the login dialog and returns True only when
' every file is found and the login succeeds. The remaining helpers read these globals, so Main
' must run first: GetLanguageXML needs gLanguagePath and CheckTextByteLen needs gEncoding.
Imports DataTool

Module ModMain
    ''' <summary>
    ''' Holds the full path of the software-info language file, not its contents.
    ''' </summary>
    Public gSoftwareInfo As String
    Public gOperateColor As Color = Color.DarkGreen
    Public ColorGray As Color = Color.FromArgb(&HFFF0F0F0)

    Public gLanguageXML As XMLOpt
    Public gSkinPath As String
    Public gLanguagePath As String   '语言文件名
    Public gSettingPath As String

    Public gEncoding As System.Text.Encoding

    Public Const AreaOnly = "Only"
    Public Const AreaMuit = "Muit"

    Public gDateTimeFormat As String = "yyyy-MM-dd HH:mm:ss"
    Public gDateFormat As String = "yyyy-MM-dd"
    Public gTimeFormat As String = "HH:mm:ss"
    Public gUserID As Integer  '用户
    Public gCorporation As String  '单位
    Public mDateFormat As String      '时间格式

    Function Main() As Boolean

        ' Must be assigned before GetSettingXML, which opens the file at this path.
        gSettingPath = Application.StartupPath & "\System.xml"
        Dim lXML = GetSettingXML()
        ' The second argument is the fallback name handed to GetValue alongside the key.
        Dim lLanguage = lXML.GetValue("Language", "Chinese.XML")
        lLanguage = Application.StartupPath & "\" & lLanguage
        If System.IO.File.Exists(lLanguage) = False Then
            MsgBox("Err Load " & lLanguage, MsgBoxStyle.Exclamation, "Err Load Language")
            Return False
        End If
        gLanguagePath = lLanguage

        lLanguage = lXML.GetValue("Language_Info", "SoftWareInfo_Chinese.XML")
        lLanguage = Application.StartupPath & "\" & lLanguage
        If System.IO.File.Exists(lLanguage) = False Then
            MsgBox("Err Load " & lLanguage, MsgBoxStyle.Exclamation, "Err Load Language")
            Return False
        End If
        gSoftwareInfo = lLanguage

        ' Encoding.GetEncoding throws for an unknown name, and nothing here catches it, so Main
        ' throws instead of returning False.
        gEncoding = System.Text.Encoding.GetEncoding(lXML.GetValue("Encoding", "GB2312"))

        ModPublic.UserDateFormat = gDateFormat
        ModPublic.UserDateTimeFormat = gDateTimeFormat
        ModPublic.UserTimeFormat = gTimeFormat
        ModPublic.UserEncoding = gEncoding

        ' The shared language document is left positioned on the Enum node.
        gLanguageXML = GetLanguageXML("Enum")
        If gLanguageXML Is Nothing Then Return False

        gSkinPath = IO.Path.Combine(Application.StartupPath, lXML.GetValue("Skin", "Skin"))
        mDateFormat = gLanguageXML.GetValue("DateFormat", "")

        Dim frm As New frmLogin
        frm.ShowDialog()

        ' ShowDialog blocks until the login form closes; its IsLogin result decides Main's result.
        If Not frm.IsLogin() Then Return False

        Return True

    End Function


    ''' <summary>
    ''' Each call reloads the language file into a new XMLOpt positioned at Languages/sNodeKey, and
    ''' returns Nothing when the file fails to load.
    ''' </summary>
    Public Function GetLanguageXML(ByVal sNodeKey As String) As XMLOpt
        Dim lXML As New XMLOpt
        If lXML.LoadXMLOnFile(gLanguagePath) = False Then
            Return Nothing
        End If


        lXML.SelectDocumentElement("Languages")
        lXML.SelectElement(sNodeKey)

        Return lXML
    End Function

    Public Function GetSettingXML() As XMLOpt '获取参数设置
        GetSettingXML = New XMLOpt(gSettingPath)
        GetSettingXML.SelectDocumentElement("Values")
        GetSettingXML.SelectElement("Main")
    End Function

    Public Sub MsgBoxEx(ByVal sTxt As String)
        MsgBox(sTxt, MsgBoxStyle.Information, "提示")
    End Sub

    ''' <summary>
    ''' Returns the clicked button as a MsgBoxResult converted to Integer, so callers compare it
    ''' with MsgBoxResult.Yes.
    ''' </summary>
    Public Function MsgBoxQue(ByVal sTxt As String) As Integer
        MsgBoxQue = MsgBox(sTxt, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "询问")
    End Function

    ''' <summary>
    ''' KeyPress handler: digits, Backspace and Tab pass through; setting Handled discards every
    ''' other key.
    ''' </summary>
    Public Sub CheckInputNumOnly(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs)
        If Char.IsDigit(ex.KeyChar) = False Then
            If Char.IsControl(ex.KeyChar) Then
                Select Case ex.KeyChar
                    Case ControlChars.Back, ControlChars.Tab
                    Case Else
                        ex.Handled = True
                End Select
            Else
                ex.Handled = True
            End If

        End If

    End Sub


    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal: it trims, cuts to lMax characters and doubles
    ''' each apostrophe. It then trims again so the result never exceeds lMax and never ends on half
    ''' of a doubled pair. Blank or Nothing input returns an empty string.
    ''' </summary>
    Public Function CheckInputText(ByVal sTxt As String, ByVal lMax As Integer) As String

        If String.IsNullOrWhiteSpace(sTxt) Then Return String.Empty

        Dim lBuilder As New System.Text.StringBuilder(lMax * 2)
        sTxt = sTxt.Trim

        If sTxt.Length > lMax Then
            sTxt = sTxt.Substring(0, lMax)
        End If

        Dim idx = 0
        Do
            Dim lp = sTxt.IndexOf("'", idx)

            ' lp = 0 can only occur while idx is 0; when the apostrophe is the last character, idx
            ' reaches the length and the loop ends.
            If lp > 0 Then
                lBuilder.Append(sTxt.Substring(idx, lp - idx))
                lBuilder.Append("''")
                idx = lp + 1
            ElseIf lp = 0 Then
                lBuilder.Append("''")
                idx = lp + 1
            Else
                lBuilder.Append(sTxt.Substring(idx))
                Exit Do
            End If
        Loop While idx <> sTxt.Length

        ' Doubling can push the text past lMax; e.g. lMax 3 and "ab'" become "ab''", cut to "ab'".
        ' The odd trailing run of one apostrophe then drops it, leaving "ab".
        If lBuilder.Length > lMax Then
            lBuilder.Length = lMax
            Dim lq = 0
            Do While lq < lBuilder.Length AndAlso lBuilder(lBuilder.Length - 1 - lq) = "'"c
                lq += 1
            Loop
            If lq Mod 2 = 1 Then lBuilder.Length -= 1
        End If

        Return lBuilder.ToString()

    End Function


    Public Sub DebugIO(ByVal sText As String)
        Dim lFilePath As String = Application.StartupPath + "\IOLog.txt"
        sText += vbCrLf
        System.IO.File.AppendAllText(lFilePath, sText)
    End Sub

    ''' <summary>
    ''' Limits a text box by encoded byte count rather than character count. The bytes are cut to
    ''' MaxLength and decoded again.
    ''' </summary>
    Public Sub CheckTextByteLen(ByVal t As DevComponents.DotNetBar.Controls.TextBoxX)
        Dim sTxt As String = t.Text
        Dim lByte = gEncoding.GetBytes(sTxt)
        If lByte.Length > t.MaxLength Then
            Dim l As Byte() = New Byte(t.MaxLength - 1) {}
            Array.Copy(lByte, l, t.MaxLength)
            sTxt = gEncoding.GetString(l)
            ' If the cut split a multi-byte character, the decoded text is no longer a prefix of
            ' the original, so that last damaged character is dropped.
            If sTxt.Length > 0 AndAlso Not t.Text.StartsWith(sTxt, StringComparison.Ordinal) Then
                sTxt = sTxt.Substring(0, sTxt.Length - 1)
            End If
            t.Text = sTxt
            t.SelectionStart = t.MaxLength
        End If
    End Sub

    ''' <summary>
    ''' Prints the six low hex digits verbatim after "20", so &amp;H123456 becomes "2012-34-56"; the
    ''' digits are not checked as a real date.
    ''' </summary>
    Public Function BCDIntToDate(ByVal lDate As Integer) As String

        Dim sDate As String = lDate.ToString("X6")
        Return String.Format("20{0}-{1}-{2}", sDate.Substring(0, 2), sDate.Substring(2, 2), sDate.Substring(4, 2))


    End Function

    Public Sub Sleep(ByVal iMilliseconds As Long)
        System.Threading.Thread.Sleep(iMilliseconds)
    End Sub

    ''' <summary>
    ''' Queues the delegate on the thread pool and returns at once; the Task is not kept, so callers
    ''' cannot wait on it.
    ''' </summary>
    Public Sub NewTask(ByVal action As System.Action)
        System.Threading.Tasks.Task.Factory.StartNew(action)
    End Sub

    Public Sub NewTask(ByVal func As System.Action(Of Object), ByVal state As Object)
        System.Threading.Tasks.Task.Factory.StartNew(func, state)
    End Sub


End Module
