' Records checksums of the CSV files named in a form's list into a second list, one row per name
' and in the same order. Each routine walks its name list, hashes the matching file in a fixed
' folder through FileChecksum.IntegrityCheck, and appends the result as a new row. The first and
' third routines first end every Excel process, unless Notepad is running.
Imports System


Module Module12
    Sub CheckTimeStamp()
        ' Errors are skipped one statement at a time, so a process that cannot be killed or a file
        ' that cannot be hashed does not stop the run.
        On Error Resume Next
        Dim notepads As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("notepad")

        ' Any running Notepad leaves Excel untouched; only when none is found are all EXCEL
        ' processes killed.
        If notepads.Count > 0 Then
        Else

            Dim excels As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("EXCEL")

            For Each proc As System.Diagnostics.Process In excels
                proc.Kill()
                proc.Close()
            Next

        End If
        For Each item8 As ListViewItem In Form1.ListView8.Items

            ' A blank name ends the whole routine, so later rows get no checksum.
            If item8.Text = "" Then
                Exit Sub
            End If

            Dim hash1 As String = FileChecksum.IntegrityCheck("C:\Users\quadario\Desktop\MYSQL_Data_Feed\" & item8.Text & ".csv")


            Dim item9 As New ListViewItem(hash1)

            Form1.ListView6.Items.Add(item9)
        Next

    End Sub
    ''' <summary>
    ''' Unlike the other two routines, this one has no error handler and kills no processes, so any
    ''' failure goes back to the caller.
    ''' </summary>
    Sub CheckTimeStamp2()

        For Each item8 As ListViewItem In Form4.ListView8.Items

            If item8.Text = "" Then
                Exit Sub
            End If

            Dim hash7 As String = FileChecksum.IntegrityCheck("C:\Users\quadario\Desktop\MYSQL_Data_Feed\" & item8.Text & ".csv")


            Dim item9 As New ListViewItem(hash7)

            Form4.ListView6.Items.Add(item9)
        Next

    End Sub
    Sub CheckTimeStamp3()
        On Error Resume Next
        Dim notepads As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("notepad")

        If notepads.Count > 0 Then
        Else

            Dim excels As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("EXCEL")

            For Each proc As System.Diagnostics.Process In excels
                proc.Kill()
                proc.Close()
            Next

        End If
        For Each item8 As ListViewItem In Form1.ListView10.Items

            If item8.Text = "" Then
                Exit Sub
            End If

            Dim hash1 As String = FileChecksum.IntegrityCheck("C:\Users\quadario\Desktop\MYSQL_Data_Feed\" & item8.Text & ".csv")


            Dim item9 As New ListViewItem(hash1)

            Form1.ListView12.Items.Add(item9)
        Next

    End Sub
End Module
