''' <summary>
''' Launches SSIS packages through dtexec, one process for each name listed in the main form's list
''' views, and does not wait for any process before starting the next. RunNow and RunNow2 take the
''' package name from the first or second column of ListView1, strip double quotes and stop at the
''' first blank entry. RunNow3 and RunNow4 work the same way on ListView7 and ListView11, but they
''' skip a row whose matching CSV feed file is empty. After launching, those two poll for running
''' dtexec processes and start a batch file once none remain.
''' </summary>
Module Module1
    Public Sub RunNow()
        For Each Item As ListViewItem In Form1.ListView1.Items
            If Item.Text = "" Then
                Exit Sub
            Else
                ' Shell is called with Wait set to False, so every package starts at once and they
                ' run side by side. Quotes are stripped because the path is already wrapped in
                ' quotes; for example, the name "Sales" resolves to ...\SSIS_Packages\Sales.dtsx.
                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f " + ControlChars.Quote + "C:\Users\svcetl\Desktop\SSIS_Packages\" & Item.Text.Replace(ControlChars.Quote, "") & ".dtsx" + ControlChars.Quote, AppWinStyle.NormalFocus, False)
            End If
        Next
    End Sub

    Public Sub RunNow2()
        For Each Item As ListViewItem In Form1.ListView1.Items
            ' Each row needs a second column here, because SubItems(1) throws on a row that has
            ' only its main text.
            If Item.SubItems(1).Text = "" Then
                Exit Sub
            Else
                Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f " + ControlChars.Quote + "C:\Users\svcetl\Desktop\SSIS_Packages\" & Item.SubItems(1).Text.Replace(ControlChars.Quote, "") & ".dtsx" + ControlChars.Quote, AppWinStyle.NormalFocus, False)
            End If
        Next
    End Sub

    Public Sub RunNow3()
        For Each Item As ListViewItem In Form1.ListView7.Items
            Dim mycsv As String
            mycsv = Item.Text
            ' A blank name ends the list, and the cleanup below still runs.
            If Item.Text = "" Then Exit For
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo("C:\Users\svcetl\Desktop\MYSQL_Data_Feed\" + mycsv + ".csv")
            ' Length throws if the CSV does not exist, which ends the whole method, while a
            ' zero-byte file only skips that one package.
            Dim fileSize As Long = fileInfo.Length
            If fileSize = 0 Then Continue For
            Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f " + ControlChars.Quote + "C:\Users\svcetl\Desktop\SSIS_Packages\" + mycsv + ".dtsx" + ControlChars.Quote, AppWinStyle.NormalFocus, False)
        Next
        ' An empty list launched nothing, so the wait and cleanup are skipped. A non-empty list
        ' still reaches them even if every row was skipped.
        If Form1.ListView7.Items.Count = 0 Then Exit Sub
        While True
            wait2(5)
            ' Any dtexec process on the machine counts, not only those started above, so the batch
            ' file runs once all of them have exited.
            Dim checkprocess As Process() = Process.GetProcessesByName("dtexec")
            If checkprocess.Count > 0 Then
                Continue While
            End If

            Process.Start("C:\bin\sp_delete_duplicates.bat", "")
            Exit While
        End While
    End Sub

    Public Sub RunNow4()
        For Each Item As ListViewItem In Form1.ListView11.Items
            Dim mycsv As String
            mycsv = Item.Text
            If Item.Text = "" Then Exit For
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo("C:\Users\svcetl\Desktop\MYSQL_Data_Feed\" + mycsv + ".csv")
            Dim fileSize As Long = fileInfo.Length
            If fileSize = 0 Then Continue For
            Shell("C:\Program Files (x86)\Microsoft SQL Server\140\DTS\Binn\dtexec.exe /f " + ControlChars.Quote + "C:\Users\svcetl\Desktop\SSIS_Packages\" + mycsv + ".dtsx" + ControlChars.Quote, AppWinStyle.NormalFocus, False)
        Next

        ' This differs from RunNow3 only in the list it reads and the batch file it runs
        ' afterward.
        If Form1.ListView11.Items.Count = 0 Then Exit Sub
        While True
            wait2(5)
            Dim checkprocess As Process() = Process.GetProcessesByName("dtexec")
            If checkprocess.Count > 0 Then
                Continue While
            End If

            Process.Start("C:\bin\sp_delete_duplicates3.bat", "")
            Exit While
        End While
    End Sub

End Module
