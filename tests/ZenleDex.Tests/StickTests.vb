''' <summary>
''' Exercises the moves between the stick folder and Documents\ZenleDex through frmMain's menu, drag
''' and refresh handlers, called directly. Stick files are named by a prefix and a number, such as
''' APSET001.LPG, and results are read back with DisplayFileInfo, which gives the padded
''' 16-character name. A file sent to the computer takes its preset name and an extension chosen by
''' its prefix. A file sent to the stick takes the next free number for its prefix, so the tests
''' check the names chosen and that nothing already there is overwritten.
''' </summary>
Public Class StickTests

    ''' <summary>
    ''' Pairs of stick file name and preset name; the slash in Jazz/Swing is a character that
    ''' SwapOutBadChars replaces when the name becomes a file name.
    ''' </summary>
    Private Shared ReadOnly Presets As String() = {"APSET001.LPG", "Waltz Classic", "APSET002.LPG", "Ballad Piano",
                                                   "EPSET001.EPG", "Jazz/Swing", "SUPSET01.LPG", "Rock Drive"}

    Private Shared Function Drop(name As String) As DragEventArgs
        ' A drop carries only the file name, as a string.
        Return New DragEventArgs(New DataObject(DataFormats.StringFormat, name), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)
    End Function

    <Fact>
    Public Sub SelectingAStickFile_ShowsItsPresetName()
        Dim stick As String = Nothing
        Dim frm = NewMain(stick, Presets)
        ' The list holds every file in the folder in name order, the non-preset ABOUT.TXT
        ' included.
        Assert.Equal({"ABOUT.TXT", "APSET001.LPG", "APSET002.LPG", "EPSET001.EPG", "SUPSET01.LPG"}, Items(frm.usbFilenames))
        frm.usbFilenames.SelectedItem = "APSET002.LPG"
        Assert.Equal("Ballad Piano    ", frm.lblFilesPresetname.Text)
        Assert.True(frm.MnuFileOpen.Enabled)
        frm.usbFilenames.SelectedItem = "ABOUT.TXT"
        ' A file without the marker shows 16 spaces and disables Open.
        Assert.Equal("                ", frm.lblFilesPresetname.Text)
        Assert.False(frm.MnuFileOpen.Enabled)
    End Sub

    <Fact>
    Public Sub TransferToComputer_CopiesEachPresetUnderItsName()
        Dim stick As String = Nothing
        Dim frm = NewMain(stick, Presets)
        IO.File.WriteAllText(IO.Path.Combine(LfmDir(), "Ballad Piano.APG"), "kept")
        frm.usbFilenames.SelectedItem = "APSET002.LPG"
        frm.MnuFileXferToComputer_Click(frm, EventArgs.Empty)
        ' The prefixes AP, EP and SU give .APG, .EPG and .SPG, the slash is swapped, and the
        ' Ballad Piano.APG already there keeps its text.
        Assert.Equal({"Ballad Piano.APG", "Jazz⁄Swing.EPG", "Rock Drive.SPG", "Waltz Classic.APG"}, Items(frm.lfmFilenames))
        Assert.Equal("Waltz Classic   ", Teldevik.DisplayFileInfo(IO.Path.Combine(LfmDir(), "Waltz Classic.APG")))
        Assert.Equal("kept", IO.File.ReadAllText(IO.Path.Combine(LfmDir(), "Ballad Piano.APG")))

        ' Open after the transfer takes the highlighted stick file.
        Dim highlighted As String = stick & "\" & CStr(frm.usbFilenames.SelectedItem), opened As String = Nothing
        OnDialog(Sub(f)
                     opened = f.Text
                     f.Close()
                 End Sub)
        frm.MnuFileOpen_Click(frm, EventArgs.Empty)
        ' The dialog's caption is the stick folder and the file name joined by a backslash.
        Assert.Equal(highlighted, opened)
    End Sub

    <Fact>
    Public Sub TransferFromComputer_NumbersEachPresetOnTheStick()
        Dim stick As String = Nothing
        Dim frm = NewMain(stick, "APSET001.LPG", "Waltz Classic")
        WritePreset(IO.Path.Combine(LfmDir(), "Ballad Piano.APG"), "Ballad Piano")
        WritePreset(IO.Path.Combine(LfmDir(), "Jazz.EPG"), "Jazz")
        WritePreset(IO.Path.Combine(LfmDir(), "Rock.SPG"), "Rock")
        IO.File.WriteAllText(IO.Path.Combine(LfmDir(), "notes.txt"), "")
        frm.RefreshLFMList()
        frm.MnuFileXferFromComputer_Click(frm, EventArgs.Empty)
        ' APSET001 is taken, so Ballad Piano goes to 002, while EP and SU numbering starts at 001
        ' and 01.
        Assert.Equal("Ballad Piano    ", Teldevik.DisplayFileInfo(IO.Path.Combine(stick, "APSET002.LPG")))
        Assert.Equal("Jazz            ", Teldevik.DisplayFileInfo(IO.Path.Combine(stick, "EPSET001.EPG")))
        Assert.Equal("Rock            ", Teldevik.DisplayFileInfo(IO.Path.Combine(stick, "SUPSET01.LPG")))
        ' Songlist.txt gets one line per preset sent: its file name, _#, and the number it was
        ' given, with three digits for AP and EP and two for SU; notes.txt is left out.
        Assert.Equal({"Ballad Piano.APG_#002", "Jazz.EPG_#001", "Rock.SPG_#01"}, IO.File.ReadAllLines(IO.Path.Combine(stick, "Songlist.txt")))
        Assert.Contains("SUPSET01.LPG", Items(frm.usbFilenames))
    End Sub

    <Fact>
    Public Sub DragToComputer_CopiesUnderThePresetName_AskingWhenItExists()
        Dim stick As String = Nothing
        Dim frm = NewMain(stick, Presets)
        frm.lfmFilenames_DragDrop(frm.lfmFilenames, Drop("APSET001.LPG"))
        Assert.True(IO.File.Exists(IO.Path.Combine(LfmDir(), "Waltz Classic.APG")))

        Dim caption = Answer("No")
        frm.lfmFilenames_DragDrop(frm.lfmFilenames, Drop("APSET001.LPG"))
        Assert.Equal("FILE ALREADY EXISTS", caption())
        ' Answering No copies under the next numbered name, with (2) before the extension; Cancel
        ' then copies nothing, which leaves two files.
        Assert.True(IO.File.Exists(IO.Path.Combine(LfmDir(), "Waltz Classic (2).APG")))

        Answer("Cancel")
        frm.lfmFilenames_DragDrop(frm.lfmFilenames, Drop("APSET001.LPG"))
        Assert.Equal(2, IO.Directory.GetFiles(LfmDir()).Length)
    End Sub

    <Fact>
    Public Sub DragToStick_CopiesToTheNextFreeNumber()
        Dim stick As String = Nothing
        Dim frm = NewMain(stick, Presets)
        WritePreset(IO.Path.Combine(LfmDir(), "Tango.APG"), "Tango")
        frm.usbFilenames_DragDrop(frm.usbFilenames, Drop("Tango.APG"))
        ' APSET001 and APSET002 exist, so the dropped preset takes 003.
        Assert.Equal("Tango           ", Teldevik.DisplayFileInfo(IO.Path.Combine(stick, "APSET003.LPG")))
        Assert.Contains("APSET003.LPG", Items(frm.usbFilenames))
    End Sub

    <Fact>
    Public Sub SortUSB_RenumbersThePresetsInNameOrder()
        Dim stick As String = Nothing
        Dim frm = NewMain(stick, Presets)
        ' A second preset of a name already taken, and a file with another first letter, are kept.
        WritePreset(IO.Path.Combine(stick, "APSET003.LPG"), "Waltz Classic")
        WritePreset(IO.Path.Combine(stick, "BPSET001.LPG"), "Bossa Nova")
        frm.RefreshUSBList()
        Dim message As String = Nothing
        OnDialog(Sub(f)
                     ' Mono's message box draws its text itself; the text stands in one of its fields.
                     message = String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                                              .Select(Function(fi) TryCast(fi.GetValue(f), String)))
                     Press(f, "OK")
                 End Sub)
        frm.MnuFileSortUSB_Click(frm, EventArgs.Empty)
        Assert.Contains("Sorting Complete", message)
        ' The AP presets are renumbered by name, Ballad Piano before Waltz Classic. The EP and SU
        ' files, the duplicate name in APSET003, the BPSET file and ABOUT.TXT stay where they
        ' were, and no Temp folder is left under Documents\ZenleDex.
        Assert.Equal("Ballad Piano    ", Teldevik.DisplayFileInfo(IO.Path.Combine(stick, "APSET001.LPG")))
        Assert.Equal("Waltz Classic   ", Teldevik.DisplayFileInfo(IO.Path.Combine(stick, "APSET002.LPG")))
        Assert.Equal("Jazz/Swing      ", Teldevik.DisplayFileInfo(IO.Path.Combine(stick, "EPSET001.EPG")))
        Assert.Equal("Rock Drive      ", Teldevik.DisplayFileInfo(IO.Path.Combine(stick, "SUPSET01.LPG")))
        Assert.Equal("Waltz Classic   ", Teldevik.DisplayFileInfo(IO.Path.Combine(stick, "APSET003.LPG")))
        Assert.Equal("Bossa Nova      ", Teldevik.DisplayFileInfo(IO.Path.Combine(stick, "BPSET001.LPG")))
        Assert.True(IO.File.Exists(IO.Path.Combine(stick, "ABOUT.TXT")))
        Assert.False(IO.Directory.Exists(IO.Path.Combine(LfmDir(), "Temp")))
    End Sub

    <Fact>
    Public Sub Refresh_ShowsFilesAddedToEitherFolder()
        Dim stick As String = Nothing
        Dim frm = NewMain(stick, Presets)
        WritePreset(IO.Path.Combine(stick, "APSET009.LPG"), "New")
        WritePreset(IO.Path.Combine(LfmDir(), "New.APG"), "New")
        frm.BtnRefresh_Click(frm, EventArgs.Empty)
        Assert.Contains("APSET009.LPG", Items(frm.usbFilenames))
        ' Only New.APG shows, since NewMain left Documents\ZenleDex empty.
        Assert.Equal({"New.APG"}, Items(frm.lfmFilenames))
    End Sub
End Class
