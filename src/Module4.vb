' Runs a manual data refresh: the operator picks a server, its transfer routine runs, SSIS
' packages are launched through dtexec, and completion is marked with a done file and a stored
' procedure call. Each stage runs as a separate process, and the next stage starts only after
' polling finds no process of that name. The order is transfer, Excel logging, package loads, done
' file, stored procedure. The diffs choice instead walks today's dated diff folders in creation
' order, copying each usable file to the feed folder and running the package named after it, then
' repeats that walk over the exemption backtrack folders in DiffsBacktrack2. Module fields hold
' Excel automation state shared by PerServerExcel and DataManipulator, and Form1 labels carry the
' chosen server and progress between routines.
Option Explicit On

Imports System.IO
Imports System.Globalization
Imports Excel = Microsoft.Office.Interop.Excel

Module Module4

    ''' <summary>
    ''' Shared scratch holder that is reassigned for each diff file so its LastWriteTime can be
    ''' checked; it keeps no value between files.
    ''' </summary>
    Private infoReader As FileInfo
    ''' <summary>
    ''' Filled by PerServerExcel and DataManipulator and left pointing at the last workbook and
    ''' sheet opened. DiffsBacktrackExemption_Intialized declares its own locals and does not touch
    ''' these fields.
    ''' </summary>
    Private xlsApp As Excel.Application
    Private xlsWorkBook As Excel.Workbook
    Private xlsWorkSheet As Excel.Worksheet
    Private xlsCell As Excel.Range
    ''' <summary>
    ''' Base folder for Logs.csv, Per_Server.xlsm and the done files. It ends with a separator, so
    ''' file names are appended directly.
    ''' </summary>
    Private path = "C:\Users\opsoperator\Desktop\Stuffs\"
    Private server As String
    ''' <summary>
    ''' Flag between the file scan and the batch run in DiffsBacktrack2. A pk_ping_diff file sets it
    ''' to "Yes", and it is reset to "No" after each batch run.
    ''' </summary>
    Private dpInitiator2 As String


    ''' <summary>
    ''' Asks two questions, then runs one server's pipeline or the diffs backtrack. Each server case
    ''' follows the same order: start the transfer, poll until winscp exits, log to Excel, launch
    ''' packages, poll until dtexec exits, then write the done file and call the stored procedure.
    ''' </summary>
    Public Sub RefreshData()

        Dim i As Integer

        Dim strMessageBox = "Do you want to do full refresh?"

        Dim strMessageTitle = "Powerbi Data-Refresh"

        ' With YesNo, MsgBox returns vbYes or vbNo. Yes also shows Form2, and both answers go on
        ' to the server prompt.
        i = MsgBox(strMessageBox, MsgBoxStyle.Question + MsgBoxStyle.YesNo, strMessageTitle)

        If i = vbYes Then
            Form2.Show()
        ElseIf i = vbNo Then
        Else
            Exit Sub
        End If


        'Always make sure to fix the folder names on parser so that they append to different folder all the time and leave 1 day of data on folder
        'copy new files from the server depeding what server is being refrehes
        Form1.Label12.Text = InputBox("Which Server do you want to refresh?, CN/PK/SG/SGP04/diffs/podata")

        ' The answer is kept in Label12 so that PerServerExcel and Create_DoneFiles can read the
        ' server name later. An empty answer from a cancelled InputBox, or any unlisted text,
        ' reaches Case Else and nothing runs.
        Select Case (Form1.Label12.Text)

            Case "CN"
                winscpCHINA()
' Polls every five seconds while any process named winscp exists, including ones this code did not
' start, and moves on once none is found.
CheckFG1:       wait2(5)
                Dim chk1() As Process = Process.GetProcessesByName("winscp")
                If chk1.Count > 0 Then GoTo CheckFG1

                PerServerExcel()

                wait2(5)

                ' Shell returns at once, so both packages run at the same time. The dtexec poll
                ' below is the only thing that waits for them.
                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\cn_append_powerbidata.dtsx""", vbNormalFocus)
                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\cn_append_carrierdata.dtsx""", vbNormalFocus)

