Public Class frmMain
    ''' <summary>
    ''' XferToComp and XferToUSB set this True while they step through a list by changing
    ''' SelectedIndex. While it is True, usbFilenames_SelectedIndexChanged returns at once instead
    ''' of reading and showing each file. Both routines set it back to False before they finish.
    ''' </summary>
    Dim isWorkingOnList As Boolean
    ''' <summary>
    ''' Folder on the stick chosen in SelectUSBDrive. Every stick path in this form is built as
    ''' AlsanixPath &amp; "\" &amp; name, so it must be set before any list refresh or transfer
    ''' runs.
    ''' </summary>
    Dim AlsanixPath As String
    ''' <summary>
    ''' The mb fields are shared scratch space for MsgBox calls. mbText and mbTitle hold the
    ''' wording, mbBtns and mbStyle are added together to give the style argument, and mbResp
    ''' receives the answer. Each dialog sets the fields it passes before showing itself.
    ''' </summary>
    Dim mbBtns As Integer
    Dim mbResp As Integer
    Dim mbIcon As Integer
    Dim mbStyle As Integer
    Dim mbTitle As String
    Dim mbText As String
    Dim OpenFile As OpenFileDialog
    ''' <summary>
    ''' Full path of the highlighted stick file when its name ends in LPG or EPG, and empty
    ''' otherwise. usbFilenames_SelectedIndexChanged sets it. File Open, double-click and Enter open
    ''' a file only when it is not empty.
    ''' </summary>
    Dim SelectedPathFilename As String
    ''' <summary>
    ''' Documents\ZenleDex. It holds presets copied from the stick, the Temp folder used by Sort
    ''' USB, the `debug.txt switch and the log.
    ''' </summary>
    Dim UserLFM_Dir As String = IO.Path.Combine(Environment.GetFolderPath(
                             Environment.SpecialFolder.MyDocuments),
                             "ZenleDex")
    ''' <summary>
    ''' Stick files that the last bulk XferToComp copied; Sort USB deletes only these from the stick.
    ''' </summary>
    Dim CopiedFiles As New List(Of String)
    Dim xptMouse As Integer
    Dim yptMouse As Integer

    ''' <summary>
    ''' Runs whenever the form closes: from Quit, from a Cancel in InsertUSBMessage or
    ''' SelectUSBDrive, or from the window's close box. It closes the debug log so buffered lines
    ''' reach the disk. End then stops the program, so no code that follows a Me.Close call in
    ''' another routine runs.
    ''' </summary>
    Public Sub FrmMain_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' This guard opens every routine in the form. When EnableErrHandling is False, as set by
        ' -ERROR on the command line, errors are not trapped here and pass to the caller or the
        ' runtime.
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        ' ========================================================
        '                   CLOSE LFM 
        ' --------------------------------------------------------

        '   All GLOBAL VARIABLES AND OBJECTS should be deleted here
        Const THISROUTINE As String = "frmMain_FormClosed"
        ' SubLevel counts how deep the current chain of calls is, and Routine(SubLevel) records
        ' the routine's name with that many bars, so a routine two deep is logged as "||name".
        ' Each push needs exactly one matching SubLevel -= 1 on the normal way out, so that the
        ' bars in the log stay aligned.
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        ' A log line holds a yyyyMMdd.HHmmss stamp, the barred routine name, and ENTER or EXIT.
        ' LogWriter exists only when DebugLog was True at load, so every write is guarded by
        ' DebugLog.
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        '   All temporary variables should be deleted here

        If DebugLog Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        ' Skips the handler and goes straight to closing the log and ending the program.
        GoTo CloseThisFile
ErrorHandlerExit:
        ' Error 5 is Visual Basic's invalid procedure call or argument error. It ends the program
        ' at once, without asking MainErrorHandler and without closing the log.
        If Err.Number = 5 Then
            End
        End If
        Dim curResponse As String, curCommand As String, curRoutine As String
        ' MainErrorHandler receives the error number, its text, the traced routine and the last
        ' curCommand text. A RETRY answer reruns the failing line and IGNORE moves on to the next
        ' line. Any other answer falls through to CloseThisFile.
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
' Both the normal path and the handler reach this label, so the program ends either way.
CloseThisFile:
        If (DebugLog = True) Then
            LogWriter.Close()
        End If
        End
    End Sub
    ''' <summary>
    ''' Settles logging and error trapping before anything else, because every other routine reads
    ''' DebugLog, EnableErrHandling and LogWriter.
    ''' </summary>
    Public Sub FrmMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        '   PURPOSE: Initializes the Main form object.  Errors are trapped within
        '   this routine to protect the program against fatal program failures
        EnableErrHandling = True
        DebugLog = False

        ' A switch is found anywhere in the upper-cased command line, so "+log" works as well.
        ' When both -LOG and +LOG are given, the later +LOG test wins; -ERROR and +ERROR are
        ' settled the same way.
        If InStr(UCase(Microsoft.VisualBasic.Command()), "-LOG") Then
            DebugLog = False
        End If
        If InStr(UCase(Microsoft.VisualBasic.Command()), "+LOG") Then
            DebugLog = True
        End If
        If InStr(UCase(Microsoft.VisualBasic.Command()), "-ERROR") Then
            EnableErrHandling = False
        End If
        If InStr(UCase(Microsoft.VisualBasic.Command()), "+ERROR") Then
            EnableErrHandling = True
        End If

        ' A file named `debug.txt in the ZenleDex folder turns logging on even when -LOG was
        ' given, because it is tested last.
        If My.Computer.FileSystem.FileExists(UserLFM_Dir & "\`debug.txt") Then
            DebugLog = True
        End If

        ' Trapping is switched on only now, after the switches have set EnableErrHandling.
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "FrmMain_Load"

        Dim curResponse As String, curCommand As String, curRoutine As String

        ' curCommand is kept current before each risky step, so MainErrorHandler can report what
        ' was being attempted.
        curCommand = "Check for and/or Create LFM folder"
        ' The folder is created before the log or any list or copy uses it.
        If My.Computer.FileSystem.DirectoryExists(UserLFM_Dir) = False Then
            curCommand = "Create Directory" & UserLFM_Dir
            My.Computer.FileSystem.CreateDirectory(UserLFM_Dir)
        End If

        ' The log file is created afresh at each start, because a StreamWriter opened on a path
        ' replaces any existing file. Its first lines record the time and the executable's file
        ' version.
        If DebugLog = True Then
            curCommand = "Open " & UserLFM_Dir & "\~LFM_ErrorLog.txt"
            LogWriter = New IO.StreamWriter(UserLFM_Dir & "\~LFM_ErrorLog.txt")
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- ZenleDex - Debugging Log")
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- Version:  " &
                                       FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion)
            LogWriter.WriteLine("=====================================================")
        End If

        '   All GLOBAL VARIABLES AND OBJECTS should be initialized here
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        '   All temporary variables should be initialized here

        '   INITIALIZE LFM LAYOUT
        lblLFM.Text = "LFM Folder:"

        curCommand = "Resize frmMain"
        ' Height is 80 percent of the primary screen, and the form is centred vertically. On a
        ' 1080-pixel screen this gives Height 864 and Top (1080 - 864) / 2 = 108. Changing Height
        ' raises Resize, which lays out the lists.
        Me.Height = CInt(Screen.PrimaryScreen.Bounds.Height * 0.8)
        Me.Top = CInt((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2)

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        ' Any answer other than RETRY or IGNORE falls through to End Sub, so loading stops at the
        ' failing step.
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Lays out the form by hand in two halves: lfmFilenames on the left, with grpFileInforDisplay
    ''' and usbFilenames starting at the middle. Setting Width or Height below raises Resize again,
    ''' and the second run finds the size already at its minimum.
    ''' </summary>
    Public Sub FrmMain_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        '   PURPOSE: Handles the Resize Event of MainForm  All of the inner controls
        '   are looped through, which works well for anchoring.  This procedure
        '   executes everytime the window is resized
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "FrmMain_Resize"

        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")


        '   Other Variables
        Dim curCommand As String, curResponse As String, curRoutine As String, MinWidth As Integer = 500

        curCommand = "Set Minimum Size"
        ' The form never shrinks below 500 by 400 pixels, so every width and height worked out
        ' below stays positive. At the minimum, each list is 225 pixels wide.
        If Me.Width < MinWidth Then
            Me.Width = MinWidth
        End If
        If Me.Height < 400 Then
            Me.Height = 400
        End If

        curCommand = "Set grpFileInforDisplay.Left =" & Me.Width / 2
        ' For a 1000 by 800 form, the group and usbFilenames start at x 500. lfmFilenames is 800 -
        ' 125 + 36 = 711 pixels high and 475 wide. usbFilenames is 675 high and 1000 - (475 + 50)
        ' = 475 wide.
        grpFileInforDisplay.Left = (Me.Width / 2)


        curCommand = "lfmFilenames.Height =" & Me.Height - 125 + 36
        lfmFilenames.Height = Me.Height - 125 + 36
        curCommand = "lfmFilenames.Width =" & (Me.Width / 2) - 25
        ' Width / 2 is a Double that is rounded on assignment, so an odd width such as 1001 gives
        ' 500.5, which rounds to the even 500.
        lfmFilenames.Width = (Me.Width / 2) - 25

        curCommand = "btnRefresh.Left =" & lfmFilenames.Left + lfmFilenames.Width - BtnRefresh.Width
        ' Lines up the button's right edge with the list's right edge, so it must follow the line
        ' that sets the list's new width.
        BtnRefresh.Left = lfmFilenames.Left + lfmFilenames.Width - BtnRefresh.Width

        curCommand = "Set usbFilenames.Left" & Me.Width / 2
        usbFilenames.Left = Me.Width / 2
        curCommand = "Set usbFilenames.Height" & Me.Height - 125
        usbFilenames.Height = Me.Height - 125
        curCommand = "Set usbFilenames.Width" & Me.Width - (lfmFilenames.Width + 50)
        ' usbFilenames takes whatever width remains after lfmFilenames and a 50-pixel margin, so
        ' it depends on lfmFilenames.Width having been set first.
        usbFilenames.Width = Me.Width - (lfmFilenames.Width + 50)

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Runs once the form is first on screen, so the prompt for the stick and the folder dialog
    ''' appear over a visible window.
    ''' </summary>
    Public Sub FrmMain_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "FrmMain_Shown"

        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")


        '   Other Variables
        Dim curCommand As String, curResponse As String, curRoutine As String

        curCommand = "Calling MsgInsertUSB"
        ' If the user cancels, the program ends inside this call.
        InsertUSBMessage()

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    Public Sub BtnRefresh_Click(sender As Object, e As EventArgs) Handles BtnRefresh.Click
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "BtnRefresh_Click"
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String

        curCommand = "Calling RefreshUSBList"
        ' Reads both folders from disk again, the stick first and then the computer.
        RefreshUSBList()
        curCommand = "Calling RefreshLFMList"
        RefreshLFMList()

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' A drop on the computer list copies one stick file. The drag data is a file name taken from
    ''' usbFilenames, which XferToComp looks up under AlsanixPath.
    ''' </summary>
    Public Sub lfmFilenames_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lfmFilenames.DragDrop
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "lfmFilenames_DragDrop"

        '   DOC VARIABLES
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE

        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")


        '   GENERAL VARIABLES
        Dim curCommand As String, curResponse As String, curRoutine As String

        ' Only text data is acted on; any other kind of drop does nothing.
        If e.Data.GetDataPresent(DataFormats.StringFormat) Then
            Dim rcvFilename As String = CType(e.Data.GetData(DataFormats.StringFormat), String)
            curCommand = "Calling XferToComp" & rcvFilename
            XferToComp(rcvFilename)
        End If

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Offers Move whatever is being dragged, and the DragDrop handler then checks the data type.
    ''' Neither copy routine removes the source file, so Move only sets the effect shown during the
    ''' drag.
    ''' </summary>
    Public Sub lfmFilenames_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lfmFilenames.DragOver
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "lfmFilenames_DragOver"

        '   DOC VARIABLES
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        '   GENERAL VARIABLES DECLARATION
        Dim curCommand As String, curResponse As String, curRoutine As String

        curCommand = "DragDropEffects:Move"
        e.Effect = DragDropEffects.Move

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Starts a drag of the highlighted computer file as soon as the button goes down, so that a
    ''' drop on usbFilenames can send it to the stick through XferToUSB.
    ''' </summary>
    Public Sub lfmFilenames_MouseDown(sender As Object, e As MouseEventArgs) Handles lfmFilenames.MouseDown
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "lfmFilenames_MouseDown"
        '   DOC VARIABLES
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")
        End If

        '   Other Variables
        Dim curCommand As String, curResponse As String, curRoutine As String
        Dim dataitem As String
        ' An empty list has nothing to drag, so no drag starts.
        If lfmFilenames.Items.Count <> 0 Then
            dataitem = lfmFilenames.Items.Item(lfmFilenames.SelectedIndex).ToString

            curCommand = "DoDragDrop Effect:Move Filename:" & dataitem
            ' DoDragDrop returns only after the drop or a cancel, so the drop handler has already
            ' run by the time the EXIT line is written.
            DoDragDrop(dataitem, DragDropEffects.Move)
        End If

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Lets the user point to another stick or folder. The stick list stays hidden until
    ''' SelectUSBDrive shows it again with the new contents.
    ''' </summary>
    Public Sub MnuChangeUSB_Click(sender As Object, e As EventArgs) Handles MnuChangeUSB.Click
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "MnuChangeUSB_Click"
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String
        usbFilenames.Visible = False
        curCommand = "Calling InsertUSBMessage"
        InsertUSBMessage()

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    Public Sub MnuFileOpen_Click(sender As Object, e As EventArgs) Handles MnuFileOpen.Click
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "MnuFileOpen_Click"
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String
        ' Opens a file only while SelectedPathFilename holds the path of a stick LPG or EPG file;
        ' otherwise nothing happens.
        If SelectedPathFilename <> "" Then
            curCommand = "Calling OpenPresetFile=" & SelectedPathFilename
            OpenPresetFile(SelectedPathFilename)
        End If


        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Quit goes through Me.Close, so FormClosed closes the log and ends the program.
    ''' </summary>
    Public Sub MnuFileQuit_Click(sender As Object, e As EventArgs) Handles MnuFileQuit.Click
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "MnuFileQuit_Click"
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String
        curCommand = "calling Me.Close()"

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        GoTo CloseThisFile
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
CloseThisFile:
        Me.Close()
    End Sub
    ''' <summary>
    ''' Sorts the stick by preset name. Every LPG and EPG preset is copied into UserLFM_Dir\Temp
    ''' under its preset name. The stick files copied there are then deleted, and the Temp files
    ''' are copied back with fresh numbers in the order lfmFilenames lists them. The steps must stay
    ''' in this order, because deleting before the copy to Temp would lose the presets.
    ''' </summary>
    Public Sub MnuFileSortUSB_Click(sender As Object, e As EventArgs) Handles MnuFileSortUSB.Click
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "MnuFileSortUSB_Click"
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String

        Dim TempFolder As String

        ' Shows the user that a long job is running while the files are copied back and forth.
        lblFilesPresetname.Text = "WORKING"
        Cursor = Cursors.WaitCursor
        TempFolder = IO.Path.Combine(UserLFM_Dir, "Temp")

        curCommand = "Calling XferToComp(TEMP)"
        ' Copies every LPG and EPG file on the stick into Temp under its preset name and fills
        ' CopiedFiles with the stick paths it used.
        XferToComp("TEMP")
        ' DoEvents lets the window repaint between steps, because the whole sort runs on the UI
        ' thread.
        Application.DoEvents()

        curCommand = "Calling RefreshLFMList(TEMP)"
        ' Points lfmFilenames at Temp, because XferToUSB walks lfmFilenames to decide which files
        ' to send and in what order.
        RefreshLFMList("TEMP")

        curCommand = "Deleting LPG files from " & AlsanixPath
        ' XferToUSB numbers past any file already on the stick, so the LPG and EPG files that went
        ' to Temp are removed first to let numbering start again at 01 and 001. Other files on the
        ' stick, such as a second preset of a name already in Temp or a file starting with a letter
        ' other than S, A or E, are left alone.
        For Each strCopied As String In CopiedFiles
            ' Each path in CopiedFiles ends in LPG or EPG, because XferToComp copies no other
            ' type, so these two loops together remove every file that went to Temp.
            If UCase(Microsoft.VisualBasic.Right(strCopied, 3)) = "LPG" Then Kill(strCopied)
        Next
        Application.DoEvents()
        curCommand = "Deleting EPG friles from " & AlsanixPath
        For Each strCopied As String In CopiedFiles
            If UCase(Microsoft.VisualBasic.Right(strCopied, 3)) = "EPG" Then Kill(strCopied)
        Next
        Application.DoEvents()

        curCommand = "Calling XferToUSB(TEMP)"
        ' With the originals gone, numbering starts again. For example, three SPG files in Temp
        ' become SUPSET01.LPG, SUPSET02.LPG and SUPSET03.LPG, unless a stick file left behind
        ' already holds one of those names; that name is then skipped.
        XferToUSB("TEMP")
        Application.DoEvents()

        curCommand = "Calling RefreshUSBList"
        ' Re-reads both lists, and lfmFilenames goes back to the main ZenleDex folder.
        RefreshUSBList()
        curCommand = "Calling RefreshLFMList"
        RefreshLFMList()

        curCommand = "Deleting all files from " & TempFolder
        ' Temp is emptied first because RmDir removes only an empty folder. If Temp is empty, Kill
        ' raises error 53, which has no special case below and goes to MainErrorHandler.
        Kill(TempFolder & "\*.*")
        Application.DoEvents()

        curCommand = "Deleting folder" & TempFolder
        RmDir(TempFolder)
        Application.DoEvents()

        Me.Cursor = Cursors.Default
        lblFilesPresetname.Text = "                "
        ' The message appears only after Temp is gone and both lists show the new order.
        MsgBox("Sorting Complete")
        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "Exit")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        ' Error 53 is "file not found", so an LPG file (or, below, an EPG file) already gone from
        ' the stick lets the sort carry on. The match is on the exact curCommand text, spelling
        ' included, so these texts and the ones set before each Kill must be changed together.
        If Err.Number = 53 And curCommand = "Deleting LPG files from " & AlsanixPath Then
            Resume Next
        End If
        If Err.Number = 53 And curCommand = "Deleting EPG friles from " & AlsanixPath Then
            Resume Next
        End If
        ' Error 75 is Visual Basic's path/file access error. If the Temp folder cannot be removed,
        ' the sort still finishes, and the folder is reused on a later run because XferToComp
        ' creates it only when it is missing.
        If Err.Number = 75 And curCommand = "Deleting folder" & TempFolder Then
            Resume Next
        End If
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Sends every computer preset listed in lfmFilenames to the stick and rewrites Songlist.txt
    ''' there.
    ''' </summary>
    Public Sub MnuFileXferFromComputer_Click(sender As Object, e As EventArgs) Handles MnuFileXferFromComputer.Click
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "MnuFileXferFromComputer_Click"
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String
        curCommand = "Calling XferToUSB() Then"
        XferToUSB()

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "Exit")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Copies every stick preset into the ZenleDex folder. A preset whose name is already there is
    ''' skipped without a prompt.
    ''' </summary>
    Public Sub MnuFileXferToComputer_Click(sender As Object, e As EventArgs) Handles MnuFileXferToComputer.Click
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "MnuFileXferToComputer_Click"
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        '   GENERAL VARIABLES DECLARATION
        Dim curCommand As String, curResponse As String, curRoutine As String

        curCommand = "Calling XferToComp"
        XferToComp()

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "Exit")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    Public Sub MnuHelpAbout_Click(sender As Object, e As EventArgs) Handles mnuHelpAbout.Click
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "MnuHelpAbout_Click"
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        '   GENERAL VARIABLES DECLARATION
        Dim curCommand As String, curResponse As String, curRoutine As String

        frmAbout.ShowDialog()

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "Exit")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Double-click opens the highlighted stick file when it is an LPG or EPG file. The click that
    ''' selected it has already set SelectedPathFilename.
    ''' </summary>
    Public Sub usbFilenames_DoubleClick(sender As Object, e As EventArgs) Handles usbFilenames.DoubleClick
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "usbFilenames_DoubleClick"
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String
        If SelectedPathFilename <> "" Then
            curCommand = "Calling OpenPresetFile(SelectedPathFilename)=" & SelectedPathFilename
            OpenPresetFile(SelectedPathFilename)

        End If

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "Exit")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' A drop on the stick list sends one computer file. The drag data is a name from lfmFilenames,
    ''' which XferToUSB reads from the ZenleDex folder.
    ''' </summary>
    Public Sub usbFilenames_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles usbFilenames.DragDrop
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "usbFilenames_DragDrop"

        '   DOC VARIABLES
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        '   GENERAL VARIABLES
        Dim curCommand As String, curResponse As String, curRoutine As String

        If e.Data.GetDataPresent(DataFormats.StringFormat) Then
            Dim rcvFilename As String = CType(e.Data.GetData(DataFormats.StringFormat), String)
            curCommand = "Calling XferToUSB(rcvFilename)=" & rcvFilename
            XferToUSB(rcvFilename)
        End If

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "Exit")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    Public Sub usbFilenames_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles usbFilenames.DragOver
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "usbFilenames_DragOver"

        '   DOC VARIABLES
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        '   GENERAL VARIABLES DECLARATION
        Dim curCommand As String, curResponse As String, curRoutine As String

        curCommand = "DragDropEffect: Move"
        e.Effect = DragDropEffects.Move

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Enter opens the highlighted preset, in the same way as double-click or File Open.
    ''' </summary>
    Public Sub usbFilenames_KeyDown(sender As Object, e As KeyEventArgs) Handles usbFilenames.KeyDown
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "usbFilenames_KeyDown"

        '   DOC VARIABLES
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        '   GENERAL VARIABLES
        Dim curCommand As String, curResponse As String, curRoutine As String

        If e.KeyCode = Keys.Return Then
            If SelectedPathFilename <> "" Then
                OpenPresetFile(SelectedPathFilename)
            End If
        End If

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Reassigns the current index and lets pending window messages run before MouseMove may start
    ''' a drag.
    ''' </summary>
    Public Sub usbFilenames_MouseDown(sender As Object, e As MouseEventArgs) Handles usbFilenames.MouseDown
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "usbFilenames_MouseDown"
        '   DOC VARIABLES
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE

        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        '   Other Variables
        Dim curCommand As String, curResponse As String, curRoutine As String

        If usbFilenames.Items.Count <> 0 Then
            usbFilenames.SelectedIndex = usbFilenames.SelectedIndex
            Application.DoEvents()
        End If

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    Public Sub usbFilenames_MouseMove(sender As Object, e As MouseEventArgs) Handles usbFilenames.MouseMove
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "usbFilenames_MouseMove"
        ' Once ActiveRoutine holds this routine's name, later moves neither push onto the trace
        ' nor write to the log, so a stream of moves produces a single ENTER and EXIT. Logging
        ' comes back only when code elsewhere sets ActiveRoutine to another name.
        If ActiveRoutine <> THISROUTINE Then
            SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
            If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")
        End If

        Dim curCommand As String, curResponse As String, curRoutine As String
        Dim dataitem As String
        ' A drag starts on any move with the left button held, using the current selection; with
        ' none, as on an empty list, no drag starts.
        If e.Button = MouseButtons.Left And usbFilenames.SelectedIndex <> -1 Then
            dataitem = usbFilenames.Items(usbFilenames.SelectedIndex).ToString
            curCommand = "DoDragDrop Effect:Move Filename=" & dataitem
            ' Runs until the drop ends. A drop on lfmFilenames copies the file through XferToComp.
            DoDragDrop(dataitem, DragDropEffects.Move)
        End If

        If ActiveRoutine <> THISROUTINE Then
            If DebugLog = True Then
                LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
                SubLevel -= 1
            Else
                SubLevel -= 1
            End If
        End If
        GoTo SetActiveRoutine
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
SetActiveRoutine:
        ' Set on both ways out, normal and after the handler, so the test at the top skips tracing
        ' on the next move.
        ActiveRoutine = THISROUTINE
    End Sub
    Public Sub usbFilenames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles usbFilenames.SelectedIndexChanged
        ' Returns before any tracing while a transfer walks the list, so stepping through the rows
        ' neither reads each file through DisplayFileInfo nor changes the Open item.
        If isWorkingOnList = True Then
            Exit Sub
        End If
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If

        Const THISROUTINE As String = "usbFilenames_SelectedIndexChanged"

        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        ' SelectedItem is Nothing on an empty list; CStr keeps that, and the Case Else clears the path.
        SelectedPathFilename = CStr(usbFilenames.SelectedItem)

        ' The extension test here is case-sensitive, so a name ending in lower-case lpg is treated
        ' as no preset and clears the path. For example, APSET001.LPG gives
        ' AlsanixPath\APSET001.LPG, turns Open on, and puts DisplayFileInfo's text for it in the
        ' label.
        Select Case Microsoft.VisualBasic.Right(SelectedPathFilename, 3)
            Case "EPG", "LPG"
                SelectedPathFilename = AlsanixPath & "\" & usbFilenames.SelectedItem.ToString
                MnuFileOpen.Enabled = True
                lblFilesPresetname.Text = DisplayFileInfo(SelectedPathFilename)
            Case Else
                SelectedPathFilename = ""
                MnuFileOpen.Enabled = False
                lblFilesPresetname.Text = "                "
        End Select

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        Dim curResponse As String, curCommand As String, curRoutine As String
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Replaces each of the nine characters that Windows forbids in file names with the look-alike
    ''' at the same position in strGoodChars, so that a preset name can be used as a file name. For
    ''' example, "AC/DC: Live?" becomes "AC⁄DC; Live‽".
    ''' </summary>
    Public Function SwapOutBadChars(NameofPreset As String)
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "CheckName"

        '   DOC VARIABLES
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        '   GENERAL VARIABLES DECLARATION
        Dim curCommand As String, curResponse As String, curRoutine As String

        ' A Byte holds the InStr position. The callers in this form pass at most 15 characters, so
        ' the position stays far below 255.
        Dim intBad As Byte
        Dim strBadChars As String()
        Dim strGoodChars As String()
        Dim i As Byte
        Dim strCheckChar As String
        strBadChars = {"/", ":", "*", "?", """", "<", ">", "|", "\"}
        ' The two arrays pair up by index, and no replacement character appears in strBadChars, so
        ' each Do loop ends once the last copy of its character has been replaced.
        strGoodChars = {"⁄", ";", "º", "‽", "'", "◄", "►", "│", "∖"}
        i = 0
        For Each strCheckChar In strBadChars
            i = i + 1
            Do
                ' InStr returns 0 when the character is absent, which ends the loop. Otherwise the
                ' Mid statement overwrites that single character in place.
                intBad = InStr(1, NameofPreset, strCheckChar)
                If intBad Then
                    Mid(NameofPreset, InStr(1, NameofPreset, strCheckChar), 1) = strGoodChars(i - 1)
                Else
                    Exit Do
                End If
            Loop
        Next

        ' Returns the changed copy. The parameter is ByVal by default, so the caller's string is
        ' left as it was.
        SwapOutBadChars = NameofPreset

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Function
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
        Exit Function
    End Function
    ''' <summary>
    ''' Asks for the stick and then runs SelectUSBDrive. It is called when the form is first shown
    ''' and from the Change USB menu.
    ''' </summary>
    Public Sub InsertUSBMessage()
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "MsgInsertUSB"
        SubLevel += 1
        Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String
        mbTitle = "ZENLEDEX"
        mbText = "Please insert your USB Thumbdrive And click OK"
        mbBtns = MsgBoxStyle.OkCancel

        ' Cancel closes the form, and FormClosed then ends the program, so SelectUSBDrive is not
        ' reached.
        If MsgBox(mbText, mbBtns, mbTitle) = MsgBoxResult.Cancel Then
            Me.Close()
        End If
        curCommand = "Calling SelectUSBDrive()"
        SelectUSBDrive()
        ' Open stays off after a new stick is chosen until a preset is selected again.
        MnuFileOpen.Enabled = False

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Opens a stick preset in frmEditor, passing the path in the editor's Tag and title, which are
    ''' set before ShowDialog.
    ''' </summary>
    Public Sub OpenPresetFile(PathFilename As String)
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "OpenPresetFile"
        SubLevel += 1
        Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String

        ' The match is on the first two letters of the file name, in any case, so a stick file such
        ' as SUPSET01.LPG is refused whatever folder holds it.
        If UCase(Mid(PathFilename, InStrRev(PathFilename, "\") + 1, 2)) = "SU" Then
            mbTitle = "FEATURE NOT IMPLEMENTED"
            mbBtns = MsgBoxStyle.OkOnly
            mbStyle = MsgBoxStyle.Information
            mbText = "Sorry, this version of LFM does not permit the opening of ""SU"" Series files."
            mbResp = MsgBox(mbText, mbBtns + mbStyle, mbTitle)
        Else
            curCommand = "Set frmEditor.Tag =" & PathFilename
            frmEditor.Tag = PathFilename
            curCommand = "frmEditor.Text =" & PathFilename
            frmEditor.Text = PathFilename
            curCommand = "Show frmEditor"
            frmEditor.ShowDialog()
            ' Setting the My.Forms default instance to Nothing disposes it, so the next open
            ' creates a fresh editor instead of reusing this one.
            My.Forms.frmEditor = Nothing

            curCommand = "Calling RefreshUSBList"
            ' Re-reads the stick list after the editor closes, so it matches what is now in the
            ' folder.
            RefreshUSBList()
        End If

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Lists the file names in the ZenleDex folder, or in its Temp subfolder when Location is
    ''' "TEMP". Any other value, such as a file name passed on by XferToComp, lists the main folder.
    ''' </summary>
    Public Sub RefreshLFMList(Optional Location As String = "")
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "RefreshLFM"
        SubLevel += 1
        Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String

        Dim dir As System.IO.DirectoryInfo
        Dim list As System.IO.FileInfo()

        Select Case Location
            Case ""
                curCommand = "Refreshing Location: NULL"
                dir = New System.IO.DirectoryInfo(UserLFM_Dir)
            Case "TEMP"
                curCommand = "Refreshing Location: TEMP "
                dir = New System.IO.DirectoryInfo(UserLFM_Dir & "\Temp")
            Case Else
                curCommand = "Refreshing Location: ELSE " & Location
                dir = New System.IO.DirectoryInfo(UserLFM_Dir)
        End Select

        ' GetFiles raises an error if the folder is missing, and that error goes to the handler.
        ' Setting DataSource replaces every item at once, and the list holds names only, so other
        ' routines rebuild full paths from the folder they expect.
        list = dir.GetFiles()
        lfmFilenames.DataSource = Array.ConvertAll(list, Function(f) f.Name)
        Application.DoEvents()
        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Lists every file in AlsanixPath by name. If the chosen folder does not exist, such as
    ''' E:\Alsanix on a stick without that folder, GetFiles raises an error that goes to
    ''' MainErrorHandler.
    ''' </summary>
    Public Sub RefreshUSBList()
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "RefreshUSB"
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String

        Dim dir As New System.IO.DirectoryInfo(AlsanixPath)
        Dim list As System.IO.FileInfo() = dir.GetFiles()
        usbFilenames.DataSource = Array.ConvertAll(list, Function(f) f.Name)
        Application.DoEvents()

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Has the user pick the stick folder and then fills both lists. Cancel closes the form, which
    ''' ends the program through FormClosed. The main controls are made visible only at the end of
    ''' this routine.
    ''' </summary>
    Public Sub SelectUSBDrive()
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "SelectUSBDrive"
        SubLevel += 1
        Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String
        Dim fdbMain As New FolderBrowserDialog

        curCommand = "Set fdbMain Settings"
        fdbMain.Description = "PLEASE SELECT YOUR ALSANIX FOLDER/DIRECTORY"
        fdbMain.ShowNewFolderButton = True
        If fdbMain.ShowDialog = Windows.Forms.DialogResult.OK Then
            curCommand = "Set AlsanixPath as fdbMain.SelectedPath = " & fdbMain.SelectedPath
            ' SelectedPath has no trailing backslash except at a drive root, which the length test
            ' below handles.
            AlsanixPath = fdbMain.SelectedPath
            ' A length of 3 is a drive root such as "E:\", so the Alsanix folder on it is used,
            ' giving "E:\Alsanix". That folder is not created here.
            If Len(AlsanixPath) = 3 Then
                AlsanixPath &= "Alsanix"
                curCommand = "Set fdbMain.SelectedPath as AlsanixPath = " & AlsanixPath
                fdbMain.SelectedPath = AlsanixPath
            End If
            curCommand = "Calling RefreshUSBList"
            ' Fills the stick list first and then the computer list.
            RefreshUSBList()
            curCommand = "Calling RefreshLFMList"
            RefreshLFMList()
        Else
            curCommand = "Calling Me.Close()"
            Me.Close()
        End If
        curCommand = "Make Form Controls Visible"
        lblLFM.Visible = True
        grpFileInforDisplay.Visible = True
        lfmFilenames.Visible = True
        BtnRefresh.Visible = True
        usbFilenames.Visible = True

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Copies stick presets to the computer. Temp "" copies every preset to the ZenleDex folder,
    ''' "TEMP" copies every preset to the Temp subfolder, and any other value is taken as one stick
    ''' file name to copy to the ZenleDex folder. Each file is named from DisplayFileInfo and given
    ''' an SPG, APG or EPG extension by the first letter of its stick name.
    ''' </summary>
    Public Sub XferToComp(Optional Temp As String = "")
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "XferToComp"
        SubLevel += 1 : Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        Dim curCommand As String, curResponse As String, curRoutine As String

        Dim DestDir As String, strFilename As String, TotalWork As Integer, NewName As String,
            TotalExists As Integer, strSrc As String, strDest As String, strExt As String,
            zCtr As Integer

        ' Cleared on every call, so it is empty after a single-file copy. Only the bulk branch
        ' adds to it, and that is the list Sort USB reads.
        CopiedFiles.Clear()
        Select Case Temp
            Case ""
                DestDir = UserLFM_Dir
            Case "TEMP"
                DestDir = UserLFM_Dir & "\Temp"
                If My.Computer.FileSystem.DirectoryExists(DestDir) = False Then
                    curCommand = "Make Directory " & DestDir
                    ' MkDir creates Temp when needed, and Sort USB removes it again at the end.
                    MkDir(DestDir)
                End If
            Case Else
                DestDir = UserLFM_Dir
        End Select

        isWorkingOnList = True
        If Temp = "" Or Temp = "TEMP" Then
            ' The highlight is put back after the loop, so that it still names the file in
            ' SelectedPathFilename that Open, double-click and Enter use.
            Dim zSelected As Integer = usbFilenames.SelectedIndex
            ' Each row is read by selecting it, which is why isWorkingOnList must already be True.
            For zCtr = 0 To usbFilenames.Items.Count - 1
                usbFilenames.SelectedIndex = zCtr
                strFilename = usbFilenames.SelectedItem.ToString
                strSrc = AlsanixPath & "\" & strFilename
                ' Only names ending in LPG or EPG, in any case, are considered, and of those only
                ' names starting with S, A or E; all others are skipped.
                strExt = UCase(Microsoft.VisualBasic.Right(strFilename, 3))
                Select Case strExt
                    Case "LPG", "EPG"
                        ' Skips a row whose file is no longer on the stick, for example one
                        ' removed after the list was last read.
                        If My.Computer.FileSystem.FileExists(AlsanixPath & "\" & strFilename) Then
                            Select Case UCase(Microsoft.VisualBasic.Left(strFilename, 1))
                                Case "S"
                                    curCommand = "Calling Checkname & DisplayFileInfo"
                                    ' The new name is the first 15 characters of DisplayFileInfo's
                                    ' text, with forbidden characters swapped and surrounding
                                    ' spaces trimmed. For example, if that text for SUPSET03.LPG
                                    ' is "Clean Chorus" padded with spaces, the copy becomes Clean
                                    ' Chorus.SPG.
                                    NewName = SwapOutBadChars(Microsoft.VisualBasic.Left(DisplayFileInfo(strSrc), 15))
                                    strDest = DestDir & "\" & Trim(NewName) & ".SPG"
                                    ' The bulk copy never overwrites a taken name and never asks
                                    ' about it. The file is counted in TotalExists and its stick
                                    ' path is left out of CopiedFiles, so Sort USB keeps it on the
                                    ' stick.
                                    If My.Computer.FileSystem.FileExists(strDest) = False Then
                                        curCommand = "'A' Series: Xfer files " & strSrc & " to " & strDest
                                        FileCopy(strSrc, strDest)
                                        CopiedFiles.Add(strSrc)
                                        TotalWork += 1
                                    Else
                                        TotalExists += 1
                                    End If
                                Case "A"
                                    curCommand = "Calling Checkname & DisplayFileInfo"
                                    NewName = SwapOutBadChars(Microsoft.VisualBasic.Left(DisplayFileInfo(strSrc), 15))
                                    strDest = DestDir & "\" & Trim(NewName) & ".APG"
                                    If My.Computer.FileSystem.FileExists(strDest) = False Then
                                        curCommand = "'A' Series: Xfer files " & strSrc & " to " & strDest
                                        FileCopy(strSrc, strDest)
                                        CopiedFiles.Add(strSrc)
                                        TotalWork += 1
                                    Else
                                        TotalExists += 1
                                    End If
                                Case "E"
                                    curCommand = "Calling Checkname & DisplayFileInfo"
                                    NewName = SwapOutBadChars(Microsoft.VisualBasic.Left(DisplayFileInfo(strSrc), 15))
                                    strDest = DestDir & "\" & Trim(NewName) & ".EPG"
                                    If My.Computer.FileSystem.FileExists(strDest) = False Then
                                        curCommand = "'A' Series: Xfer files " & strSrc & " to " & strDest
                                        FileCopy(strSrc, strDest)
                                        CopiedFiles.Add(strSrc)
                                        TotalWork += 1
                                    Else
                                        TotalExists += 1
                                    End If
                            End Select
                        End If
                End Select
                Application.DoEvents()
            Next zCtr
            ' Restores the row that was highlighted before the loop; for an empty list this is -1.
            usbFilenames.SelectedIndex = zSelected
        Else
            ' Single-file branch, used by a drop. Naming works as above, but a name that is
            ' already taken brings up a prompt instead of being skipped.
            strFilename = Temp
            strSrc = AlsanixPath & "\" & strFilename
            strExt = UCase(Microsoft.VisualBasic.Right(strFilename, 3))
            Select Case strExt
                Case "LPG", "EPG"
                    If My.Computer.FileSystem.FileExists(AlsanixPath & "\" & strFilename) Then
                        Select Case UCase(Microsoft.VisualBasic.Left(strFilename, 1))
                            Case "S"
                                curCommand = "Calling Checkname & DisplayFileInfo"
                                NewName = SwapOutBadChars(Microsoft.VisualBasic.Left(DisplayFileInfo(strSrc), 15))
                                strDest = DestDir & "\" & Trim(NewName) & ".SPG"
                                If My.Computer.FileSystem.FileExists(strDest) = False Then
                                    curCommand = "'S' Series: Xfer file " & strSrc & " to " & strDest
                                    FileCopy(strSrc, strDest)
                                Else
                                    ' Finds the first free " (n)" name from 2 upward. If Rock.SPG
                                    ' and Rock (2).SPG both exist, the offer is Rock (3).SPG.
                                    Dim intSuffix As Integer = 2
                                    Dim strTempNewName As String
                                    Dim strNewNamePath As String
                                    Dim strNewName As String
                                    Do
                                        strTempNewName = Trim(NewName) & " (" & intSuffix & ")"
                                        strNewName = strTempNewName & ".SPG"
                                        strNewNamePath = DestDir & "\" & strNewName
                                        If My.Computer.FileSystem.FileExists(strNewNamePath) = True Then
                                            intSuffix += 1
                                        Else
                                            Exit Do
                                        End If
                                    Loop
                                    mbTitle = "FILE ALREADY EXISTS"
                                    mbBtns = MsgBoxStyle.YesNoCancel +
                                                                MsgBoxStyle.DefaultButton3 +
                                                                MsgBoxStyle.Question
                                    mbText = "The file """ & strDest & """ already exists." & vbCrLf & vbCrLf
                                    mbText &= "Click ""YES"" if you want to overwrite the existing file." _
                                    & vbCrLf & vbCrLf
                                    mbText &= "Click ""NO"" to create a duplicate file named """ & strTempNewName _
                                                                & """" & vbCrLf & vbCrLf
                                    mbText &= "Or click ""CANCEL"" to abort this copy operation."
                                    ' With YesNoCancel and DefaultButton3, Cancel is the default
                                    ' button, so pressing Enter copies nothing and leaves both
                                    ' folders as they were.
                                    mbResp = MsgBox(mbText, mbBtns, mbTitle)
                                    Select Case mbResp
                                        Case MsgBoxResult.Yes '6
                                            curCommand = "'S' Series: OVERWRITE file " & strSrc & " to " & strDest
                                            FileCopy(strSrc, strDest)
                                            RefreshLFMList()
                                        Case MsgBoxResult.No '7
                                            curCommand = "'S' Series: DUPLICATE file " & strSrc & " to " & strNewNamePath
                                            FileCopy(strSrc, strNewNamePath)
                                            RefreshLFMList()
                                        Case MsgBoxResult.Cancel '2
                                    End Select
                                End If
                            Case "A"
                                curCommand = "Calling Checkname & DisplayFileInfo"
                                NewName = SwapOutBadChars(Microsoft.VisualBasic.Left(DisplayFileInfo(strSrc), 15))
                                strDest = DestDir & "\" & Trim(NewName) & ".APG"
                                If My.Computer.FileSystem.FileExists(strDest) = False Then
                                    curCommand = "'A' Series: Xfer file " & strSrc & " to " & strDest
                                    FileCopy(strSrc, strDest)
                                Else
                                    Dim intSuffix As Integer = 2
                                    Dim strTempNewName As String
                                    Dim strNewNamePath As String
                                    Dim strNewName As String
                                    Do
                                        strTempNewName = Trim(NewName) & " (" & intSuffix & ")"
                                        strNewName = strTempNewName & ".APG"
                                        strNewNamePath = DestDir & "\" & strNewName
                                        If My.Computer.FileSystem.FileExists(strNewNamePath) = True Then
                                            intSuffix += 1
                                        Else
                                            Exit Do
                                        End If
                                    Loop
                                    mbTitle = "FILE ALREADY EXISTS"
                                    mbBtns = MsgBoxStyle.YesNoCancel +
                                                                MsgBoxStyle.DefaultButton3 +
                                                                MsgBoxStyle.Question
                                    mbText = "The file """ & strDest & """ already exists." & vbCrLf & vbCrLf
                                    mbText &= "Click ""YES"" if you want to overwrite the existing file." _
                                    & vbCrLf & vbCrLf
                                    mbText &= "Click ""NO"" to create a duplicate file named """ & strTempNewName _
                                                                & """" & vbCrLf & vbCrLf
                                    mbText &= "Or click ""CANCEL"" to abort this copy operation."
                                    mbResp = MsgBox(mbText, mbBtns, mbTitle)
                                    Select Case mbResp
                                        Case MsgBoxResult.Yes '6
                                            curCommand = "'A' Series: OVERWRITE file " & strSrc & " to " & strDest
                                            FileCopy(strSrc, strDest)
                                            RefreshLFMList()
                                        Case MsgBoxResult.No '7
                                            curCommand = "'A' Series: DUPLICATE file " & strSrc & " to " & strNewNamePath
                                            FileCopy(strSrc, strNewNamePath)
                                            RefreshLFMList()
                                        Case MsgBoxResult.Cancel '2
                                    End Select
                                End If
                            Case "E"
                                curCommand = "Calling Checkname & DisplayFileInfo"
                                NewName = SwapOutBadChars(Microsoft.VisualBasic.Left(DisplayFileInfo(strSrc), 15))
                                strDest = DestDir & "\" & Trim(NewName) & ".EPG"
                                If My.Computer.FileSystem.FileExists(strDest) = False Then
                                    curCommand = "'E' Series: Xfer file " & strSrc & " to " & strDest
                                    FileCopy(strSrc, strDest)
                                Else
                                    Dim intSuffix As Integer = 2
                                    Dim strTempNewName As String
                                    Dim strNewNamePath As String
                                    Dim strNewName As String
                                    Do
                                        strTempNewName = Trim(NewName) & " (" & intSuffix & ")"
                                        ' strExt is already upper case here, so this gives the
                                        ' same .EPG ending that the S and A branches spell out.
                                        strNewName = strTempNewName & "." & strExt
                                        strNewNamePath = DestDir & "\" & strNewName
                                        If My.Computer.FileSystem.FileExists(strNewNamePath) = True Then
                                            intSuffix += 1
                                        Else
                                            Exit Do
                                        End If
                                    Loop
                                    mbTitle = "FILE ALREADY EXISTS"
                                    mbBtns = MsgBoxStyle.YesNoCancel +
                                                                MsgBoxStyle.DefaultButton3 +
                                                                MsgBoxStyle.Question
                                    mbText = "The file """ & strDest & """ already exists." & vbCrLf & vbCrLf
                                    mbText &= "Click ""YES"" if you want to overwrite the existing file." _
                                    & vbCrLf & vbCrLf
                                    mbText &= "Click ""NO"" to create a duplicate file named """ & strTempNewName _
                                                                & """" & vbCrLf & vbCrLf
                                    mbText &= "Or click ""CANCEL"" to abort this copy operation."
                                    mbResp = MsgBox(mbText, mbBtns, mbTitle)
                                    Select Case mbResp
                                        Case MsgBoxResult.Yes '6
                                            curCommand = "'E' Series: OVERWRITE file " & strSrc & " to " & strDest
                                            FileCopy(strSrc, strDest)
                                            RefreshLFMList()
                                        Case MsgBoxResult.No '7
                                            curCommand = "'E' Series: DUPLICATE file " & strSrc & " to " & strNewNamePath
                                            FileCopy(strSrc, strNewNamePath)
                                            RefreshLFMList()
                                        Case MsgBoxResult.Cancel '2
                                    End Select
                                End If
                        End Select
                    End If
            End Select
            Application.DoEvents()
        End If

        ' Cleared before the refresh so that selection handling resumes. The refresh shows Temp
        ' only when Temp is "TEMP", and the main folder otherwise.
        isWorkingOnList = False
        RefreshLFMList(Temp)

        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
    ''' <summary>
    ''' Copies computer presets to the stick under numbered names: SPG files become SUPSETnn.LPG,
    ''' APG files become APSETnnn.LPG, and EPG files become EPSETnnn.EPG. Temp "" sends every listed
    ''' file from the ZenleDex folder, "TEMP" sends them from Temp, and any other value is a single
    ''' file name to send from the ZenleDex folder. Files with other extensions are skipped.
    ''' </summary>
    Public Sub XferToUSB(Optional Temp As String = "")
        If EnableErrHandling = True Then
            On Error GoTo ErrorHandlerExit
        End If
        Const THISROUTINE As String = "XferToUSB"
        SubLevel += 1
        Routine(SubLevel) = StrDup(SubLevel, "|") & THISROUTINE
        If DebugLog Then LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "ENTER")

        '   Other Variables
        Dim curCommand As String, curResponse As String, curRoutine As String
        lblFilesPresetname.Text = "    WORKING     "
        Cursor = Cursors.WaitCursor
        Dim SrcDir As String, SrcFileName As String, DestFilename As String, SrcPathFilename As String,
            SrcExt As String, sCtr As Integer, SUPSet As Integer, APSet As Integer, EPset As Integer, SongList As System.IO.StreamWriter

        '   Temp Parameter determines where to get source file from lfmFilenames, or temp in lfmFilenames
        Select Case Temp
            Case ""
                SrcDir = UserLFM_Dir
                ' Songlist.txt on the stick is opened with append set to False, so each bulk send
                ' rewrites it to list only the files sent this time.
                SongList = My.Computer.FileSystem.OpenTextFileWriter(AlsanixPath & "\Songlist.txt", False)
            Case "TEMP"
                SrcDir = UserLFM_Dir & "\Temp"
                ' Without Temp there is nothing to send, so the routine stops before Songlist.txt
                ' is opened or any stick file is written.
                If My.Computer.FileSystem.DirectoryExists(SrcDir) = False Then
                    mbTitle = "MISSING TEMPORARY FOLDER"
                    mbText = "You're attempting to sort files from the TEMP folder on the computer, _
                            but for some reason it's missing" & vbNewLine & vbNewLine
                    mbText &= "This action will be terminated."
                    mbBtns = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                    mbResp = MsgBox(mbText, mbBtns, mbTitle)
                    GoTo ExitSubroutine
                End If
                SongList = My.Computer.FileSystem.OpenTextFileWriter(AlsanixPath & "\Songlist.txt", False)
            Case Else
                ' A single file needs no song list, so SongList stays Nothing on this path.
                SrcDir = UserLFM_Dir
        End Select

        isWorkingOnList = True
        If Temp = "" Or Temp = "TEMP" Then
            ' Rows are read by selecting them, so files go to the stick in the order lfmFilenames
            ' lists them.
            For fileCtr As Integer = 0 To lfmFilenames.Items.Count - 1
                lfmFilenames.SelectedIndex = fileCtr
                SrcFileName = lfmFilenames.SelectedItem.ToString
                ' Holds the full path of the file being read, under SrcDir.
                SrcPathFilename = SrcDir & "\" & SrcFileName
                SrcExt = UCase(Microsoft.VisualBasic.Right(SrcFileName, 3))
                Select Case SrcExt
                    Case "SPG"
                        SUPSet += 1
                        ' Counters start at 1 on every call and step past names already on the
                        ' stick. With SUPSET01 and SUPSET02 present, the first SPG file goes to
                        ' SUPSET03.LPG. SPG numbers have two digits, while APG and EPG numbers
                        ' have three.
                        DestFilename = AlsanixPath & "\SUPSET" & Format(SUPSet, "00") & ".LPG"
                        Do While My.Computer.FileSystem.FileExists(DestFilename)
                            SUPSet += 1
                            DestFilename = AlsanixPath & "\SUPSET" & Format(SUPSet, "00") & ".LPG"
                        Loop
                        curCommand = "'S' Series: Xfer files " & SrcPathFilename & " to " & DestFilename
                        FileCopy(SrcPathFilename, DestFilename)
                        ' Each song list line is the computer file name, extension included,
                        ' followed by _# and the slot number, for example Clean Chorus.SPG_#03.
                        SongList.WriteLine(SrcFileName & "_#" & Format(SUPSet, "00"))
                        sCtr += 1
                    Case "APG"
                        APSet += 1
                        DestFilename = AlsanixPath & "\APSET" & Format(APSet, "000") & ".LPG"
                        Do While My.Computer.FileSystem.FileExists(DestFilename)
                            APSet += 1
                            DestFilename = AlsanixPath & "\APSET" & Format(APSet, "000") & ".LPG"
                        Loop
                        curCommand = "'A' Series: Xfer files " & SrcPathFilename & " to " & DestFilename
                        FileCopy(SrcPathFilename, DestFilename)
                        SongList.WriteLine(SrcFileName & "_#" & Format(APSet, "000"))
                        sCtr += 1
                    Case "EPG"
                        EPset += 1
                        DestFilename = AlsanixPath & "\EPSET" & Format(EPset, "000") & ".EPG"
                        Do While My.Computer.FileSystem.FileExists(DestFilename)
                            EPset += 1
                            DestFilename = AlsanixPath & "\EPSET" & Format(EPset, "000") & ".EPG"
                        Loop
                        SongList.WriteLine(SrcFileName & "_#" & Format(EPset, "000"))
                        curCommand = "'E' Series: Xfer files " & SrcPathFilename & " to " & DestFilename
                        FileCopy(SrcPathFilename, DestFilename)
                        sCtr += 1
                End Select
                Application.DoEvents()
            Next fileCtr
            ' Closing the writer flushes the song list to the stick.
            SongList.Close()
        Else
            SrcFileName = Temp
            ' The single-file path writes no song list line, so Songlist.txt keeps its earlier
            ' contents.
            SrcPathFilename = SrcDir & "\" & SrcFileName
            SrcExt = UCase(Microsoft.VisualBasic.Right(SrcFileName, 3))
            Select Case SrcExt
                Case "SPG"
                    SUPSet += 1
                    DestFilename = AlsanixPath & "\SUPSET" & Format(SUPSet, "00") & ".LPG"
                    Do While My.Computer.FileSystem.FileExists(DestFilename)
                        SUPSet += 1
                        DestFilename = AlsanixPath & "\SUPSET" & Format(SUPSet, "00") & ".LPG"
                    Loop
                    curCommand = "'S' Series: Xfer file " & SrcPathFilename & " to " & DestFilename
                    FileCopy(SrcPathFilename, DestFilename)
                    sCtr += 1
                Case "APG"
                    APSet += 1
                    DestFilename = AlsanixPath & "\APSET" & Format(APSet, "000") & ".LPG"
                    Do While My.Computer.FileSystem.FileExists(DestFilename)
                        APSet += 1
                        DestFilename = AlsanixPath & "\APSET" & Format(APSet, "000") & ".LPG"
                    Loop
                    curCommand = "'A' Series: Xfer file " & SrcPathFilename & " to " & DestFilename
                    FileCopy(SrcPathFilename, DestFilename)
                    sCtr += 1
                Case "EPG"
                    EPset += 1
                    DestFilename = AlsanixPath & "\EPSET" & Format(EPset, "000") & ".EPG"
                    Do While My.Computer.FileSystem.FileExists(DestFilename)
                        EPset += 1
                        DestFilename = AlsanixPath & "\EPSET" & Format(EPset, "000") & ".EPG"
                    Loop
                    curCommand = "'E' Series: Xfer file " & SrcPathFilename & " to " & DestFilename
                    FileCopy(SrcPathFilename, DestFilename)
                    sCtr += 1
            End Select
            Application.DoEvents()
        End If

        ' Reloads the stick list while isWorkingOnList is still True, so the reload does not run
        ' the selection handler.
        RefreshUSBList()
        isWorkingOnList = False
        Me.Cursor = Cursors.Default
        lblFilesPresetname.Text = "                "
        ' The reload skipped usbFilenames_SelectedIndexChanged; it runs once now, so that
        ' SelectedPathFilename, Open and the label follow the highlighted file.
        usbFilenames_SelectedIndexChanged(usbFilenames, EventArgs.Empty)
ExitSubroutine:
        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & Routine(SubLevel) & " - " & "EXIT")
            SubLevel -= 1
        Else
            SubLevel -= 1
        End If
        Exit Sub
ErrorHandlerExit:
        ' An Abort answer ends the program with End, so the song list lines written so far are
        ' put on the stick first.
        If SongList IsNot Nothing Then SongList.Flush()
        curResponse = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), curCommand, curRoutine)
        If curResponse = "RETRY" Then Resume
        If curResponse = "IGNORE" Then Resume Next
    End Sub
End Class
