''' <summary>
''' Starts the program's jobs from three kinds of events. Loading the form runs StartupCode and then
''' RestartEmailSend. Closing it runs AppClosedNotification. Each Timer1 tick writes the current
''' time to TextBox1 and then calls RunMacroNow. Each of the 26 buttons, Button1 to Button26, calls
''' one routine with no arguments, so the form holds no logic beyond this wiring. Its public fields
''' hold paths, a process name and a stage code that the routines it starts can read or set while
''' they run.
''' </summary>
Public Class Form1
    ' Stage code of the running step, shown in Label16 when RunMacroNow or DiffsBacktrack2 fails.
    Public emailhandler As Integer
    ' No code sets these, so the download step always runs.
    Public undang, sugod
    ' The data manipulator's path without .exe; RunMacroNow cuts the first 42 characters for its process name.
    Public xlpath3 As String = "C:\Users\quadario\Desktop\MYSQL_Data_Feed\Data_Manipulator"
    ' The process that the backtrack step waits on.
    Public fullDumpProcessName As String = "Full_dump_diffs"

    ''' <summary>
    ''' Load runs before the form is first shown. StartupCode therefore finishes before
    ''' RestartEmailSend starts, and both finish before the window appears. An exception in
    ''' StartupCode skips RestartEmailSend.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartupCode()
        RestartEmailSend()
    End Sub

    ''' <summary>
    ''' FormClosed is raised after the form has closed, so AppClosedNotification runs once the
    ''' window is gone and cannot keep it open.
    ''' </summary>
    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        AppClosedNotification()
    End Sub

    ''' <summary>
    ''' The time is written before RunMacroNow, so the box shows this tick's time even if
    ''' RunMacroNow fails or runs long. "h:mm:ss tt" gives a 12-hour clock with no leading zero on
    ''' the hour, so 21:05:07 shows as 9:05:07 PM in an English culture.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        TextBox1.Text = Format(Now, "h:mm:ss tt")
        RunMacroNow()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        RefreshData()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Showform4()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        SendEmail()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        SendEmail2()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        CheckTimeStamp()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Test013()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        RunNow3()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        CheckTimeStamp3()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        RunNow4()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Getrows()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        CopyHeaders()
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        pk_product()
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        CheckSG()
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        CreateExcel()
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        DataManipulator()
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        runoffice()
    End Sub

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        DTUScaling()
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        kani()
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        ohoi()
    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        MainHashcode()
    End Sub

    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        hashed()
    End Sub

    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        Checkform()
    End Sub

    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        Test101()
    End Sub

    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        RunIncrementals()
    End Sub

    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        getsize()
    End Sub

    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click
        Test1000()
    End Sub
End Class
