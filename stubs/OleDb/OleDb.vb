' Replacement for System.Data.OleDb with the Jet 4.0 provider's text and Excel drivers: Jet is
' Windows-only, and Mono's OleDb has no provider here. The framework holds this namespace too, so the
' file is compiled into GarvaNexCommon, where its types win (not into Stubs.vbproj). Only the members
' TcDbClassLite calls, and only the query its callers send, SELECT * FROM [table]:
'   - "text;HDR=..;FMT=Delimited": Data Source is a folder and [name.csv] a file in it, Shift_JIS
'     (Japanese Windows' ANSI code page), comma-separated with "quoted" fields, read by the framework's
'     TextFieldParser (blank lines are skipped, spaces around a field trimmed);
'   - "Excel 8.0;HDR=..;IMEX=1": Data Source is the workbook's path, which TcDbClassLite gives without
'     its ".xls"; the workbook is in the Excel stand-in's file form (stubs/Excel.vb: UTF-8, one line a
'     row, tab-separated cells from column A, one sheet), so [anyname$A2:F100] is that sheet's block,
'     cut at the file's last line;
'   - HDR=YES (the default): the first row names the columns, an empty name is F<n>; HDR=NO: F1..Fn;
'   - values are text and an empty field is DBNull. Jet's guess of number and date columns from a text
'     file's first rows is not made (the callers read the values as text or through Null2Int0); IMEX=1,
'     mixed columns as text, changes nothing since every cell of the file form is text;
'   - nothing is written: ExecuteNonQuery refuses, a transaction has nothing to keep or undo, and the
'     command builder makes no command (Jet's makes no DELETE for a sheet or file, which has no key
'     column, and TcDbClassLite asks for the DELETE first).
Imports System.Data.Common
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.FileIO

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private ReadOnly _source As String
        Private ReadOnly _isExcel As Boolean
        Private ReadOnly _hasHeader As Boolean
        Private _state As ConnectionState = ConnectionState.Closed

        Public Sub New(connectionString As String)
            Dim builder As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
            _source = CStr(builder("Data Source"))
            Dim properties As String() = CStr(builder("Extended Properties")).Split(";"c)
            _isExcel = properties(0).Trim().StartsWith("Excel", StringComparison.OrdinalIgnoreCase)
            _hasHeader = Not properties.Any(Function(p) p.Replace(" ", "").Equals("HDR=NO", StringComparison.OrdinalIgnoreCase))
            If _isExcel AndAlso Not File.Exists(_source) Then _source &= ".xls"
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return _state
            End Get
        End Property

        Public Sub Open()
            _state = ConnectionState.Open
        End Sub

        Public Sub Close()
            _state = ConnectionState.Closed
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>The rows of [name.csv] in the folder, or of [sheet$A1:G99] in the workbook.</summary>
        Friend Function ReadTable(table As String) As DataTable
            Dim rows As New List(Of String())
            Dim width As Integer
            If _isExcel Then
                Dim m As Match = Regex.Match(table, "\$([A-Z]+)([0-9]+):([A-Z]+)([0-9]+)$", RegexOptions.IgnoreCase)
                If Not m.Success Then Throw New ArgumentException("Not a sheet range: " & table)
                Dim first As Integer = ColumnNumber(m.Groups(1).Value)
                width = ColumnNumber(m.Groups(3).Value) - first + 1
                Dim lines As String() = File.ReadAllLines(_source, Encoding.UTF8)
                For r As Integer = CInt(m.Groups(2).Value) To Math.Min(CInt(m.Groups(4).Value), lines.Length)
                    Dim cells As String() = lines(r - 1).Split(ControlChars.Tab)
                    rows.Add(Enumerable.Range(first - 1, width).Select(Function(c) If(c < cells.Length, cells(c), "")).ToArray())
                Next
            Else
                Using parser As New TextFieldParser(Path.Combine(_source, table), Encoding.GetEncoding("Shift_JIS"))
                    parser.SetDelimiters(",")
                    While Not parser.EndOfData
                        rows.Add(parser.ReadFields())
                    End While
                End Using
                width = rows.Select(Function(f) f.Length).DefaultIfEmpty(0).Max()
            End If

            Dim result As New DataTable
            For c As Integer = 0 To width - 1
                Dim name As String = If(_hasHeader AndAlso rows.Count > 0 AndAlso c < rows(0).Length, rows(0)(c), "")
                result.Columns.Add(If(name = "", "F" & (c + 1), name), GetType(String))
            Next
            For Each fields As String() In rows.Skip(If(_hasHeader, 1, 0))
                result.Rows.Add(Enumerable.Range(0, width).Select(Function(c) If(c < fields.Length AndAlso fields(c) <> "", CObj(fields(c)), DBNull.Value)).ToArray())
            Next
            Return result
        End Function

        Private Shared Function ColumnNumber(letters As String) As Integer
            Dim n As Integer = 0
            For Each ch As Char In letters.ToUpperInvariant()
                n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            Return n
        End Function
    End Class

    ''' <summary>Nothing is written through these drivers, so a transaction has nothing to keep or undo.</summary>
    Public Class OleDbTransaction
        Public Sub Commit()
        End Sub

        Public Sub Rollback()
        End Sub
    End Class

    Public Class OleDbCommand
        Public Sub New(commandText As String, connection As OleDbConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public Property Transaction As OleDbTransaction

        Public Function ExecuteNonQuery() As Integer
            Throw New NotSupportedException("The text and Excel drivers here only read: " & CommandText)
        End Function

        ''' <summary>The table that SELECT * FROM [table] gives.</summary>
        Friend Function ReadTable() As DataTable
            Dim m As Match = Regex.Match(CommandText, "^\s*SELECT\s+\*\s+FROM\s+\[([^\]]+)\]\s*$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New NotSupportedException("Only SELECT * FROM [table] is read: " & CommandText)
            Return Connection.ReadTable(m.Groups(1).Value)
        End Function
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(selectCommandText As String, selectConnectionString As String)
            Me.New(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        Public Property SelectCommand As OleDbCommand
        Public Property InsertCommand As OleDbCommand
        Public Property UpdateCommand As OleDbCommand
        Public Property DeleteCommand As OleDbCommand

        ''' <summary>Adds the selected rows to the data set as a table named srcTable; gives their count.</summary>
        Public Function Fill(dataSet As DataSet, Optional srcTable As String = "Table") As Integer
            Dim table As DataTable = SelectCommand.ReadTable()
            table.TableName = srcTable
            dataSet.Tables.Add(table)
            Return table.Rows.Count
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Nothing is written, and a sheet or a text file has no key column: no command is made.</summary>
    Public Class OleDbCommandBuilder
        Public Sub New(adapter As OleDbDataAdapter)
        End Sub

        Public Function GetInsertCommand() As OleDbCommand
            Throw New InvalidOperationException("The text and Excel drivers here only read.")
        End Function

        Public Function GetUpdateCommand() As OleDbCommand
            Throw New InvalidOperationException("No key column: no UPDATE command is made.")
        End Function

        Public Function GetDeleteCommand() As OleDbCommand
            Throw New InvalidOperationException("No key column: no DELETE command is made.")
        End Function
    End Class

End Namespace
