' Stand-in for LibreOffice's com.sun.star.ServiceManager (UNO automation), reached by CreateObject by
' its ProgId and late binding: a new Calc document in memory; storeToURL writes the text of its cells
' (one line each) to the file that the URL names.

Namespace StarOffice
    <ProgId("com.sun.star.ServiceManager")>
    Public Class ServiceManager
        Public Function createInstance(ServiceSpecifier As String) As Object
            If ServiceSpecifier = "com.sun.star.frame.Desktop" Then Return New Desktop()
            Return Nothing
        End Function
    End Class

    Public Class Desktop
        Public Function loadComponentFromURL(URL As String, TargetFrameName As String, SearchFlags As Integer, Arguments As Object()) As Object
            If URL <> "private:factory/scalc" Then Throw New NotSupportedException("Only a new Calc document is stood in for: " & URL)
            Return New SpreadsheetDocument()
        End Function
    End Class

    Public Class SpreadsheetDocument
        Public ReadOnly Property Sheets As New Spreadsheets()

        Public Sub storeToURL(URL As String, Arguments As Object())
            Dim p As String = MapPath(URL), text As String = ""
            For Each cell As Cell In Sheets.getByIndex(0).Cells.Values
                text &= cell.String & vbLf
            Next
            EnsureFolderOf(p)
            File.WriteAllText(p, text)
        End Sub

        Public Sub close(DeliverOwnership As Boolean)
        End Sub
    End Class

    Public Class Spreadsheets
        Private ReadOnly list As New List(Of Spreadsheet) From {New Spreadsheet()}
        Public Function getByIndex(Index As Integer) As Spreadsheet
            Return list(Index)
        End Function
    End Class

    Public Class Spreadsheet
        Friend ReadOnly Cells As New SortedDictionary(Of String, Cell)(StringComparer.Ordinal)
        ' One cell by its name, e.g. "A1".
        Public Function getCellRangeByName(Range As String) As Cell
            Dim key As String = Range.Replace("$", "").ToUpperInvariant()
            If Not Cells.ContainsKey(key) Then Cells(key) = New Cell()
            Return Cells(key)
        End Function
    End Class

    Public Class Cell
        Public Property [String] As String = ""
        Public Property CellBackColor As Integer = -1
    End Class
End Namespace
