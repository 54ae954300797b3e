Imports GarvaNex.Common
Imports GarvaNex.common.TcLogManager

Public Class LibraryTests
    <Fact>
    Public Sub LogManagerReadsItsConfigAndAppendsLines()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "log-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "TcLogManagerConfig.xml"),
            "<C_LogConfig><IsEventUse>False</IsEventUse><FolderPath>" & dir & "</FolderPath><FileName>app.log</FileName></C_LogConfig>")
        Dim keep As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = dir
        Try
            Dim log As New TcLogManager()
            log.WriteLog("test", 1, 1, "一行目")
            log.WriteLog("test", 1, 1, "二行目")
            Dim lines As String() = File.ReadAllLines(Path.Combine(dir, "app.log"), Text.Encoding.GetEncoding("shift_jis"))
            Assert.Equal(3, lines.Length)
            Assert.EndsWith("ログ作成", lines(0))
            Assert.EndsWith(" 二行目", lines(2))
            File.Delete(Path.Combine(dir, "TcLogManagerConfig.xml"))
            Assert.ThrowsAny(Of Exception)(Function() New TcLogManager())
        Finally
            Environment.CurrentDirectory = keep
        End Try
    End Sub

    <Theory>
    <InlineData(C_EncDec.EDMODE.AES)>
    <InlineData(C_EncDec.EDMODE.DES)>
    <InlineData(C_EncDec.EDMODE.TRPLDES)>
    Public Sub EncDecRoundTripsPerMode(mode As C_EncDec.EDMODE)
        Dim secret As String = C_EncDec.EncryptString("パスワード", "key", mode)
        Assert.NotEqual("パスワード", secret)
        Assert.Equal("パスワード", C_EncDec.DecryptString(secret, "key", mode))
        Assert.ThrowsAny(Of Exception)(Function() C_EncDec.DecryptString(secret, "other", mode))
    End Sub

    <Fact>
    Public Sub ValueConverterRules()
        Assert.Equal("", C_ValueConverter.Null2Space(DBNull.Value))
        Assert.Equal("東京", C_ValueConverter.Null2Space("東京"))
        Assert.Equal("110", C_ValueConverter.Null2Space("110"))
        Assert.Equal(0, C_ValueConverter.Null2Int0(Nothing))
        Assert.Equal(0, C_ValueConverter.Null2Int0("abc"))
        Assert.Equal(-1, C_ValueConverter.Null2IntMinus(DBNull.Value))
        Assert.False(C_ValueConverter.Null2Bool(""))
        Assert.True(C_ValueConverter.Null2Bool("True"))
    End Sub

    <Fact>
    Public Sub RoundingIsSymmetricAboutZero()
        Assert.Equal(2.35D, C_ExRound.HalfAdjust(2.345D, 2))
        Assert.Equal(-2.35D, C_ExRound.HalfAdjust(-2.345D, 2))
        Assert.Equal(-2.34D, C_ExRound.RoundDown(-2.349D, 2))
        Assert.Equal(2.35D, C_ExRound.RoundUp(2.341D, 2))
    End Sub

    <Fact>
    Public Sub EraNamesFollowTheCalendar()
        Dim eras As Integer = New Globalization.JapaneseCalendar().Eras.Length
        Dim names As New List(Of String)({"明治", "大正", "昭和", "平成", "令和"}.Take(eras))
        Dim d As New C_Date(names)
        Assert.Equal("平成05", d.GetGengoAndYear(#3/12/1993#))
        Assert.Equal("平成5", d.GetGengoAndYear(#3/12/1993#, False))
        Assert.Equal("----", d.GetGengoAndYear("123"))
        Assert.Equal("----", New C_Date(New List(Of String)({"昭和"})).GetGengoAndYear(#3/12/1993#))
        Assert.Equal("平成05", New C_Date().GetGengoAndYear(#3/12/1993#))
    End Sub

    <Fact>
    Public Sub TableControlPicksAnUnusedId()
        Dim t As New DataTable
        t.Columns.Add("ID", GetType(Integer))
        Assert.Equal(0, C_TableControl.GetNewId(t, "ID"))
        t.Rows.Add(3) : t.Rows.Add(7)
        Assert.Equal(2, C_TableControl.GetNewId(t, "ID"))
        t.Rows.Clear() : t.Rows.Add(0) : t.Rows.Add(4)
        Assert.Equal(5, C_TableControl.GetNewId(t, "ID"))
        Assert.Equal(-1, C_TableControl.GetNewId(t, "NO_SUCH"))
    End Sub

    <Fact>
    Public Sub SortObjectsOrderByKey()
        Dim list As New List(Of C_SortObject)
        For Each k As Integer In {5, 1, 3}
            list.Add(New C_SortObject With {.Key = k, .Obj = "v" & k})
        Next
        list.Sort()
        Assert.Equal({"v1", "v3", "v5"}, list.Select(Function(o) CStr(o.Obj)).ToArray())
        Assert.Throws(Of ArgumentException)(Function() list(0).CompareTo("x"))
    End Sub
End Class
