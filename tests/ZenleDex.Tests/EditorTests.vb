''' <summary>
''' Drives frmMain.OpenPresetFile on a stick folder made by NewMain and checks what happens to the
''' preset file. OpenPresetFile shows its dialog modally and returns only once that dialog closes,
''' so each test arms OnDialog first. The timer's handler records what the dialog showed and then
''' answers it. The first test covers Save and Cancel in the editor; the second checks that a file
''' named SUPSET01.LPG gets a message box instead of the editor.
''' </summary>
Public Class EditorTests

    <Fact>
    Public Sub OpenPreset_SaveRewritesOnlyTheName_CancelLeavesTheFile()
        Dim stick As String = Nothing
        Dim frm = NewMain(stick, "APSET001.LPG", "Waltz Classic", "EPSET001.EPG", "Jazz Swing")
        Dim path As String = IO.Path.Combine(stick, "APSET001.LPG")
        Dim before As Byte() = IO.File.ReadAllBytes(path)
        Dim shown As String = Nothing
        OnDialog(Sub(f)
                     Dim editor = CType(f, ZenleDex.frmEditor)
                     shown = editor.txtPresetName.Text
                     editor.txtPresetName.Text = "Grand Waltz"
                     editor.btnSave.PerformClick()
                 End Sub)
        frm.OpenPresetFile(path)
        Assert.Equal("Waltz Classic", shown)
        Dim after As Byte() = IO.File.ReadAllBytes(path)
        Assert.Equal(before.Length, after.Length)
        ' WritePreset puts the 16-character marker field first, so bytes 16 to 31 are the name,
        ' and the 11 characters of Grand Waltz are padded with five spaces.
        Assert.Equal("Grand Waltz     ", Text.Encoding.ASCII.GetString(after, 16, 16))
        For i As Integer = 0 To before.Length - 1
            If i < 16 OrElse i >= 32 Then Assert.Equal(before(i), after(i))
        Next
        Assert.Equal("Grand Waltz     ", Teldevik.DisplayFileInfo(path))

        path = IO.Path.Combine(stick, "EPSET001.EPG")
        before = IO.File.ReadAllBytes(path)
        OnDialog(Sub(f)
                     Dim editor = CType(f, ZenleDex.frmEditor)
                     shown = editor.txtPresetName.Text
                     editor.txtPresetName.Text = "Changed"
                     editor.btnCancel.PerformClick()
                 End Sub)
        frm.OpenPresetFile(path)
        Assert.Equal("Jazz Swing", shown)
        ' Cancel must leave every byte as it was.
        Assert.Equal(before, IO.File.ReadAllBytes(path))
    End Sub

    <Fact>
    Public Sub OpenPreset_RefusesSUFiles()
        Dim stick As String = Nothing
        Dim frm = NewMain(stick, "SUPSET01.LPG", "Rock Drive")
        Dim isEditor As Boolean
        Dim caption As String = Nothing
        OnDialog(Sub(f)
                     isEditor = TypeOf f Is ZenleDex.frmEditor
                     caption = f.Text
                     If isEditor Then f.Close() Else Press(f, "OK")
                 End Sub)
        ' The path as usbFilenames_SelectedIndexChanged builds it.
        frm.OpenPresetFile(stick & "\SUPSET01.LPG")
        Assert.False(isEditor)
        Assert.Equal("FEATURE NOT IMPLEMENTED", caption)
    End Sub
End Class
