' Stand-in for Microsoft Excel (Microsoft.Office.Interop.Excel), a host program that this machine
' lacks and whose interop assembly no registry serves. Only the members ExcelToolV14 calls. No Excel
' runs behind it: an application keeps its workbooks' cells in memory, Open reads a workbook file
' whole and SaveAs writes it whole, in one plain text form of this stand-in's own:
'   - UTF-8 text; line n is row n, and its fields, separated by tabs, are the cells from column A on;
'   - a file holds one sheet, sheet 1 ("Sheet1"), the only sheet a workbook has here;
'   - a cell is text, and an empty field is an empty cell; a cell's text holds no tab or line break;
'   - Value2 gives a cell's text back as written: there are no numbers, dates or formulas.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlFindLookIn
        xlFormulas
    End Enum

    Public Enum XlSearchOrder
        xlByRows
        xlByColumns
    End Enum

    ''' <summary>Find searches backwards, the one direction its callers use.</summary>
    Public Enum XlSearchDirection
        xlPrevious
    End Enum

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        Public Property DisplayAlerts As Boolean = True

        ''' <summary>Closes every workbook without saving it.</summary>
        Public Sub Quit()
            Workbooks.Books.Clear()
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    ''' <summary>The open workbooks of an application.</summary>
    Public Class Workbooks
        Implements IEnumerable

        Friend ReadOnly Books As New List(Of Workbook)
        Private _added As Integer

        ''' <summary>Reads a workbook file; the fourteen further arguments, left empty by the caller, are not used.</summary>
        Public Function Open(fileName As String, Optional a2 As Object = Nothing, Optional a3 As Object = Nothing,
                             Optional a4 As Object = Nothing, Optional a5 As Object = Nothing, Optional a6 As Object = Nothing,
                             Optional a7 As Object = Nothing, Optional a8 As Object = Nothing, Optional a9 As Object = Nothing,
                             Optional a10 As Object = Nothing, Optional a11 As Object = Nothing, Optional a12 As Object = Nothing,
                             Optional a13 As Object = Nothing, Optional a14 As Object = Nothing, Optional a15 As Object = Nothing) As Workbook
            Dim book As New Workbook(Me, Path.GetFileName(fileName))
            Dim lines As String() = File.ReadAllLines(fileName, Encoding.UTF8)
            For r As Integer = 0 To lines.Length - 1
                Dim fields As String() = lines(r).Split(ControlChars.Tab)
                For c As Integer = 0 To fields.Length - 1
                    book.Worksheets.Sheet.SetCell(r + 1, c + 1, fields(c))
                Next
            Next
            Books.Add(book)
            Return book
        End Function

        ''' <summary>A new empty workbook, named Book1, Book2, ... until it is saved.</summary>
        Public Function Add() As Workbook
            _added += 1
            Dim book As New Workbook(Me, "Book" & _added)
            Books.Add(book)
            Return book
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Books.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _owner As Workbooks

        Friend Sub New(owner As Workbooks, name As String)
            _owner = owner
            Me.Name = name
            Worksheets = New Sheets(Me)
        End Sub

        ''' <summary>The file name, without its folder.</summary>
        Public Property Name As String
        Public Property Saved As Boolean
        Public ReadOnly Property Worksheets As Sheets

        ''' <summary>Closes the workbook; what was not saved is lost.</summary>
        Public Sub Close()
            _owner.Books.Remove(Me)
        End Sub
    End Class

    ''' <summary>The sheets of a workbook: here always the one sheet.</summary>
    Public Class Sheets
        Friend ReadOnly Sheet As Worksheet

        Friend Sub New(book As Workbook)
            Sheet = New Worksheet(book)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return 1
            End Get
        End Property

        ''' <summary>Sheet number index, from 1.</summary>
        Public Function Item(index As Integer) As Worksheet
            If index <> 1 Then Throw New ArgumentOutOfRangeException(NameOf(index))
            Return Sheet
        End Function
    End Class

    Public Class Worksheet
        Private ReadOnly _book As Workbook
        ''' <summary>The text of each cell that is not empty, by (row, column).</summary>
        Friend ReadOnly Values As New Dictionary(Of Tuple(Of Integer, Integer), String)

        Friend Sub New(book As Workbook)
            _book = book
        End Sub

        Public ReadOnly Property Name As String = "Sheet1"

        ''' <summary>Every cell of the sheet; Cells(row, column) is one of them.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, Integer.MaxValue, Integer.MaxValue)
            End Get
        End Property

        ''' <summary>From A1 to the last row and the last column that hold a value.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                If Values.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, 1, 1, Values.Keys.Max(Function(k) k.Item1), Values.Keys.Max(Function(k) k.Item2))
            End Get
        End Property

        ''' <summary>The cells of an address such as "B5" or "B5:C7".</summary>
        Public Function Range(address As String) As Range
            Dim m As Match = Regex.Match(address.ToUpperInvariant(), "^([A-Z]+)([0-9]+)(?::([A-Z]+)([0-9]+))?$")
            If Not m.Success Then Throw New ArgumentException("Not a cell address: " & address)
            Dim lastCol As Group = If(m.Groups(3).Success, m.Groups(3), m.Groups(1))
            Dim lastRow As Group = If(m.Groups(4).Success, m.Groups(4), m.Groups(2))
            Return New Range(Me, CInt(m.Groups(2).Value), ColumnNumber(m.Groups(1).Value), CInt(lastRow.Value), ColumnNumber(lastCol.Value))
        End Function

        Private Shared Function ColumnNumber(letters As String) As Integer
            Dim n As Integer = 0
            For Each ch As Char In letters
                n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            Return n
        End Function

        ''' <summary>Writes the workbook (its one sheet) to a file, replacing one that is there; the workbook takes the file's name.</summary>
        Public Sub SaveAs(fileName As String)
            Dim lines As New List(Of String)
            Dim rows As Integer = If(Values.Count = 0, 0, Values.Keys.Max(Function(k) k.Item1))
            For r As Integer = 1 To rows
                Dim row As Integer = r
                Dim cols As Integer = Values.Keys.Where(Function(k) k.Item1 = row).Select(Function(k) k.Item2).DefaultIfEmpty(0).Max()
                lines.Add(String.Join(ControlChars.Tab, Enumerable.Range(1, cols).Select(Function(c) GetCell(row, c))))
            Next
            File.WriteAllLines(fileName, lines, New UTF8Encoding(False))
            _book.Name = Path.GetFileName(fileName)
        End Sub

        Friend Function GetCell(row As Integer, column As Integer) As String
            Dim text As String = Nothing
            Values.TryGetValue(Tuple.Create(row, column), text)
            Return text
        End Function

        Friend Sub SetCell(row As Integer, column As Integer, text As String)
            If String.IsNullOrEmpty(text) Then
                Values.Remove(Tuple.Create(row, column))
            Else
                Values(Tuple.Create(row, column)) = text
            End If
        End Sub
    End Class

    ''' <summary>A block of cells of a sheet, from (Row, Column) to (lastRow, lastColumn).</summary>
    Public Class Range
        Private ReadOnly _sheet As Worksheet
        Private ReadOnly _lastRow As Integer
        Private ReadOnly _lastColumn As Integer

        Friend Sub New(sheet As Worksheet, row As Integer, column As Integer, lastRow As Integer, lastColumn As Integer)
            _sheet = sheet
            Me.Row = row
            Me.Column = column
            _lastRow = lastRow
            _lastColumn = lastColumn
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer

        ''' <summary>The cell at (row, column) counted from the block's first cell, from 1.</summary>
        Default Public ReadOnly Property Item(row As Integer, column As Integer) As Range
            Get
                Return New Range(_sheet, Me.Row + row - 1, Me.Column + column - 1, Me.Row + row - 1, Me.Column + column - 1)
            End Get
        End Property

        ''' <summary>The text of the first cell, Nothing when it is empty.</summary>
        Public ReadOnly Property Value2 As Object
            Get
                Return _sheet.GetCell(Row, Column)
            End Get
        End Property

        ''' <summary>Sets the block's cells from a two-dimensional array, [0, 0] into the first cell.</summary>
        Public WriteOnly Property Value As Object
            Set(value As Object)
                Dim values As Object(,) = DirectCast(value, Object(,))
                For r As Integer = 0 To values.GetUpperBound(0)
                    For c As Integer = 0 To values.GetUpperBound(1)
                        _sheet.SetCell(Row + r, Column + c, If(values(r, c) Is Nothing, Nothing, CStr(values(r, c))))
                    Next
                Next
            End Set
        End Property

        ''' <summary>
        ''' The last cell of the block, in searchOrder, whose text is Like what ("*": any value). The search
        ''' starts from the end of the block, as it does with no after cell; the other arguments are not used.
        ''' Nothing when no cell matches.
        ''' </summary>
        Public Function Find(what As Object, after As Object, lookIn As XlFindLookIn, lookAt As Object,
                             searchOrder As XlSearchOrder, searchDirection As XlSearchDirection, matchCase As Object,
                             matchByte As Object, searchFormat As Object) As Range
            Dim hits = _sheet.Values.Where(Function(v) v.Key.Item1 >= Row AndAlso v.Key.Item1 <= _lastRow AndAlso
                                               v.Key.Item2 >= Column AndAlso v.Key.Item2 <= _lastColumn AndAlso
                                               v.Value Like CStr(what)).Select(Function(v) v.Key)
            Dim ordered = If(searchOrder = XlSearchOrder.xlByRows,
                             hits.OrderBy(Function(k) k.Item1).ThenBy(Function(k) k.Item2),
                             hits.OrderBy(Function(k) k.Item2).ThenBy(Function(k) k.Item1))
            Dim last As Tuple(Of Integer, Integer) = ordered.LastOrDefault()
            If last Is Nothing Then Return Nothing
            Return Item(last.Item1 - Row + 1, last.Item2 - Column + 1)
        End Function
    End Class

End Namespace
