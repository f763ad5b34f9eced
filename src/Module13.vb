Imports System
Imports System.IO

Module Module13

    Sub Test013()

        On Error Resume Next
        Dim Counting8 As Integer
        For Counting8 = 0 To Form1.ListView6.Items.Count - 1
            Form1.ListView6.Items(Counting8).Selected = True
            Form1.ListView8.Items(Counting8).Selected = True

        Next

        Dim newval8 As Integer = 0

        ' The walk stops at the first empty name in ListView8 or past its last item. ListView6 is
        ' read at the same index, so both lists must stay aligned.
        Do Until newval8 >= Form1.ListView8.Items.Count OrElse Form1.ListView8.Items(newval8).Text = ""


            Dim sampl As FileInfo
            sampl = My.Computer.FileSystem.GetFileInfo("C:\Users\quadario\Desktop\MYSQL_Data_Feed\" & Form1.ListView8.Items(newval8).Text & ".csv")
            Dim temp50 As String = Form1.ListView8.Items(newval8).Text

            ' Files whose stored checksum differs from their current checksum are listed in
            ' ListView7.
            If Form1.ListView6.Items(newval8).Text = FileChecksum.IntegrityCheck(sampl.FullName) Then


                newval8 = newval8 + 1
            Else

                Dim item121 As New ListViewItem(temp50)

                Form1.ListView7.Items.Add(item121)

                newval8 = newval8 + 1
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Schedule times are fixed and read-only. One refresh event is logged before Timer1 starts.
    ''' </summary>
    Sub StartupCode()
        Form1.TextBox2.Enabled = False
        Form1.TextBox2.Text = "4:00:05 AM"
        Form1.TextBox3.Enabled = False
        Form1.TextBox3.Text = "4:10:05 AM"
        Form1.TextBox4.Enabled = False
        Form1.TextBox4.Text = "4:11:05 AM"
        Form1.TextBox5.Enabled = False
        Form1.TextBox5.Text = "4:12:05 AM"
        Dim item111 As ListViewItem
        item111 = New ListViewItem(Format(Now, "M/d/yyyy"))
        item111.SubItems.Add("Refresh Diff Files")
        item111.SubItems.Add(Format(Now, "h:mm:ss tt"))

        Form1.ListView2.Items.Add(item111)
        Form1.Timer1.Enabled = True

    End Sub
End Module
