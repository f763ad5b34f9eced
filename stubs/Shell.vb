' Stands in for Microsoft.VisualBasic.Interaction.Shell, which under Mono fails ("File not found")
' for a path with a backslash or a space. Compiled into the app (root namespace WindowsApplication1),
' so the code's unqualified Shell(...) calls bind here before the imported Microsoft.VisualBasic.
' Finds the program as Windows does, maps the Windows path ("C:\a\b" -> "/a/b") and starts it.

Public Module ShellStandIn

    Public Function Shell(PathName As String, Optional Style As AppWinStyle = AppWinStyle.MinimizedFocus,
                          Optional Wait As Boolean = False, Optional Timeout As Integer = -1) As Integer
        Dim program As String = Nothing
        Dim arguments As String = ""
        Dim line As String = PathName.Trim()

        If line.StartsWith("""") Then
            ' A leading quoted path is the program.
            Dim close As Integer = line.IndexOf(""""c, 1)
            If close < 0 Then close = line.Length
            program = MapPath(line.Substring(1, close - 1))
            If close < line.Length Then arguments = line.Substring(close + 1).Trim()
            If Not IO.File.Exists(program) Then program = Nothing
        Else
            ' Otherwise the longest prefix, ending at a space or the end, that names an existing file.
            Dim cut As Integer = line.Length
            While cut > 0
                If IO.File.Exists(MapPath(line.Substring(0, cut))) Then
                    program = MapPath(line.Substring(0, cut))
                    arguments = line.Substring(cut).Trim()
                    Exit While
                End If
                cut = line.LastIndexOf(" "c, cut - 1)
            End While
        End If

        If program Is Nothing Then Throw New IO.FileNotFoundException("File not found", PathName)

        ' The window style has no meaning here; the arguments are passed on as they are.
        Dim started As Process = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False})
        If Wait Then
            If started.WaitForExit(Timeout) Then Return 0
        End If
        Return started.Id
    End Function

    ' "C:\Program Files (x86)\x.exe" -> "/Program Files (x86)/x.exe"
    Private Function MapPath(path As String) As String
        If path.Length >= 2 AndAlso path(1) = ":"c Then path = path.Substring(2)
        Return path.Replace("\"c, "/"c)
    End Function

End Module
