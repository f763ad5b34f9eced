' Stands in for the external programs the app starts (winscp.com, dtexec.exe, Full_dump_diffs.exe,
' DeleteDups.exe, sp_delete_duplicates(3).bat, the .application helpers, notepad.exe, cmd.exe and the
' embedded Data_Manipulator program): appends one line - time, the path it was started as, its
' arguments - to the file named by STANDIN_LOG (default /var/tmp/standin-programs.log), exits with 0.

Module StandIn
    Function Main() As Integer
        Dim logFile As String = Environment.GetEnvironmentVariable("STANDIN_LOG")
        If String.IsNullOrEmpty(logFile) Then logFile = "/var/tmp/standin-programs.log"

        ' Under Mono, argument 0 is the path the program was started as (a copy's own name);
        ' the assembly location is the fallback.
        Dim all As String() = Environment.GetCommandLineArgs()
        Dim self As String = If(all.Length > 0 AndAlso all(0) <> "", all(0), Reflection.Assembly.GetEntryAssembly().Location)
        Dim parts As New List(Of String)
        For i As Integer = 1 To all.Length - 1
            ' An argument with a space is logged in quotes, so the log shows how it was split.
            parts.Add(If(all(i).Contains(" ") OrElse all(i) = "", """" & all(i) & """", all(i)))
        Next
        Dim args As String = String.Join(" ", parts)
        Dim line As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & vbTab & self & vbTab & args & vbLf

        ' Several stand-ins may start at once. Mono does not enforce FileShare across processes, so
        ' a lock file (made with CreateNew, deleted on close) guards the append; retry while it exists.
        ' A lock left behind by a killed stand-in is taken as stale after about two seconds.
        Dim lockFile As String = logFile & ".lock"
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(logFile)))
        For attempt As Integer = 1 To 200
            Try
                Using lk As New FileStream(lockFile, FileMode.CreateNew, FileAccess.Write, FileShare.None, 1, FileOptions.DeleteOnClose)
                    File.AppendAllText(logFile, line)
                End Using
                Return 0
            Catch ex As IOException
                Thread.Sleep(10)
            End Try
        Next
        Try
            File.Delete(lockFile)
        Catch ex As IOException
        End Try
        File.AppendAllText(logFile, line)
        Return 0
    End Function
End Module
