Imports System
Imports System.IO

Module Module13

    Sub Test013()

        On Error Resume Next
        Dim i As Integer
        For i = 0 To Form1.ListView6.Items.Count - 1
            Form1.ListView6.Items(i).Selected = True
            Form1.ListView8.Items(i).Selected = True

        Next

        Dim row As Integer = 0

        ' The walk stops at the first empty name in ListView8 or past its last item. ListView6 is
        ' read at the same index, so both lists must stay aligned.
        Do Until row >= Form1.ListView8.Items.Count OrElse Form1.ListView8.Items(row).Text = ""


            Dim sampl As FileInfo
            sampl = My.Computer.FileSystem.GetFileInfo("C:\Users\quadario\Desktop\MYSQL_Data_Feed\" & Form1.ListView8.Items(row).Text & ".csv")

            ' Files whose stored checksum differs from their current checksum are listed in
            ' ListView7.
            If Form1.ListView6.Items(row).Text = FileChecksum.IntegrityCheck(sampl.FullName) Then


                row = row + 1
            Else

                Dim item121 As New ListViewItem(Form1.ListView8.Items(row).Text)

                Form1.ListView7.Items.Add(item121)

                row = row + 1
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
