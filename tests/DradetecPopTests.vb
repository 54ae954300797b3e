Imports System.Text

''' <summary>
''' The program's "shut down by e-mail" job through DRADETEC: POP3 receive against a responder on 127.0.0.1, and the
''' header reading it rests on.
''' </summary>
Public Class DradetecPopTests
    Private Const Order As String =
        "Received: from mx.example.com (mx [192.0.2.1])" & vbCrLf &
        vbTab & "by pop.example.com; Wed, 1 May 2024 12:04:06 +0900" & vbCrLf &
        "Received: from pc (pc [192.0.2.7]) by mx.example.com" & vbCrLf &
        "From: Boss <boss@example.com>" & vbCrLf &
        "Subject: KT_POFF pc01" & vbCrLf &
        "Date: Wed, 1 May 2024 12:04:05 +0900" & vbCrLf &
        vbCrLf &
        "shut down" & vbCrLf &
        ".dot line" & vbCrLf
    Private Const Other As String = "From: news@example.com" & vbCrLf & "Subject: news" & vbCrLf & vbCrLf & "hello" & vbCrLf

    Private Shared Function NewClient(server As Pop3Responder, password As String) As DRADETEC.Net.PopClient
        Dim client As New DRADETEC.Net.PopClient(New DRADETEC.Net.BasicPopLogon("user", password), "127.0.0.1", server.Port)
        client.TimeOutInterval = 5
        Return client
    End Function

    <Fact>
    Public Sub ReceivesReadsDeletesAndQuits()
        Using server As New Pop3Responder(Order, Other)
            Dim client As DRADETEC.Net.PopClient = NewClient(server, "secret")
            Assert.True(client.Connect())
            Dim mails As DRADETEC.Net.MailData() = client.MailDatas
            Assert.Equal(2, mails.Length)
            Assert.Equal("uid-2", mails(1).UID)

            Assert.True(mails(0).ReadHeader())
            Assert.Null(mails(0).DataStream)
            Dim header As New DRADETEC.Reader.MailReader(mails(0).HeaderStream, True)
            Assert.Equal("KT_POFF pc01", header.HeaderCollection("Subject"))
            Assert.Equal("Boss <boss@example.com>", header.HeaderCollection("From"))
            Assert.Equal("from mx.example.com (mx [192.0.2.1])by pop.example.com; Wed, 1 May 2024 12:04:06 +0900" & vbTab &
                         "from pc (pc [192.0.2.7]) by mx.example.com", header.HeaderCollection("Received"))

            Assert.True(mails(0).ReadBody())
            Dim whole As String = Encoding.ASCII.GetString(CType(mails(0).DataStream, IO.MemoryStream).ToArray())
            Assert.EndsWith(vbCrLf & vbCrLf & "shut down" & vbCrLf & ".dot line" & vbCrLf, whole)
            Dim sent As New DRADETEC.Reader.Header.DateTime(New DRADETEC.Reader.MailReader(mails(0).DataStream, False))
            Assert.Equal(New Date(2024, 5, 1, 3, 4, 5, DateTimeKind.Utc).ToLocalTime(), sent.Value)

            Assert.True(mails(0).Delete())
            Assert.False(mails(0).ReadHeader())   ' -ERR on TOP of a deleted message, and the session goes on
            client.Close()
            Assert.False(client.Connected)
            Assert.Equal("QUIT", server.Commands.Last())
            Assert.Equal({Other}, server.Messages)

            ' The program keeps the same client and connects again at every poll.
            Assert.True(client.Connect())
            Assert.Single(client.MailDatas)
            client.Close()
        End Using
    End Sub

    <Fact>
    Public Sub WrongPasswordAndUnsupportedCapa()
        Using server As New Pop3Responder(Order)
            Dim client As DRADETEC.Net.PopClient = NewClient(server, "wrong")
            Assert.False(client.Connect())
            Assert.Null(client.MailDatas)
            client.Close()
            Assert.Equal({"CAPA", "USER user", "PASS wrong", "QUIT"}, server.Commands)

            ' A server without CAPA answers -ERR on one line; the client must not wait for a multi-line end
            ' (it would time out and Connect would throw).
            server.CapaAnswer = "-ERR unknown command"
            client = NewClient(server, "secret")
            Assert.True(client.Connect())
            Assert.Single(client.MailDatas)
            client.Close()
        End Using
    End Sub

    <Fact>
    Public Sub HeaderReaderUnfoldsDecodesAndReadsDates()
        Dim mail As String =
            "SUBJECT: =?ISO-2022-JP?B?GyRCJUYlOSVIGyhC?=" & vbCrLf &
            " =?UTF-8?Q?=E4=BA=86?= done" & vbCrLf &
            "Date: Thu, 2 May 24 01:00 (comment) EST" & vbCrLf &
            vbCrLf &
            "Subject: not a header" & vbCrLf
        Dim reader As New DRADETEC.Reader.MailReader(New IO.MemoryStream(Encoding.ASCII.GetBytes(mail)), False)
        Assert.Equal("テスト了 done", reader.HeaderCollection("subject"))
        Assert.Equal("", reader.HeaderCollection("From"))
        Dim names As New List(Of String)
        For Each hs As DRADETEC.Reader.Header.HeaderString In reader.HeaderCollection
            names.Add(hs.Name)
        Next
        Assert.Equal({"SUBJECT", "Date"}, names)
        Assert.Equal(New Date(2024, 5, 2, 6, 0, 0, DateTimeKind.Utc).ToLocalTime(), New DRADETEC.Reader.Header.DateTime(reader).Value)

        ' A message whose header could not be read, or that has no usable Date, gives no date.
        Dim empty As New DRADETEC.Reader.MailReader(Nothing, False)
        Assert.Equal(Date.MinValue, New DRADETEC.Reader.Header.DateTime(empty).Value)
    End Sub
End Class
