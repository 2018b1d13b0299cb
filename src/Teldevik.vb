''' <summary>
''' Reads a descriptor field from a file's first line and routes runtime errors through one shared
''' handler. Both routines log ENTER and EXIT lines to LogWriter when DebugLog is set, so LogWriter
''' must be open before either runs with logging on. The module-level trace stack Routine/SubLevel
''' is pushed on entry and popped on each normal exit, so the handler can report which routine and
''' which Tasker step failed. The handler either hands RETRY or IGNORE back to the caller or ends
''' the program.
''' </summary>
Module Teldevik
    ''' <summary>
    ''' Routine is a trace stack indexed by SubLevel, the current call depth, so depth can reach 999
    ''' before the index runs past the array.
    ''' </summary>
    Public Routine(999) As String, SubLevel As Integer, DebugLog As Boolean
    Public EnableErrHandling As Boolean, ErrNumber As Integer
    Public ErrRoutine As String, LogWriter As System.IO.StreamWriter
    Public FormResult As Integer, ActiveRoutine As String
    Public mbBtns As Integer, mbText As String, mbTitle As String, mbResp As Integer
    Public Function DisplayFileInfo(ByVal PathFilename As String) _
           As String
        If EnableErrHandling = True Then On Error GoTo ErrorHandler
        Dim FNFFilename As String, FirstLine As String, ErrHandlerResult As String
        Dim StartPoint As Integer, FileDescriptor As String
        Dim sr As System.IO.StreamReader, Tasker As String
        Tasker = "DisplayFileInfo" : SubLevel = SubLevel + 1
        ' The trace label is indented with one pipe per level, so at depth 3 this gives
        ' "|||DisplayFileInfo".
        Routine(SubLevel) = StrDup(SubLevel, "|") & Tasker
        If DebugLog = True Then
            ' The timestamp is year, month and day, a dot, then 24-hour time.
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " &
                                Routine(SubLevel) & " - " & "ENTER")
        End If
        sr = New System.IO.StreamReader(PathFilename)
        ' Tasker is updated before each step so that, after an error, the dialog names the last
        ' step reached.
        Tasker = "Read into to Dataline" : FirstLine = sr.ReadLine : sr.Close()
        Tasker = "StartPoint =" & InStr(1, FirstLine, "LANNEVO")
        ' InStr is 1-based and returns 0 when the marker is absent. Found at 5, the field is
        ' characters 21 to 36; not found, Mid starts at 16 and returns characters 16 to 31.
        StartPoint = InStr(1, FirstLine, "LANNEVO")
        Tasker = "Returned Value = " & Mid(FirstLine, StartPoint + 16, 16)
        FileDescriptor = Mid(FirstLine, StartPoint + 16, 16)
        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " &
                                Routine(SubLevel) & " - " & "EXIT")
            SubLevel = SubLevel - 1 : Return FileDescriptor
        Else
            SubLevel = SubLevel - 1 : Return FileDescriptor
        End If
        Exit Function
ErrorHandler:
        ' MainErrorHandler pushes and pops its own trace level, so SubLevel is back at this
        ' routine's depth when it returns.
        ErrHandlerResult = MainErrorHandler(Err.Number, Err.Description, Routine(SubLevel), Tasker, FNFFilename)
        ' Resume re-runs the failing statement, while Resume Next continues with the one after it.
        If ErrHandlerResult = "RETRY" Then Resume
        If ErrHandlerResult = "IGNORE" Then Resume Next
        Return FileDescriptor
    End Function
    Public Function MainErrorHandler(ByVal ErrNumber As Integer,
            ByVal ErrDescription As String, ByVal ErrRoutine As String,
             ByVal ErrTask As String, ByVal FNFFilename As String) As String
        Dim RtnValue As String, Tasker As String
        ' On Error clears Err, so its Source is kept first for the log and the dialog title.
        Dim ErrSource As String = Err.Source
        If EnableErrHandling = True Then On Error GoTo 0
        Tasker = "frmMain.MainErrorHandler" : SubLevel = SubLevel + 1
        Routine(SubLevel) = StrDup(SubLevel, "|") & Tasker
        If DebugLog = True Then
            LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " &
                                Routine(SubLevel) & " - " & "ENTER")
        End If
        If DebugLog = True Then
            LogWriter.WriteLine("LFM Ver: " & Application.ProductVersion)
            LogWriter.WriteLine(ErrSource & ": " & "RUNTIME ERROR" & vbCrLf & vbCrLf)
            LogWriter.WriteLine("Encountered Err#" & ErrNumber & vbCrLf)
            LogWriter.WriteLine(ErrDescription & vbCrLf & vbCrLf)
            LogWriter.WriteLine("Routine: " & ErrRoutine & vbCrLf)
            LogWriter.WriteLine("   Task: " & ErrTask & vbCrLf & vbCrLf)
        End If
        ' With the Abort, Retry, Ignore buttons, vbDefaultButton2 makes Retry the default.
        mbTitle = ErrSource & ": " & "RUNTIME ERROR" : mbBtns = vbCritical Or vbAbortRetryIgnore Or vbDefaultButton2
        mbText = "Encountered Err#" & ErrNumber & vbCrLf
        mbText = mbText & ErrDescription & vbCrLf & vbCrLf
        mbText = mbText & "Routine: " & ErrRoutine & vbCrLf
        mbText = mbText & "    Task: " & ErrTask & vbCrLf & vbCrLf
        mbText = mbText & "LFM Ver: " & Application.ProductVersion
        mbResp = MsgBox(mbText, mbBtns, mbTitle)
        If mbResp = vbRetry Then
            RtnValue = "RETRY"
            If DebugLog = True Then
                LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & "RETRY" & " - " &
                                     Routine(SubLevel) & " - " & "EXIT")
                SubLevel = SubLevel - 1
            Else : SubLevel = SubLevel - 1
            End If
        ElseIf mbResp = vbIgnore Then
            RtnValue = "IGNORE"
            If DebugLog = True Then
                LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & "IGNORE" & " - " &
                                    Routine(SubLevel) & " - " & "EXIT")
                SubLevel = SubLevel - 1
            Else : SubLevel = SubLevel - 1
            End If
        Else
            ' Any reply other than Retry or Ignore, including Abort, takes this branch.
            If DebugLog = True Then
                LogWriter.WriteLine(Format(Now, "yyyyMMdd.HHmmss") & "- " & "ABORT" & " - " &
                                    Routine(SubLevel) & " - " & "EXIT")
                SubLevel = SubLevel - 1
            Else : SubLevel = SubLevel - 1
            End If
            ' End stops the program at once, so the log is closed first to write out its buffered
            ' lines.
            If DebugLog = True Then LogWriter.Close()
            End
        End If
        Return RtnValue
    End Function
End Module
