' Stand-in helper, no vendor API: maps the Windows paths and file:/// URLs that the code names onto
' this machine's layout (shared/DESIGN.md): drop the drive, backslashes to slashes.

Friend Module OfficePaths
    ' "C:\Users\a\b.csv" -> "/Users/a/b.csv"; "file:///E:/EETest/x.ods" -> "/EETest/x.ods"; others as they are.
    Function MapPath(p As String) As String
        If p Is Nothing Then Return Nothing
        Dim s As String = p.Replace("\"c, "/"c)
        If s.StartsWith("file://", StringComparison.OrdinalIgnoreCase) Then s = Uri.UnescapeDataString(s.Substring(7))
        Dim i As Integer = If(s.StartsWith("/"), 1, 0)
        If s.Length >= i + 2 AndAlso Char.IsLetter(s(i)) AndAlso s(i + 1) = ":"c Then s = "/" & s.Substring(i + 2).TrimStart("/"c)
        Return s
    End Function

    Sub EnsureFolderOf(file As String)
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(file)))
    End Sub
End Module
