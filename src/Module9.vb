' Exports the rows of one list view on the form into a new Excel workbook, saves it under a name
' built from the current time, then clears that list. It also opens one CSV file for each entry in
' a second list view and adds that sheet's last filled row number in column A to a third list
' view. Both routines start their own Excel instance and quit it when done.
Imports System
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.AccessControl
Module Module9
    Sub Export()
        Dim app As New Excel.Application
        app.Workbooks.Add()
        Dim mybook As Excel.Workbook
        mybook = app.ActiveWorkbook
        Dim mysheet As Excel.Worksheet
        mysheet = mybook.ActiveSheet
        Dim item As ListViewItem
        Dim row, col As Integer
        Dim filename As String
        ' Excel cells are 1-based. Each list item fills one row, with its subitems placed left to
        ' right, and col goes back to 1 for the next row.
        row = 1
        col = 1
        For Each item In Form1.ListView2.Items
            Dim i As Integer
            For i = 0 To item.SubItems.Count - 1
                mysheet.Cells.Item(row, col) = item.SubItems(i).Text
                col = col + 1
            Next
            row = row + 1
            col = 1
        Next
        filename = Format(Now(), "MMMM-dd-yyyy") + " " +
            AddZero(TimeOfDay.Hour) + Format(Now(), "mm tt")
        mybook.SaveAs("C:\Users\quadario\Desktop\Logs\" & filename & ".xlsx")
        app.Workbooks.Close()
        app.Quit()
        Form1.ListView2.Items.Clear()
    End Sub
    Public Sub releaseObject(ByVal obj As Object)
        Try
            ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub
    Sub Getrows()
        Dim app As New Excel.Application
        Dim mybook As Excel.Workbook
        Dim mysheet As Excel.Worksheet
        Dim range As Excel.Range
        For Each item As ListViewItem In Form1.ListView4.Items
            ' The third argument opens each CSV read-only.
            mybook = app.Workbooks.Open("C:\Users\quadario\Desktop\MYSQL_Data_Feed\" & item.Text & ".csv", , True)
            mysheet = mybook.Worksheets(item.Text)
            range = mysheet.UsedRange
            With mysheet
                ' End(xlUp) from the bottom cell of column A stops at the last nonblank cell, so
                ' blank cells higher up do not lower the result.
                Dim lastRowIndex As Long = .Cells(.Rows.Count, 1).End(XlDirection.xlUp).Row() '   counts down from the last row in the worksheet
                Dim lastColIndex As Long = .Cells(1, .Columns.Count).End(XlDirection.xlToLeft).Column()
                Dim item2 As New ListViewItem(lastRowIndex)
                Form1.ListView5.Items.Add(item2)
            End With
            ' False closes without saving.
            mybook.Close(False)
        Next
        app.Quit()
    End Sub

End Module
