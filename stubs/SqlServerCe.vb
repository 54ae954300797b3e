' Replacement for SQL Server Compact (System.Data.SqlServerCe): Windows-only, and no package is
' served here. Only the members TcDbClassLite and the program call. The work is handed on to
' SQLite through Mono's Mono.Data.Sqlite; the .sdf file is an SQLite database, the password of the
' connection string is not used, and the program's SQL CE dialect is turned into SQLite's
' (string "+" is "||", a bit compared with 'True'/'False' is 1/0).
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Implements IDisposable

        Friend ReadOnly Inner As SqliteConnection

        Public Sub New(connectionString As String)
            ' Only Data Source is carried over to SQLite. FailIfMissing makes Open throw on a
            ' missing file rather than create an empty database, so a wrong path still fails as it
            ' does with SQL CE.
            Inner = New SqliteConnection("Data Source=" & DatabaseFile(connectionString) & ";FailIfMissing=True")
        End Sub

        ''' <summary>The file named by Data Source, with |DataDirectory| resolved as .NET does for a desktop program.</summary>
        Private Shared Function DatabaseFile(connectionString As String) As String
            Dim builder As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
            Dim file As String = CStr(builder("Data Source")).Replace("\"c, Path.DirectorySeparatorChar)
            Const macro As String = "|DataDirectory|"
            If file.StartsWith(macro, StringComparison.OrdinalIgnoreCase) Then
                Dim root As String = TryCast(AppDomain.CurrentDomain.GetData("DataDirectory"), String)
                If String.IsNullOrEmpty(root) Then root = AppDomain.CurrentDomain.BaseDirectory
                file = file.Substring(macro.Length)
                If Not file.StartsWith(root.TrimEnd(Path.DirectorySeparatorChar)) Then
                    file = Path.Combine(root, file.TrimStart(Path.DirectorySeparatorChar))
                End If
            End If
            Return file
        End Function

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Function BeginTransaction() As SqlCeTransaction
            Return New SqlCeTransaction(Inner.BeginTransaction(), Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class SqlCeTransaction
        Implements IDisposable

        Friend ReadOnly Inner As SqliteTransaction
        Private ReadOnly _connection As SqlCeConnection

        Friend Sub New(inner As SqliteTransaction, connection As SqlCeConnection)
            Me.Inner = inner
            _connection = connection
        End Sub

        Public ReadOnly Property Connection As SqlCeConnection
            Get
                Return _connection
            End Get
        End Property

        Public Sub Commit()
            Inner.Commit()
        End Sub

        Public Sub Rollback()
            Inner.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class SqlCeCommand
        Friend ReadOnly Inner As SqliteCommand
        Private _connection As SqlCeConnection
        Private _transaction As SqlCeTransaction

        Public Sub New()
            Inner = New SqliteCommand()
        End Sub

        Public Sub New(commandText As String, connection As SqlCeConnection, Optional transaction As SqlCeTransaction = Nothing)
            Me.New()
            Me.CommandText = commandText
            Me.Connection = connection
            Me.Transaction = transaction
        End Sub

        Friend Sub New(inner As SqliteCommand, connection As SqlCeConnection)
            Me.Inner = inner
            _connection = connection
        End Sub

        ''' <summary>
        ''' Unlike SQL CE, where CommandText gives back the text as it was set, the getter here
        ''' returns the SQLite rewrite. For example, "SELECT a + 'x' FROM t WHERE b = 'True'" is
        ''' split into the literals 'x' and 'True'. The "+ " before 'x' becomes "|| ", and 'True'
        ''' after "= " becomes 1, so the text reads back as "SELECT a || 'x' FROM t WHERE b = 1".
        ''' </summary>
        Public Property CommandText As String
            Get
                Return Inner.CommandText
            End Get
            Set(value As String)
                Inner.CommandText = ToSqlite(value)
            End Set
        End Property

        Public Property Connection As SqlCeConnection
            Get
                Return _connection
            End Get
            Set(value As SqlCeConnection)
                _connection = value
                Inner.Connection = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public Property Transaction As SqlCeTransaction
            Get
                Return _transaction
            End Get
            Set(value As SqlCeTransaction)
                _transaction = value
                Inner.Transaction = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function

        ''' <summary>
        ''' SQL CE's dialect in SQLite's words: "+" beside a string literal joins text, and a
        ''' 'True'/'False' literal compared with or set into a bit column is 1/0.
        ''' </summary>
        Friend Shared Function ToSqlite(sql As String) As String
            If sql Is Nothing Then Return Nothing
            ' Odd items are the quoted literals, even items the text between them.
            Dim parts As String() = Regex.Split(sql, "('(?:[^']|'')*')")
            For i As Integer = 1 To parts.Length - 2 Step 2
                parts(i - 1) = Regex.Replace(parts(i - 1), "\+(\s*)$", "||$1")
                parts(i + 1) = Regex.Replace(parts(i + 1), "^(\s*)\+", "$1||")
                Dim bit As String = parts(i).ToUpperInvariant()
                If (bit = "'TRUE'" OrElse bit = "'FALSE'") AndAlso Regex.IsMatch(parts(i - 1), "(=|<>)\s*$") Then
                    parts(i) = If(bit = "'TRUE'", "1", "0")
                End If
            Next
            Return String.Concat(parts)
        End Function
    End Class

    Public Class SqlCeDataAdapter
        Implements IDisposable

        Friend ReadOnly Inner As New SqliteDataAdapter()
        Private _select, _insert, _update, _delete As SqlCeCommand

        Public Sub New()
        End Sub

        Public Sub New(selectCommandText As String, selectConnection As SqlCeConnection)
            SelectCommand = New SqlCeCommand(selectCommandText, selectConnection)
        End Sub

        Public Property SelectCommand As SqlCeCommand
            Get
                Return _select
            End Get
            Set(value As SqlCeCommand)
                _select = value
                Inner.SelectCommand = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public Property InsertCommand As SqlCeCommand
            Get
                Return _insert
            End Get
            Set(value As SqlCeCommand)
                _insert = value
                Inner.InsertCommand = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public Property UpdateCommand As SqlCeCommand
            Get
                Return _update
            End Get
            Set(value As SqlCeCommand)
                _update = value
                Inner.UpdateCommand = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public Property DeleteCommand As SqlCeCommand
            Get
                Return _delete
            End Get
            Set(value As SqlCeCommand)
                _delete = value
                Inner.DeleteCommand = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public Property AcceptChangesDuringUpdate As Boolean
            Get
                Return Inner.AcceptChangesDuringUpdate
            End Get
            Set(value As Boolean)
                Inner.AcceptChangesDuringUpdate = value
            End Set
        End Property

        Public Function Fill(dataSet As DataSet) As Integer
            Return Inner.Fill(dataSet)
        End Function

        Public Function Fill(dataSet As DataSet, srcTable As String) As Integer
            Return Inner.Fill(dataSet, srcTable)
        End Function

        Public Function Update(dataTable As DataTable) As Integer
            Return Inner.Update(dataTable)
        End Function

        Public Function Update(dataSet As DataSet) As Integer
            Return Inner.Update(dataSet)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class SqlCeCommandBuilder
        Private ReadOnly _inner As SqliteCommandBuilder
        Private ReadOnly _adapter As SqlCeDataAdapter

        Public Sub New(adapter As SqlCeDataAdapter)
            _adapter = adapter
            _inner = New SqliteCommandBuilder(adapter.Inner)
        End Sub

        Private Function Wrap(command As SqliteCommand) As SqlCeCommand
            Return New SqlCeCommand(command, _adapter.SelectCommand.Connection)
        End Function

        Public Function GetInsertCommand() As SqlCeCommand
            Return Wrap(_inner.GetInsertCommand())
        End Function

        Public Function GetUpdateCommand() As SqlCeCommand
            Return Wrap(_inner.GetUpdateCommand())
        End Function

        Public Function GetDeleteCommand() As SqlCeCommand
            Return Wrap(_inner.GetDeleteCommand())
        End Function
    End Class

End Namespace
