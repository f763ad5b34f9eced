' The diff saver window, Form4.
Public Class DiffSaverTests
    Inherits InLayout

    ''' <summary>
    ''' libc's rmdir removes only an empty directory; its return code is not checked where it is
    ''' used.
    ''' </summary>
    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function rmdir(path As String) As Integer
    End Function

    Private Function Form4() As Form4
        Return Global.WindowsApplication1.My.MyProject.Forms.Form4
    End Function

    <Fact>
    Sub Showform4OpensTheSaverWithItsStartTimerRunning()
        Try
            Showform4()
            Assert.True(Form4().Visible)
            Assert.True(Form4().Timer2.Enabled)
        Finally
            ' Setting the My.Forms entry to Nothing disposes the form, so the next test gets a new
            ' Form4.
            Global.WindowsApplication1.My.MyProject.Forms.Form4 = Nothing
        End Try
    End Sub

    <Fact>
    Sub SavePassKeepsOnlyTheChangedDiffFile()
        Dim changed = feed & "sg_reserve_diff.csv"
        Dim original = File.ReadAllBytes(changed)
        ' Timer1 saves at second 5 of minutes 1, 6, 11, ... and takes the checksums anew 2:35 before.
        Dim pass = Today.AddHours(Now.Hour).AddMinutes((Now.Minute \ 5) * 5 + 1).AddSeconds(5)
        ' The two seconds leave enough time for the pass not to start before the loop below is
        ' running.
        If pass < Now.AddSeconds(2) Then pass = pass.AddMinutes(5)
        Dim day = feed & "diffs/" & Format(pass, "MMddyy") & "/"
        Dim dayExisted = Directory.Exists(day)
        Dim folder = day & AddZero(Minus12(pass.Hour)) & Format(pass, "mm tt") & "/"
        ' Form4 also makes its folders under their literal Windows names in "/" (Mono maps neither
        ' Directory.Exists nor CreateDirectory nor Delete here, so libc's rmdir removes them).
        Dim literal = "C:\Users\quadario\Desktop\MYSQL_Data_Feed\diffs\" & Format(pass, "MMddyy")
        ' Only the literal folders that are missing now are recorded, so the cleanup removes just
        ' those that Form4 creates.
        Dim literals = {literal, literal & "\" & AddZero(Minus12(pass.Hour)) & Format(pass, "mm tt")}.Where(Function(d) Not Directory.Exists(d)).ToList()
        Try
            CheckTimeStamp2()
            Form4().Timer1.Enabled = True
            Dim edited = False
            Do While Now < pass.AddSeconds(3)
                ' 153 seconds before the pass is 2:33, two seconds after the checksums are taken
                ' at 2:35; for a pass at 10:11:05 the edit comes after 10:08:32, before the save.
                If Not edited AndAlso Now > pass.AddSeconds(-153) Then
                    File.AppendAllText(changed, "2,changed row,2026-01-01 00:00" & vbLf)
                    edited = True
                End If
                ' DoEvents pumps messages so that Form4's timers fire while this loop waits until
                ' three seconds after the pass.
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.Equal({"sg_reserve_diff.csv"}, Directory.GetFiles(folder, "*.csv").Select(Function(f) Path.GetFileName(f)))
            Assert.Equal(File.ReadAllText(changed), File.ReadAllText(folder & "sg_reserve_diff.csv"))
        Finally
            Global.WindowsApplication1.My.MyProject.Forms.Form4 = Nothing
            File.WriteAllBytes(changed, original)
            ' The whole day folder is deleted only if this test created it; otherwise only the
            ' time folder goes.
            Dim made = If(dayExisted, folder, day)
            If Directory.Exists(made) Then Directory.Delete(made, True)
            literals.Where(Function(d) Directory.Exists(d)).ToList().ForEach(Sub(d) rmdir("/" & d))
        End Try
    End Sub
End Class
