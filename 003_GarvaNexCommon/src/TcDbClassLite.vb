' Wraps one SQL Server Compact connection and two OleDb connections, one for XLS workbooks and one
' for CSV folders. Each method picks the provider by a FILETYPE argument that defaults to SDF. A
' caller builds a connection with the string constructor or with NewConnection, which can derive
' the string from FileFullPath, IsHeaderFieldUse, IsIMEX and Password through GetConstr. Reads
' then go through SelectData or GetNewId and writes through UpdateData. A write runs in a one-shot
' transaction, in a caller-held transaction from DoBeginTransaction ended by DoEndTransaction, or
' in the shared _cmdAuto transaction from DoBeginTransactionAuto, used by AUTO-mode calls and
' ended by DoEndTransactionAuto. All of these share the per-type connection, adapter and
' transaction fields, so each call leaves them in the state the next call expects.
Imports System.Data.SqlServerCe
Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' The class does not implement IDisposable; its Dispose method takes a FILETYPE and releases only
''' that type's connection.
''' </summary>
Public Class TcDbClassLite
	'These variables are declared within class 
	Private _connectionCe As SqlCeConnection
	''' <summary>
	''' Each provider has its own connection, adapter, command builder and transaction field, and a
	''' method touches only the set picked by its FILETYPE argument. The string constructor fills in
	''' one set; NewConnection first clears all three connections and adapters and then builds one
	''' set.
	''' </summary>
	Private _dataAdapterCe As SqlCeDataAdapter
	Private _comandBuilderCe As SqlCeCommandBuilder
	Private _TrnsactionCe As SqlCeTransaction
	Private _connectionXls As OleDbConnection
	Private _dataAdapterXls As OleDbDataAdapter
	Private _dataAdapterXlsR As OleDbDataReader
	Private _comandBuilderXls As OleDbCommandBuilder
	''' <summary>
	''' Set by UpdateData, DoBeginTransaction and DoBeginTransactionAuto; read by UpdateDataAuto and
	''' DoEndTransactionAuto.
	''' </summary>
	Private _TransactionXls As OleDbTransaction
	Private _connectionCsv As OleDbConnection
	Private _dataAdapterCsv As OleDbDataAdapter
	Private _dataAdapterCsvR As OleDbDataReader
	Private _comandBuilderCsv As OleDbCommandBuilder
	''' <summary>
	''' Set by the same methods as _TransactionXls; SelectData also attaches it to its CSV command
	''' in AUTO mode.
	''' </summary>
	Private _TransactionCsv As OleDbTransaction
	''' <summary>
	''' Created only by DoBeginTransactionAuto, with a transaction on _connectionCe. Every SDF call
	''' made with TRN_TYPE.AUTO reuses it by swapping CommandText, so DoBeginTransactionAuto must
	''' run first or those calls dereference Nothing.
	''' </summary>
	Private _cmdAuto As SqlCeCommand

	'Field have been declared
	Private _pIsIMEX As Boolean
	''' <summary>
	''' Path read by GetConstr. For SDF it is appended after the |DataDirectory| token, for CSV only
	''' its directory is used, and for XLS its last four characters are cut off. Both constructors
	''' reset it to empty, so it must be set through FileFullPath before NewConnection is called
	''' without a connection string.
	''' </summary>
	Private _pFileFillPath As String
	''' <summary>
	''' Chooses HDR=YES or HDR=NO in the XLS and CSV strings built by GetConstr.
	''' </summary>
	Private _pIsHeaderFieldUse As Boolean
	Private _LoginID As String
	''' <summary>
	''' Read only by GetConstr, and only for SDF, where a non-empty value is appended as a Password
	''' part.
	''' </summary>
	Private _Password As String
	''' <summary>
	''' Replaced by NewTableInfomation and exposed through NewTable.
	''' </summary>
	Private _newTable As C_TableManager

	''' <summary>
	''' When True, GetConstr adds IMEX=1 to the XLS connection string; when False that part is left
	''' empty.
	''' </summary>
	Public Property IsIMEX() As Boolean
		Set(Value As Boolean)
			_pIsIMEX = Value
		End Set
		Get
			Return _pIsIMEX
		End Get
	End Property
	Public Property FileFullPath() As String
		Set(Value As String)
			_pFileFillPath = Value
		End Set
		Get
			Return _pFileFillPath
		End Get
	End Property
	Public Property IsHeaderFieldUse() As Boolean
		Set(Value As Boolean)
			_pIsHeaderFieldUse = Value
		End Set
		Get
			Return _pIsHeaderFieldUse
		End Get
	End Property
	Public Property LoginID() As String
		Set(Value As String)
			_LoginID = Value
		End Set
		Get
			Return _LoginID
		End Get
	End Property
	Public Property Password() As String
		Set(Value As String)
			_Password = Value
		End Set
		Get
			Return _Password
		End Get
	End Property
	Public Property NewTable() As C_TableManager
		Set(Value As C_TableManager)
			Me._newTable = Value
		End Set
		Get
			Return _newTable
		End Get
	End Property


	''' <summary>
	''' Exposes the adapter whose insert, update and delete commands the constructor, NewConnection
	''' or a begin-transaction method built, so a caller can pass changed rows to its Update.
	''' </summary>
	Public Property DataAdapterCe() As SqlCeDataAdapter
		Set(Value As SqlCeDataAdapter)
			_dataAdapterCe = Value
		End Set
		Get
			Return _dataAdapterCe
		End Get
	End Property
	Public Property DataAdapterXls() As OleDbDataAdapter
		Set(Value As OleDbDataAdapter)
			_dataAdapterXls = Value
		End Set
		Get
			Return _dataAdapterXls
		End Get
	End Property
	Public Property DataAdapterCsv() As OleDbDataAdapter
		Set(Value As OleDbDataAdapter)
			_dataAdapterCsv = Value
		End Set
		Get
			Return _dataAdapterCsv
		End Get
	End Property
	Public Property CommandBuilderCe() As SqlCeCommandBuilder
		Set(Value As SqlCeCommandBuilder)
			_comandBuilderCe = Value
		End Set
		Get
			Return _comandBuilderCe
		End Get
	End Property
	Public Property CommandBuilderXls() As OleDbCommandBuilder
		Set(Value As OleDbCommandBuilder)
			_comandBuilderXls = Value
		End Set
		Get
			Return _comandBuilderXls
		End Get
	End Property
	Public Property CommandBuilderCsv() As OleDbCommandBuilder
		Set(Value As OleDbCommandBuilder)
			_comandBuilderCsv = Value
		End Set
		Get
			Return _comandBuilderCsv
		End Get
	End Property


	'分類(File Type)
	Public Enum FILETYPE
		''' <summary>
		''' MDF (value 0) is matched by no Select Case in this class. Open, Close and Dispose return
		''' True without touching a connection, SelectData returns an empty DataSet, GetNewId
		''' returns "0" and UpdateData returns 0.
		''' </summary>
		MDF         'SQL Serveｒ
		SDF         'SQL Ce
		OLEDB_XLS
		OLEDB_CSV
		''' <summary>
		''' Every alias from here down to SDF_TABLE shares SDF's value, so Select Case cannot tell
		''' them apart and passing any of them is the same as passing SDF.
		''' </summary>
		SQLCE = SDF
		FILE_MOBILE = SDF
		SQLSERVERCE_SDF = SDF
		GENERAL = SDF
		CORE = SDF
		SDF_TABLE = SDF
		''' <summary>
		''' CSV equals OLEDB_CSV; no alias maps to OLEDB_XLS.
		''' </summary>
		CSV = OLEDB_CSV
	End Enum
	'Transaction Types
	Public Enum TRN_TYPE
		''' <summary>
		''' Only NORMAL and AUTO are distinct values. In NORMAL mode a read opens and closes its own
		''' connection; in AUTO mode it reuses the transaction from DoBeginTransactionAuto and
		''' leaves the connection open.
		''' </summary>
		NORMAL
		AUTO
		''' <summary>
		''' Every alias below equals NORMAL and behaves exactly like it.
		''' </summary>
		NONE = NORMAL
		SD = NORMAL
		MAIN = NORMAL
		[NOTHING] = NORMAL
		NEW_SC = NORMAL
		CREATE = NORMAL
	End Enum


	''' <summary>
	''' Creates no connection or adapter, so NewConnection must be called before any method that
	''' uses one. The connectionCe setting is only tested here, not used; if the test fails,
	''' DataException is thrown.
	''' </summary>
	Public Sub New()
		_pFileFillPath = ""
		_pIsHeaderFieldUse = False
		If My.Settings.connectionCe <> Nothing Then
			_dataAdapterCe = Nothing
			_connectionCe = Nothing
			_TrnsactionCe = Nothing
			_pFileFillPath = ""
		Else
			Throw New DataException
		End If
	End Sub
	'Initialized
	Public Sub New(ByVal constr As String, Optional ByVal tableName As String = "",
		 Optional ByVal type As FILETYPE = FILETYPE.SDF)
		' Builds only the connection for the given type and does not open it. With a table name,
		' the adapter gets a SELECT * query and a command builder derives the delete, insert and
		' update commands from it. Deriving them reads the table's schema, so a table that cannot
		' be read makes the constructor throw.
		_pFileFillPath = ""
		_pIsHeaderFieldUse = False

		Try
			Select Case type
				Case FILETYPE.SDF
					_connectionCe = New SqlCeConnection(constr)
					If tableName <> "" Then
						_dataAdapterCe = New SqlCeDataAdapter("SELECT * FROM " & tableName, _connectionCe)
						_comandBuilderCe = New SqlCeCommandBuilder(_dataAdapterCe)
						_dataAdapterCe.DeleteCommand = _comandBuilderCe.GetDeleteCommand()
						_dataAdapterCe.InsertCommand = _comandBuilderCe.GetInsertCommand()
						_dataAdapterCe.UpdateCommand = _comandBuilderCe.GetUpdateCommand()
					Else
						_dataAdapterCe = New SqlCeDataAdapter()
					End If
				Case FILETYPE.OLEDB_XLS
					_connectionXls = New OleDbConnection(constr)
					If tableName <> "" Then
						' The brackets let sheet names such as Sheet1$, or names with spaces,
						' serve as OleDb table names; the SDF query above puts no brackets around
						' the name.
						_dataAdapterXls = New OleDbDataAdapter("SELECT * FROM [" & tableName & "]", _connectionXls)
						_comandBuilderXls = New OleDbCommandBuilder(_dataAdapterXls)
						_dataAdapterXls.DeleteCommand = _comandBuilderXls.GetDeleteCommand()
						_dataAdapterXls.InsertCommand = _comandBuilderXls.GetInsertCommand()
						_dataAdapterXls.UpdateCommand = _comandBuilderXls.GetUpdateCommand()
					Else
						' Without a table name this adapter creates its own connection from the
						' string instead of using _connectionXls; SelectData later replaces its
						' SelectCommand with one on _connectionXls.
						_dataAdapterXls = New OleDbDataAdapter("", constr)
					End If
				Case FILETYPE.OLEDB_CSV
					_connectionCsv = New OleDbConnection(constr)
					If tableName <> "" Then
						_dataAdapterCsv = New OleDbDataAdapter("SELECT * FROM [" & tableName & "]", _connectionCsv)
						_comandBuilderCsv = New OleDbCommandBuilder(_dataAdapterCsv)
						_dataAdapterCsv.DeleteCommand = _comandBuilderCsv.GetDeleteCommand()
						_dataAdapterCsv.InsertCommand = _comandBuilderCsv.GetInsertCommand()
						_dataAdapterCsv.UpdateCommand = _comandBuilderCsv.GetUpdateCommand()
					Else
						_dataAdapterCsv = New OleDbDataAdapter("", constr)
					End If
			End Select
			' The transaction fields and file settings are cleared after the connection is built,
			' so FileFullPath, IsHeaderFieldUse and IsIMEX have to be set after construction.
			_TrnsactionCe = Nothing
			_TransactionXls = Nothing
			_TransactionCsv = Nothing
			_pFileFillPath = ""
			_pIsHeaderFieldUse = False
			_pIsIMEX = False
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	'Create New Connect
	Public Sub NewConnection(Optional ByVal constrIn As String = "", Optional ByVal tblName As String = "",
		 Optional ByVal type As FILETYPE = FILETYPE.SDF)
		' Disposes every existing connection and adapter before building new ones. Afterwards only
		' the chosen type has a connection, and Open or Close on either of the other two types
		' throws. The command builder and transaction fields are not cleared here.
		Dim constr As String

		Try
			If _connectionCe IsNot Nothing Then
				_connectionCe.Dispose()
				_connectionCe = Nothing
			End If
			If _connectionCsv IsNot Nothing Then
				_connectionCsv.Dispose()
				_connectionCsv = Nothing
			End If
			If _connectionXls IsNot Nothing Then
				_connectionXls.Dispose()
				_connectionXls = Nothing
			End If

			If _dataAdapterCe IsNot Nothing Then
				_dataAdapterCe.Dispose()
				_dataAdapterCe = Nothing
			End If

			If _dataAdapterCsv IsNot Nothing Then
				_dataAdapterCsv.Dispose()
				_dataAdapterCsv = Nothing
			End If

			If _dataAdapterXls IsNot Nothing Then
				_dataAdapterXls.Dispose()
				_dataAdapterXls = Nothing
			End If
			' The connection string is chosen in this order: constrIn when it is not empty, else
			' GetConstr built from FileFullPath, else an exception is thrown. For example, an
			' empty constrIn with FileFullPath "data.sdf" uses the SDF string from GetConstr.
			constr = ""
			Select Case type
				Case FILETYPE.SDF
					If constrIn <> "" Then constr = constrIn
					If constr = "" Then
						If _pFileFillPath <> "" Then
							constr = GetConstr(FILETYPE.SDF)
						Else
							Dim ex1 As New Exception("DBパス不明")
							Throw ex1
						End If
					End If
					_connectionCe = New SqlCeConnection(constr)
					If tblName <> "" Then
						_dataAdapterCe = New SqlCeDataAdapter("SELECT * FROM " & tblName, _connectionCe)
						_comandBuilderCe = New SqlCeCommandBuilder(_dataAdapterCe)
						_dataAdapterCe.DeleteCommand = _comandBuilderCe.GetDeleteCommand()
						_dataAdapterCe.InsertCommand = _comandBuilderCe.GetInsertCommand()
						_dataAdapterCe.UpdateCommand = _comandBuilderCe.GetUpdateCommand()
					Else
						_dataAdapterCe = New SqlCeDataAdapter()
					End If
				Case FILETYPE.OLEDB_XLS
					If constrIn <> "" Then constr = constrIn
					If constr = "" Then
						If _pFileFillPath <> "" Then
							constr = GetConstr(FILETYPE.OLEDB_XLS)
						Else
							Dim ex1 As New Exception("DBパス不明")
							Throw ex1
						End If
					End If

					_connectionXls = New OleDbConnection(constr)
					If tblName <> "" Then
						_dataAdapterXls = New OleDbDataAdapter("SELECT * FROM [" & tblName & "]", _connectionXls)
						_comandBuilderXls = New OleDbCommandBuilder(_dataAdapterXls)
						_dataAdapterXls.DeleteCommand = _comandBuilderXls.GetDeleteCommand()
						_dataAdapterXls.InsertCommand = _comandBuilderXls.GetInsertCommand()
						_dataAdapterXls.UpdateCommand = _comandBuilderXls.GetUpdateCommand()
					Else
						' Unlike the constructor's version, this empty adapter is tied to
						' _connectionXls, so Open and Close for the XLS type act on the connection
						' it uses.
						_dataAdapterXls = New OleDbDataAdapter("", _connectionXls)
					End If
				Case FILETYPE.OLEDB_CSV
					If constrIn <> "" Then constr = constrIn
					If constr = "" Then
						If _pFileFillPath <> "" Then
							constr = GetConstr(FILETYPE.OLEDB_CSV)
						Else
							Dim ex1 As New Exception("DBパス不明")
							Throw ex1
						End If
					End If

					_connectionCsv = New OleDbConnection(constr)
					If tblName <> "" Then
						_dataAdapterCsv = New OleDbDataAdapter("SELECT * FROM [" & tblName & "]", _connectionCsv)
						_comandBuilderCsv = New OleDbCommandBuilder(_dataAdapterCsv)
						_dataAdapterCsv.DeleteCommand = _comandBuilderCsv.GetDeleteCommand()
						_dataAdapterCsv.InsertCommand = _comandBuilderCsv.GetInsertCommand()
						_dataAdapterCsv.UpdateCommand = _comandBuilderCsv.GetUpdateCommand()
					Else
						_dataAdapterCsv = New OleDbDataAdapter("", _connectionCsv)
					End If
			End Select
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	'Open Database
	Public Function Open(Optional ByVal type As FILETYPE = FILETYPE.SDF) As Boolean
		' Opens only the connection of the given type. It throws if that connection was never
		' created or is already open.
		Try
			Select Case type
				Case FILETYPE.SDF
					_connectionCe.Open()
				Case FILETYPE.OLEDB_XLS
					_connectionXls.Open()
				Case FILETYPE.OLEDB_CSV
					_connectionCsv.Open()
			End Select
			Return True
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	'Close Database
	Public Function Close(Optional ByVal type As FILETYPE = FILETYPE.SDF) As Boolean
		' Closing an already closed ADO.NET connection does not throw, so repeated calls are
		' harmless; a connection that was never created still throws.
		Try
			Select Case type
				Case FILETYPE.SDF
					_connectionCe.Close()
				Case FILETYPE.OLEDB_XLS
					_connectionXls.Close()
				Case FILETYPE.OLEDB_CSV
					_connectionCsv.Close()
			End Select
			Return True
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	'Dispose Database
	Public Function Dispose(Optional ByVal type As FILETYPE = FILETYPE.SDF) As Boolean
		' Disposes the connection but keeps the field pointing at it, so that type needs
		' NewConnection before it can be used again. Adapters are not touched.
		Try
			Select Case type
				Case FILETYPE.SDF
					_connectionCe.Dispose()
				Case FILETYPE.OLEDB_XLS
					_connectionXls.Dispose()
				Case FILETYPE.OLEDB_CSV
					_connectionCsv.Dispose()
			End Select
			Return True
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	'Select Table Data
	Public Function SelectData(ByVal query As String, Optional ByVal type As FILETYPE = FILETYPE.SDF,
								Optional ByVal trnType As TRN_TYPE = TRN_TYPE.NORMAL) As DataSet
		' Returns a DataSet filled by the query, or Nothing when anything throws, such as a bad
		' query or a missing connection. In NORMAL mode the connection is closed again in Finally;
		' in AUTO mode it stays open for the ongoing transaction.
		Dim tDataSet As New DataSet()
		Dim cmd As SqlCeCommand
		Dim cmdXls As OleDbCommand
		Dim cmdcsv As OleDbCommand
		Try
			Select Case type
				Case FILETYPE.SDF
					If trnType = TRN_TYPE.NORMAL Then
						cmd = New SqlCeCommand(query, _connectionCe)
						' Open is called without a state check, so in NORMAL mode the SDF
						' connection must be closed on entry; if it is already open, Open throws
						' and the result is Nothing.
						_connectionCe.Open()
						_dataAdapterCe.SelectCommand = cmd
					Else
						' AUTO mode reuses _cmdAuto, whose connection and transaction were set by
						' DoBeginTransactionAuto, so the read runs inside that transaction.
						_cmdAuto.CommandText = query
						_dataAdapterCe.SelectCommand = _cmdAuto
					End If

					_dataAdapterCe.Fill(tDataSet)
				Case FILETYPE.OLEDB_XLS
					' The XLS connection is not opened here; Fill opens a closed connection itself
					' and closes it again afterwards.
					cmdXls = New OleDbCommand(query, _connectionXls)
					_dataAdapterXls.SelectCommand = cmdXls
					_dataAdapterXls.Fill(tDataSet)
				Case FILETYPE.OLEDB_CSV
					cmdcsv = New OleDbCommand(query, _connectionCsv)
					' In AUTO mode the read joins _TransactionCsv.
					If trnType = TRN_TYPE.AUTO Then cmdcsv.Transaction = _TransactionCsv

					' The state check lets this run on a connection that a transaction has left
					' open.
					If _connectionCsv.State <> ConnectionState.Open Then _connectionCsv.Open()
					_dataAdapterCsv.SelectCommand = cmdcsv
					_dataAdapterCsv.Fill(tDataSet)
			End Select
		Catch ex As Exception
			tDataSet = Nothing   '失敗時 戻り値 Nothing
		Finally
			If (trnType = TRN_TYPE.NORMAL) Then
				Select Case type
					Case FILETYPE.SDF
						If _connectionCe.State = ConnectionState.Open Then
							_connectionCe.Close()
						End If
					Case FILETYPE.OLEDB_XLS
						If _connectionXls.State = ConnectionState.Open Then
							_connectionXls.Close()
						End If
					Case FILETYPE.OLEDB_CSV
						If _connectionCsv.State = ConnectionState.Open Then
							_connectionCsv.Close()
						End If
					Case Else
				End Select
			End If
		End Try

		Return tDataSet
	End Function

	'新しいID獲得
	'課題　ID　マイナスの場合　処理不明
	Public Function GetNewId(ByVal tableName As String, ByVal fieldName As String,
				Optional ByVal type As FILETYPE = FILETYPE.SDF,
				Optional ByVal trnType As TRN_TYPE = TRN_TYPE.NORMAL) As String
		' Finds an unused integer for fieldName in three steps and returns it as a string. First
		' it tries one below the minimum when that is not negative, then one above the maximum,
		' then the first gap found by scanning the column. An empty table, or a MIN that returns
		' NULL, gives "0"; a failure gives "".
		Dim tDataSet As New DataSet()
		Dim retInt As Integer = 0
		Dim retString As String
		Dim sql As String = "SELECT MIN(" & fieldName & ") FROM " & tableName

		Dim cmd As SqlCeCommand
		Dim cmdXls As OleDbCommand
		Dim cmdcsv As OleDbCommand
		Dim row As DataRow

		Try
			Select Case type
				Case FILETYPE.SDF
					If trnType = TRN_TYPE.NORMAL Then
						cmd = New SqlCeCommand(sql, _connectionCe)
						' The connection is opened explicitly so that it stays open through the
						' later MAX and scan queries; Fill leaves a connection open when it found
						' it already open.
						_connectionCe.Open()
						_dataAdapterCe.SelectCommand = cmd
					Else
						_cmdAuto.CommandText = sql
						_dataAdapterCe.SelectCommand = _cmdAuto
					End If
					' Each query fills its own named table (MINTBL, MAXTBL, ALL) in the same
					' DataSet, so later checks look results up by name.
					_dataAdapterCe.Fill(tDataSet, "MINTBL")
				Case FILETYPE.OLEDB_XLS
					cmdXls = New OleDbCommand(sql, _connectionXls)
					_connectionXls.Open()
					_dataAdapterXls.SelectCommand = cmdXls
					_dataAdapterXls.Fill(tDataSet, "MINTBL")

				Case FILETYPE.OLEDB_CSV
					cmdcsv = New OleDbCommand(sql, _connectionCsv)
					_connectionCsv.Open()
					_dataAdapterCsv.SelectCommand = cmdcsv
					_dataAdapterCsv.Fill(tDataSet, "MINTBL")
			End Select
			' MINTBL is missing only when no branch above ran, as with MDF; otherwise the
			' aggregate query returns exactly one row.
			If tDataSet.Tables("MINTBL") IsNot Nothing AndAlso tDataSet.Tables("MINTBL").Rows(0)(0) IsNot Nothing Then
				If tDataSet.Tables("MINTBL").Rows.Count > 0 AndAlso
					Not DBNull.Value.Equals(tDataSet.Tables("MINTBL").Rows(0)(0)) Then
					' Example: a minimum of 5 returns "4". A minimum of 0 or below makes this test
					' false and falls through to the MAX query, with retInt still 0.
					If (CInt(tDataSet.Tables("MINTBL").Rows(0)(0)) - 1) >= 0 Then
						retInt = CInt(tDataSet.Tables("MINTBL").Rows(0)(0)) - 1
						retString = retInt.ToString()
						Return retString
					End If
				Else
					' DBNull means the column holds no values, so 0 is the first ID.
					retString = 0.ToString
					Return retString
				End If
			Else '空テーブルの場合
				retString = 0.ToString
				Return retString
			End If
			'　補助SQL
			sql = "SELECT MAX(" & fieldName & ") FROM " & tableName
			' Example: with minimum 0 and maximum 7 this step returns "8".
			Select Case type
				Case FILETYPE.SDF
					If trnType = TRN_TYPE.NORMAL Then
						' No Open here: in NORMAL mode the connection opened for the MIN query is
						' still open.
						cmd = New SqlCeCommand(sql, _connectionCe)
						_dataAdapterCe.SelectCommand = cmd
					Else
						_cmdAuto.CommandText = sql
						_dataAdapterCe.SelectCommand = _cmdAuto
					End If
					_dataAdapterCe.Fill(tDataSet, "MAXTBL")
				Case FILETYPE.OLEDB_XLS
					cmdXls = New OleDbCommand(sql, _connectionXls)
					_dataAdapterXls.SelectCommand = cmdXls
					_dataAdapterXls.Fill(tDataSet, "MAXTBL")
				Case FILETYPE.OLEDB_CSV
					cmdcsv = New OleDbCommand(sql, _connectionCsv)
					_dataAdapterCsv.SelectCommand = cmdcsv
					_dataAdapterCsv.Fill(tDataSet, "MAXTBL")
			End Select

			' CDec keeps maximum + 1 from overflowing Integer before the test. A maximum of
			' 2147483646 or more fails the test, and the code moves on to look for a gap.
			If tDataSet.Tables("MAXTBL") IsNot Nothing AndAlso CDec(tDataSet.Tables("MAXTBL").Rows(0)(0)) + 1 < Integer.MaxValue Then
				retInt = CInt(tDataSet.Tables("MAXTBL").Rows(0)(0)) + 1
				retString = retInt.ToString()
				Return retString
			End If
			'該当フィールドが数値ない場合

			sql = "SELECT " & fieldName & " FROM " & tableName
			Select Case type
				Case FILETYPE.SDF
					If trnType = TRN_TYPE.NORMAL Then
						cmd = New SqlCeCommand(sql, _connectionCe)
						' The state check lets this step work whether or not earlier steps left
						' the connection open.
						If _connectionCe.State <> ConnectionState.Open Then _connectionCe.Open()
						_dataAdapterCe.SelectCommand = cmd
					Else
						_cmdAuto.CommandText = sql
						_dataAdapterCe.SelectCommand = _cmdAuto
					End If
					_dataAdapterCe.Fill(tDataSet, "ALL")
				Case FILETYPE.OLEDB_XLS
					cmdXls = New OleDbCommand(sql, _connectionXls)
					If _connectionXls.State <> ConnectionState.Open Then _connectionXls.Open()
					_dataAdapterXls.SelectCommand = cmdXls
					_dataAdapterXls.Fill(tDataSet, "ALL")

				Case FILETYPE.OLEDB_CSV
					cmdcsv = New OleDbCommand(sql, _connectionCsv)
					If _connectionCsv.State <> ConnectionState.Open Then _connectionCsv.Open()
					_dataAdapterCsv.SelectCommand = cmdcsv
					_dataAdapterCsv.Fill(tDataSet, "ALL")
			End Select

			If tDataSet.Tables("ALL") IsNot Nothing AndAlso tDataSet.Tables("ALL").Rows.Count > 0 Then

				' Walks the rows in the order the query returns them, counting up from 0 while
				' each value is at or below the counter; the first value above the counter marks a
				' gap. Example: values 0, 1, 3 take the counter from 0 to 1 to 2, then 3 is above
				' 2, so "2" is returned.
				For Each row In tDataSet.Tables("ALL").Rows
					If retInt >= CInt(row(0)) Then
						retInt += 1
					Else
						retString = retInt.ToString()
						Return retString
					End If
				Next
				' When no gap is found, the counter after the last row is the candidate; above
				' 2147483646 there is no room left, so "" is returned.
				If retInt > 2147483646 Then
					Return ""
				Else
					retString = retInt.ToString()
					Return retString
				End If

			Else
				' With no rows to scan, "0" is returned.
				If tDataSet IsNot Nothing Then
					Return "0"
				Else
					Return ""
				End If
			End If
		Catch ex As Exception
			tDataSet = Nothing   '失敗時 戻り値 Nothing
		Finally
			' Only NORMAL mode closes the connection; AUTO mode leaves it open because _cmdAuto's
			' transaction needs it until DoEndTransactionAuto.
			If (trnType = TRN_TYPE.NORMAL) Then
				Select Case type
					Case FILETYPE.SDF
						If _connectionCe.State = ConnectionState.Open Then
							_connectionCe.Close()
						End If
					Case FILETYPE.OLEDB_XLS
						If _connectionXls.State = ConnectionState.Open Then
							_connectionXls.Close()
						End If
					Case FILETYPE.OLEDB_CSV
						If _connectionCsv.State = ConnectionState.Open Then
							_connectionCsv.Close()
						End If
					Case Else
				End Select
			End If
		End Try
		' This is reached only after an exception. It returns an empty string, as when no ID is
		' available.
		Return ""
	End Function


	'Insert, Update, Delete
	Public Function UpdateData(ByVal query As String, Optional ByVal type As FILETYPE = FILETYPE.SDF) As Integer
		' Runs one statement in its own transaction: it opens the connection, begins the
		' transaction, executes, commits and returns the number of affected rows. On any failure
		' it rolls back whichever transaction the field holds, ignores errors from that rollback,
		' and returns -1.
		Dim upRows As Integer
		'---file type checking
		Try
			Select Case type
				Case FILETYPE.SDF
					Dim cmd As New SqlCeCommand(query, _connectionCe)

					' Open has no state check, so the connection must be closed on entry, as it is
					' after a NORMAL-mode SelectData; an already open connection makes this call
					' return -1.
					_connectionCe.Open()
					_TrnsactionCe = _connectionCe.BeginTransaction()
					cmd.Transaction = _TrnsactionCe
					upRows = cmd.ExecuteNonQuery()
					_TrnsactionCe.Commit()
				Case FILETYPE.OLEDB_XLS
					Dim cmdXls As New OleDbCommand(query, _connectionXls)
					_connectionXls.Open()
					_TransactionXls = _connectionXls.BeginTransaction()
					cmdXls.Transaction = _TransactionXls
					upRows = cmdXls.ExecuteNonQuery()
					_TransactionXls.Commit()
				Case FILETYPE.OLEDB_CSV
					Dim cmdcsv As New OleDbCommand(query, _connectionCsv)
					_connectionCsv.Open()
					_TransactionCsv = _connectionCsv.BeginTransaction()
					cmdcsv.Transaction = _TransactionCsv
					upRows = cmdcsv.ExecuteNonQuery()
					_TransactionCsv.Commit()
			End Select
		Catch ex As Exception
			'注意：エラー時Transactionの場合は
			Try
				Select Case type
					Case FILETYPE.SDF
						If (_TrnsactionCe IsNot Nothing) Then
							_TrnsactionCe.Rollback()
						End If
					Case FILETYPE.OLEDB_XLS
						If (_TransactionXls IsNot Nothing) Then
							_TransactionXls.Rollback()
						End If
					Case FILETYPE.OLEDB_CSV
						If (_TransactionCsv IsNot Nothing) Then
							_TransactionCsv.Rollback()
						End If
				End Select
			Catch ex2 As Exception

			Finally
				upRows = -1
			End Try
		Finally
			' Only the SDF connection is closed here; an XLS or CSV connection opened above is
			' still open when the method returns.
			If type = FILETYPE.SDF AndAlso _connectionCe IsNot Nothing AndAlso _connectionCe.State = ConnectionState.Open Then
				_connectionCe.Close()
			End If
		End Try
		Return upRows
	End Function

	'Create Transaction
	'Start Transaction 
	Public Function DoBeginTransaction(Optional ByVal tblName As String = "", Optional ByVal type As FILETYPE = FILETYPE.SDF) As Object
		Try
			Select Case type
				Case FILETYPE.SDF
					If _connectionCe.State <> ConnectionState.Open Then
						_connectionCe.Open()
					End If
					_TrnsactionCe = _connectionCe.BeginTransaction

					'Reconfig
					If _dataAdapterCe IsNot Nothing Then
						' A new adapter for tblName replaces the old one, and its commands come
						' from a new command builder.
						If tblName <> "" Then '更新調整 テーブル　変更
							_dataAdapterCe.Dispose()
							_dataAdapterCe = New SqlCeDataAdapter("SELECT * FROM " & tblName, _connectionCe)
							_comandBuilderCe = New SqlCeCommandBuilder(_dataAdapterCe)

							If _dataAdapterCe.InsertCommand IsNot Nothing Then
								'初期後にトランザクション再構成　御前事なく　処理する　ため　（入れ替えの順番は不明になる)
								_dataAdapterCe.InsertCommand.Transaction.Dispose()
								_dataAdapterCe.DeleteCommand.Transaction.Dispose()
								_dataAdapterCe.UpdateCommand.Transaction.Dispose()
							End If

							_dataAdapterCe.InsertCommand = _comandBuilderCe.GetInsertCommand
							_dataAdapterCe.DeleteCommand = _comandBuilderCe.GetDeleteCommand
							_dataAdapterCe.UpdateCommand = _comandBuilderCe.GetUpdateCommand
						Else
							'テーブル名　なし　初期化前の場合　未処理
							If _dataAdapterCe.InsertCommand Is Nothing Then
								' Without tblName, the existing commands are kept only if they
								' were built earlier; otherwise the method returns Nothing.
								Return Nothing
							End If
						End If
					Else
						If tblName <> "" Then '更新調整 テーブル　変更

							If _dataAdapterCe IsNot Nothing Then _dataAdapterCe.Dispose()
							_dataAdapterCe = New SqlCeDataAdapter("SELECT * FROM " & tblName, _connectionCe)
							_comandBuilderCe = New SqlCeCommandBuilder(_dataAdapterCe)

							'初期化をしてる処理
							_dataAdapterCe.InsertCommand = _comandBuilderCe.GetInsertCommand
							_dataAdapterCe.DeleteCommand = _comandBuilderCe.GetDeleteCommand
							_dataAdapterCe.UpdateCommand = _comandBuilderCe.GetUpdateCommand
						Else
							'処理不明な場合
							Return Nothing
						End If
					End If

					' Binding all three commands means rows written through DataAdapterCe.Update
					' are committed or rolled back with this transaction.
					_dataAdapterCe.InsertCommand.Transaction = _TrnsactionCe
					_dataAdapterCe.UpdateCommand.Transaction = _TrnsactionCe
					_dataAdapterCe.DeleteCommand.Transaction = _TrnsactionCe
					Return _TrnsactionCe
				Case FILETYPE.OLEDB_XLS
					If _connectionXls.State <> ConnectionState.Open Then
						_connectionXls.Open()
					End If
					' For XLS and CSV the method only begins the transaction; it is attached to
					' commands by UpdateDataAuto or, for CSV reads, by SelectData.
					_TransactionXls = _connectionXls.BeginTransaction()
					Return _TransactionXls
				Case FILETYPE.OLEDB_CSV
					If _connectionCsv.State <> ConnectionState.Open Then
						_connectionCsv.Open()
					End If
					_TransactionCsv = _connectionCsv.BeginTransaction()
					Return _TransactionCsv
				Case Else
					Return Nothing
			End Select
		Catch ex As Exception

			Return Nothing
		End Try
	End Function
	'Start Transaction Auto
	Public Function DoBeginTransactionAuto(Optional ByVal tblName As String = "", Optional ByVal type As FILETYPE = FILETYPE.SDF) As Boolean
		' Follows the same flow as DoBeginTransaction, but for SDF the transaction lives on a new
		' _cmdAuto. SelectData, GetNewId and UpdateDataAuto reuse it in AUTO mode until
		' DoEndTransactionAuto. Returns True on success, including when no table is given; on
		' failure every open connection is closed and False is returned.
		Try
			Select Case type
				Case FILETYPE.SDF
					If _connectionCe.State <> ConnectionState.Open Then
						_connectionCe.Open()
					End If
					' A new _cmdAuto replaces any earlier one, so only one AUTO transaction per
					' instance is tracked.
					_cmdAuto = New SqlCeCommand
					_cmdAuto.Connection = _connectionCe
					_cmdAuto.Transaction = _cmdAuto.Connection.BeginTransaction

					'Reconfig
					If _dataAdapterCe IsNot Nothing Then
						If tblName <> "" Then '更新調整 テーブル　変更
							_dataAdapterCe.Dispose()
							' _cmdAuto.Connection is the same object as _connectionCe.
							_dataAdapterCe = New SqlCeDataAdapter("SELECT * FROM " & tblName, _cmdAuto.Connection)
							_comandBuilderCe = New SqlCeCommandBuilder(_dataAdapterCe)

							If _dataAdapterCe.InsertCommand IsNot Nothing Then
								'初期後にトランザクション再構成　御前事なく　処理する　ため　（入れ替えの順番は不明になる)
								_dataAdapterCe.InsertCommand.Transaction.Dispose()
								_dataAdapterCe.DeleteCommand.Transaction.Dispose()
								_dataAdapterCe.UpdateCommand.Transaction.Dispose()
							End If

							_dataAdapterCe.InsertCommand = _comandBuilderCe.GetInsertCommand
							_dataAdapterCe.DeleteCommand = _comandBuilderCe.GetDeleteCommand
							_dataAdapterCe.UpdateCommand = _comandBuilderCe.GetUpdateCommand
						Else
							'テーブル名　なし　初期化前の場合　未処理
							If _dataAdapterCe.InsertCommand Is Nothing Then
								Return True
							End If
						End If
					Else
						If tblName <> "" Then '更新調整 テーブル　変更
							_dataAdapterCe.Dispose()
							_dataAdapterCe = New SqlCeDataAdapter("SELECT * FROM " & tblName, _cmdAuto.Connection)
							_comandBuilderCe = New SqlCeCommandBuilder(_dataAdapterCe)

							'初期化をしてる処理
							_dataAdapterCe.InsertCommand = _comandBuilderCe.GetInsertCommand
							_dataAdapterCe.DeleteCommand = _comandBuilderCe.GetDeleteCommand
							_dataAdapterCe.UpdateCommand = _comandBuilderCe.GetUpdateCommand
						Else
							'処理不明な場合
							Return True
						End If
					End If

					' Binding the adapter commands to the AUTO transaction lets
					' DataAdapterCe.Update take part in it.
					_dataAdapterCe.InsertCommand.Transaction = _cmdAuto.Transaction
					_dataAdapterCe.UpdateCommand.Transaction = _cmdAuto.Transaction
					_dataAdapterCe.DeleteCommand.Transaction = _cmdAuto.Transaction
					Return True

				Case FILETYPE.OLEDB_XLS
					If _connectionXls.State <> ConnectionState.Open Then
						_connectionXls.Open()
					End If
					_TransactionXls = _connectionXls.BeginTransaction()
					Return True
				Case FILETYPE.OLEDB_CSV
					If _connectionCsv.State <> ConnectionState.Open Then
						_connectionCsv.Open()
					End If
					_TransactionCsv = _connectionCsv.BeginTransaction()
					Return True
				Case Else
					Return False
			End Select
		Catch ex As Exception
			' Closing a connection also ends any transaction begun on it.
			If _cmdAuto IsNot Nothing AndAlso _cmdAuto.Connection IsNot Nothing Then
				If _cmdAuto.Connection.State = ConnectionState.Open Then
					_cmdAuto.Connection.Close()
				End If
			End If
			If _connectionCsv IsNot Nothing Then
				If _connectionCsv.State = ConnectionState.Open Then
					_connectionCsv.Close()
				End If
			End If
			If _connectionXls IsNot Nothing Then
				If _connectionXls.State = ConnectionState.Open Then
					_connectionXls.Close()
				End If
			End If
			Return False
		End Try
	End Function

	''' <summary>
	''' Runs a statement inside a transaction from DoBeginTransaction, so the connection must
	''' already be open. On success both stay open for further statements. On failure the
	''' transaction is rolled back, the connection is closed and -1 is returned, so the caller must
	''' begin a new transaction.
	''' </summary>
	Public Function UpdateData(ByVal sql As String, ByVal trn As SqlCeTransaction) As Integer
		Dim upRows As Integer = 0
		Try
			Dim cmd As New SqlCeCommand(sql, _connectionCe, trn)
			upRows = cmd.ExecuteNonQuery()

		Catch exp As Exception
			upRows = -1
			Try
				If trn IsNot Nothing Then
					trn.Rollback()
				End If
			Finally
				If _connectionCe IsNot Nothing Then
					_connectionCe.Close()
				End If
			End Try
		End Try
		Return upRows
	End Function
	''' <summary>
	''' Runs a statement in the AUTO transaction: _cmdAuto for SDF, _TransactionXls or
	''' _TransactionCsv for the others. On failure it rolls that transaction back and returns -1 but
	''' leaves the connection open; DoEndTransactionAuto still closes it.
	''' </summary>
	Public Function UpdateDataAuto(ByVal sql As String, Optional ByVal type As FILETYPE = FILETYPE.SDF) As Integer
		Dim upRows As Integer = 0
		Try
			Select Case type
				Case FILETYPE.SDF
					' Reusing _cmdAuto keeps every statement on the same connection and
					' transaction; only CommandText changes.
					_cmdAuto.CommandText = sql
					upRows = _cmdAuto.ExecuteNonQuery()
				Case FILETYPE.OLEDB_XLS
					Dim cmdXls As New OleDbCommand(sql, _connectionXls)
					cmdXls.Transaction = _TransactionXls
					upRows = cmdXls.ExecuteNonQuery()
				Case FILETYPE.OLEDB_CSV
					Dim cmdcsv As New OleDbCommand(sql, _connectionCsv)
					cmdcsv.Transaction = _TransactionCsv
					upRows = cmdcsv.ExecuteNonQuery()
			End Select
		Catch exp As Exception
			upRows = -1
			Try
				Select Case type
					Case FILETYPE.SDF
						If _cmdAuto.Transaction IsNot Nothing Then
							_cmdAuto.Transaction.Rollback()
						End If
					Case FILETYPE.OLEDB_XLS
						If (_TransactionXls IsNot Nothing) Then
							_TransactionXls.Rollback()
						End If
					Case FILETYPE.OLEDB_CSV
						If (_TransactionCsv IsNot Nothing) Then
							_TransactionCsv.Rollback()
						End If
				End Select
			Finally
			End Try
		End Try
		Return upRows
	End Function

	'End Transaction Update
	Public Function DoEndTransaction(ByVal trn As SqlCeTransaction, Optional ByVal mode As Boolean = True) As Boolean
		' Commits when mode is True and rolls back when it is False; if that throws, a rollback is
		' tried and False is returned. The SDF connection is closed in every case, which ends the
		' work begun by DoBeginTransaction.
		Try
			If mode Then
				trn.Commit()
			Else
				trn.Rollback()
			End If
			Return True
		Catch ex As Exception
			If trn IsNot Nothing Then
				trn.Rollback()
			End If
			Return False
		Finally
			If (_connectionCe IsNot Nothing) Then
				_connectionCe.Close()
			End If
		End Try
	End Function

	'End Transaction Update
	Public Function DoEndTransactionAuto(Optional ByVal mode As Boolean = True, Optional ByVal type As FILETYPE = FILETYPE.SDF) As Boolean
		' Ends the AUTO transaction for the chosen type, then in Finally closes that type's
		' connection, so a later AUTO call needs DoBeginTransactionAuto again.
		Try
			Select Case type
				Case FILETYPE.SDF
					If mode Then
						_cmdAuto.Transaction.Commit()
					Else
						' Rollback is skipped when the connection is closed, since closing it has
						' already ended the transaction.
						If _cmdAuto.Transaction.Connection.State = ConnectionState.Open Then _cmdAuto.Transaction.Rollback()
					End If
				Case FILETYPE.OLEDB_XLS
					If (mode) Then
						_TransactionXls.Commit()
					Else
						_TransactionXls.Rollback()
					End If
				Case FILETYPE.OLEDB_CSV
					If (mode) Then
						_TransactionCsv.Commit()
					Else
						_TransactionCsv.Rollback()
					End If
			End Select
			Return True
		Catch ex As Exception

			Try
				Select Case type
					Case FILETYPE.SDF
						If _cmdAuto.Transaction IsNot Nothing Then
							_cmdAuto.Transaction.Rollback()
						End If
					Case FILETYPE.OLEDB_XLS
						If _TransactionXls IsNot Nothing Then
							_TransactionXls.Rollback()
						End If
					Case FILETYPE.OLEDB_CSV
						If _TransactionCsv IsNot Nothing Then
							_TransactionCsv.Rollback()
						End If
				End Select
			Catch ex2 As Exception

			End Try
			Return False
		Finally
			Select Case type
				Case FILETYPE.SDF
					If _cmdAuto.Connection.State = ConnectionState.Open Then
						_cmdAuto.Connection.Close()
					End If
				Case FILETYPE.OLEDB_XLS
					If _connectionXls.State = ConnectionState.Open Then
						_connectionXls.Close()
					End If
				Case FILETYPE.OLEDB_CSV
					If _connectionCsv.State = ConnectionState.Open Then
						_connectionCsv.Close()
					End If
			End Select
		End Try
	End Function

	'Construct Database Connection String
	Public Function GetConstr(Optional ByVal type As FILETYPE = FILETYPE.SDF) As String
		' Builds a connection string from FileFullPath, IsHeaderFieldUse, IsIMEX and Password
		' without opening anything; MDF gives an empty string.
		Dim constr As String = ""

		Select Case type
			Case FILETYPE.SDF
				' |DataDirectory| is replaced by the application's data directory, so FileFullPath
				' is taken relative to it. Example: FileFullPath "data.sdf" with an empty Password
				' gives Data Source=|DataDirectory|data.sdf;Persist Security Info=True.
				constr = "Data Source=|DataDirectory|" & _pFileFillPath & ";Persist Security Info=True"
				If _Password <> "" Then constr &= ";Password=" & _Password

			Case FILETYPE.OLEDB_CSV
				' The Jet text driver treats a folder as the database, so only the file's
				' directory goes into Data Source and the file itself is named as a table in
				' queries. HDR=YES makes the first line supply the column names.
				constr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" &
							FileIO.FileSystem.GetFileInfo(_pFileFillPath).DirectoryName &
							";Extended Properties=""text;" &
							"HDR=" & CStr(IIf(_pIsHeaderFieldUse, "YES", "NO")) &
							";FMT=Delimited"""

			Case FILETYPE.OLEDB_XLS
				' The last four characters of FileFullPath are cut off; for example "book.xls"
				' gives Data Source "book". IMEX=1 is added only when IsIMEX is True; otherwise
				' that part is empty.
				constr = "Provider=Microsoft.Jet.OLEDB.4.0" &
						";Data Source=" & _pFileFillPath.Substring(0, _pFileFillPath.Length - 4) &
						";Extended Properties=""Excel 8.0" &
						";HDR=" & CStr(IIf(_pIsHeaderFieldUse, "YES", "NO")) &
						";" & CStr(IIf(_pIsIMEX, "IMEX=1", "")) & """"

		End Select
		Return constr
	End Function

	'New Table Infomation Create
	Public Function NewTableInfomation(ByVal tblName As String) As Boolean
		' Replaces any earlier NewTable object with a new one named tblName; returns False only if
		' creating or naming it throws.
		Try
			_newTable = New C_TableManager
			_newTable.Name = tblName
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Adds nothing to C_TableManager; it only makes that type reachable as
	''' TcDbClassLite.TableBuilder.
	''' </summary>
	Public Class TableBuilder
		Inherits C_TableManager
	End Class

	''' <summary>
	''' Adds nothing to C_NewField; it only makes that type reachable as TcDbClassLite.FieldBuilder.
	''' </summary>
	Public Class FieldBuilder
		Inherits C_NewField
	End Class

End Class
