' What the tests share: the program's own Form1, answers to its dialogs, and the results that the
' stand-ins leave (mails, the programs' log, PostgreSQL).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Support
    Public Const MailFolder As String = "/var/tmp/outlook-mail-tests"
    Public Const Desktop As String = "/Users/quadario/Desktop/"
    Public Const Feed As String = Desktop & "MYSQL_Data_Feed/"

    ''' <summary>The program's Form1, as the modules reach it.</summary>
    Function Main() As Form1
        Return Global.WindowsApplication1.My.MyProject.Forms.Form1
    End Function

    ''' <summary>A fresh Form1 for the next test, with its clock stopped.</summary>
    Sub ResetForm1()
        Global.WindowsApplication1.My.MyProject.Forms.Form1 = Nothing
    End Sub

    ''' <summary>
    ''' Answers the next dialogs (message boxes and input boxes) in turn with the given texts and
    ''' returns what each dialog said.
    ''' </summary>
    Function Answering(action As Action, ParamArray answers() As String) As List(Of String)
        Dim seen As New List(Of String)
        Dim queue As New Queue(Of String)(answers)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.Modal AndAlso queue.Count > 0 Then
                                       seen.Add(String.Join("|", AllTexts(f)))
                                       Dim answer = queue.Dequeue()
                                       Dim box = Descendants(f).OfType(Of TextBox).FirstOrDefault()
                                       If box IsNot Nothing Then
                                           box.Text = answer
                                           answer = "OK"
                                       End If
                                       Dim button = Descendants(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = answer)
                                       button.PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' Runs the action on a thread of its own (with that thread's Form1), so that a call that never
    ''' returns fails its test instead of hanging the run; says whether it ended in time, and its error.
    ''' </summary>
    Function Within(seconds As Integer, action As Action) As (Ended As Boolean, Thrown As Exception)
        Dim thrown As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              action()
                                          Catch ex As Exception
                                              thrown = ex
                                          End Try
                                      End Sub, 256 * 1024 * 1024) With {.IsBackground = True}
        t.Start()
        Dim ended = t.Join(seconds * 1000)
        Return (ended, thrown)
    End Function

    ''' <summary>A native program of the given name (sleep under that name), running for a minute.</summary>
    Function Running(name As String) As Process
        Dim dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        File.Copy("/bin/sleep", Path.Combine(dir, name))
        Return Process.Start(New ProcessStartInfo(Path.Combine(dir, name), "60") With {.UseShellExecute = False})
    End Function

    ''' <summary>Ends a program that Running started and removes its folder.</summary>
    Sub Ended(p As Process)
        Dim dir = Path.GetDirectoryName(p.StartInfo.FileName)
        If Not p.HasExited Then p.Kill()
        p.WaitForExit()
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>The clock texts of t plus the given minutes, allowing the few seconds the code takes.</summary>
    Function Around(t As DateTime, minutes As Integer) As String()
        Return Enumerable.Range(0, 4).Select(Function(s) Format(t.AddMinutes(minutes).AddSeconds(s), "h:mm:ss tt")).ToArray()
    End Function

    Private Function Descendants(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    Private Function AllTexts(f As Form) As IEnumerable(Of String)
        ' Mono's message box draws its text itself and keeps it in a private field.
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim message = If(field Is Nothing, "", CStr(field.GetValue(f)))
        Return {f.Text, message}.Concat(Descendants(f).Select(Function(c) c.Text))
    End Function

    ''' <summary>The mails written since the given time, oldest first.</summary>
    Function MailsSince(t As DateTime) As List(Of String)
        Directory.CreateDirectory(MailFolder)
        Return Directory.GetFiles(MailFolder).Where(Function(f) File.GetLastWriteTime(f) >= t.AddSeconds(-1)).OrderBy(Function(f) f).Select(Function(f) File.ReadAllText(f)).ToList()
    End Function

    Public Const ProgramsLog As String = "/var/tmp/standin-programs.log"

    ''' <summary>Where the stand-in programs' log ends now.</summary>
    Function LogMark() As Long
        Return If(File.Exists(ProgramsLog), New FileInfo(ProgramsLog).Length, 0)
    End Function

    ''' <summary>
    ''' The lines that the stand-in programs logged after the mark, once they contain every
    ''' expected text (or after ten seconds): the programs start apart from the program.
    ''' </summary>
    Function LogAfter(mark As Long, ParamArray expected() As String) As String
        Dim logged = ""
        For i = 1 To 100
            If File.Exists(ProgramsLog) Then
                Dim all = File.ReadAllBytes(ProgramsLog)
                logged = Text.Encoding.UTF8.GetString(all, CInt(mark), all.Length - CInt(mark))
                If expected.All(Function(e) logged.Contains(e)) Then Exit For
            End If
            Threading.Thread.Sleep(100)
        Next
        Return logged
    End Function
End Module

''' <summary>
''' Tests of jobs that reach the layout: the program runs from "/", where its C:\ paths and the
''' literal-name links lead, and xunit starts the tests in the bin folder.
''' </summary>
Public MustInherit Class InLayout
    Sub New()
        Directory.SetCurrentDirectory("/")
    End Sub
End Class
