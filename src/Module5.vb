Imports System
Imports System.IO
Imports System.Data.Odbc
Imports System.Object
Imports Microsoft.Office.Interop

Imports System.Net.Mail
Module Module5

  Sub CopyHeaders()
    ' If TextBox4 is disabled, the comparison workbook is opened instead of the plain header one.
    If Form1.TextBox4.Enabled = False Then
      NewExcel_diff()
    Else
      NewExcel()
    End If

  End Sub

  Sub NewExcel()
    ' Any error, such as a missing workbook, is skipped silently and the sub still returns
    ' normally.
    On Error Resume Next
    Dim path As String = "C:\Users\quadario\Desktop\MYSQL_Data_Feed\"
    Dim skExcelApp As New Excel.Application
    ' Alerts are off only while the workbook opens, so the hidden instance raises no prompts.
    skExcelApp.DisplayAlerts = False
    skExcelApp.Visible = False
    skExcelApp.Workbooks.Open(path + "Column_Header.xlsm", Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing)

    skExcelApp.DisplayAlerts = True

  End Sub


  Sub NewExcel_diff()
    On Error Resume Next
    Dim myinfo = New ProcessStartInfo("cmd.exe")
    myinfo.WindowStyle = ProcessWindowStyle.Hidden
    Dim console As Process = Process.Start(myinfo)
    Dim path As String = "C:\Users\quadario\Desktop\MYSQL_Data_Feed\"

    Dim skExcelApp As New Excel.Application

    skExcelApp.DisplayAlerts = False
    skExcelApp.Workbooks.Open(path + "Column_Header_diff.xlsm", Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing)

    skExcelApp.DisplayAlerts = True

    ' This kills only the console started above.
    Dim proclist As Process() = {console}
    For Each target As Process In proclist
      target.Kill()
      target.Close()
    Next

  End Sub


    Sub CreateExcel()
    Dim oExcel As New Excel.Application     ' this is the main Excel Application
    Dim oBooks As Excel.Workbooks           ' this will refer to the collection of workbooks inside of oExcel

    Dim oSheets As Excel.Sheets             ' this will refer to the collection of worksheets inside of oBooks
    Dim oSheet As Excel._Worksheet          ' this will reference a single worksheet
    Dim oRange As Excel.Range               ' this will reference a range of cells

    oBooks = oExcel.Workbooks
    Dim oBook As Excel.Workbook             ' this will refer to a single workbook
    oBook = oBooks.Add                      ' this adds a new workbook, and returns a reference to it to oBook
    oSheets = oBook.Worksheets
    oSheet = oSheets(1)                     ' here's one way of how to assign a worksheet to an object
    oRange = oSheet.Range("A1")
    ' Range A1:E5 is 5 x 5, so the 6 x 6 arrays below are clipped to it and index 5 of each
    ' dimension is never written. For example, E5 gets 4 * 4 = 16.
    oRange = oRange.Resize(5, 5)

    ' If TextBox2 is disabled, the cells get numeric products, otherwise text labels.
    If Form1.TextBox2.Enabled = False Then
      Dim vals(5, 5) As Double    ' this is a 6 x 6 array
      Dim i As Long, j As Long


      For i = 0 To 5
        For j = 0 To 5
          vals(i, j) = i * j            ' this is the value we will assign to each cell
        Next
      Next
      oRange.Value = vals     ' this is where we assign the value to the range of cells in the worksheet
    Else
      Dim vals(5, 5) As String    ' this is a 6 x 6 array
      Dim i As Long, j As Long


      For i = 0 To 5
        For j = 0 To 5
          ' For example, row 3, column 4 gets "2|3".
          vals(i, j) = i.ToString + "|" + j.ToString            ' this is the value we will assign to each cell
        Next
      Next
      oRange.Value = vals     ' this is where we assign the value to the range of cells in the worksheet
    End If
    oExcel.Visible = True
    ' UserControl keeps Excel open for the user after this sub releases its references.
    oExcel.UserControl = True


    oRange = Nothing
    oSheet = Nothing
    oSheets = Nothing
    oBooks = Nothing

    End Sub

  Sub pk_product()
    On Error Resume Next
    Dim path As String = "C:\Users\quadario\Desktop\MYSQL_Data_Feed\"

    Dim skExcelApp As New Excel.Application

    skExcelApp.DisplayAlerts = False
    skExcelApp.Workbooks.Open(path + "pk_prod.xlsm", Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing)

    skExcelApp.DisplayAlerts = True


  End Sub

End Module
