' Sends email through a new Outlook application instance using Office interop. setEmailSend2
' builds a mail item from the subject, body, To and CC values, optionally attaches a file, and
' sends it. SendEmail2 calls it with a fixed subject, a timestamped body and the module-level file
' path and display name.
Imports Microsoft.Office.Interop.Outlook
Module Module10
    Dim sFilesource As String
    Dim sName As String

    Public Sub setEmailSend2(sSubject As String, sBody As String, sTo As String, sCC As String, sFilename As String, sDisplayname As String)
        Dim oApp As Microsoft.Office.Interop.Outlook.Application = New Microsoft.Office.Interop.Outlook.Application
        Dim omail As _MailItem

        omail = oApp.CreateItem(OlItemType.olMailItem)
        omail.Subject = sSubject
        omail.Body = sBody
        omail.To = sTo
        omail.CC = sCC
        ' VB string comparison treats Nothing as equal to "", so a file name that was never set
        ' also skips the attachment.
        If sFilename <> "" Then
            Dim oAttch As Attachment
            ' The body length is passed as the attachment position, which places it after the body
            ' text, and the display name sets its label.
            Dim iPosition As Integer = sBody.Length
            Dim oAttachs As Attachments = omail.Attachments
            oAttch = oAttachs.Add(sFilename, , iPosition, sDisplayname)
        End If
        omail.Send()
    End Sub
    Private Sub KillOutLookProcess()
        Try
            Dim Pname As Process() = Process.GetProcessesByName("OUTLOOK")
            For Each Proc As Process In Pname
                Proc.Kill()
            Next
        Catch ex As System.Exception
        End Try
    End Sub
    'Pa save ng file 
    Function AppPath()
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

    Public Sub SendEmail2()
        ' The recipients are a semicolon-separated list, and Now is formatted with the current
        ' culture's date and time pattern.
        setEmailSend2("Connection Lost", "Lost connection at " & Now, "ops.alerts@company.example;it.support@company.example;admin.backup@mail.example", "", sFilesource, sName) 'send as attachment. just putting the attachment path at sFilename
    End Sub

End Module
