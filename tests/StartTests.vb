''' <summary>
''' Checks what a freshly loaded Form1 shows: the four schedule times in TextBox2 to TextBox5,
''' "Refresh Diff Files" in the first ListView2 row, a running Timer1, and an Application Restart
''' mail that was actually sent.
''' </summary>
Public Class StartTests
    <Fact>
    Sub Form1LoadsWithTheScheduleALogRowAndARestartMail()
        Dim t = Now
        ResetForm1()
        Main().Show()
        Application.DoEvents()
        Assert.Equal({"4:00:05 AM", "4:10:05 AM", "4:11:05 AM", "4:12:05 AM"}, {Main().TextBox2.Text, Main().TextBox3.Text, Main().TextBox4.Text, Main().TextBox5.Text})
        Assert.Equal("Refresh Diff Files", Main().ListView2.Items(0).SubItems(1).Text)
        Assert.True(Main().Timer1.Enabled)
        ' The mail is sent, not only saved as a draft.
        Assert.Contains(Directory.GetFiles(MailFolder, "*-sent.txt"), Function(f) File.GetLastWriteTime(f) >= t.AddSeconds(-1) AndAlso File.ReadAllText(f).Contains("Subject: Application Restart"))
        ' Clears the shown form again so the next test gets a new Form1.
        ResetForm1()
    End Sub
End Class
