' The refresh button (RefreshData) and Form2's password.
Public Class RefreshDataTests
    Inherits InLayout

    Private Function Form2() As Form2
        Return Global.WindowsApplication1.My.MyProject.Forms.Form2
    End Function

    ' Deletes the log workbooks that Export wrote since the listing was taken.
    Private Sub DeleteNewLogs(before As String())
        ' Except keeps the files present now that were not in the earlier listing; files removed
        ' in the meantime are ignored.
        For Each f In Directory.GetFiles(Desktop & "Logs").Except(before)
            File.Delete(f)
        Next
    End Sub

    ' Remembers a file's bytes (or that it is missing) and gives back what puts them back.
    Private Function Kept(file As String) As Action
        ' Nothing stands for a missing file. IO.File is written out because the parameter named
        ' file hides the File class.
        Dim bytes = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), Nothing)
        Return Sub()
                   If bytes Is Nothing Then IO.File.Delete(file) Else IO.File.WriteAllBytes(file, bytes)
               End Sub
    End Function

    <Fact>
    Sub FullRefreshSchedulesFromNowExportsTheLogAndStartsTheTools()
        ResetForm1()
        Dim logs = Directory.GetFiles(Desktop & "Logs")
        ' This earlier row must appear in the log that Export writes, and it must be gone from the
        ' list afterwards.
        Main().ListView2.Items.Add(New ListViewItem({"12/15/2026", "Earlier row", "11:00:00 PM"}))
        ' A stale entry; afterwards the list must hold exactly 17 numeric entries, so the refresh
        ' replaces its contents.
        Main().ListView9.Items.Add("stale")
        Dim mark = LogMark()
        Try
            ' The two answers are given to the refresh's prompts in the order they appear.
            Answering(AddressOf RefreshData, "Yes", "none")
            Dim password = Form2()
            Assert.True(password.Visible)
            password.TextBox1.Text = "P@ssw0rd"
            ' t is taken just before the confirmation, so the steps must fall 1, 9, 10 and 11
            ' minutes after it.
            Dim t = Now
            Answering(Sub() password.Button1.PerformClick(), "Yes")
            Assert.Equal("Yes", Main().Label6.Text)
            Dim boxes = {Main().TextBox2, Main().TextBox3, Main().TextBox4, Main().TextBox5}
            Dim offsets = {1, 9, 10, 11}
            For i = 0 To 3
                Assert.True(boxes(i).Enabled)
                Assert.Contains(boxes(i).Text, Around(t, offsets(i)))
            Next
            Assert.Contains("Earlier row", File.ReadAllText(Directory.GetFiles(Desktop & "Logs").Except(logs).Single()))
            Assert.Equal({"Full Refresh Start"}, Main().ListView2.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(1).Text))
            ' The stale entry is gone, and 17 counts stand in its place.
            Assert.Equal(17, Main().ListView9.Items.Count)
            Assert.All(Main().ListView9.Items.Cast(Of ListViewItem), Sub(r) Assert.True(IsNumeric(r.Text), r.Text))
            Dim logged = LogAfter(mark, "Full_dump_diffs.exe", "DeleteDups.exe")
            Assert.Contains("Full_dump_diffs.exe", logged)
            Assert.Contains("DeleteDups.exe", logged)
            Assert.True(password.IsDisposed)
        Finally
            DeleteNewLogs(logs)
            ' Setting the entry to Nothing disposes the password form, so the next access makes a
            ' new one.
            Global.WindowsApplication1.My.MyProject.Forms.Form2 = Nothing
            ResetForm1()
        End Try
    End Sub

    <Fact>
    Sub Form2TakesOnlyTheExactPassword()
        ResetForm1()
        Dim logs = Directory.GetFiles(Desktop & "Logs")
        Dim password = Form2()
        Try
            password.Show()
            ' A lower-case "p" is refused, so the comparison is case-sensitive; the box is cleared
            ' and the form stays open.
            password.TextBox1.Text = "p@ssw0rd"
            Dim seen = Answering(Sub() password.Button1.PerformClick(), "OK")
            Assert.Contains("Wrong password!", seen.Single())
            Assert.Equal("", password.TextBox1.Text)
            Assert.True(password.Visible)
            password.TextBox1.Text = "P@ssw0rd"
            ' A "No" answer after the right password still closes the form, and Label6 records the
            ' answer.
            Answering(Sub() password.Button1.PerformClick(), "No")
            Assert.Equal("No", Main().Label6.Text)
            Assert.True(password.IsDisposed)
        Finally
            DeleteNewLogs(logs)
            Global.WindowsApplication1.My.MyProject.Forms.Form2 = Nothing
            ResetForm1()
        End Try
    End Sub

    <Fact>
    Sub PerServerRefreshLoadsThatServerAndMarksItDone()
        ResetForm1()
        Dim done = Desktop & "Stuffs/PK_done.txt"
        Dim restore = Kept(done)
        Dim mark = LogMark()
        Try
            ' "No" declines the full refresh, and "PK" picks the server that is refreshed alone.
            Answering(AddressOf RefreshData, "No", "PK")
            Dim logged = LogAfter(mark, "ssis_pk_powerbidata.dtsx", "ssis_pk_carrierdata.dtsx")
            Assert.Contains("WINSCP_Packages\PK.txt", logged)
            Assert.Contains("SSIS_Packages\ssis_pk_powerbidata.dtsx", logged)
            Assert.Contains("SSIS_Packages\ssis_pk_carrierdata.dtsx", logged)
            ' PerServerExcel leaves Logs.csv open in Excel, unsaved, for Per_Server.xlsm to read.
            Dim sheet = GetType(Module4).GetField("xlsWorkSheet", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
            Assert.Equal("Logs", sheet.Name)
            Assert.Equal("PK", sheet.Range("A1").Value)
            ' PK_done.txt must hold a date and time written during this run, within the last five
            ' minutes.
            Assert.InRange(CDate(File.ReadAllText(done)), Now.AddMinutes(-5), Now)
        Finally
            restore()
            ResetForm1()
        End Try
    End Sub

    <Fact>
    Sub DiffsReplayLoadsTodaysDiffsByItsRulesAndMailsAMissingBacktrack()
        ResetForm1()
        Dim day = Feed & "diffs/" & Format(Now, "MMddyy") & "/"
        Dim dayExisted = Directory.Exists(day)
        ' A time folder name that never matches the current one (AddZero(Minus12(hour)) is 00 to 12).
        Dim folder = day & "1300 PM/"
        ' No backtrack folder may exist for today, since its absence is what must produce the
        ' error mail checked below.
        Assert.False(Directory.Exists(Feed & "diffs_exemption_backtrack/" & Format(Now, "MMddyy")))
        Dim names = {"sg_reserve_diff", "pk_shipment_cancelled_diff", "pk_rates_diff", "uat_rates_diff"}
        Dim restore = names.Select(Function(n) Kept(Feed & n & ".csv")).ToList()
        Directory.CreateDirectory(folder)
        File.WriteAllText(folder & "sg_reserve_diff.csv", "id" & vbLf & "replayed sg" & vbLf)
        File.WriteAllText(folder & "pk_shipment_cancelled_diff.csv", "id" & vbLf & "replayed pk of 3 AM" & vbLf)
        ' The two write times make a pk diff from 3:00 load while the one from 1:30 does not.
        File.SetLastWriteTime(folder & "pk_shipment_cancelled_diff.csv", Today.AddHours(3))
        File.WriteAllText(folder & "pk_rates_diff.csv", "id" & vbLf & "pk of 1 AM" & vbLf)
        File.SetLastWriteTime(folder & "pk_rates_diff.csv", Today.AddHours(1.5))
        ' uat_rates_diff.csv gets a header-only body of "x", and it is expected to be skipped.
        File.WriteAllText(folder & "uat_rates_diff.csv", "x" & vbLf)
        File.WriteAllText(folder & "Column_Header_diff.xlsm", "header workbook")
        Dim mark = LogMark()
        Dim t = Now
        Try
            ' The answers decline the full refresh, choose the diffs replay, then choose all of
            ' today's diffs.
            Answering(AddressOf RefreshData, "No", "diffs", "All")
            Dim logged = LogAfter(mark, "sg_reserve_diff.dtsx", "pk_shipment_cancelled_diff.dtsx")
            For Each loaded In names.Take(2)
                Assert.Equal(File.ReadAllText(folder & loaded & ".csv"), File.ReadAllText(Feed & loaded & ".csv"))
                Assert.Contains(loaded & ".dtsx", logged)
            Next
            For Each skipped In names.Skip(2)
                Assert.DoesNotContain(skipped & ".dtsx", logged)
                ' A skipped diff leaves the feed copy as it was, and the file stays in the day's
                ' folder.
                Assert.NotEqual(File.ReadAllText(folder & skipped & ".csv"), File.ReadAllText(Feed & skipped & ".csv"))
                Assert.True(File.Exists(folder & skipped & ".csv"))
            Next
            Assert.False(File.Exists(folder & "Column_Header_diff.xlsm"))
            Assert.Contains(MailsSince(t), Function(m) m.Contains("Subject: Error Notification!") AndAlso m.Contains("upon Diff Backtrack!"))
            Assert.Equal("20", Main().Label16.Text)

            ' One diff by name is copied under its own file name, which its package reads.
            restore(0)()
            Answering(AddressOf RefreshData, "No", "diffs", "sg_reserve_diff")
            Assert.Equal(File.ReadAllText(folder & "sg_reserve_diff.csv"), File.ReadAllText(Feed & "sg_reserve_diff.csv"))
        Finally
            restore.ForEach(Sub(r) r())
            ' The whole day folder is removed only when this test created it.
            Directory.Delete(If(dayExisted, folder, day), True)
            ResetForm1()
        End Try
    End Sub
End Class
