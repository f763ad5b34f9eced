Imports System
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.AccessControl
Module Module8
    Public Sub runoffice()
        Dim com As Object
        Dim desk As Object
        com = CreateObject("com.sun.star.ServiceManager")
        desk = com.createInstance("com.sun.star.frame.Desktop")
        ' Empty property array, so no load or store options are passed.
        Dim dummy(-1) As Object
        Dim doc, sheet, cell As Object
        Dim color As Long
        doc = desk.LoadComponentFromUrl("private:factory/scalc", "_blank", 0, dummy)
        sheet = doc.Sheets.getByIndex(0) 'sheet
        cell = sheet.getCellRangeByName("A1") 'cell
        cell.String = "MyTest"
        ' RGB packs red into the low byte, but CellBackColor takes red in the high byte, so the
        ' channels are given in reverse to get red 255, green 125, blue 50.
        color = RGB(50, 125, 255)
        cell.CellBackColor = color

        doc.storetoURL("file:///E:/EETest/vbtest.ods", dummy)
        doc.Close(False)
    End Sub
End Module
