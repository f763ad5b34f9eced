' Runs an unattended daily data-feed pipeline from one scheduler routine, RunMacroNow, which is
' called repeatedly and uses Form1's controls as its shared state. Fixed clock windows trigger an
' end-of-day export and a 3 AM full refresh. The full refresh arms four stages, whose trigger
' times sit in TextBox2 to TextBox5 and which run in that order: a WinSCP download that starts a
' manipulator executable, an upload, an append, and a diff backtrack that hands diff files to SSIS
' packages through dtexec. A stage runs only after the previous stage's box has been disabled. If
' the process it waits on is still running, the stage rewrites the remaining boxes one minute
' ahead and returns. Form1.emailhandler records the stage in progress so that the error handler
' can report it, and the other helpers build 12-hour clock text, pause while pumping messages, or
' rerun parts of the diff processing by hand.
Imports System.IO
Imports System.Data.SqlClient

Module Module6

    ''' <summary>
    ''' Holds the FileInfo of the diff file currently being examined in the backtrack loops and in
    ''' Test1000. Its only use is to read LastWriteTime for the pk-file hour check.
    ''' </summary>
    Dim infoReader As System.IO.FileInfo
    ''' <summary>
    ''' Flag kept as the strings "Yes" and "No". It is set to "Yes" when a folder contains a
    ''' pk_ping_diff file and reset to "No" after the duplicate-deletion batch has run for that
    ''' folder. It therefore carries state only from the file loop to the batch step of the same
    ''' folder.
    ''' </summary>
    Dim dpInitiator As Object = "No"
    ''' <summary>
    ''' Set by the download stage and read by the upload stage, so the upload stage's process check
    ''' only works after a download has run in this session. Until then it is Nothing, and that
    ''' value is passed to GetProcessesByName.
    ''' </summary>
    Public manipulatorProcessName As String
    ''' <summary>
    ''' Maps hour 0 to 12 and returns any other value unchanged, as text. Combined with Minus12 it
    ''' turns a 24-hour hour into 12-hour text: 0 gives "12", 13 gives "1", and 12 stays "12".
    ''' </summary>
    Function Add12(par As Integer) As String
        Dim hour As String = ""
        ' Only zero is shifted. For example, Add12(0) assigns the integer 12 to a String, which
        ' yields "12".
        If par = 0 Then
            hour = par + 12
        Else
            hour = par
        End If
        Return hour
    End Function
    ''' <summary>
    ''' Subtracts 12 only from hours above 12, so 12 itself stays "12" and 0 stays "0" for Add12 to
    ''' handle.
    ''' </summary>
    Function Minus12(par As Integer) As String
        Dim hour As String = ""
        ' 13 to 23 become 1 to 11. Values up to 12 pass through unchanged, and the result is
        ' returned as a string.
        If par > 12 Then
            hour = par - 12
        Else
            hour = par
        End If
        Return hour
    End Function
    ''' <summary>
    ''' Each call checks every clock window and stage gate in turn, and several blocks can fire in
    ''' one call. Blocks that reschedule a stage leave with Exit Sub, which also skips the timer
    ''' handling at the end.
    ''' </summary>
    Sub RunMacroNow()

        ' Any runtime error anywhere below jumps to L10. That includes CDate on a box whose text
        ' is not a time, and a failed file copy. L10 reports the stage and closes the application.
        On Error GoTo L10

        '------12MN all feeds refresh------

        If TimeOfDay.Hour = 23 And Minute(Now) = 59 And Form1.ListView2.Items.Count > 3 Then
            ' This condition holds for the whole of minute 23:59, so each call in that minute
            ' repeats the Excel kill, the Export and the log row. It also needs more than three
            ' rows already in ListView2.
            Form1.emailhandler = 1
            Dim P As Process
            Dim i4 As ListViewItem
            ' Every process named EXCEL is killed, whichever program started it.
            Dim lsProcces() As Process = Process.GetProcessesByName("EXCEL")
            For Each P In lsProcces
                P.Kill()
                P.Close()
            Next
            Call Export()
            ' Each log row in ListView2 is the date, an action text and the time, for example
            ' "Diff Refresh Files" style rows shown as date, text, "h:mm:ss tt".
            i4 = New ListViewItem(Format(Now, "M/d/yyyy"))
            i4.SubItems.Add("Refresh Diff Files")
            i4.SubItems.Add(Format(Now, "h:mm:ss tt"))
            Form1.ListView2.Items.Add(i4)
        End If

        '------3AM do a full refresh of feeds------

        Dim bal As Boolean = Form1.TextBox2.Enabled = False
        ' The gate requires TextBox2 to be disabled, and this block enables it again. After one
        ' pass in minutes 58 or 59 of hour 3, the block therefore stays off until the download
        ' stage disables TextBox2.
        If bal = True And TimeOfDay.Hour = 3 And Minute(Now) > 57 And Form1.ListView2.Items.Count > 1 Then
            Form1.emailhandler = 2
            Dim P As Process
            Dim i4 As ListViewItem
            Dim lsProcces() As Process = Process.GetProcessesByName("EXCEL")
            For Each P In lsProcces
                P.Kill()
            Next
            ' Timer2 and Timer3 are stopped here. They are restarted only by the final block of
            ' this routine, once TextBox5 is disabled and no notepad process remains.
            Form1.Timer2.Enabled = False
            Form1.Timer3.Enabled = False
            ' Enabling TextBox2 to TextBox5 with fixed minute-apart times arms the four stages.
            ' Each one must be disabled in order before the next can run.
            Form1.TextBox2.Enabled = True
            Form1.TextBox2.Text = "4:00:05 AM"
            Form1.TextBox3.Enabled = True
            Form1.TextBox3.Text = "4:01:05 AM"
            Form1.TextBox4.Enabled = True
            Form1.TextBox4.Text = "4:02:05 AM"
            Form1.TextBox5.Enabled = True
            Form1.TextBox5.Text = "4:03:05 AM"
            Call Export()
            i4 = New ListViewItem(Format(Now, "M/d/yyyy"))
            i4.SubItems.Add("Full Refresh Start")
            i4.SubItems.Add(Format(Now, "h:mm:ss tt"))
            Form1.ListView2.Items.Add(i4)
            ' Label6 = "Yes" marks this as a full-refresh day. The backtrack stage tests it to
            ' decide whether to walk today's diff folders.
            Form1.Label6.Text = "Yes"
            Form1.Label7.Text = ""
            ' These lists are emptied so that the full refresh starts from empty views.
            Form1.ListView9.Items.Clear()
            Form1.ListView3.Items.Clear()
            Form1.ListView5.Items.Clear()
            Call Run1234()
            ' This hidden notepad process acts as a marker. While any notepad process exists, the
            ' final block exits before restarting Timer2 and Timer3. The backtrack stage kills all
            ' NOTEPAD processes when it finishes.
            Dim info As New ProcessStartInfo("notepad.exe")
            info.WindowStyle = ProcessWindowStyle.Hidden
            Process.Start(info)
            ' These calls run in sequence on this thread, and each one finishes before the next
            ' starts.
            Call RunFullDumpDiff()
            Call TruncateTable()
            Call CheckIndex()
            Call ClearMemory()
        End If

        '------download all FULL files from WinSCP at 4MN------

        If Form1.TextBox1.Text = Form1.TextBox2.Text Then
            ' Stage 1 fires only on an exact text match between TextBox1 and TextBox2. It has no
            ' catch-up branch like the later stages.
            Form1.emailhandler = 3

            ' Only the minute fields of undang and sugod are subtracted, once undang is set. For
            ' example, 4:05 minus 4:01 gives 4, which skips the download but still marks the step
            ' done by disabling TextBox2.
            If Form1.undang <> "" AndAlso Minute(CDate(Form1.undang)) - Minute(CDate(Form1.sugod)) > 2 Then

                ' TextBox2 is disabled without a download, which unblocks stage 2 all the same.
                Form1.TextBox2.Enabled = False
                Exit Sub

            Else
                Call Runwinscp()
                Dim i4 As ListViewItem
                i4 = New ListViewItem(Format(Now, "M/d/yyyy"))
                i4.SubItems.Add("Download CSV Files")
                i4.SubItems.Add(Format(Now, "h:mm:ss tt"))
                Form1.ListView2.Items.Add(i4)
                ' TextBox2 is disabled before the wait so that the 3 AM block and this block
                ' cannot fire again while WinSCP runs.
                Form1.TextBox2.Enabled = False
