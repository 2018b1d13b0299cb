' Shared set-up for the tests: a fresh stick folder and Documents\ZenleDex, frmMain joined to them
' as SelectUSBDrive would, and answers to the dialogs that the code under test opens.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Harness

    ''' <summary>Writes a preset in the stick's format: marker field, 8 more characters, the name.</summary>
    Friend Sub WritePreset(path As String, presetName As String)
        IO.File.WriteAllText(path, "LANNEVO1V1.00.00" & presetName.PadRight(16) & vbCrLf & "TEMPO=90" & vbCrLf)
    End Sub

    Friend Function LfmDir() As String
        Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "ZenleDex")
    End Function

    ''' <summary>
    ''' A new stick folder holding the given presets (file name, preset name pairs) and ABOUT.TXT,
    ''' an empty Documents\ZenleDex, and frmMain loaded and pointed at the stick.
    ''' </summary>
    Friend Function NewMain(ByRef stick As String, ParamArray presets As String()) As ZenleDex.frmMain
        stick = IO.Path.Combine(IO.Path.GetTempPath(), "stick" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(stick)
        For i As Integer = 0 To presets.Length - 1 Step 2
            WritePreset(IO.Path.Combine(stick, presets(i)), presets(i + 1))
        Next
        IO.File.WriteAllText(IO.Path.Combine(stick, "ABOUT.TXT"), "not a preset")
        If IO.Directory.Exists(LfmDir()) Then IO.Directory.Delete(LfmDir(), True)
        Dim frm As New ZenleDex.frmMain()
        frm.FrmMain_Load(frm, EventArgs.Empty)
        ' Load arms the error handler; off, a fault throws instead of opening its dialog.
        Teldevik.EnableErrHandling = False
        GetType(ZenleDex.frmMain).GetField("AlsanixPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, stick)
        frm.RefreshUSBList()
        frm.RefreshLFMList()
        Return frm
    End Function

    Friend Function Items(list As ListBox) As String()
        Return list.Items.Cast(Of Object).Select(Function(i) i.ToString).ToArray()
    End Function

    ''' <summary>
    ''' Starts a timer on the test thread; when a modal dialog opens, the timer hands it to answer
    ''' once and stops. Start it before the call that shows the dialog.
    ''' </summary>
    Friend Function OnDialog(answer As Action(Of Form)) As Timer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal AndAlso f.Visible Then
                                       t.Stop()
                                       answer(f)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Clicks the dialog's button whose text, without "&", is the given one.</summary>
    Friend Sub Press(dialog As Control, text As String)
        For Each c As Control In dialog.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then
                CType(c, Button).PerformClick()
                Return
            End If
            Press(c, text)
        Next
    End Sub

    ''' <summary>Answers the next dialog with the named button and returns a record of its caption.</summary>
    Friend Function Answer(text As String) As Func(Of String)
        Dim caption As String = Nothing
        OnDialog(Sub(f)
                     caption = f.Text
                     Press(f, text)
                 End Sub)
        Return Function() caption
    End Function
End Module
