''' <summary>
''' Shows the about box and fills a label with the running executable's file version on load. Both
''' handlers trace through Teldevik's shared state: raise the nesting level, store an indented
''' routine name, optionally log timestamped ENTER and EXIT lines, then lower the level.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Errors are trapped only while the shared flag is set; otherwise they propagate to the
        ' caller.
        If Teldevik.EnableErrHandling Then On Error GoTo ErrorHandler
        Dim sRoutineName As String = "frmAbout_FormClosed"
        Teldevik.SubLevel += 1
        ' Each nesting level adds one "|", so at level 3 the stored name is
        ' "|||frmAbout_FormClosed".
        Teldevik.Routine(Teldevik.SubLevel) = StrDup(Teldevik.SubLevel, "|") & sRoutineName
        If Teldevik.DebugLog Then Teldevik.LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Teldevik.Routine(Teldevik.SubLevel) & " - ENTER")
        If Teldevik.DebugLog Then Teldevik.LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Teldevik.Routine(Teldevik.SubLevel) & " - EXIT")
        Teldevik.SubLevel -= 1
        Exit Sub
ErrorHandler:
        Dim sResumeAt As String
        Dim sLoopAt As String
        Dim sErrAction As String
        sErrAction = Teldevik.MainErrorHandler(Err.Number, Err.Description, Teldevik.Routine(Teldevik.SubLevel), sResumeAt, sLoopAt)
        ' "RETRY" re-runs the failing statement and "IGNORE" continues after it; any other result
        ' simply leaves the routine.
        If sErrAction = "RETRY" Then Resume
        If sErrAction = "IGNORE" Then Resume Next
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Teldevik.EnableErrHandling Then On Error GoTo ErrorHandler
        Dim sRoutineName As String = "frmAbout_Load"
        Teldevik.SubLevel += 1
        Teldevik.Routine(Teldevik.SubLevel) = StrDup(Teldevik.SubLevel, "|") & sRoutineName
        If Teldevik.DebugLog Then Teldevik.LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Teldevik.Routine(Teldevik.SubLevel) & " - ENTER")
        ' The version comes from the executable's file version resource.
        lblVersionInfo.Text = FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion

        If Teldevik.DebugLog Then Teldevik.LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Teldevik.Routine(Teldevik.SubLevel) & " - EXIT")
        ' This matches the increment above so the shared depth stays balanced.
        Teldevik.SubLevel -= 1
        Exit Sub
ErrorHandler:
        Dim sResumeAt As String
        Dim sLoopAt As String
        Dim sErrAction As String
        sErrAction = Teldevik.MainErrorHandler(Err.Number, Err.Description, Teldevik.Routine(Teldevik.SubLevel), sResumeAt, sLoopAt)
        If sErrAction = "RETRY" Then Resume
        If sErrAction = "IGNORE" Then Resume Next
    End Sub

End Class
