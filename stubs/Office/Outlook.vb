' Stand-in for Microsoft.Office.Interop.Outlook: only the members the code calls. Save and Send each
' write the mail as a text file (To, CC, Subject, attachments, a blank line, the body) into the folder
' named by the appSettings key "OutlookMailFolder" of the program's .config (default /var/tmp/outlook-mail).

Namespace Microsoft.Office.Interop.Outlook
    Public Enum OlItemType : olMailItem = 0 : End Enum

    Public Class _Application
        Public Function CreateItem(ItemType As OlItemType) As Object
            If ItemType <> OlItemType.olMailItem Then Throw New NotSupportedException("Only mail items are stood in for.")
            Return New MailItem()
        End Function
    End Class

    Public Class Application : Inherits _Application : End Class

    Public Class MailItem : Inherits _MailItem : End Class

    Public Class _MailItem
        Private Shared counter As Integer
        Public Property Subject As String
        Public Property Body As String
        Public Property [To] As String
        Public Property CC As String
        Public ReadOnly Property Attachments As New Attachments()

        Public Sub Save()
            WriteOut("saved")
        End Sub
        Public Sub Send()
            WriteOut("sent")
        End Sub

        ' File names sort by time: yyyyMMdd-HHmmss-fff-counter-kind.txt
        Private Sub WriteOut(kind As String)
            Dim text As String = "To: " & [To] & vbLf & "CC: " & CC & vbLf & "Subject: " & Subject & vbLf
            For Each a As Attachment In Attachments.List
                text &= "Attachment: " & a.PathName & " (" & a.DisplayName & ")" & vbLf
            Next
            Dim folder As String = MapPath(If(ConfigurationManager.AppSettings("OutlookMailFolder"), "/var/tmp/outlook-mail"))
            Directory.CreateDirectory(folder)
            SyncLock GetType(_MailItem)
                Dim file As String
                Do
                    counter += 1
                    file = Path.Combine(folder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & counter.ToString("D4") & "-" & kind & ".txt")
                Loop While IO.File.Exists(file)
                IO.File.WriteAllText(file, text & vbLf & Body)
            End SyncLock
        End Sub
    End Class

    Public Class Attachments
        Friend ReadOnly List As New List(Of Attachment)

        ' Like Outlook, fails when the file is not there.
        Public Function Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing) As Attachment
            Dim p As String = MapPath(CStr(Source))
            If Not File.Exists(p) Then Throw New FileNotFoundException("Cannot find this file: " & CStr(Source), p)
            Dim a As New Attachment With {.PathName = p, .DisplayName = If(TypeOf DisplayName Is String, DisplayName, Path.GetFileName(p)),
                                          .Position = If(IsNumeric(Position), CInt(Position), 0)}
            List.Add(a)
            Return a
        End Function
    End Class

    Public Class Attachment
        Public Property PathName As String
        Public Property DisplayName As String
        Public Property Position As Integer
    End Class
End Namespace
