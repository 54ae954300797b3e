Imports GarvaNex.Common

Public Class LibraryDbTests
    Private Const SCHEDULE As String = "CREATE TABLE T_SCHEDULE (TS_ID int PRIMARY KEY, TS_SCDAY nvarchar(4), TS_DISC bit)"

    Private Shared Function Connect(table As String) As TcDbClassLite
        Dim db As New TcDbClassLite()
        db.FileFullPath = "\Data\DB_KEIKAKUTEIDEN.sdf"
        db.Password = "x"
        db.NewConnection("", table, TcDbClassLite.FILETYPE.SDF)
        Return db
    End Function

    <Fact>
    Public Sub AdapterRoundTripAndNewId()
        TestDb.Create(SCHEDULE)
        Assert.Equal("0", Connect("T_SCHEDULE").GetNewId("T_SCHEDULE", "TS_ID"))

        Dim db As TcDbClassLite = Connect("T_SCHEDULE")
        Dim ds As New DataSet
        db.DataAdapterCe.Fill(ds)
        For Each id As Integer In {3, 4, 6}
            ds.Tables(0).Rows.Add(id, "0101", True)
        Next
        db.DataAdapterCe.Update(ds)

        Assert.Equal("2", Connect("T_SCHEDULE").GetNewId("T_SCHEDULE", "TS_ID"))
        Dim rows As DataTable = Connect("T_SCHEDULE").SelectData("SELECT * FROM T_SCHEDULE ORDER BY TS_ID").Tables(0)
        Assert.Equal(3, rows.Rows.Count)
        Assert.Equal(4, rows.Rows(1)("TS_ID"))
        Assert.Equal(True, rows.Rows(1)("TS_DISC"))
    End Sub

    <Fact>
    Public Sub UpdateDataRunsTheBitAndConcatenationDialect()
        TestDb.Create(SCHEDULE, "INSERT INTO T_SCHEDULE VALUES(1,'0101',1)", "INSERT INTO T_SCHEDULE VALUES(2,'0102',1)")
        Dim db As TcDbClassLite = Connect("")
        Assert.Equal(1, db.UpdateData("UPDATE T_SCHEDULE SET TS_DISC = 'False' WHERE TS_DISC='True' AND TS_SCDAY LIKE '0101'"))
        Assert.Equal(0, db.UpdateData("UPDATE T_SCHEDULE SET TS_DISC = 'False' WHERE TS_DISC='True' AND TS_SCDAY LIKE '0101'"))
        Assert.Equal(1, Connect("").SelectData("SELECT * FROM T_SCHEDULE WHERE TS_DISC = 'True'").Tables(0).Rows.Count)

        Dim st As DataSet = Connect("").SelectData("SELECT substring(TS_SCDAY,1,2) + ':' + substring(TS_SCDAY,3,2) AS ST FROM T_SCHEDULE WHERE TS_ID = 2")
        Assert.Equal("01:02", st.Tables(0).Rows(0)("ST"))
    End Sub

    <Fact>
    Public Sub AutoTransactionCommitsOrRollsBack()
        TestDb.Create(SCHEDULE)
        Dim db As TcDbClassLite = Connect("T_SCHEDULE")
        Assert.True(db.DoBeginTransactionAuto("T_SCHEDULE"))
        Assert.Equal(1, db.UpdateDataAuto("INSERT INTO T_SCHEDULE VALUES(5,'0101',0)"))
        Assert.Equal("4", db.GetNewId("T_SCHEDULE", "TS_ID", TcDbClassLite.FILETYPE.SDF, TcDbClassLite.TRN_TYPE.AUTO))
        Assert.True(db.DoEndTransactionAuto(False))
        Assert.Equal("0", Connect("").GetNewId("T_SCHEDULE", "TS_ID"))

        Assert.True(db.DoBeginTransactionAuto("T_SCHEDULE"))
        db.UpdateDataAuto("INSERT INTO T_SCHEDULE VALUES(5,'0101',0)")
        Assert.Equal(-1, db.UpdateDataAuto("INSERT INTO T_SCHEDULE VALUES(5,'0101',0)"))
        Assert.Equal("0", Connect("").GetNewId("T_SCHEDULE", "TS_ID"))
    End Sub

    <Fact>
    Public Sub ErrorsComeBackAsNothingOrMinusOne()
        TestDb.Create(SCHEDULE)
        Assert.Null(Connect("").SelectData("SELECT * FROM NO_TABLE"))
        Assert.Equal(-1, Connect("").UpdateData("INSERT INTO NO_TABLE VALUES(1)"))
        Assert.Equal("", Connect("").GetNewId("NO_TABLE", "ID"))
        Dim db As New TcDbClassLite()
        Assert.Throws(Of Exception)(Sub() db.NewConnection("", "T_SCHEDULE"))
        db.FileFullPath = "\Data\missing.sdf"
        db.NewConnection()
        Assert.Null(db.SelectData("SELECT 1"))
    End Sub

    <Fact>
    Public Sub LogManagerWritesThroughTcDbClass()
        Dim root As String = TestDb.Create("CREATE TABLE TomcatLog (tl_function nvarchar(50), tl_userid nvarchar(50), tl_action nvarchar(50), tl_ipaddress nvarchar(50), tl_datetime nvarchar(50), tl_tablename nvarchar(50), tl_tablekey nvarchar(50))")
        Dim log As New C_LogManager("Data Source=|DataDirectory|\Data\DB_KEIKAKUTEIDEN.sdf")
        log.SetLog("login", "o'neil", "ok", "127.0.0.1", "T", "1")
        Dim rows As DataTable = Connect("").SelectData("SELECT * FROM TomcatLog").Tables(0)
        Assert.Equal("o'neil", rows.Rows(0)("tl_userid"))
        Assert.Equal("1", rows.Rows(0)("tl_tablekey"))
    End Sub
End Class
