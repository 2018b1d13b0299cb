''' <summary>
''' Checks start-up and the shared Teldevik routines: the folder and debug log made by loading
''' frmMain, a real start with +LOG, the About box, MainErrorHandler's answers, where
''' DisplayFileInfo finds the name, and the SwapOutBadChars mapping. Handlers are called directly on
''' forms that are never shown. Modal dialogs are answered through OnDialog or Answer, armed before
''' the call that opens them.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Load_CreatesTheFolder_AndWithTheDebugFileWritesTheLog()
        If IO.Directory.Exists(LfmDir()) Then IO.Directory.Delete(LfmDir(), True)
        Dim frm As New ZenleDex.frmMain()
        frm.FrmMain_Load(frm, EventArgs.Empty)
        Assert.True(IO.Directory.Exists(LfmDir()))
        Assert.False(Teldevik.DebugLog)

        ' The file only has to exist, even empty, for the next load to turn DebugLog on.
        IO.File.WriteAllText(IO.Path.Combine(LfmDir(), "`debug.txt"), "")
        frm = New ZenleDex.frmMain()
        frm.FrmMain_Load(frm, EventArgs.Empty)
        Assert.True(Teldevik.DebugLog)
        ' The writer is closed before the log is read, and DebugLog is reset so that later tests
        ' in this non-parallel run write no log lines.
        Teldevik.LogWriter.Close()
        Teldevik.DebugLog = False
        Dim log As String = IO.File.ReadAllText(IO.Path.Combine(LfmDir(), "~LFM_ErrorLog.txt"))
        Assert.Contains("ZenleDex - Debugging Log", log)
        Assert.Contains("|FrmMain_Load - ENTER", log)
        Assert.Contains("|FrmMain_Load - EXIT", log)
        IO.Directory.Delete(LfmDir(), True)
    End Sub

    <Fact>
    Public Sub PlusLog_OnAFirstRun_OpensTheLogAndKeepsRunning()
        ' Started as a user starts it, with a fresh HOME (Documents under Mono) and no ZenleDex folder.
        Dim home As String = IO.Path.Combine(IO.Path.GetTempPath(), "home" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(home)
        ' CodeBase is the build folder (Location is xunit's shadow copy, without the resource reader).
        Dim exe As String = New Uri(GetType(ZenleDex.frmMain).Assembly.CodeBase).LocalPath
        Dim start As New ProcessStartInfo("mono", """" & exe & """ +LOG") With {.UseShellExecute = False}
        start.EnvironmentVariables("HOME") = home
        ' MONO_IOMAP=all lets Mono resolve paths regardless of letter case and backslashes.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim running As Boolean
        Using program As Process = Process.Start(start)
            program.WaitForExit(8000)
            ' Still running after eight seconds counts as a start without a fatal fault, and the
            ' process is then killed.
            running = Not program.HasExited
            If running Then program.Kill()
        End Using
        Assert.True(running)
        Assert.True(IO.File.Exists(IO.Path.Combine(home, "ZenleDex", "~LFM_ErrorLog.txt")))
        IO.Directory.Delete(home, True)
    End Sub

    <Fact>
    Public Sub HelpAbout_ShowsVersionAndImages()
        Dim stick As String = Nothing
        Dim frm = NewMain(stick)
        Dim version As String = Nothing, images As Boolean
        OnDialog(Sub(f)
                     Dim about = CType(f, ZenleDex.frmAbout)
                     version = about.lblVersionInfo.Text
                     images = about.PictureBox1.Image IsNot Nothing AndAlso about.PictureBox2.Image IsNot Nothing _
                              AndAlso about.PictureBox1.InitialImage IsNot Nothing
                     about.Close()
                 End Sub)
        frm.MnuHelpAbout_Click(frm, EventArgs.Empty)
        Assert.Equal(FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion, version)
        Assert.True(images)
    End Sub

    <Fact>
    Public Sub MainErrorHandler_ReturnsTheAnswerOfItsDialog()
        Dim caption = Answer("Retry")
        ' Answer clicks the named button, and the handler returns RETRY for Retry and IGNORE for
        ' Ignore.
        Assert.Equal("RETRY", Teldevik.MainErrorHandler(53, "File not found", "|Test", "Task", ""))
        Assert.Contains("RUNTIME ERROR", caption())
        Answer("Ignore")
        Assert.Equal("IGNORE", Teldevik.MainErrorHandler(53, "File not found", "|Test", "Task", ""))
    End Sub

    <Fact>
    Public Sub DisplayFileInfo_ReadsTheSixteenCharactersAfterTheMarkerField()
        Dim path As String = IO.Path.GetTempFileName()
        WritePreset(path, "Waltz Classic")
        Assert.Equal("Waltz Classic   ", Teldevik.DisplayFileInfo(path))
        ' The marker need not open the line: the name still starts 16 characters after it.
        IO.File.WriteAllText(path, "xxxxLANNEVO1V1.00.00Bossa Nova Lite!rest" & vbCrLf & "LANNEVO1........Second line")
        ' Four characters stand before the marker here, so the name is taken from positions 20 to
        ' 35 of the line. Only the first line is read, and all 16 characters come back as they
        ' stand, the closing ! included.
        Assert.Equal("Bossa Nova Lite!", Teldevik.DisplayFileInfo(path))
        IO.File.Delete(path)
    End Sub

    <Fact>
    Public Sub SwapOutBadChars_SwapsEachListedCharacter()
        Dim frm As New ZenleDex.frmMain()
        ' Each of / : * ? " < > | is replaced one for one by the character shown, so the length is
        ' kept, and other text passes through.
        Assert.Equal("A⁄B‽", frm.SwapOutBadChars("A/B?"))
        Assert.Equal("⁄⁄;º‽'◄►│ ok", frm.SwapOutBadChars("//:*?""<>| ok"))
    End Sub
End Class
