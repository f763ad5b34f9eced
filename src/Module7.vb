''' <summary>
''' Time-text helpers for the schedule and the launcher of the full dump tool.
''' </summary>
Module Module7
    ''' <summary>
    ''' Writes a number below 100 as two digits, so "4" gives "04" and 12 gives "12".
    ''' </summary>
    Function AddZero(par As Integer) As String
        Return Format(par, "00")
    End Function

    ''' <summary>
    ''' Carries a minute plus an offset past the hour, as two digits: 58 gives "58", 60 gives "00"
    ''' and 68 gives "08".
    ''' </summary>
    Function Roundup2(par As Integer) As String
        If par >= 60 Then
            par = par - 60
        End If
        Return AddZero(par)
    End Function

    Public Sub RunFullDumpDiff()
        Process.Start("C:\Users\appuser\Desktop\Stuffs\Full_dump_diffs.exe", "")
    End Sub
End Module

''' <summary>
''' Checksums that tell a changed file from an unchanged one.
''' </summary>
Public Class FileChecksum
    ''' <summary>
    ''' The SHA-256 digest of the file's bytes as hex text.
    ''' </summary>
    Public Shared Function IntegrityCheck(ByVal path As String) As String
        Using hash As New System.Security.Cryptography.SHA256Managed()
            Return BitConverter.ToString(hash.ComputeHash(System.IO.File.ReadAllBytes(path)))
        End Using
    End Function
End Class