' Polls every five seconds until no process named winscp is left. wait2 pumps messages, so the
' form stays responsive but this call does not return until then.
WAIT_WINSCP:
                Call wait2(5)
                Dim p() As Process = Process.GetProcessesByName("winscp")
                If p.Count > 0 Then GoTo WAIT_WINSCP

                'fire document manipulator
                ' The manipulator exe is written from the embedded resource on every run,
                ' overwriting the previous copy, and then started without waiting. The upload step
                ' checks for it by name instead.
                File.WriteAllBytes(Form1.xlpath3 & ".exe", My.Resources.Data_Manipulator)
                ' The executable is started without waiting for it to finish. Stage 2 waits for it
                ' by process name.
                Process.Start(Form1.xlpath3 & ".exe", "")
                ' Drops the first 42 characters of xlpath3 and keeps the rest as the process name.
                ' Because the extension was appended separately, the result has no ".exe", which
                ' is the form GetProcessesByName expects.
                manipulatorProcessName = Right(Form1.xlpath3, Len(Form1.xlpath3) - 42)

            End If
        End If

        '------merge PTR diff and downloads------

        If Form1.TextBox3.Enabled = True And Form1.TextBox2.Enabled = False And Minute(CDate(Form1.TextBox1.Text)) > Minute(CDate(Form1.TextBox3.Text)) And Second(Now) = 5 Then
            ' This is the catch-up path for stage 2. It fires when TextBox1's minute is past
            ' TextBox3's minute during second 5. Only minutes are compared, so 5:00 against 4:59
            ' compares 0 with 59 and does not fire.
            Form1.emailhandler = 4
            Dim p() As Process = Process.GetProcessesByName("winscp")
            Dim s() As Process = Nothing
            ' s is filled only when no winscp process exists. OrElse stops s.Count from being read
            ' while s is still Nothing.
            If p.Count = 0 Then s = Process.GetProcessesByName(manipulatorProcessName)
            If p.Count > 0 OrElse s.Count > 0 Then
                ' The hour is stored as text, and the comparison with 12 is numeric. Hours 13 to
                ' 23 take the first branch, and 0 to 12 take the second.
                Dim HourString As String = TimeOfDay.Hour
                If HourString > 12 Then
                    ' The branch is chosen by what Roundup2 returns for the next minute. The 58,
                    ' 59 and 60 cases push the later boxes past the top of the hour, and the
                    ' "00"/"01" case starts in the next hour.
                    If Roundup2(Format(Now, "mm") + 1) = 58 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        ' The 12-hour hour comes from Add12(Minus12(hour)). VAL is worked out for
                        ' the following hour, so at 14:xx it is "PM", because 15 is not below 12.
                        Form1.TextBox3.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss") & " " & VAL
                        ' The string hour plus 1 is numeric addition. At 14:57:30, if this branch
                        ' is taken, TextBox5 becomes "3:00:30 PM".
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 59 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox4.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":01:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox4.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":01:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":02:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        ' Arithmetic binds before "&", so at hour 15 the hour text is 15 - 12 + 1
                        ' = 4, followed by the minute and the current seconds with AM/PM.
                        Form1.TextBox3.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox4.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                        Form1.TextBox5.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 3) & ":" & Format(Now, "ss tt")
                    Else
                        ' This is the usual case. Each box gets the current 12-hour hour with the
                        ' minute advanced by one, two or three, which keeps the stages a minute
                        ' apart.
                        Form1.TextBox3.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        If Roundup2(Format(Now, "mm") + 2) = "00" Or Roundup2(Format(Now, "mm") + 2) = "01" Then
                            Form1.TextBox4.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                            Form1.TextBox5.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 3) & ":" & Format(Now, "ss tt")
                        Else
                            Form1.TextBox4.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                            Form1.TextBox5.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 3) & ":" & Format(Now, "ss tt")
                        End If
                    End If
                Else
                    ' This mirrors the afternoon branch for hours 0 to 12. It uses Add12(Minus12)
                    ' so that hour 0 shows as 12.
                    If Roundup2(Format(Now, "mm") + 1) = 58 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                        ' The next hour is built from Hour + 1 before conversion. At 11:58 this
                        ' gives Minus12(12) = "12", so the result is "12:00:ss PM", and at 12:58
                        ' it gives "1:00:ss PM".
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 59 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":01:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox4.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":01:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":02:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 3) & ":" & Format(Now, "ss") & " " & VAL
                    Else
                        ' At hour 0, Add12 makes the text "12:..." with the AM/PM of the current
                        ' time.
                        Form1.TextBox3.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        If Roundup2(Format(Now, "mm") + 2) = "00" Or Roundup2(Format(Now, "mm") + 2) = "01" Then
                            Form1.TextBox4.Text = TimeOfDay.Hour + 1 & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                            Form1.TextBox5.Text = TimeOfDay.Hour + 1 & ":" & Roundup2(Format(Now, "mm") + 3) & ":" & Format(Now, "ss tt")
                        Else
                            Form1.TextBox4.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                            Form1.TextBox5.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 3) & ":" & Format(Now, "ss tt")
                        End If
                    End If
                End If
                ' Returns without running the upload, so TextBox3 stays enabled. The rewritten
                ' times let a later call match again once the awaited process has ended.
                Exit Sub
            End If
            ' The upload runs only after both WinSCP and the manipulator are gone. TextBox3 is
            ' disabled next, which releases stage 3.
            RunNow()
            Form1.TextBox3.Enabled = False
            Dim i4 As New ListViewItem(Format(Now, "M/d/yyyy"))
            i4.SubItems.Add("Upload and Truncate")
            i4.SubItems.Add(Format(Now, "h:mm:ss tt"))
            Form1.ListView2.Items.Add(i4)
        ElseIf Form1.TextBox1.Text = Form1.TextBox3.Text Then
            ' This is the on-time path of stage 2, on an exact match between TextBox1 and
            ' TextBox3. It waits and reschedules in the same way as the catch-up branch above.
            Form1.emailhandler = 4
            Dim p() As Process = Process.GetProcessesByName("winscp")
            Dim s() As Process = Nothing
            If p.Count = 0 Then s = Process.GetProcessesByName(manipulatorProcessName)
            If p.Count > 0 OrElse s.Count > 0 Then
                Dim HourString As String = TimeOfDay.Hour
                If HourString > 12 Then
                    If Roundup2(Format(Now, "mm") + 1) = 58 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 59 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox4.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":01:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox4.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":01:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":02:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        Form1.TextBox3.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox4.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                        Form1.TextBox5.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 3) & ":" & Format(Now, "ss tt")
                    Else
                        Form1.TextBox3.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")

                        If Roundup2(Format(Now, "mm") + 2) = "00" Or Roundup2(Format(Now, "mm") + 2) = "01" Then
                            Form1.TextBox4.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                            Form1.TextBox5.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 3) & ":" & Format(Now, "ss tt")
                        Else
                            Form1.TextBox4.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                            Form1.TextBox5.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 3) & ":" & Format(Now, "ss tt")
                        End If
                    End If
                Else
                    If Roundup2(Format(Now, "mm") + 1) = 58 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 59 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":01:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox4.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":01:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":02:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox3.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 3) & ":" & Format(Now, "ss") & " " & VAL
                    Else
                        Form1.TextBox3.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        If Roundup2(Format(Now, "mm") + 2) = "00" Or Roundup2(Format(Now, "mm") + 2) = "01" Then
                            Form1.TextBox4.Text = TimeOfDay.Hour + 1 & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                            Form1.TextBox5.Text = TimeOfDay.Hour + 1 & ":" & Roundup2(Format(Now, "mm") + 3) & ":" & Format(Now, "ss tt")
                        Else
                            Form1.TextBox4.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                            Form1.TextBox5.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 3) & ":" & Format(Now, "ss tt")
                        End If
                    End If
                End If
                ' As in the catch-up branch, returning here leaves TextBox3 enabled and the stage
                ' pending.
                Exit Sub
            End If
            ' This path also sets TextBox3.Enabled to False, so the catch-up branch above cannot
            ' run the upload a second time.
            RunNow()
            Form1.TextBox3.Enabled = False
            Dim i4 As New ListViewItem(Format(Now, "M/d/yyyy"))
            i4.SubItems.Add("Upload and Truncate")
            i4.SubItems.Add(Format(Now, "h:mm:ss tt"))
            Form1.ListView2.Items.Add(i4)
        End If

        '------merge PTR Refresh and downloads------

        If Form1.TextBox4.Enabled = True And Form1.TextBox3.Enabled = False And Minute(CDate(Form1.TextBox1.Text)) > Minute(CDate(Form1.TextBox4.Text)) And Second(Now) = 5 Then
            ' Stage 3 becomes possible only after stage 2 has disabled TextBox3. Its catch-up
            ' branch uses the same minute-only comparison and second-5 window.
            Form1.emailhandler = 5
            ' Any running dtexec process blocks the append, whether or not it belongs to an
            ' earlier stage.
            Dim p0() As Process = Process.GetProcessesByName("dtexec")
            If p0.Count > 0 Then
                Dim HourString As String = TimeOfDay.Hour
                If HourString > 12 Then
                    ' Only TextBox4 and TextBox5 move here, so the cases start at 59 rather than
                    ' 58.
                    If Roundup2(Format(Now, "mm") + 1) = 59 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox4.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":01:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        Form1.TextBox4.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox5.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                    Else
                        Form1.TextBox4.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox5.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                    End If
                Else
                    If Roundup2(Format(Now, "mm") + 1) = 59 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox4.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":01:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss") & " " & VAL
                    Else
                        Form1.TextBox4.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox5.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                    End If
                End If
                ' TextBox4 stays enabled, so the stage is retried when TextBox1 next matches the
                ' shifted time.
                Exit Sub
            End If
            ' After this step TextBox4 is disabled, which opens stage 4.
            RunNow2()
            Form1.TextBox4.Enabled = False
            Dim i5 As New ListViewItem(Format(Now, "M/d/yyyy"))
            i5.SubItems.Add("Append CSV Files")
            i5.SubItems.Add(Format(Now, "h:mm:ss tt"))
            Form1.ListView2.Items.Add(i5)
        ElseIf Form1.TextBox1.Text = Form1.TextBox4.Text Then

            ' This on-time path gives the same result as the catch-up branch and reaches it
            ' through If/Else rather than by falling through.
            Form1.emailhandler = 5
            Dim p0() As Process = Process.GetProcessesByName("dtexec")
            If p0.Count > 0 Then
                Dim HourString As String = TimeOfDay.Hour
                If HourString > 12 Then
                    If Roundup2(Format(Now, "mm") + 1) = 59 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox4.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":01:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        Form1.TextBox4.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox5.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                    Else
                        Form1.TextBox4.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox5.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                    End If
                Else
                    If Roundup2(Format(Now, "mm") + 1) = 59 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox4.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":01:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox4.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 2) & ":" & Format(Now, "ss") & " " & VAL
                    Else
                        Form1.TextBox4.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                        Form1.TextBox5.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 2) & ":" & Format(Now, "ss tt")
                    End If
                End If
                Exit Sub
            Else
                ' This call runs only when no dtexec process exists.
                RunNow2()
                Form1.TextBox4.Enabled = False
                Dim i5 As New ListViewItem(Format(Now, "M/d/yyyy"))
                i5.SubItems.Add("Append CSV Files")
                i5.SubItems.Add(Format(Now, "h:mm:ss tt"))
                Form1.ListView2.Items.Add(i5)
            End If
        End If

        '------merge PTR Backtrack and downloads Backtrack------

        If Form1.TextBox5.Enabled = True And Form1.TextBox4.Enabled = False And Minute(CDate(Form1.TextBox1.Text)) > Minute(CDate(Form1.TextBox5.Text)) And Second(Now) = 5 Then
            ' Stage 4 requires TextBox4 to have been disabled by stage 3.
            Form1.emailhandler = 6
            ' The backtrack step waits on the process named by Form1.fullDumpProcessName, or on dtexec
            ' when that one is absent. Only TextBox5 is moved.
            Dim p1() As Process = Process.GetProcessesByName(Form1.fullDumpProcessName)
            Dim s() As Process = Nothing
            If p1.Count = 0 Then s = Process.GetProcessesByName("dtexec")
            ' As in stage 2, OrElse keeps s.Count from being read when s was never assigned.
            If p1.Count > 0 OrElse s.Count > 0 Then
                Dim HourString As String = TimeOfDay.Hour
                If HourString > 12 Then
                    ' With only TextBox5 left, just the roll-over cases 60 and "00"/"01" need
                    ' their own hour handling.
                    If Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        Form1.TextBox5.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                    Else
                        Form1.TextBox5.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                    End If
                Else
                    If Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                    Else
                        Form1.TextBox5.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                    End If
                End If
                ' TextBox5 stays enabled. The final block is also skipped, so the timers are left
                ' as they are until this stage completes.
                Exit Sub
            End If
            Call DiffsBacktrackExemption_Intialized()
            ' Disabling TextBox5 marks the last stage as done. From then on the final block
            ' restarts Timer2 and Timer3 once no notepad process remains.
            Form1.TextBox5.Enabled = False
            ' The folder walk happens only on a day when the 3 AM block set Label6 to "Yes".
            ' Otherwise only the closing steps run.
            If Form1.Label6.Text = "Yes" Then
                Form1.Timer5.Enabled = True
                Call wait2(5)
                ' Today's diff folder is named with the date as MMddyy. If it does not exist,
                ' GetFileSystemInfos raises an error, and control goes to L10.
                Dim di As New IO.DirectoryInfo("C:\Users\quadario\Desktop\MYSQL_Data_Feed\diffs\" & Format(Now, "MMddyy") & "\")
                Dim aryFi As IO.FileSystemInfo() = di.GetFileSystemInfos()
                ' Entries are taken oldest first by creation time, so the diff sets are loaded in
                ' the order they were produced.
                Dim dir = (From fsi In aryFi Order By fsi.CreationTime Select fsi.FullName).ToArray
                For Each fi In dir
                    ' The last seven characters of each entry's path are shown in Label7 and are
                    ' also used as the Select Case key below.
                    Form1.Label7.Text = Right(fi, 7)
                    Select Case Form1.Label7.Text
                        ' The key is AddZero(Minus12(hour)) followed by the current minute and
                        ' AM/PM. At 4:05 PM that is AddZero("4") & "05 PM". The entry that matches
                        ' the current time falls into this empty case and is not processed.
                        Case AddZero(Minus12(TimeOfDay.Hour)) & Format(Now, "mm tt")
                        Case Else
                            For Each f In My.Computer.FileSystem.GetFiles(fi)
                                Dim Info As New IO.FileInfo(f)
                                Dim sze As Long = Info.Length
                                ' Files exactly 2 bytes long are passed over without being copied
                                ' or loaded.
                                If sze = 2 Then Continue For
                                ' infoReader is refreshed for every file that gets past the size
                                ' check, so the LastWriteTime test below reads this file's
                                ' details.
                                infoReader = My.Computer.FileSystem.GetFileInfo(f) 'gets the file info of the filepath   
                                ' Column_Header_diff files are deleted from the diff folder
                                ' instead of being loaded.
                                If f.Contains("Column_Header_diff") Then
                                    My.Computer.FileSystem.DeleteFile(f)
                                Else
                                    ' A pk file is skipped when its last-write hour formats as 12
                                    ' AM, 1 AM or 2 AM. In other words, pk files written between
                                    ' midnight and 2:59 AM are not loaded.
                                    If (f.Contains("pk") And Format(infoReader.LastWriteTime, "h tt") = "12 AM") Or (f.Contains("pk") And Format(infoReader.LastWriteTime, "h tt") = "1 AM") Or (f.Contains("pk") And Format(infoReader.LastWriteTime, "h tt") = "2 AM") Then
                                        Continue For
                                    End If
                                    Dim StringToCopy As String
                                    ' Dropping the first 63 characters of the full path leaves
                                    ' only the file name when the diff subfolder path is exactly
                                    ' 63 characters long. The SSIS package name is that file name
                                    ' minus its last four characters, plus ".dtsx".
                                    StringToCopy = Right(f, Len(f) - 63)
                                    ' The copy overwrites any earlier file of the same name in the
                                    ' feed folder, so each load sees the newest diff.
                                    My.Computer.FileSystem.CopyFile(f, "C:\Users\quadario\Desktop\MYSQL_Data_Feed\" & StringToCopy, True)
                                    ' Shell starts dtexec without waiting, so all packages for one
                                    ' folder start close together. The WAIT_DTEXEC loop below is
                                    ' what holds back the next folder.
                                    Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f " & """" & "C:\Users\quadario\Desktop\SSIS_Packages\" & Left(StringToCopy, Len(StringToCopy) - 4) & ".dtsx" & """", AppWinStyle.NormalFocus)
                                    ' The flag is raised once per folder if any loaded file is a
                                    ' pk_ping_diff file.
                                    If f.Contains("pk_ping_diff") Then
                                        dpInitiator = "Yes"
                                    End If
                                End If
                            Next
                    End Select
' This wait also runs for folders that were skipped, adding at least five seconds for each folder.
WAIT_DTEXEC:
                    Call wait2(5)
                    Dim p() As Process = Process.GetProcessesByName("dtexec")
                    If p.Count > 0 Then GoTo WAIT_DTEXEC
                    '----------------------tag: syp_delete_duplicates with diffs.batfile---------------------------
                    If dpInitiator = "No" Then Continue For
                    ' The duplicate-deletion batch runs at most once per folder and only after
                    ' every dtexec process has ended.
                    Process.Start("C:\bin\sp_delete_duplicates.bat", "")
' Loops without a pause until no process named cmd is running. Any cmd window on the machine keeps
' the loop going.
BATCH_CMD:
                    Dim p2() As Process = Process.GetProcessesByName("cmd")
                    If p2.Count > 0 Then GoTo BATCH_CMD
                    ' The flag is reset so that the next folder runs the batch only if it contains
                    ' its own pk_ping_diff file.
                    dpInitiator = "No"
                Next
                ' These steps run once, after every folder has been walked and its loads have
                ' finished.
                Call DiffsBacktrack2()
                Form1.Label7.Text = "Done at " & Format(Now, "h:mm tt")
                ' Killing all NOTEPAD processes removes the hidden marker started at 3 AM, which
                ' lets the final block restart the timers.
                Dim lsProccesNOTE() As Process = Process.GetProcessesByName("NOTEPAD")
                For Each P As Process In lsProccesNOTE
                    P.Kill()
                    P.Close()
                Next
                ' CreateIndex is reached on both branches, so every completed backtrack stage ends
                ' with it.
                Call CreateIndex()
            Else
                ' On a day without a full refresh, only the closing steps run: the status text,
                ' the notepad kill and CreateIndex.
                Form1.Label7.Text = "Done at " & Format(Now, "h:mm tt")
                For Each P As Process In System.Diagnostics.Process.GetProcessesByName("NOTEPAD")
                    P.Kill()
                    P.Close()
                Next
                Call CreateIndex()
            End If
        ElseIf Form1.TextBox1.Text = Form1.TextBox5.Text Then
            ' This is the on-time path of stage 4, on an exact match between TextBox1 and
            ' TextBox5. It reschedules, walks the folders and closes in the same way as the
            ' catch-up branch.
            Form1.emailhandler = 6
            Dim p1() As Process = Process.GetProcessesByName(Form1.fullDumpProcessName)
            Dim s() As Process = Nothing
            If p1.Count = 0 Then s = Process.GetProcessesByName("dtexec")
            If p1.Count > 0 OrElse s.Count > 0 Then
                Dim HourString As String = TimeOfDay.Hour
                If HourString > 12 Then
                    If Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        Form1.TextBox5.Text = TimeOfDay.Hour - 12 + 1 & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                    Else
                        Form1.TextBox5.Text = TimeOfDay.Hour - 12 & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                    End If
                Else
                    If Roundup2(Format(Now, "mm") + 1) = 60 Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox5.Text = (Add12(Minus12(TimeOfDay.Hour)) + 1) & ":00:" & Format(Now, "ss") & " " & VAL
                    ElseIf Roundup2(Format(Now, "mm") + 1) = "00" Or Roundup2(Format(Now, "mm") + 1) = "01" Then
                        Dim VAL As String
                        If TimeOfDay.Hour + 1 < 12 Then VAL = "AM" Else VAL = "PM"
                        Form1.TextBox5.Text = Add12(Minus12(TimeOfDay.Hour + 1)) & ":" & Roundup2(Format(Now, "mm") + 1) & ":" & Format(Now, "ss") & " " & VAL
                    Else
                        Form1.TextBox5.Text = Add12(TimeOfDay.Hour) & ":" & AddZero(Format(Now, "mm") + 1) & ":" & Format(Now, "ss tt")
                    End If
                End If
                Exit Sub
            End If
            ' From here on the steps repeat the catch-up branch, with its own labels WAIT_DTEXEC2
            ' and BATCH_CMD2.
            Call DiffsBacktrackExemption_Intialized()
            Form1.TextBox5.Enabled = False
            If Form1.Label6.Text = "Yes" Then
                Form1.Timer5.Enabled = True
                Call wait2(5)
                Dim di As New IO.DirectoryInfo("C:\Users\quadario\Desktop\MYSQL_Data_Feed\diffs\" & Format(Now, "MMddyy") & "\")
                Dim aryFi As IO.FileSystemInfo() = di.GetFileSystemInfos()
                Dim dir = (From fsi In aryFi Order By fsi.CreationTime Select fsi.FullName).ToArray
                ' The order, the skip rules, the dtexec wait and the pk_ping_diff batch are the
                ' same as in the loop above.
                For Each fi In dir
                    Form1.Label7.Text = Right(fi, 7)
                    Select Case Form1.Label7.Text
                        Case AddZero(Minus12(TimeOfDay.Hour)) & Format(Now, "mm tt")
                        Case Else
                            For Each f In My.Computer.FileSystem.GetFiles(fi)
                                Dim Info As New IO.FileInfo(f)
                                Dim sze As Long = Info.Length
                                If sze = 2 Then Continue For
                                infoReader = My.Computer.FileSystem.GetFileInfo(f) 'gets the file info of the filepath   
                                If f.Contains("Column_Header_diff") Then
                                    My.Computer.FileSystem.DeleteFile(f)
                                Else
                                    If (f.Contains("pk") And Format(infoReader.LastWriteTime, "h tt") = "12 AM") Or (f.Contains("pk") And Format(infoReader.LastWriteTime, "h tt") = "1 AM") Or (f.Contains("pk") And Format(infoReader.LastWriteTime, "h tt") = "2 AM") Then
                                        Continue For
                                    End If
                                    Dim StringToCopy As String
                                    StringToCopy = Right(f, Len(f) - 63)
                                    My.Computer.FileSystem.CopyFile(f, "C:\Users\quadario\Desktop\MYSQL_Data_Feed\" & StringToCopy, True)
                                    Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f " & """" & "C:\Users\quadario\Desktop\SSIS_Packages\" & Left(StringToCopy, Len(StringToCopy) - 4) & ".dtsx" & """", AppWinStyle.NormalFocus)
                                    If f.Contains("pk_ping_diff") Then
                                        dpInitiator = "Yes"
                                    End If
                                End If
                            Next
                    End Select
WAIT_DTEXEC2:
                    Call wait2(5)
                    Dim p() As Process = Process.GetProcessesByName("dtexec")
                    If p.Count > 0 Then GoTo WAIT_DTEXEC2
                    '----------------------tag: syp_delete_duplicates with diffs.batfile---------------------------
                    If dpInitiator = "No" Then Continue For
                    Process.Start("C:\bin\sp_delete_duplicates.bat", "")
BATCH_CMD2:
                    Dim p2() As Process = Process.GetProcessesByName("cmd")
                    If p2.Count > 0 Then GoTo BATCH_CMD2
                    dpInitiator = "No"
                Next
                ' As above, these steps run once after the last folder.
                Call DiffsBacktrack2()
                Form1.Label7.Text = "Done at " & Format(Now, "h:mm tt")
                Dim lsProccesNOTE() As Process = Process.GetProcessesByName("NOTEPAD")
                For Each P As Process In lsProccesNOTE
                    P.Kill()
                    P.Close()
                Next
                Call CreateIndex()
            Else
                Form1.Label7.Text = "Done at " & Format(Now, "h:mm tt")
                For Each P As Process In System.Diagnostics.Process.GetProcessesByName("NOTEPAD")
                    P.Kill()
                    P.Close()
                Next
                Call CreateIndex()
            End If
        End If

        ' While TextBox5 is still enabled, the pipeline has not finished. The timers are kept
        ' stopped and the displayed hour, minute and second labels are reset to "00".
        If Form1.TextBox5.Enabled = True Then
            Form1.Timer2.Enabled = False
            Form1.Timer3.Enabled = False
            Form1.hr_label2.Text = "00"
            Form1.mn_label2.Text = "00"
            Form1.se_label2.Text = "00"
        Else
            ' The hidden notepad from the 3 AM block holds the timers off until the backtrack
            ' stage kills it.
            Dim n() As Process = Process.GetProcessesByName("notepad")
            If n.Count > 0 Then Exit Sub
            ' Both timers restart only when all four stages are done and no notepad process
            ' remains. The stage marker also goes back to 1.
            Form1.Timer2.Enabled = True
            Form1.Timer3.Enabled = True
            Form1.emailhandler = 1
        End If

        ' This exit keeps normal completion from falling into the error handler below.
        Exit Sub
' The stage number, 1 to 6, is shown in Label16 before the error mail is sent, so the report
' reflects the block that failed.
L10:    Form1.Label16.Text = Form1.emailhandler
        Call SendErrorEmail2()
        ' Any error ends the whole application after the mail, instead of continuing with the next
        ' call.
        Application.Exit()
    End Sub

    Sub RunIncrementals()
        ' Reads one fixed, dated diff folder rather than today's folder.
        Dim di As New IO.DirectoryInfo("C:\Users\quadario\Desktop\MYSQL_Data_Feed\diffs\012618\")
        Dim aryFi As IO.FileSystemInfo() = di.GetFileSystemInfos()
        Dim dir = (From fsi In aryFi Order By fsi.CreationTime Select fsi.FullName).ToArray
        ' Shows each entry's full path, oldest first, in a message box. Each box blocks until it
        ' is dismissed.
        For Each fi In dir
            MsgBox(fi)
        Next
    End Sub


    ''' <summary>
    ''' Shows, for each file in today's diff subfolders, the package base name, worked out with the
    ''' same 63-character prefix rule.
    ''' </summary>
    Sub getsize()
        '-------get size of a file----------------

        For Each Folder In System.IO.Directory.GetDirectories("C:\Users\quadario\Desktop\MYSQL_Data_Feed\diffs\" & Format(Now, "MMddyy"))
            ' Covers only the files directly inside each subfolder of today's diff folder.
            For Each f In My.Computer.FileSystem.GetFiles(Folder)
                Dim Info As New IO.FileInfo(f)
                Dim size As Long
                size = Info.Length
                Dim StringToCopy As String
                ' The same 63-character path prefix is assumed here as in the backtrack loop.
                StringToCopy = Right(f, Len(f) - 63)
                ' The shown name drops the last four characters, such as an extension like ".csv",
                ' and is the same base used to build the ".dtsx" name.
                MsgBox(Left(StringToCopy, Len(StringToCopy) - 4))
            Next
        Next

    End Sub
    ''' <summary>
    ''' Pauses for the given number of seconds while handling pending window messages. It busy-waits
    ''' on the Timer value, which counts seconds as a Single.
    ''' </summary>
    Public Sub wait(ByVal seconds As Single)
        ' start is Static, so it keeps its value between calls, but it is reset at the start of
        ' each call.
        Static start As Single
        start = Microsoft.VisualBasic.DateAndTime.Timer
        ' The loop keeps the CPU busy for the whole wait, calling DoEvents on every pass.
        Do While Microsoft.VisualBasic.DateAndTime.Timer < start + seconds
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub
    ''' <summary>
    ''' Each pass sleeps 10 ms and then processes window messages. The range 0 To seconds * 100 is
    ''' inclusive, so wait2(5) makes 501 passes, or about 5.01 seconds plus the message handling.
    ''' </summary>
    Sub wait2(ByVal seconds As Integer)
        For i As Integer = 0 To seconds * 100
            Threading.Thread.Sleep(10)
            ' DoEvents lets the form and its timers run during the wait. Timer events raised here
            ' can re-enter code in this module.
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Runs the backtrack file loading by hand for today's diff folder. Unlike the scheduled stage,
    ''' it kills Excel before each folder, waits a fixed ten seconds instead of polling dtexec,
    ''' skips the duplicate batch, and does not call CreateIndex.
    ''' </summary>
    Sub Test1000()
        Call DiffsBacktrackExemption_Intialized()
        Dim di As New IO.DirectoryInfo("C:\Users\quadario\Desktop\MYSQL_Data_Feed\diffs\" & Format(Now, "MMddyy") & "\")
        Dim aryFi As IO.FileSystemInfo() = di.GetFileSystemInfos()
        Dim dir = (From fsi In aryFi Order By fsi.CreationTime Select fsi.FullName).ToArray
        For Each fi In dir
            Form1.Label7.Text = Right(fi, 7)
            Select Case Form1.Label7.Text
                Case AddZero(Minus12(TimeOfDay.Hour)) & Format(Now, "mm tt")
                Case Else
                    Dim P0 As Process
                    ' Every EXCEL process is killed again for each folder that is processed. The
                    ' current-time folder is not included.
                    Dim lsProcces0() As Process = Process.GetProcessesByName("EXCEL")
                    For Each P0 In lsProcces0
                        P0.Kill()
                        P0.Close()
                    Next
                    For Each f In My.Computer.FileSystem.GetFiles(fi)
                        Dim Info As New IO.FileInfo(f)
                        Dim sze As Long = Info.Length
                        ' The same 2-byte, Column_Header_diff and early-morning pk rules apply as
                        ' in the scheduled backtrack.
                        If sze = 2 Then Continue For
                        infoReader = My.Computer.FileSystem.GetFileInfo(f) 'gets the file info of the filepath
                        If f.Contains("Column_Header_diff") Then
                            My.Computer.FileSystem.DeleteFile(f)
                        Else
                            If (f.Contains("pk") And Format(infoReader.LastWriteTime, "h tt") = "12 AM") Or (f.Contains("pk") And Format(infoReader.LastWriteTime, "h tt") = "1 AM") Or (f.Contains("pk") And Format(infoReader.LastWriteTime, "h tt") = "2 AM") Then
                                Continue For
                            End If
                            Dim StringToCopy As String
                            ' This uses the same 63-character prefix rule as the backtrack loop.
                            StringToCopy = Right(f, Len(f) - 63)
                            My.Computer.FileSystem.CopyFile(f, "C:\Users\quadario\Desktop\MYSQL_Data_Feed\" & StringToCopy, True)
                            ' The packages start without waiting. Nothing here checks that they
                            ' have finished before the next folder starts.
                            Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f " & """" & "C:\Users\quadario\Desktop\SSIS_Packages\" & Left(StringToCopy, Len(StringToCopy) - 4) & ".dtsx" & """", AppWinStyle.NormalFocus)
                        End If
                    Next
            End Select
            ' A fixed ten-second pause per folder replaces the dtexec polling used by the
            ' scheduled stage.
            Call wait2(10)
        Next
        ' After the last folder, DiffsBacktrack2 runs and the status label is updated.
        Call DiffsBacktrack2()
        Form1.Label7.Text = "Done at " & Format(Now, "h:mm tt") '---------updates the label
        ' All NOTEPAD processes are killed here too, including the hidden marker, which lets the
        ' scheduler's final block restart the timers.
        For Each P As Process In System.Diagnostics.Process.GetProcessesByName("NOTEPAD")
            P.Kill()
            P.Close()
        Next
    End Sub
End Module
