Public Class Form4
    ''' <summary>
    ''' The minute and second counter is shared by Timer1 and Timer4, which both advance it one step
    ''' per tick, and it is zeroed by Timer1 at 5:00, by Timer3 and by Timer4 at 1:00.
    ''' </summary>
    Dim min = 0
    Dim sec = 0
    Dim path As String = "C:\Users\quadario\Desktop\MYSQL_Data_Feed\diffs\"
    Dim xlsApp As Microsoft.Office.Interop.Excel.Application
    Dim xlsWorkBook As Microsoft.Office.Interop.Excel.Workbook
    Dim path2 = "C:\Users\quadario\Desktop\MYSQL_Data_Feed\"

    ''' <summary>
    ''' Load only starts Timer2, and Timer1 runs later through the Timer2 to Timer4 hand-off.
    ''' </summary>
    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Timer2.Enabled = True
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' At 5:00 the counter restarts from 0:00, so Label1 counts through repeating five-minute
        ' cycles.
        If min = 5 And sec = 0 Then
            Timer1.Enabled = False
            min = 0
            sec = 0
            Timer1.Enabled = True
        End If
        ' VB's And binds tighter than Or, so each Minute/Second pair is one test, and this fires
        ' at second 30 of minutes 0, 5, 10 through 55. It matches only if a tick lands inside that
        ' exact wall-clock second.
        If Minute(Now) = 5 And Second(Now) = 30 Or Minute(Now) = 10 And Second(Now) = 30 Or Minute(Now) = 15 And Second(Now) = 30 Or Minute(Now) = 20 And Second(Now) = 30 Or _
            Minute(Now) = 25 And Second(Now) = 30 Or Minute(Now) = 30 And Second(Now) = 30 Or Minute(Now) = 35 And Second(Now) = 30 Or Minute(Now) = 40 And Second(Now) = 30 Or _
            Minute(Now) = 45 And Second(Now) = 30 Or Minute(Now) = 50 And Second(Now) = 30 Or Minute(Now) = 55 And Second(Now) = 30 Or Minute(Now) = 0 And Second(Now) = 30 Then
            Runwinscpdiffs()
        End If

        '5 minutes
        If Minute(Now) = 3 And Second(Now) = 30 Or Minute(Now) = 8 And Second(Now) = 30 Or Minute(Now) = 13 And Second(Now) = 30 Or Minute(Now) = 18 And Second(Now) = 30 Or _
            Minute(Now) = 23 And Second(Now) = 30 Or Minute(Now) = 28 And Second(Now) = 30 Or Minute(Now) = 33 And Second(Now) = 30 Or Minute(Now) = 38 And Second(Now) = 30 Or _
            Minute(Now) = 43 And Second(Now) = 30 Or Minute(Now) = 48 And Second(Now) = 30 Or Minute(Now) = 53 And Second(Now) = 30 Or Minute(Now) = 58 And Second(Now) = 30 Then
            ' This runs two minutes before each Runwinscpdiffs slot, at second 30 of minutes 3, 8
            ' through 58, and empties ListView6 before CheckTimeStamp2 is called.
            ListView6.Items.Clear()
            CheckTimeStamp2()
        End If
        'Save diff
        If Minute(Now) = 1 And Second(Now) = 5 Or Minute(Now) = 6 And Second(Now) = 5 Or Minute(Now) = 11 And Second(Now) = 5 Or Minute(Now) = 16 And Second(Now) = 5 Or _
                    Minute(Now) = 21 And Second(Now) = 5 Or Minute(Now) = 26 And Second(Now) = 5 Or Minute(Now) = 31 And Second(Now) = 5 Or Minute(Now) = 36 And Second(Now) = 5 Or _
                    Minute(Now) = 41 And Second(Now) = 5 Or Minute(Now) = 46 And Second(Now) = 5 Or Minute(Now) = 51 And Second(Now) = 5 Or Minute(Now) = 56 And Second(Now) = 5 Then
            ' The save pass runs at second 5 of minutes 1, 6 through 56, and first ends every
            ' process named EXCEL.
            Dim prx As System.Diagnostics.Process
            For Each prx In System.Diagnostics.Process.GetProcessesByName("EXCEL")
                prx.Kill()
                prx.Close()
            Next prx
            ' From here on, a failing statement is skipped and execution continues with the next
            ' one instead of raising.
            On Error Resume Next
            Dim x As Integer
            x = 0
            Do
                ' Row x of ListView8 names a csv in path2, and its checksum is compared with row x
                ' of ListView6, so both lists must hold the same files in the same order. A
                ' matching row is skipped, and a differing row is copied.
                Dim chksum2 = FileChecksum.IntegrityCheck("C:\Users\quadario\Desktop\MYSQL_Data_Feed\" + (ListView8.Items(x).Text) + ".csv")
                If ListView6.Items(x).Text = chksum2 Then
                    x = x + 1
                Else
                    ' A differing file goes to path, then the MMddyy folder, then an hour plus "mm
                    ' tt" folder, so at 14:06 the last part ends in "06 PM". The date folder is
                    ' created only on the first save of a day.
                    If System.IO.Directory.Exists(path + Format(Now, "MMddyy")) = False Then
                        On Error Resume Next
                        System.IO.Directory.CreateDirectory(path + Format(Now, "MMddyy"))
                        System.IO.Directory.CreateDirectory(path + Format(Now, "MMddyy") + "\" + AddZero(Minus12(TimeOfDay.Hour)) + Format(Now, "mm tt"))

                        ' Opening the csv read-only and calling SaveAs into the timestamped folder
                        ' copies it, and a new Excel instance is created for each differing file.
                        xlsApp = New Microsoft.Office.Interop.Excel.Application
                        xlsApp.DisplayAlerts = False
                        xlsWorkBook = xlsApp.Workbooks.Open(path2 & (ListView8.Items(x).Text) & ".csv", ReadOnly:=True)
                        xlsWorkBook.SaveAs(path + Format(Now, "MMddyy") + "\" + AddZero(Minus12(TimeOfDay.Hour)) + Format(Now, "mm tt") + "\" + ListView8.Items(x).Text + ".csv")
                        xlsApp.Workbooks.Close()
                        xlsApp.DisplayAlerts = True
                    Else
                        On Error Resume Next
                        System.IO.Directory.CreateDirectory(path + Format(Now, "MMddyy") + "\" + AddZero(Minus12(TimeOfDay.Hour)) + Format(Now, "mm tt"))

                        xlsApp = New Microsoft.Office.Interop.Excel.Application
                        xlsApp.DisplayAlerts = False
                        xlsWorkBook = xlsApp.Workbooks.Open(path2 & (ListView8.Items(x).Text) & ".csv", ReadOnly:=True)
                        xlsWorkBook.SaveAs(path + Format(Now, "MMddyy") + "\" + AddZero(Minus12(TimeOfDay.Hour)) + Format(Now, "mm tt") + "\" + ListView8.Items(x).Text + ".csv")
                        xlsApp.Workbooks.Close()
                        xlsApp.DisplayAlerts = True
                    End If
                    x = x + 1
                End If

                ' On the row before the last, the header workbook is opened with macros forced off
                ' and saved into the folder. Security is then lowered and the saved copy is
                ' reopened so its macros can run, and the copy is closed and deleted.
                If x = ListView8.Items.Count - 1 Then
                    xlsApp.DisplayAlerts = False 'Disable Alert..
                    xlsApp.Application.AutomationSecurity = Microsoft.Office.Core.MsoAutomationSecurity.msoAutomationSecurityForceDisable 'And Disable automation security.
                    xlsWorkBook = xlsApp.Workbooks.Open("C:\Users\quadario\Desktop\Stuffs\Column_Header_diff.xlsm", ReadOnly:=True)
                    xlsWorkBook.SaveAs(path + Format(Now, "MMddyy") + "\" + AddZero(Minus12(TimeOfDay.Hour)) + Format(Now, "mm tt") + "\" + "Column_Header_diff.xlsm") 'Saved Macro not actually Runned.
                    xlsApp.Application.AutomationSecurity = Microsoft.Office.Core.MsoAutomationSecurity.msoAutomationSecurityLow
                    xlsApp.Workbooks.Close()
                    xlsWorkBook = xlsApp.Workbooks.Open(path + Format(Now, "MMddyy") + "\" + AddZero(Minus12(TimeOfDay.Hour)) + Format(Now, "mm tt") + "\" + "Column_Header_diff.xlsm") 'Finally macro is runned now before it was not..

                    ' Excel locks an open workbook, so the copy is closed before it is deleted.
                    xlsApp.Workbooks.Close()
                    My.Computer.FileSystem.DeleteFile(path + Format(Now, "MMddyy") + "\" + AddZero(Minus12(TimeOfDay.Hour)) + Format(Now, "mm tt") + "\" + "Column_Header_diff.xlsm") 'Delete newly created .xlsm file

                    xlsApp.DisplayAlerts = True
                End If

            Loop Until ListView8.Items(x).Text = ""



        End If

        ' Advances the counter by one second per tick; on rollover both branches amount to min +
        ' 1, and Label1 shows min:sec through AddZero.
        If Not sec = 59 Then

            sec += 1
        Else
            sec = 0
            If Not min = 0 Then
                min += 1
            Else
                min = 1
            End If
        End If
        Label1.Text = AddZero(min) + ":" + AddZero(sec)


    End Sub
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' This waits for a minute that is a multiple of 6. For minute 18, 18 / 6 = 3 equals its
        ' truncation; for minute 19, 3.1666 does not.
        If Decimal.Truncate(Minute(Now) / 6) = Minute(Now) / 6 Then
            Timer4.Enabled = True
            Timer2.Enabled = False
        End If

    End Sub
    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        ' Stops Timer1 and zeroes the counter, then disables itself so it acts once each time it
        ' is enabled.
        Timer1.Enabled = False

        min = 0
        sec = 0
        Timer3.Enabled = False
    End Sub
    Private Sub Timer4_Tick(sender As Object, e As EventArgs) Handles Timer4.Tick

        ' Counts ticks without updating Label1, and once the counter reaches 1:00 it starts Timer1
        ' from a zeroed counter and stops itself.
        If Not sec = 59 Then

            sec += 1
        Else
            sec = 0
            If Not min = 0 Then
                min += 1
            Else
                min = 1
            End If
        End If

        If min = 1 And sec = 0 Then
            Timer1.Enabled = True
            min = 0
            sec = 0
            Timer4.Enabled = False
        End If

    End Sub
End Class
