' Holds message-box helpers for trying out minute arithmetic, reading a typed time and showing
' file checksums, plus a routine that logs a dated refresh row to ListView2.
Imports System.IO
Imports System
Imports System.Security.Cryptography

Module Module14

    Sub kani()

        ' Whole is shown when the current minute is a multiple of six: minute 18 gives 3 on both
        ' sides, while minute 20 gives 3 against 3.33.
        If Decimal.Truncate(Minute(Now) / 6) = Minute(Now) / 6 Then

            MsgBox("Whole Number")
        Else
            MsgBox("Decimal Number")
        End If
    End Sub

    Sub ohoi()
        ' The text is converted implicitly, so it must read as a date or time or the conversion
        ' throws.
        Dim docs As DateTime = Form1.TextBox1.Text
        MsgBox(Minute(docs))
    End Sub


    Sub MainHashcode()
        'The path to the file to generate the hash code
        Dim Operand As String = "C:\Users\Admin\Desktop\MYSQL_Data_Feed\sg_powerbidata_diff.csv"

        DisplayHashCode(Operand)

    End Sub

    Sub DisplayHashCode(Operand As String)
        MsgBox(FileChecksum.IntegrityCheck(Operand))
    End Sub

    Sub Test101()
        Dim item As ListViewItem
        item = New ListViewItem(Format(Now, "M/d/yyyy"))
        item.SubItems.Add("Refresh Diff Files")
        item.SubItems.Add(Format(Now, "h:mm:ss tt"))

        Form1.ListView2.Items.Add(item) 'ADD LIST TO LISTVIEW

    End Sub
End Module
