''' <summary>
''' Start of the program: ModMain.Main reads the settings and language files and logs in; the
''' console frmLCDMain opens only when it returns True.
''' </summary>
Friend Module Program
    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        If ModMain.Main() Then
            Application.Run(New frmLCDMain())
        End If
    End Sub
End Module
