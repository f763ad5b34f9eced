' The clock's nightly run, RunMacroNow, reached at a step's time through TextBox1.
Public Class NightlyRunTests
    Inherits InLayout

    ' The four steps as the 3:58 preparation leaves them: all still to run, one minute apart.
    Private Sub Prepared()
        Dim boxes = {Main().TextBox2, Main().TextBox3, Main().TextBox4, Main().TextBox5}
        For i = 0 To 3
            boxes(i).Text = "4:0" & i & ":05 AM"
            boxes(i).Enabled = True
        Next
    End Sub

    <Fact>
    Sub DownloadStepFetchesTheFeedsAndStartsTheDataManipulator()
        ResetForm1()
        Prepared()
        Dim exe = Feed & "Data_Manipulator.exe"
        Dim before = If(File.Exists(exe), File.ReadAllBytes(exe), Nothing)
        Dim mark = LogMark()
        ' The stored end time is still empty, as on the first night after the start.
        Main().undang = ""
        Try
            Main().TextBox1.Text = Main().TextBox2.Text
            RunMacroNow()
            Dim logged = LogAfter(mark, "PK.txt", "SG1.txt", "SGP04.txt", "SGP1.txt", "Data_Manipulator.exe")
            For Each script In {"PK", "SG1", "SGP04", "SGP1"}
                Assert.Contains("WINSCP_Packages\" & script & ".txt", logged)
            Next
            Assert.Contains("MYSQL_Data_Feed\Data_Manipulator.exe", logged)
            Assert.Equal(Global.WindowsApplication1.My.Resources.Data_Manipulator, File.ReadAllBytes(exe))
            Assert.Equal("Download CSV Files", Main().ListView2.Items.Cast(Of ListViewItem).Single().SubItems(1).Text)
            Assert.False(Main().TextBox2.Enabled)
        Finally
            If before Is Nothing Then File.Delete(exe) Else File.WriteAllBytes(exe, before)
            ResetForm1()
        End Try
    End Sub

    <Fact>
    Sub AStepWhoseToolStillRunsMovesToTheNextMinutes()
        ResetForm1()
        Prepared()
        Main().TextBox2.Enabled = False
        Main().TextBox3.Enabled = False
        ' A native program named dtexec, as the append step looks for it.
        Dim tool = Running("dtexec")
        Try
            Dim t = Now
            Main().TextBox1.Text = Main().TextBox4.Text
            RunMacroNow()
            ' The code's carry into the next hour is checked away from the hour's end.
            If Minute(t) >= 1 AndAlso Minute(t) <= 57 Then
                Assert.Contains(Main().TextBox4.Text, Around(t, 1))
                Assert.Contains(Main().TextBox5.Text, Around(t, 2))
            End If
            Assert.True(Main().TextBox4.Enabled)
            Assert.Empty(Main().ListView2.Items)
        Finally
            Ended(tool)
            ResetForm1()
        End Try
    End Sub

    <Fact>
    Sub AFailingStepMailsItsStageAndClosesTheProgram()
        ResetForm1()
        Dim form = Main()
        form.Show()
        Application.DoEvents()
        form.Timer1.Enabled = False
        Prepared()
        form.xlpath3 = "C:\Users\quadario\Desktop\NoSuchFolder\Data_Manipulator"
        Dim t = Now
        Try
            form.TextBox1.Text = form.TextBox2.Text
            RunMacroNow()
            Application.DoEvents()
            ' Mono's Application.Exit raises no FormClosed, so no "Application Closed" mail follows here.
            Assert.Contains(MailsSince(t), Function(m) m.Contains("Subject: Error Notification!") AndAlso m.Contains("upon Full Refresh - Download CSV Files!"))
            Assert.Equal("3", form.Label16.Text)
            Assert.True(form.IsDisposed)
        Finally
            ResetForm1()
        End Try
    End Sub
End Class