' Done file and stored procedure wait until every dtexec process has exited, so they never run
' while a package is still loading.
CheckFg2:       wait2(5)
                Dim chk2() As Process = Process.GetProcessesByName("dtexec")
                If chk2.Count > 0 Then GoTo CheckFg2


                Create_DoneFiles()

                ExecStoredProc()

            ' Runs three packages at once, one per server's podata load, but writes a single done
            ' file named after "podata".
            Case "podata"

                podatawinscp()
CheckFG3:       wait2(5)
                Dim chk3() As Process = Process.GetProcessesByName("winscp")
                If chk3.Count > 0 Then GoTo CheckFG3

                PerServerExcel()

                wait2(5)

                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\cn_podata_append.dtsx""", vbNormalFocus)
                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\ssis_pk_podata.dtsx""", vbNormalFocus)
                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\ssis_sg_podata.dtsx""", vbNormalFocus)

CheckFg4:       wait2(5)
                Dim chk4() As Process = Process.GetProcessesByName("dtexec")
                If chk4.Count > 0 Then GoTo CheckFg4

                Create_DoneFiles()

                ExecStoredProc()

            Case "PK"
                winscpPK()
CheckFG5:       wait2(5)
                Dim chk5() As Process = Process.GetProcessesByName("winscp")
                If chk5.Count > 0 Then GoTo CheckFG5

                PerServerExcel()

                wait2(5)

                ''    'SSIS executions

                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\ssis_pk_powerbidata.dtsx""", vbNormalFocus)
                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\ssis_pk_carrierdata.dtsx""", vbNormalFocus)

CheckFg6:       wait2(5)
                Dim chk6() As Process = Process.GetProcessesByName("dtexec")
                If chk6.Count > 0 Then GoTo CheckFg6

                Create_DoneFiles()

                ExecStoredProc()

            Case "SG"
                winscpSG()
CheckFG7:       wait2(5)
                Dim chk7() As Process = Process.GetProcessesByName("winscp")
                If chk7.Count > 0 Then GoTo CheckFG7

                PerServerExcel()

                wait2(5)

                ''    'SSIS executions

                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\ssis_sg_powerbidata.dtsx""", vbNormalFocus)
                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\ssis_sg_carrierdata.dtsx""", vbNormalFocus)

CheckFg8:       wait2(5)
                Dim chk8() As Process = Process.GetProcessesByName("dtexec")
                If chk8.Count > 0 Then GoTo CheckFg8

                Create_DoneFiles()

                ExecStoredProc()

            ' Unlike the other server cases, this one skips PerServerExcel, so Logs.csv is not
            ' updated and Per_Server.xlsm is not opened.
            Case "SGP04"
                winscpSGP04()
CheckFG9:       wait2(5)
                Dim chk9() As Process = Process.GetProcessesByName("winscp")
                If chk9.Count > 0 Then GoTo CheckFG9


                ''    'SSIS executions

                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\ssis_uat_powerbidata.dtsx""", vbNormalFocus)
                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\ssis_uat_carrierdata.dtsx""", vbNormalFocus)

CheckFg10:      wait2(5)
                Dim chk10() As Process = Process.GetProcessesByName("dtexec")
                If chk10.Count > 0 Then GoTo CheckFg10

                Create_DoneFiles()

                ExecStoredProc()

            Case "diffs"

                ' From here to the end of the sub, any runtime error moves on to the next
                ' statement, so a missing folder or failed copy does not stop the loop.
                On Error Resume Next
                Dim chosenDiff As String = InputBox("cn_powerbidata_diff" & vbNewLine &
                                 "cn_carrierdata_diff" & vbNewLine &
                                 "pk_powerbidata_diff" & vbNewLine &
                                 "pk_carrierdata_diff" & vbNewLine &
                                 "sg_powerbidata_diff" & vbNewLine &
                                 "sg_carrierdata_diff" & vbNewLine &
                                 "sg_reserve_diff" & vbNewLine &
                                 "pk_rates_diff" & vbNewLine &
                                 "uat_rates_diff" & vbNewLine &
                                 "pk_shipment_cancelled_diff" & vbNewLine &
                                 "powerbidata_diff_sgp04" & vbNewLine &
                                 "carrierdata_diff_sgp04" & vbNewLine &
                                 "pk_product_diff" & vbNewLine &
                                 "cn_podata_diff" & vbNewLine &
                                 "pk_podata_diff" & vbNewLine &
                                 "sg_podata_diff" & vbNewLine &
                                 "All" &
                                 vbNewLine &
                                 vbNewLine,
                                 "Enter diffs to backtrack")


                ' Stops two form timers and fills four time boxes with fixed values before the
                ' backtrack begins.
                Form1.Timer2.Enabled = False
                Form1.Timer3.Enabled = False

                Form1.TextBox2.Enabled = False
                Form1.TextBox2.Text = "4:02:05 AM"
                Form1.TextBox3.Enabled = False
                Form1.TextBox3.Text = "4:10:05 AM"

                Form1.TextBox4.Enabled = False
                Form1.TextBox4.Text = "4:11:05 AM"

                Form1.TextBox5.Enabled = False
                Form1.TextBox5.Text = "4:12:05 AM"

                ' The hidden Notepad marks that a backtrack is running; every NOTEPAD process is
                ' killed when the walk finishes.
                Dim pStart1 As New ProcessStartInfo("notepad.exe") With {.WindowStyle = ProcessWindowStyle.Hidden}
                Process.Start(pStart1)

                ' Starts the dump program without waiting for it to exit.
                Process.Start("C:\Users\opsoperator\Desktop\Stuffs\Full_dump_diffs.exe", "")

                Form1.Label6.Text = "Yes"

                If chosenDiff = "All" Then

                    Form1.Timer5.Enabled = True

                    wait2(5)

                    ' Today's folder name is the date formatted as two-digit month, day and year.
                    Dim dirInfo3 As New IO.DirectoryInfo("C:\Users\opsoperator\Desktop\MYSQL_Data_Feed\diffs\" & Format(Now, "MMddyy") & "\")

                    ' Subfolders are processed oldest first by creation time, not by name.
                    Dim FullnameList3() As String = (From fsi In dirInfo3.GetFileSystemInfos() Order By fsi.CreationTime Select fsi.FullName).ToArray()


                    For Each fullname3 In FullnameList3
                        Form1.Label7.Text = Microsoft.VisualBasic.Right(fullname3, 7)

                        ' The walk stops at the first subfolder whose last seven characters match
                        ' the text built from the current hour and the current minutes with AM/PM.
                        ' That folder and any created later are left for another run.
                        If Form1.Label7.Text = AddZero(Minus12(TimeOfDay.Hour)) & Format(Now, "mm tt") Then
                            Exit For
                        Else
                            For Each foundFile3 As String In My.Computer.FileSystem.GetFiles(fullname3)

                                Dim BF As New FileInfo(foundFile3)
                                Dim fi As Long = BF.Length
                                'Files with 2 bytes doesn’t read. skipped them.
                                If fi = 2 Then
                                    Continue For

                                Else

                                    infoReader = My.Computer.FileSystem.GetFileInfo(foundFile3)

                                    If foundFile3.Contains("Column_Header_diff") Then
                                        My.Computer.FileSystem.DeleteFile(foundFile3)

                                    ElseIf foundFile3.Contains("pk") And (Format(infoReader.LastWriteTime, "h tt") = "12 AM") Or
                                foundFile3.Contains("pk") And (Format(infoReader.LastWriteTime, "h tt") = "1 AM") Or
                                foundFile3.Contains("pk") And (Format(infoReader.LastWriteTime, "h tt") = "2 AM") Then
                                        ' Reached when a file name contains "pk" and its last
                                        ' write hour is 12 AM, 1 AM or 2 AM. For example, a pk
                                        ' file written at 1:40 AM formats as "1 AM" and is not
                                        ' loaded.
                                        Continue For
                                    Else

                                        ' Keeps what remains after removing the first 66
                                        ' characters of the full path. For a 90-character path,
                                        ' that leaves the last 24.
                                        Dim file_out3 = Microsoft.VisualBasic.Right(foundFile3, Len(foundFile3) - 66)

                                        My.Computer.FileSystem.CopyFile(foundFile3, "C:\Users\opsoperator\Desktop\MYSQL_Data_Feed\" & file_out3, True)

                                        ' The package name is the trimmed name minus its last four
                                        ' characters, plus ".dtsx". Packages for one folder all
                                        ' run at once, and nothing here waits for them.
                                        Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\" & Microsoft.VisualBasic.Left(file_out3, Len(file_out3) - 4) & ".dtsx"" ", vbNormalFocus)
                                    End If
                                End If
                            Next
                        End If
                        ' The only pause between folders is this fixed ten-second wait. It runs
                        ' even when a folder had nothing to load.
                        wait2(10)
                    Next

                    ' After the dated diff folders, the exemption backtrack folders are walked the
                    ' same way.
                    DiffsBacktrack2()
                    Form1.Label7.Text = "Done at " & Format(Now, "h:mm tt")

                    ' Kills every Notepad on the machine, including the hidden one started above.
                    For Each myproc33 As Process In Process.GetProcessesByName("NOTEPAD")
                        myproc33.Kill()
                        myproc33.Close()
                    Next

                Else

                    ' Same walk as the All branch, but only files whose names contain the chosen
                    ' diff are copied and loaded.
                    Form1.Timer5.Enabled = True

                    wait2(5)

                    Dim dirInfo As New IO.DirectoryInfo("C:\Users\opsoperator\Desktop\MYSQL_Data_Feed\diffs\" & Format(Now, "MMddyy") & "\")

                    Dim FullnameList() As String = (From fsi In dirInfo.GetFileSystemInfos() Order By fsi.CreationTime Select fsi.FullName).ToArray()

                    For Each fullname1 In FullnameList
                        Form1.Label7.Text = Microsoft.VisualBasic.Right(fullname1, 7)

                        If Form1.Label7.Text = AddZero(Minus12(TimeOfDay.Hour)) & Format(Now, "mm tt") Then
                            Exit For
                        Else

                            For Each foundFile As String In My.Computer.FileSystem.GetFiles(fullname1)
                                Dim BF As New FileInfo(foundFile)
                                Dim fi As Long = BF.Length
                                'Files with 2 bytes doesn’t read. skipped them.
                                If fi = 2 Then
                                    Continue For
                                Else

                                    infoReader = My.Computer.FileSystem.GetFileInfo(foundFile)

                                    If foundFile.Contains("Column_Header_diff") Then
                                        My.Computer.FileSystem.DeleteFile(foundFile)

                                    ElseIf foundFile.Contains("pk") And (Format(infoReader.LastWriteTime, "h tt") = "12 AM") Or
                                    foundFile.Contains("pk") And (Format(infoReader.LastWriteTime, "h tt") = "1 AM") Or
                                    foundFile.Contains("pk") And (Format(infoReader.LastWriteTime, "h tt") = "2 AM") Then
                                        Continue For

                                    Else
                                        ' Substring match, so the choice must be spelled as
                                        ' listed. Files for other feeds are passed over, not
                                        ' loaded, and an empty choice loads none.
                                        If chosenDiff <> "" AndAlso foundFile.Contains(chosenDiff) Then

                                            ' The copy keeps the diff file's own name, and each
                                            ' matching file overwrites the previous one before its
                                            ' package runs.
                                            My.Computer.FileSystem.CopyFile(foundFile, "C:\Users\opsoperator\Desktop\MYSQL_Data_Feed\" & IO.Path.GetFileName(foundFile), True)

                                            ' Every matching file runs the same package, named by
                                            ' the choice rather than by the file.
                                            Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\" & chosenDiff & ".dtsx"" ", vbNormalFocus)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        wait2(10)
                    Next

                    DiffsBacktrack2()
                    Form1.Label7.Text = "Done at " & Format(Now, "h:mm tt")

                    For Each myproc33 As Process In Process.GetProcessesByName("NOTEPAD")
                        myproc33.Kill()
                        myproc33.Close()
                    Next

                End If


            ' Empty or unlisted answers end here without doing anything.
            Case Else

        End Select

    End Sub


    ''' <summary>
    ''' Writes the chosen server into cell A1 of Logs.csv, then opens Per_Server.xlsm in the same
    ''' Excel instance. Neither workbook is saved or closed here, and Excel is left running, with
    ''' the module fields pointing at Per_Server.xlsm afterwards.
    ''' </summary>
    Public Sub PerServerExcel()

        xlsApp = New Excel.Application
        xlsApp.DisplayAlerts = False
        xlsWorkBook = xlsApp.Workbooks.Open(path & "Logs.csv")
        xlsWorkSheet = xlsWorkBook.Sheets("Logs")
        xlsWorkSheet.Cells(1, 1) = Form1.Label12.Text

        xlsWorkBook = xlsApp.Workbooks.Open(path & "Per_Server.xlsm")

    End Sub

    ''' <summary>
    ''' Marks the per-server load named by Label12 as finished with a done file in the Stuffs
    ''' folder.
    ''' </summary>
    Public Sub Create_DoneFiles()
        ' Overwrites any earlier file. For example, choosing CN writes CN_done.txt holding the
        ' current timestamp.
        File.WriteAllText(path & Form1.Label12.Text & "_done.txt", Format(Now, "M/d/yyyy h:mm:ss tt"))
    End Sub

    ''' <summary>
    ''' Writes "Started" to cell A1 of Logs.csv, saves, and quits its own Excel instance.
    ''' </summary>
    Public Sub DiffsBacktrackExemption_Intialized()

        Dim xlsApp As New Microsoft.Office.Interop.Excel.Application
        xlsApp.DisplayAlerts = False
        Dim xlsWorkBook As Microsoft.Office.Interop.Excel.Workbook = xlsApp.Workbooks.Open("C:\Users\opsoperator\Desktop\Stuffs\Logs.csv")
        Dim xlsWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = xlsWorkBook.Sheets("Logs")
        xlsWorkSheet.Cells(1, 1) = "Started"

        xlsWorkBook.Save()
        xlsApp.Workbooks.Close()
        xlsApp.Quit()

    End Sub

    ''' <summary>
    ''' Walks today's exemption backtrack folders oldest first, loading usable files as RefreshData
    ''' does. After each folder it waits for all dtexec processes to exit and may run the
    ''' duplicate-removal batch. Any error jumps to the handler, which reports code 20.
    ''' </summary>
    Public Sub DiffsBacktrack2()

        On Error GoTo Err_Handler

        ' Set first so the error handler can report which routine failed.
        Form1.emailhandler = 20

        'put them in one file all the time under diffs folder like podata etc.
        'If ther is any issues in the future just copy files to stuffs diffs folder
        Dim NewDirectory As New IO.DirectoryInfo("C:\Users\opsoperator\Desktop\MYSQL_Data_Feed\diffs_exemption_backtrack\" & Format(Now, "MMddyy") & "\")

        'The orderby clause sorts the entries by creation time and the select statment returns the fullname of each subdirecty.
        Dim fullnamelist3 = From fsi In NewDirectory.GetFileSystemInfos() Order By fsi.CreationTime Select fsi.FullName

        Dim FullnameArray3() As String
        FullnameArray3 = fullnamelist3.ToArray

        For Each fullname In FullnameArray3
            Form1.Label7.Text = Microsoft.VisualBasic.Right(fullname, 7)
            ' Exit For leaves before the dtexec wait and batch steps, so the matching folder gets
            ' none of them.
            If Form1.Label7.Text = AddZero(Minus12(TimeOfDay.Hour)) & Format(Now, "mm tt") Then
                Exit For
            Else

                ' Kills every Excel process before each folder, including any that PerServerExcel
                ' left running.
                For Each myproc1 As Process In Process.GetProcessesByName("EXCEL")
                    myproc1.Kill()
                    myproc1.Close()
                Next

                For Each foundFile1 As String In My.Computer.FileSystem.GetFiles(fullname)

                    Dim BF As New FileInfo(foundFile1)
                    Dim fi As Long = BF.Length
                    'Files with 2 bytes doesn’t read. skipped them.
                    If fi = 2 Then
                        Continue For
                    Else

                        infoReader = My.Computer.FileSystem.GetFileInfo(foundFile1)

                        If foundFile1.Contains("Column_Header_diff") Then
                            My.Computer.FileSystem.DeleteFile(foundFile1)

                        ElseIf foundFile1.Contains("pk") And (Format(infoReader.LastWriteTime, "h tt") = "12 AM") Or
                    foundFile1.Contains("pk") And (Format(infoReader.LastWriteTime, "h tt") = "1 AM") Or
                    foundFile1.Contains("pk") And (Format(infoReader.LastWriteTime, "h tt") = "2 AM") Then
                            Continue For
                        Else

                            ' Removes the first 86 characters of the full path. For a
                            ' 100-character path, that leaves the last 14.
                            Dim file_out = Microsoft.VisualBasic.Right(foundFile1, Len(foundFile1) - 86)

                            My.Computer.FileSystem.CopyFile(foundFile1, "C:\Users\opsoperator\Desktop\MYSQL_Data_Feed\" & file_out, True)

                            Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f ""C:\Users\opsoperator\Desktop\SSIS_Packages\" & Microsoft.VisualBasic.Left(file_out, Len(file_out) - 4) & ".dtsx"" ", vbNormalFocus)

                            ' Only a pk_ping_diff file in this folder makes the duplicate-removal
                            ' batch run after the loads.
                            If foundFile1.Contains("pk_ping_diff") Then dpInitiator2 = "Yes"

                        End If
                    End If
                Next
            End If
' Waits until no dtexec process remains, so duplicates are removed only after this folder's loads
' finish.
CheckFg:    wait2(5)
            Dim chk() As Process = Process.GetProcessesByName("dtexec")
            If chk.Count > 0 Then GoTo CheckFg

            ' The field starts as Nothing, which does not equal "No". So the first folder that
            ' gets here runs the batch even with no pk_ping_diff file.
            If dpInitiator2 = "No" Then Continue For

            Process.Start("C:\bin\sp_delete_duplicates.bat", "")

' Polls with no pause until no process named cmd exists, not only the one this batch started.
Check:      Dim chk2() As Process = Process.GetProcessesByName("cmd")
            If chk2.Count > 0 Then GoTo Check

            dpInitiator2 = "No"
        Next

        Exit Sub

' Label16 shows the code set at the start of the routine before the error email goes out.
Err_Handler:
        Form1.Label16.Text = Form1.emailhandler
        SendErrorEmail()

    End Sub

    ''' <summary>
    ''' Returns True only when the text matches one of the patterns exactly under the invariant
    ''' culture. Hyphens must separate month, day and year; the hour is 24-hour and the minutes have
    ''' two digits. The parsed value is discarded.
    ''' </summary>
    Function ValidateDateTimeForError(ByVal checkInputValue As String) As Boolean
        'Checks to see input is a valid date-time
        Dim myResultDate1 As DateTime
        ' The patterns differ only in one or two digits for month and day, so both forms of each
        ' are accepted.
        Dim format() As String = {"MM-d-yyyy H:mm", "MM-dd-yyyy H:mm", "M-dd-yyyy H:mm", "M-d-yyyy H:mm"}
        Return DateTime.TryParseExact(checkInputValue, format, CultureInfo.InvariantCulture, DateTimeStyles.None, myResultDate1)
    End Function

    ''' <summary>
    ''' Opens the pk_powerbidata CSV, rewrites column A, replaces commas and hyphens with slashes in
    ''' chosen column ranges, and puts "NULL" in column M wherever a row holds no date. It then
    ''' saves the file and quits Excel.
    ''' </summary>
    Public Sub DataManipulator()

        xlsApp = New Excel.Application
        xlsApp.DisplayAlerts = False
        xlsWorkBook = xlsApp.Workbooks.Open("C:\Users\Admin\Desktop\MYSQL_Data_Feed\pk_powerbidata.csv")
        xlsWorkSheet = xlsWorkBook.Sheets("pk_powerbidata")

        ' Counted before any change. Column A is then reparsed in place as one general-format
        ' field with no text qualifier.
        Dim rowCount As Integer = xlsWorkSheet.UsedRange.Rows.Count

        'Remove quotes
        xlsWorkSheet.Range("A:A").TextToColumns(Destination:=xlsWorkSheet.Range("A:A"), DataType:=Excel.XlTextParsingType.xlDelimited, FieldInfo:={1, 1}, TextQualifier:=Excel.XlTextQualifier.xlTextQualifierNone, TrailingMinusNumbers:=True)
        'Remove Commas
        xlsWorkSheet.Range("A:I").Replace(",", "/")
        xlsWorkSheet.Range("K:L").Replace(",", "/")
        xlsWorkSheet.Range("P:S").Replace(",", "/")
        xlsWorkSheet.Range("U:X").Replace(",", "/")
        xlsWorkSheet.Range("Z:AC").Replace(",", "/")
        xlsWorkSheet.Range("AE:AQ").Replace(",", "/")
        xlsWorkSheet.Range("AR:BD").Replace(",", "/")
        ' Columns J, M to O, T, Y, AD and BE to BR are left out of both replacements.
        xlsWorkSheet.Range("BS:BV").Replace(",", "/")
        'Replace Hypen withe backslash to code recognize as date
        xlsWorkSheet.Range("A:I").Replace("-", "/")
        xlsWorkSheet.Range("K:L").Replace("-", "/")
        xlsWorkSheet.Range("P:S").Replace("-", "/")
        xlsWorkSheet.Range("U:X").Replace("-", "/")
        xlsWorkSheet.Range("Z:AC").Replace("-", "/")
        xlsWorkSheet.Range("AE:AQ").Replace("-", "/")
        xlsWorkSheet.Range("AR:BD").Replace("-", "/")
        xlsWorkSheet.Range("BS:BV").Replace("-", "/")

        ' Starts at row 2, so the header row is kept. A sheet with only a header row skips the
        ' loop.
        For r = 2 To rowCount
            Dim cell As Excel.Range = xlsWorkSheet.Cells(r, 13)
            Dim cellv = cell.Value
            If IsDate(cellv) Then

            Else
                ' Any value in column M that IsDate rejects, including a blank cell, becomes the
                ' text "NULL".
                xlsWorkSheet.Cells(r, 13) = "NULL"
            End If
        Next

        ' Save writes back to the CSV that was opened, and Quit closes this routine's Excel
        ' instance.
        xlsWorkBook.Save()
        xlsApp.Workbooks.Close()
        xlsApp.Quit()

    End Sub

End Module
