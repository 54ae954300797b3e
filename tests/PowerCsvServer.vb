Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports scdpd.C_PowerInfo

''' <summary>
''' The power companies' supply/demand CSV files for the tests, served over HTTP from 127.0.0.1 in Shift_JIS
''' with CRLF lines; a file not served answers 404. PointAt points the nine URL settings here, Serve puts up
''' a company's file and Csv writes one in the rows that C_PowerInfo.InitPowerCorpData reads for that company.
''' </summary>
Friend NotInheritable Class PowerCsvServer
    Implements IDisposable

    Private ReadOnly _listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly _files As New Concurrent.ConcurrentDictionary(Of String, String)
    Private Shared ReadOnly UrlSettings As String() = {"", "_東北電", "_関西", "_九州", "_中部", "_北海道", "_四国", "_北陸", "_中国"}

    Friend Sub New()
        _listener.Start()
        Dim worker As New Thread(AddressOf Listen) With {.IsBackground = True}
        worker.Start()
    End Sub

    ''' <summary>Sets each company's URL setting to its file here (九州's with the yyyyMMdd the program fills in).</summary>
    Friend Sub PointAt()
        For Each corp As PowerCorpID In [Enum].GetValues(GetType(PowerCorpID))
            scdpd.My.MySettings.Default("電力需給状況ファイルURL" & UrlSettings(corp)) =
                "http://127.0.0.1:" & CType(_listener.LocalEndpoint, IPEndPoint).Port & "/" & FileName(corp, "yyyyMMdd")
        Next
    End Sub

    ''' <summary>Serves text as the company's file from now on.</summary>
    Friend Sub Serve(corp As PowerCorpID, text As String)
        _files(FileName(corp, Now.ToString("yyyyMMdd"))) = text
    End Sub

    Private Shared Function FileName(corp As PowerCorpID, day As String) As String
        Return corp.ToString().ToLower() & If(corp = PowerCorpID.QSHUU, day, "") & ".csv"
    End Function

    ''' <summary>
    ''' A company's file of today: the peak supply with its hours, the forecast maximum (80% of the supply
    ''' unless given) and two readings, 10 apart, the last being usage. With a message, the figures stand in the
    ''' rows that come with it (the forecast window's 明日); 九州, 北海道 and 四国 are read without one.
    ''' </summary>
    Friend Shared Function Csv(corp As PowerCorpID, supply As Integer, usage As Integer, Optional peak As String = "14:00～15:00",
                               Optional forecast As Integer = 0, Optional message As String = Nothing) As String
        Dim figures, messageRow, readings As Integer
        Select Case corp
            Case PowerCorpID.KANSAI : figures = 37 : messageRow = 46 : readings = 49
            Case PowerCorpID.CHUBU : figures = 50 : messageRow = 72 : readings = 76
            Case PowerCorpID.QSHUU, PowerCorpID.HOKKAIDO, PowerCorpID.SHIKOKU : readings = 8
            Case Else : figures = 34 : messageRow = 40 : readings = 44
        End Select
        Dim rows(If(corp = PowerCorpID.CHUBU, 315, readings + 2)) As String   ' 中部's readings are read from row 315 up
        If message Is Nothing Then figures = 2 Else rows(messageRow) = message
        Dim day As String = Today.ToString("M/d")
        rows(figures) = supply & "," & peak & "," & day & ",8:30"
        rows(figures + 3) = If(forecast = 0, supply * 8 \ 10, forecast) & "," & peak
        rows(readings) = day & ",13:00," & (usage - 10)
        rows(readings + 1) = day & ",14:00," & usage
        Return String.Join(vbCrLf, rows)
    End Function

    Private Sub Listen()
        Try
            Do
                Using client As TcpClient = _listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                    Dim reader As New IO.StreamReader(stream, Encoding.ASCII)
                    Dim path As String = reader.ReadLine().Split(" "c)(1).TrimStart("/"c)   ' GET /tokyo.csv HTTP/1.1
                    Do Until reader.ReadLine() = ""
                    Loop
                    Dim text As String = Nothing
                    Dim found As Boolean = _files.TryGetValue(path, text)
                    Dim body As Byte() = If(found, Encoding.GetEncoding("shift_jis").GetBytes(text), New Byte() {})
                    Dim head As Byte() = Encoding.ASCII.GetBytes(If(found, "HTTP/1.0 200 OK", "HTTP/1.0 404 Not Found") & vbCrLf &
                        "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    stream.Write(head, 0, head.Length)
                    stream.Write(body, 0, body.Length)
                End Using
            Loop
        Catch ex As Exception
            ' the listener was stopped
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Stop()
    End Sub
End Class
