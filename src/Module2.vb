' Sends the application's status mail through Outlook automation: a refresh summary with per-table
' row counts, error notices keyed to a numeric code shown on Form1, and restart and close notices.
' Every notice goes through setEmailSend, which creates a mail item, fills in subject, body, To
' and CC, optionally adds an attachment, and sends it. The module-level sFilesource and sName
' supply the attachment path and display name for every notice, so they must be set before a send
' if a file should go along. The error senders also write the shared errorcodedefinition field
' before building their text.
Imports Microsoft.VisualBasic.CompilerServices
Imports System.IO
Imports System.Security.AccessControl
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Module Module2

    ''' <summary>
    ''' Attachment path passed to every send; an empty path or Nothing skips the attachment, because
    ''' VB treats Nothing as equal to "" in the &lt;&gt; test.
    ''' </summary>
    Public sFilesource As String
    ''' <summary>
    ''' Display name Outlook shows for that attachment.
    ''' </summary>
    Public sName As String
    ''' <summary>
    ''' Step description set by the Select Case in the error senders; when the code matches no case
    ''' it keeps the text from an earlier call, or stays Nothing and is appended as empty text.
    ''' </summary>
    Private errorcodedefinition As String

    ''' <summary>
    ''' Builds and sends one Outlook mail item. sTo and sCC take semicolon-separated addresses, and an empty
    ''' sFilename skips the attachment.
    ''' </summary>
    Public Sub setEmailSend(ByVal sSubject As String, ByVal sBody As String, _
        ByVal sTo As String, ByVal sCC As String, _
        ByVal sFilename As String, ByVal sDisplayname As String)

        'we need to start the Outlook application programmatically.
        Dim outlookApp As Outlook._Application
        ' Creates the Outlook COM application object; Outlook must be installed and able to send
        ' for the calls below to succeed, and the object is not quit or released here.
        outlookApp = New Outlook.Application()

        Dim outlookMailItem As Outlook._MailItem
        ' CreateItem returns a generic item, so it is cast to the mail-item interface to reach
        ' Subject, Body, To and CC.
        outlookMailItem = CType(outlookApp.CreateItem(Outlook.OlItemType.olMailItem), Outlook._MailItem)

        outlookMailItem.Subject = sSubject
        outlookMailItem.Body = sBody

        ' To and CC take Outlook's semicolon-separated address lists; an empty CC leaves that
        ' field blank.
        outlookMailItem.To = sTo
        outlookMailItem.CC = sCC

        If sFilename <> "" Then

            'get length of email body
            Dim mbodylength As Integer = sBody.Length

            Dim oAttachs As Outlook.Attachments = outlookMailItem.Attachments

            ' Position is the body length, which places the attachment after the last character of
            ' the text; a 40-character body puts it at position 40. Type is passed as Missing so
            ' Outlook uses its default attachment type.
            Dim oAttach As Outlook.Attachment = oAttachs.Add(sFilename, Type:=Reflection.Missing.Value, Position:=mbodylength, DisplayName:=sDisplayname)

        End If

        'send the mail item
        outlookMailItem.Send()
    End Sub

    ''' <summary>
    ''' Force-terminates every process named OUTLOOK; because the Try wraps the whole loop, a failed
    ''' Kill ends the loop, leaving any remaining processes running, and the error is discarded.
    ''' </summary>
    Private Sub KillOutLookProcess()
        Try

            For Each proc As Process In Process.GetProcessesByName("OUTLOOK")
                proc.Kill()
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the application's base directory; with no As clause the result is typed Object.
    ''' </summary>
    Public Function AppPath()
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

    Public Sub SendEmail()


        ' Run123 completes before the body is built, so the summary reflects the list views as
        ' they are after it returns.
        Call Run123()

        ' Builds one line per table from items 0 to 16 of ListView3 (the first count) and
        ' ListView9 (the "from" count), so both lists need at least 17 numeric items or the index
        ' or CLng throws. For example, 1200 and 1150 give "powerbidata table 1200 from 1150 rows
        ' (50 rows more)"; a shrinking table shows a negative difference. The mail goes to three
        ' recipients with no CC.
        Call setEmailSend("Scheduled Full Refresh", "Full Refresh Done at " & Now & vbCrLf & vbCrLf & _
                          "Imports Summary" & vbCrLf & vbCrLf & _
     "powerbidata table " & Form1.ListView3.Items(0).Text & " from " & Form1.ListView9.Items(0).Text & " rows (" & CLng(Form1.ListView3.Items(0).Text) - CLng(Form1.ListView9.Items(0).Text) & " rows more)" & vbCrLf & _
     "carrierdata table " & Form1.ListView3.Items(1).Text & " from " & Form1.ListView9.Items(1).Text & " rows (" & CLng(Form1.ListView3.Items(1).Text) - CLng(Form1.ListView9.Items(1).Text) & " rows more)" & vbCrLf & _
     "product table " & Form1.ListView3.Items(2).Text & " from " & Form1.ListView9.Items(2).Text & " rows (" & CLng(Form1.ListView3.Items(2).Text) - CLng(Form1.ListView9.Items(2).Text) & " rows more)" & vbCrLf & _
     "shipment_relay table " & Form1.ListView3.Items(3).Text & " from " & Form1.ListView9.Items(3).Text & " rows (" & CLng(Form1.ListView3.Items(3).Text) - CLng(Form1.ListView9.Items(3).Text) & " rows more)" & vbCrLf & _
     "driverstatus table " & Form1.ListView3.Items(4).Text & " from " & Form1.ListView9.Items(4).Text & " rows (" & CLng(Form1.ListView3.Items(4).Text) - CLng(Form1.ListView9.Items(4).Text) & " rows more)" & vbCrLf & _
     "sg_liquidity table " & Form1.ListView3.Items(5).Text & " from " & Form1.ListView9.Items(5).Text & " rows (" & CLng(Form1.ListView3.Items(5).Text) - CLng(Form1.ListView9.Items(5).Text) & " rows more)" & vbCrLf & _
     "phspng_metric_report table " & Form1.ListView3.Items(6).Text & " from " & Form1.ListView9.Items(6).Text & " rows (" & CLng(Form1.ListView3.Items(6).Text) - CLng(Form1.ListView9.Items(6).Text) & " rows more)" & vbCrLf & _
     "pk_ping table " & Form1.ListView3.Items(7).Text & " from " & Form1.ListView9.Items(7).Text & " rows (" & CLng(Form1.ListView3.Items(7).Text) - CLng(Form1.ListView9.Items(7).Text) & " rows more)" & vbCrLf & _
     "uat_powerbidata table " & Form1.ListView3.Items(8).Text & " from " & Form1.ListView9.Items(8).Text & " rows (" & CLng(Form1.ListView3.Items(8).Text) - CLng(Form1.ListView9.Items(8).Text) & " rows more)" & vbCrLf & _
     "uat_carrierdata table " & Form1.ListView3.Items(9).Text & " from " & Form1.ListView9.Items(9).Text & " rows (" & CLng(Form1.ListView3.Items(9).Text) - CLng(Form1.ListView9.Items(9).Text) & " rows more)" & vbCrLf & _
     "sgp1_powerbidata table " & Form1.ListView3.Items(10).Text & " from " & Form1.ListView9.Items(10).Text & " rows (" & CLng(Form1.ListView3.Items(10).Text) - CLng(Form1.ListView9.Items(10).Text) & " rows more)" & vbCrLf & _
     "sgp1_carrierdata table " & Form1.ListView3.Items(11).Text & " from " & Form1.ListView9.Items(11).Text & " rows (" & CLng(Form1.ListView3.Items(11).Text) - CLng(Form1.ListView9.Items(11).Text) & " rows more)" & vbCrLf & _
     "sgp1_driverstatus table " & Form1.ListView3.Items(12).Text & " from " & Form1.ListView9.Items(12).Text & " rows (" & CLng(Form1.ListView3.Items(12).Text) - CLng(Form1.ListView9.Items(12).Text) & " rows more)" & vbCrLf & _
     "sgp1_liquidity table " & Form1.ListView3.Items(13).Text & " from " & Form1.ListView9.Items(13).Text & " rows (" & CLng(Form1.ListView3.Items(13).Text) - CLng(Form1.ListView9.Items(13).Text) & " rows more)" & vbCrLf & _
     "uat_phsdiy table " & Form1.ListView3.Items(14).Text & " from " & Form1.ListView9.Items(14).Text & " rows (" & CLng(Form1.ListView3.Items(14).Text) - CLng(Form1.ListView9.Items(14).Text) & " rows more)" & vbCrLf & _
     "uat_poc_status table " & Form1.ListView3.Items(15).Text & " from " & Form1.ListView9.Items(15).Text & " rows (" & CLng(Form1.ListView3.Items(15).Text) - CLng(Form1.ListView9.Items(15).Text) & " rows more)" & vbCrLf & _
     "pk_param_config table " & Form1.ListView3.Items(16).Text & " from " & Form1.ListView9.Items(16).Text & " rows (" & CLng(Form1.ListView3.Items(16).Text) - CLng(Form1.ListView9.Items(16).Text) & " rows more)", _
                    "admin1@company.example;admin2@mail.example;analyst@company.example", "", sFilesource, sName)

    End Sub

    ''' <summary>
    ''' Rounds to the nearest hundred with Math.Round's default banker's rounding: 1234 gives 1200,
    ''' 250 gives 200 and 350 gives 400, because halves go to the even hundred. The result comes
    ''' back as an Object holding a Double.
    ''' </summary>
    Private Function NearestHundred(ByVal num As Long)
        Return Math.Round(num / 100, 0) * 100
    End Function

    Public Sub SendErrorEmail()

        ' Label16's text is compared against numeric cases, so it is converted to a number first;
        ' codes 10 to 16 and 20 map to a step description.
        Select Case Form1.Label16.Text
            Case 10
                errorcodedefinition = "checking timestamp"

            Case 11
                errorcodedefinition = "sending email notification"

            Case 12
                errorcodedefinition = "running diffs winscp"

            Case 13
                errorcodedefinition = "executing stored proc"

            Case 14
                errorcodedefinition = "integrity check"

            Case 15
                errorcodedefinition = "running dtexec"

            Case 16
                errorcodedefinition = "killing excel"

            Case 20
                errorcodedefinition = "Diff Backtrack"
        End Select

        ' Sends to two recipients; code 13, for example, yields "...upon executing stored proc!
        ' Restarting application."
        Call setEmailSend("Error Notification!", "An error has occurred at " & Now & " upon " & errorcodedefinition & "! Restarting application.", _
                          "admin1@company.example;admin2@mail.example", "", sFilesource, sName)
    End Sub


    Public Sub SendErrorEmail2()

        ' Reads the same label, but codes 1 to 6 name full-refresh stages, so the caller decides
        ' which sender interprets the code.
        Select Case Form1.Label16.Text
            Case 1
                errorcodedefinition = "Next Day Export"


            Case 2
                errorcodedefinition = "Full Refresh Preparation"

            Case 3
                errorcodedefinition = "Download CSV Files"

            Case 4
                errorcodedefinition = "Truncate and Import"

            Case 5
                errorcodedefinition = "Append CSV Files"

            Case 6
                errorcodedefinition = "Diffs Backtrack"

        End Select

        ' The description is prefixed with "Full Refresh - "; code 4 gives "upon Full Refresh -
        ' Truncate and Import!".
        Call setEmailSend("Error Notification!", "An error has occurred at " & Now & " upon Full Refresh - " & errorcodedefinition & "! Restarting application.", _
                          "admin1@company.example;admin2@mail.example", "", sFilesource, sName)
    End Sub

    Public Sub RestartEmailSend()
        ' Announces a successful restart, with the current time, to the two-address error list.
        Call setEmailSend("Application Restart", "Successfully restarted application at " & Now & " .", _
                          "admin1@company.example;admin2@mail.example", "", sFilesource, sName)
    End Sub

    Public Sub AppClosedNotification()

        ' Goes to the same three recipients as the refresh summary, so a deliberate shutdown also
        ' produces a notice.
        Call setEmailSend("Application Closed", "The application closed at " & Now & " . Please ignore message if this was done on purpose.", _
                          "admin1@company.example;admin2@mail.example;analyst@company.example", "", sFilesource, sName)
    End Sub



End Module
