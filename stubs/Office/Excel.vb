' Stand-in for Microsoft.Office.Interop.Excel: only the members the code calls. A workbook keeps a grid
' of cells: Open reads a .csv into one sheet named after the file (as Excel does) or keeps any other
' file's bytes (macros never run); Save/SaveAs write the cells as CSV text, or the kept bytes.

Namespace Microsoft.Office.Interop.Excel
    Public Enum XlDirection : xlDown = -4121 : xlToLeft = -4159 : xlToRight = -4161 : xlUp = -4162 : End Enum
    Public Enum XlTextParsingType : xlDelimited = 1 : xlFixedWidth = 2 : End Enum
    Public Enum XlTextQualifier : xlTextQualifierDoubleQuote = 1 : xlTextQualifierNone = -4142 : xlTextQualifierSingleQuote = 2 : End Enum

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks()
        Public Property DisplayAlerts As Boolean = True
        Public Property Visible As Boolean
        Public Property UserControl As Boolean
        Public Property AutomationSecurity As Core.MsoAutomationSecurity = Core.MsoAutomationSecurity.msoAutomationSecurityLow
        Public Function Application() As Application
            Return Me
        End Function
        Public Function ActiveWorkbook() As Workbook
            Return Workbooks.Books.LastOrDefault()
        End Function
        ''' <summary>
        ''' Quit drops every workbook unsaved and never prompts, even with DisplayAlerts True,
        ''' whereas Excel asks about unsaved changes.
        ''' </summary>
        Public Sub Quit()
            Workbooks.Close()
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly Books As New List(Of Workbook)

        ''' <summary>
        ''' Every argument but Filename and ReadOnly is ignored here: Delimiter, Format, Local and
        ''' Password have no effect, and a missing file throws the .NET FileNotFoundException rather
        ''' than an Excel COM error.
        ''' </summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                             Optional Format As Object = Nothing, Optional Password As Object = Nothing, Optional WriteResPassword As Object = Nothing,
                             Optional IgnoreReadOnlyRecommended As Object = Nothing, Optional Origin As Object = Nothing, Optional Delimiter As Object = Nothing,
                             Optional Editable As Object = Nothing, Optional Notify As Object = Nothing, Optional Converter As Object = Nothing,
                             Optional AddToMru As Object = Nothing, Optional Local As Object = Nothing, Optional CorruptLoad As Object = Nothing) As Workbook
            Dim p As String = MapPath(Filename), sheet As New Worksheet With {.Name = "Sheet1"}
            Dim wb As New Workbook With {.Owner = Me, .FilePath = p, .IsReadOnly = TypeOf [ReadOnly] Is Boolean AndAlso CBool([ReadOnly])}
            If p Is Nothing Then
            ElseIf Path.GetExtension(p).ToLowerInvariant() = ".csv" Then
                Dim text As String = File.ReadAllText(p)
                If Not text.Contains(vbCrLf) AndAlso text.Contains(vbLf) Then wb.NewLine = vbLf
                sheet.Name = Left(Path.GetFileNameWithoutExtension(p), 31)
                ' Cells from a .csv stay strings, so "12" reads back as the String "12". Excel
                ' would turn it into the number 12.
                sheet.Grid = ParseCsv(text)
            Else
                ' A non-.csv file, such as .xlsx, gets an empty Sheet1 here, so its cells read as
                ' empty. Excel would load them.
                wb.Bytes = File.ReadAllBytes(p)
            End If
            wb.Sheets.List.Add(sheet)
            Books.Add(wb)
            Return wb
        End Function

        Public Function Add() As Workbook
            Return Open(Nothing)
        End Function

        ' Closes every workbook without saving.
        Public Sub Close()
            Books.Clear()
        End Sub

        ' Commas; a field that starts with a double quote runs to the closing one ("" inside is one quote).
        Private Shared Function ParseCsv(text As String) As List(Of List(Of Object))
            Dim rows As New List(Of List(Of Object)), row As New List(Of Object), f As New StringBuilder(), quoted As Boolean
            For i As Integer = 0 To text.Length - 1
                Dim ch As Char = text(i)
                If quoted Then
                    quoted = ch <> """"c OrElse (i + 1 < text.Length AndAlso text(i + 1) = """"c)
                    If quoted Then f.Append(ch) : If ch = """"c Then i += 1
                ElseIf ch = """"c AndAlso f.Length = 0 Then
                    quoted = True
                ElseIf ch = ","c OrElse ch = vbLf OrElse ch = vbCr Then
                    row.Add(If(f.Length = 0, Nothing, f.ToString())) : f.Clear()
                    If ch = vbCr AndAlso i + 1 < text.Length AndAlso text(i + 1) = vbLf Then i += 1
                    If ch <> ","c Then rows.Add(row) : row = New List(Of Object)
                Else
                    f.Append(ch)
                End If
            Next
            If f.Length > 0 OrElse row.Count > 0 Then row.Add(If(f.Length = 0, Nothing, f.ToString())) : rows.Add(row)
            Return rows
        End Function
    End Class

    Public Class Workbook
        Friend Owner As Workbooks, FilePath As String, Bytes As Byte(), IsReadOnly As Boolean, NewLine As String = vbCrLf
        Public ReadOnly Property Sheets As New Sheets()
        Public Function Worksheets() As Sheets
            Return Sheets
        End Function
        Public Function ActiveSheet() As Worksheet
            Return Sheets.List(0)
        End Function

        Public Sub Save()
            ' A new workbook throws here, whereas Excel saves it under its default name.
            If FilePath Is Nothing OrElse IsReadOnly Then Throw New IOException("Read-only or new workbook: use SaveAs.")
            SaveAs(FilePath)
        End Sub

        ' Writes the kept bytes, or the active sheet as CSV text; creates missing folders.
        Public Sub SaveAs(Filename As String)
            FilePath = MapPath(Filename) : IsReadOnly = False
            EnsureFolderOf(FilePath)
            ' The file name's extension does not choose a format: CSV text is written even for a
            ' .xlsx name. For a workbook opened from a non-.csv file, the kept bytes are written
            ' back unchanged and any cell edits are lost.
            If Bytes IsNot Nothing Then File.WriteAllBytes(FilePath, Bytes) Else File.WriteAllText(FilePath, ActiveSheet().ToCsv(NewLine))
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing)
            ' With SaveChanges omitted the workbook is discarded silently. Excel would ask about
            ' unsaved changes while DisplayAlerts is True.
            If TypeOf SaveChanges Is Boolean AndAlso CBool(SaveChanges) Then Save()
            Owner.Books.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly List As New List(Of Worksheet)
        ' By name (ignoring case, as Excel) or by 1-based number.
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                ' An unknown name gives Nothing here, where Excel raises an error.
                If TypeOf Index Is String Then Return List.Find(Function(s) String.Equals(s.Name, Index, StringComparison.OrdinalIgnoreCase))
                Return List(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet : Inherits _Worksheet : End Class

    Public Class _Worksheet
        Friend Const MaxRows As Integer = 1048576, MaxCols As Integer = 16384
        Friend Grid As New List(Of List(Of Object))   ' rows of cells from A1
        Public Property Name As String

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols)
            End Get
        End Property
        Public Function Rows() As Range
            Return Cells.Rows
        End Function
        Public Function Columns() As Range
            Return Cells.Columns
        End Function

        ' From A1 to the last filled row and column.
        Public Function UsedRange() As Range
            ' Excel's UsedRange starts at the first used cell, which need not be A1. Here an empty
            ' sheet gives just A1.
            Dim r2 As Integer = 1, c2 As Integer = 1
            For r As Integer = 1 To Grid.Count
                For c As Integer = 1 To Grid(r - 1).Count
                    If Not IsEmpty(r, c) Then r2 = r : c2 = Math.Max(c2, c)
                Next
            Next
            Return New Range(Me, 1, 1, r2, c2)
        End Function

        ' "A1", "A1:E5", "A:I" (whole columns), "1:3" (whole rows).
        Public Function Range(Cell1 As String) As Range
            Dim a As String() = Cell1.Replace("$", "").ToUpperInvariant().Split(":"c), r(1), c(1) As Integer
            For k As Integer = 0 To 1
                For Each ch As Char In a(k * (a.Length - 1))
                    If Char.IsLetter(ch) Then c(k) = c(k) * 26 + AscW(ch) - 64 Else r(k) = r(k) * 10 + AscW(ch) - 48
                Next
            Next
            ' A name with no digits, such as "C", becomes the whole column here, where Excel
            ' rejects Range("C"). For example, "AA" reads as column 1*26+1 = 27.
            If r(0) = 0 Then r(0) = 1 : r(1) = MaxRows
            If c(0) = 0 Then c(0) = 1 : c(1) = MaxCols
            Return New Range(Me, r(0), c(0), r(1), c(1))
        End Function

        Friend Function GetCell(r As Integer, c As Integer) As Object
            Return If(r > Grid.Count OrElse c > Grid(r - 1).Count, Nothing, Grid(r - 1)(c - 1))
        End Function

        Friend Function IsEmpty(r As Integer, c As Integer) As Boolean
            Return Text(GetCell(r, c)) = ""
        End Function

        Friend Sub SetCell(r As Integer, c As Integer, v As Object)
            If Text(v) = "" Then v = Nothing
            If v Is Nothing AndAlso GetCell(r, c) Is Nothing Then Return
            While Grid.Count < r : Grid.Add(New List(Of Object)) : End While
            While Grid(r - 1).Count < c : Grid(r - 1).Add(Nothing) : End While
            Grid(r - 1)(c - 1) = v
        End Sub

        Friend Shared Function Text(v As Object) As String
            Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
        End Function

        ' Quotes fields holding commas, quotes or line breaks.
        Friend Function ToCsv(nl As String) As String
            Dim used As Range = UsedRange(), sb As New StringBuilder()
            If used.Count = 1 AndAlso IsEmpty(1, 1) Then Return ""
            For r As Integer = 1 To used.Rows.Count
                For c As Integer = 1 To used.Columns.Count
                    Dim s As String = Text(GetCell(r, c))
                    If s.IndexOfAny({","c, """"c, ChrW(13), ChrW(10)}) >= 0 Then s = """" & s.Replace("""", """""") & """"
                    sb.Append(If(c > 1, ",", "")).Append(s)
                Next
                sb.Append(nl)
            Next
            Return sb.ToString()
        End Function
    End Class

    Public Class Range
        Private ReadOnly ws As _Worksheet, r2, c2, mode As Integer  ' mode: what Count counts (0 cells, 1 rows, 2 columns)
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer

        Friend Sub New(ws As _Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, Optional mode As Integer = 0)
            If r1 < 1 OrElse c1 < 1 OrElse r2 > _Worksheet.MaxRows OrElse c2 > _Worksheet.MaxCols Then Throw New ArgumentOutOfRangeException("cell")
            Me.ws = ws : Row = r1 : Column = c1 : Me.r2 = r2 : Me.c2 = c2 : Me.mode = mode
        End Sub

        ' Cells(r, c) counts from the range's top left; getting gives that cell, setting sets its value.
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                ' A non-numeric ColumnIndex counts as 1, so Cells(2, "B") gives column A here,
                ' whereas Excel reads "B" as column 2.
                Dim r As Integer = Row + CInt(RowIndex) - 1, c As Integer = Column + If(IsNumeric(ColumnIndex), CInt(ColumnIndex), 1) - 1
                Return New Range(ws, r, c, r, c)
            End Get
            Set(v As Object)
                DirectCast(Item(RowIndex, ColumnIndex), Range).Value = v
            End Set
        End Property

        ' Reads the top-left cell. Setting a 2-D array fills the range clipped to its size; anything else fills every cell.
        Public Property Value As Object
            Get
                Return ws.GetCell(Row, Column)
            End Get
            Set(v As Object)
                Dim a As Array = TryCast(v, Array)
                For r As Integer = Row To If(v Is Nothing, Math.Min(r2, ws.Grid.Count), r2)
                    For c As Integer = Column To c2
                        If a Is Nothing Then
                            ws.SetCell(r, c, v)
                        ElseIf r - Row < a.GetLength(0) AndAlso c - Column < a.GetLength(1) Then
                            ws.SetCell(r, c, a.GetValue(a.GetLowerBound(0) + r - Row, a.GetLowerBound(1) + c - Column))
                        End If
                    Next
                Next
            End Set
        End Property

        Public Function Rows() As Range
            Return New Range(ws, Row, Column, r2, c2, 1)
        End Function
        Public Function Columns() As Range
            Return New Range(ws, Row, Column, r2, c2, 2)
        End Function
        Public Function Count() As Integer
            Return If(mode = 1, r2 - Row + 1, If(mode = 2, c2 - Column + 1, CInt(CLng(r2 - Row + 1) * (c2 - Column + 1))))
        End Function
        Public Function Resize(RowSize As Integer, ColumnSize As Integer) As Range
            Return New Range(ws, Row, Column, Row + RowSize - 1, Column + ColumnSize - 1)
        End Function

        ' Ctrl+arrow from the top-left cell: to the end of a filled block, else to the next filled cell, else to the edge.
        Public Function [End](Direction As XlDirection) As Range
            Dim dr As Integer = If(Direction = XlDirection.xlUp, -1, If(Direction = XlDirection.xlDown, 1, 0))
            Dim dc As Integer = If(Direction = XlDirection.xlToLeft, -1, If(Direction = XlDirection.xlToRight, 1, 0))
            Dim r As Integer = Row, c As Integer = Column
            Dim canMove = Function() r + dr >= 1 AndAlso r + dr <= _Worksheet.MaxRows AndAlso c + dc >= 1 AndAlso c + dc <= _Worksheet.MaxCols
            Dim inBlock As Boolean = Not ws.IsEmpty(r, c) AndAlso canMove() AndAlso Not ws.IsEmpty(r + dr, c + dc)
            While canMove() AndAlso (Not inBlock OrElse Not ws.IsEmpty(r + dr, c + dc))
                r += dr : c += dc
                If Not inBlock AndAlso Not ws.IsEmpty(r, c) Then Exit While
            End While
            Return New Range(ws, r, c, r, c)
        End Function

        ' Replaces What inside the text of each filled cell (part of a cell, any case: Excel's defaults).
        Public Function Replace(What As Object, Replacement As Object) As Boolean
            ForEachFilled(Sub(r, c, s) ws.SetCell(r, c, Strings.Replace(s, What, Replacement, Compare:=CompareMethod.Text)))
            Return True
        End Function

        ' Only what the code uses: delimited text, no delimiter. xlTextQualifierNone removes the double quotes
        ' from the first column's text; a quote qualifier unwraps quoted text. The result goes to Destination.
        Public Function TextToColumns(Optional Destination As Object = Nothing, Optional DataType As XlTextParsingType = XlTextParsingType.xlDelimited,
                                      Optional TextQualifier As XlTextQualifier = XlTextQualifier.xlTextQualifierDoubleQuote,
                                      Optional ConsecutiveDelimiter As Object = Nothing, Optional Tab As Object = Nothing, Optional Semicolon As Object = Nothing,
                                      Optional Comma As Object = Nothing, Optional Space As Object = Nothing, Optional Other As Object = Nothing,
                                      Optional OtherChar As Object = Nothing, Optional FieldInfo As Object = Nothing, Optional DecimalSeparator As Object = Nothing,
                                      Optional ThousandsSeparator As Object = Nothing, Optional TrailingMinusNumbers As Object = Nothing) As Boolean
            If DataType <> XlTextParsingType.xlDelimited OrElse {Tab, Semicolon, Comma, Space, Other}.Any(Function(o) TypeOf o Is Boolean AndAlso CBool(o)) Then
                Throw New NotSupportedException("TextToColumns: only xlDelimited without delimiters is stood in for")
            End If
            Dim q As String = If(TextQualifier = XlTextQualifier.xlTextQualifierSingleQuote, "'", """")
            Dim dest As Range = If(TryCast(Destination, Range), Me), firstColumn As New Range(ws, Row, Column, r2, Column)
            firstColumn.ForEachFilled(
                Sub(r, c, s)
                    If TextQualifier = XlTextQualifier.xlTextQualifierNone Then
                        s = s.Replace("""", "")
                    ElseIf s.Length > 1 AndAlso s.StartsWith(q) AndAlso s.EndsWith(q) Then
                        s = s.Substring(1, s.Length - 2).Replace(q & q, q)
                    End If
                    ws.SetCell(dest.Row + r - Row, dest.Column, s)
                End Sub)
            Return True
        End Function

        Private Sub ForEachFilled(act As Action(Of Integer, Integer, String))
            For r As Integer = Row To Math.Min(r2, ws.Grid.Count)
                For c As Integer = Column To Math.Min(c2, ws.Grid(r - 1).Count)
                    If Not ws.IsEmpty(r, c) Then act(r, c, _Worksheet.Text(ws.GetCell(r, c)))
                Next
            Next
        End Sub
    End Class
End Namespace
