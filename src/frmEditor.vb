''' <summary>
''' Preset editor, opened by frmMain.OpenPresetFile with the preset's full path in Tag. It edits the
''' preset name, the 16 characters that DisplayFileInfo reads from the file's first line.
''' </summary>
Public Class frmEditor

    Private Sub frmEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Teldevik.EnableErrHandling Then On Error GoTo ErrorHandler
        Dim sRoutineName As String = "frmEditor_Load"
        Teldevik.SubLevel += 1
        Teldevik.Routine(Teldevik.SubLevel) = StrDup(Teldevik.SubLevel, "|") & sRoutineName
        If Teldevik.DebugLog Then Teldevik.LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Teldevik.Routine(Teldevik.SubLevel) & " - ENTER")
        ' The trailing spaces that pad the name to 16 characters are not shown.
        txtPresetName.Text = RTrim(Teldevik.DisplayFileInfo(CStr(Me.Tag)))
        If Teldevik.DebugLog Then Teldevik.LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Teldevik.Routine(Teldevik.SubLevel) & " - EXIT")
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

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If Teldevik.EnableErrHandling Then On Error GoTo ErrorHandler
        Dim sRoutineName As String = "frmEditor_btnSave_Click"
        Teldevik.SubLevel += 1
        Teldevik.Routine(Teldevik.SubLevel) = StrDup(Teldevik.SubLevel, "|") & sRoutineName
        If Teldevik.DebugLog Then Teldevik.LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Teldevik.Routine(Teldevik.SubLevel) & " - ENTER")
        ' Latin-1 maps every byte to one character and back, so the rest of the file is written
        ' back unchanged.
        Dim Latin1 As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)
        Dim FileText As String = Latin1.GetString(IO.File.ReadAllBytes(CStr(Me.Tag)))
        ' The same place DisplayFileInfo reads: 16 characters after the marker on the first line.
        Dim StartPoint As Integer = InStr(1, New IO.StringReader(FileText).ReadLine, "LANNEVO")
        Mid(FileText, StartPoint + 16, 16) = Microsoft.VisualBasic.Left(txtPresetName.Text & Space(16), 16)
        IO.File.WriteAllBytes(CStr(Me.Tag), Latin1.GetBytes(FileText))
        Me.DialogResult = DialogResult.OK
        If Teldevik.DebugLog Then Teldevik.LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Teldevik.Routine(Teldevik.SubLevel) & " - EXIT")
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
