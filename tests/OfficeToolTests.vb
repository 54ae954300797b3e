Imports System.Net
Imports System.Windows.Forms
Imports GarvaNex.common.TcOfficeTool

Public Class OfficeToolTests
    Private Shared Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "office-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    <Fact>
    Public Sub CellWrittenToAMissingFileIsReadBack()
        Dim file As String = Path.Combine(NewFolder(), "book.xls")
        Dim writer As New ExcelToolV14(file)
        Assert.Null(writer.GetCellValue(1, 1))
        Assert.True(writer.SetCellValue(2, 3, "東京"))
        Assert.True(writer.SetCellValue(4, "B", "営業所"))
        writer.Dispose()

        Dim reader As New ExcelToolV14(file)
        Assert.Equal("東京", reader.GetCellValue(2, 3, 1))
        Assert.Equal("営業所", reader.GetCellValue(4, 2, 1))
        Assert.Null(reader.GetCellValue(1, 1, 1))
        Assert.Null(reader.GetCellValue(2, 3, 2))
        Assert.False(reader.SetCellValue(1, 1, "x", 2))
        reader.Dispose()
    End Sub

    <Fact>
    Public Sub LastRowAndColumnAreTheLastCellsHoldingAValue()
        Dim file As String = Path.Combine(NewFolder(), "list.xls")
        IO.File.WriteAllLines(file, {"a" & vbTab & "b", "", vbTab & vbTab & vbTab & vbTab & "e", "d", ""})
        Dim et As New ExcelToolV14()
        Assert.Equal(0L, et.LastRow)
        Assert.True(et.InitLocalFileInfo(file))
        Assert.Equal(4L, et.LastRow)
        Assert.Equal(5L, et.LastCol)
        Assert.Equal(3L, et(2))
        Assert.Equal(4L, et.ColCount(2))

        Assert.True(et.InitLocalFileInfo(Path.Combine(NewFolder(), "missing.xls")))
        Assert.Equal(0L, et.LastRow)
        Assert.Equal(0L, et.LastCol)
        Assert.Null(et.GetCellValue(1, 1))
        et.Dispose()
    End Sub

    <Fact>
    Public Sub TestDialogShowsADateCellAsYearMonthDay()
        Dim file As String = Path.Combine(NewFolder(), "all-area.xls")
        IO.File.WriteAllLines(file, {vbTab & vbTab & vbTab & "更新日" & vbTab & "２０１２/０３/１５", "群馬"})
        Using f As New F_test()
            f.Show()
            f.Controls("txtFile").Text = file
            CType(f.Controls("nudRow"), NumericUpDown).Value = 1
            CType(f.Controls("nudCol"), NumericUpDown).Value = 5
            CType(f.Controls("btnLoad"), Button).PerformClick()
            Assert.Equal("2012/03/15", f.Controls("lblValue").Text)
            CType(f.Controls("nudRow"), NumericUpDown).Value = 2
            CType(f.Controls("nudCol"), NumericUpDown).Value = 1
            CType(f.Controls("btnLoad"), Button).PerformClick()
            Assert.Equal("群馬", f.Controls("lblValue").Text)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RemoteFileIsDownloadedAndOpened()
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim url As String = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Dim listener As New HttpListener()
        listener.Prefixes.Add(url)
        listener.Start()
        Dim server As Task = Task.Run(
            Sub()
                For i As Integer = 1 To 2
                    Dim ctx As HttpListenerContext = listener.GetContext()
                    If ctx.Request.Url.AbsolutePath = "/all-area.xls" Then
                        Dim body As Byte() = Text.Encoding.UTF8.GetBytes(vbTab & vbTab & vbTab & vbTab & "２０１２/０３/１５" & vbLf & "a")
                        ctx.Response.OutputStream.Write(body, 0, body.Length)
                    Else
                        ctx.Response.StatusCode = 404
                    End If
                    ctx.Response.Close()
                Next
            End Sub)
        Try
            Dim dir As String = NewFolder()
            Dim et As New ExcelToolV14()
            Assert.True(et.InitRemoteFileInfo(url & "all-area.xls", Path.Combine(dir, "all-area.xls"), True, "", "", True))
            Assert.Equal("２０１２/０３/１５", et.GetCellValue(1, 5, 1))
            Assert.Equal(2L, et.LastRow)
            Assert.False(et.InitRemoteFileInfo(url & "gone.xls", Path.Combine(dir, "gone.xls"), True, "", "", True))
            Assert.False(IO.File.Exists(Path.Combine(dir, "gone.xls")))
            et.Dispose()
            Assert.True(server.Wait(10000))
        Finally
            listener.Close()
        End Try
    End Sub
End Class
