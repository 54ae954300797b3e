Imports System.Text
Imports GarvaNex.Common

''' <summary>Group-list files read through TcDbClassLite's OleDb paths, as F_Address's import reads them.</summary>
Public Class OleDbTests
    Private Shared Function NewFile(name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "oledb-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    Private Shared Function ReadCsv(file As String, header As Boolean) As DataSet
        Dim db As New TcDbClassLite()
        db.IsHeaderFieldUse = header
        db.FileFullPath = file
        db.NewConnection("", "", TcDbClassLite.FILETYPE.OLEDB_CSV)
        Return db.SelectData("SELECT * FROM [" & Path.GetFileName(file) & "]", TcDbClassLite.FILETYPE.OLEDB_CSV, TcDbClassLite.TRN_TYPE.NORMAL)
    End Function

    Private Shared Function ReadSheet(file As String, range As String) As DataSet
        Dim db As New TcDbClassLite()
        db.IsIMEX = True
        db.IsHeaderFieldUse = True
        db.FileFullPath = file
        db.NewConnection("", "", TcDbClassLite.FILETYPE.OLEDB_XLS)
        Return db.SelectData("SELECT * FROM [" & range & "]", TcDbClassLite.FILETYPE.OLEDB_XLS, TcDbClassLite.TRN_TYPE.NORMAL)
    End Function

    <Fact>
    Public Sub ShiftJisCsvWithAndWithoutHeaderRow()
        Dim file As String = NewFile("HP_aomori.csv")
        IO.File.WriteAllText(file, "県名,市町村,大字,字,グループ" & vbCrLf &
                                   "青森県,""青森市,""""東"""""",大字,,３" & vbCrLf &
                                   "青森県,八戸市" & vbCrLf, Encoding.GetEncoding("Shift_JIS"))

        Dim rows As DataTable = ReadCsv(file, False).Tables(0)
        Assert.Equal({"F1", "F2", "F3", "F4", "F5"}, rows.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(3, rows.Rows.Count)
        Assert.Equal("青森市,""東""", rows.Rows(1)(1))
        Assert.Equal(DBNull.Value, rows.Rows(1)(3))
        Assert.Equal("３", rows.Rows(1)(4))
        Assert.Equal(DBNull.Value, rows.Rows(2)(4))

        rows = ReadCsv(file, True).Tables(0)
        Assert.Equal(2, rows.Rows.Count)
        Assert.Equal("八戸市", rows.Rows(1)("市町村"))
    End Sub

    <Fact>
    Public Sub WorkbookRangeWithHeaderRowCutAtTheLastLine()
        Dim file As String = NewFile("all-area.xls")
        IO.File.WriteAllLines(file, {"計画停電 グループ一覧",
                                     "都道府県" & vbTab & "市区町村" & vbTab & vbTab & "字" & vbTab & "G" & vbTab & "SG" & vbTab & "備考",
                                     "東京都" & vbTab & "千代田区" & vbTab & vbTab & "一丁目" & vbTab & "１" & vbTab & "A",
                                     "",
                                     "東京都" & vbTab & "港区"}, New UTF8Encoding(False))

        Dim rows As DataTable = ReadSheet(file, "東京$A2:F100").Tables(0)
        Assert.Equal({"都道府県", "市区町村", "F3", "字", "G", "SG"}, rows.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(3, rows.Rows.Count)
        Assert.Equal({"東京都", "千代田区", Nothing, "一丁目", "１", "A"}, rows.Rows(0).ItemArray.Select(Function(v) TryCast(v, String)))
        Assert.Equal(DBNull.Value, rows.Rows(1)(0))
        Assert.Equal("港区", rows.Rows(2)(1))
        Assert.Equal(1, ReadSheet(file, "東京$B2:C3").Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub MissingFileOrBadRangeGivesNothing()
        Dim file As String = NewFile("p_kyushu.csv")
        Assert.Null(ReadCsv(file, False))
        Assert.Null(ReadSheet(Path.ChangeExtension(file, ".xls"), "東京$A2:F100"))
        IO.File.WriteAllText(Path.ChangeExtension(file, ".xls"), "a")
        Assert.Null(ReadSheet(Path.ChangeExtension(file, ".xls"), "東京$A2:"))
    End Sub
End Class
