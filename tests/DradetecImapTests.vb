Imports System.Text
Imports DRADETEC.Net

''' <summary>
''' DRADETEC's IMAP client against an IMAP responder on 127.0.0.1: log in, list, select, fetch, read, flag, copy,
''' append, mailboxes, keep-alive, logout, and the refusals.
''' </summary>
Public Class DradetecImapTests
    ''' <summary>
    ''' Runs the DRADETEC IMAP client against an ImapResponder on the loopback address, each test
    ''' seeding a fresh responder with these messages and getting a client from NewClient. Every
    ''' test calls Connect first, then works on DefaultMailbox or a mailbox found by name, and ends
    ''' with Close. The responder's Boxes dictionary is the server-side state that the client's view
    ''' is compared with. Its Commands list records what went over the wire, so the tests can check
    ''' the order of commands and which ones were never sent.
    ''' </summary>
    Private Const First As String = "From: boss@example.com" & vbCrLf & "Subject: plan" & vbCrLf & vbCrLf & "first" & vbCrLf
    ''' <summary>
    ''' The Subject is Q-encoded, with an underscore standing for a space, so it decodes to "weekly
    ''' report"; the X-Note ends in the incomplete escape "=E", and the read test expects only "cut"
    ''' to survive; Length is compared with this whole string, CRLFs included.
    ''' </summary>
    Private Const Second As String =
        "From: news@example.com" & vbCrLf &
        "Subject: =?UTF-8?Q?weekly_report?=" & vbCrLf &
        "X-Note: =?UTF-8?Q?cut=E?=" & vbCrLf &
        vbCrLf &
        "second" & vbCrLf

    ''' <summary>
    ''' Every client logs on as "user"; the responder accepts only its own Password, so passing any
    ''' other string makes Connect return False.
    ''' </summary>
    Private Shared Function NewClient(server As ImapResponder, password As String) As ImapClient
        Dim client As New ImapClient(New BasicImapLogon("user", password), "127.0.0.1", server.Port)
        client.TimeOutInterval = 5
        Return client
    End Function

    Private Shared Function Names(boxes As Mailbox()) As String()
        Return boxes.Select(Function(m) m.FullName).ToArray()
    End Function

    <Fact>
    Public Sub LogsInListsSelectsFetchesAndReads()
        Using server As New ImapResponder(First, Second)
            server.AddBox("Work")
            server.Boxes("INBOX")(0).Flags.Add("\Seen")
            Dim client As ImapClient = NewClient(server, "secret")
            client.AuthenticationProtocol = AuthenticationProtocols.TryTLS   ' no STARTTLS offered: stays plain
            Assert.True(client.Connect())
            Assert.Equal({"Work", "INBOX"}, Names(client.GetMailBox()))   ' shorter names (parents) first

            Dim mails As MailData_Imap() = client.DefaultMailbox.MailDatas
            Assert.Equal(2, client.DefaultMailbox.ExistsCount)
            ' UIDs come back as strings in the order the messages were seeded, so the two given to
            ' the responder are "1" and "2".
            Assert.Equal({"1", "2"}, mails.Select(Function(m) m.UID))
            Assert.Equal(Second.Length, mails(1).Length)
            Assert.True(mails(0).HasFlag(MailFlags.Seen))
            Assert.False(mails(1).HasFlag(MailFlags.Seen))

            ' ReadHeader fetches the header alone, so DataStream stays Nothing until ReadBody
            ' fills it with the full message.
            Assert.True(mails(1).ReadHeader())
            Assert.Null(mails(1).DataStream)
            Dim header As New DRADETEC.Reader.MailReader(mails(1).HeaderStream, False)
            Assert.Equal("weekly report", header.HeaderCollection("Subject"))
            Assert.Equal("cut", header.HeaderCollection("X-Note"))
            Assert.True(mails(1).ReadBody())
            Assert.Equal(Second, Encoding.ASCII.GetString(CType(mails(1).DataStream, IO.MemoryStream).ToArray()))

            client.Close()
            Assert.False(client.Connected)
            Assert.Equal("LOGOUT", server.Commands.Last())
            Assert.DoesNotContain("STARTTLS", server.Commands)
        End Using
    End Sub

    <Fact>
    Public Sub FlagsCopiesAppendsAndDeletesMessages()
        Using server As New ImapResponder(First)
            server.AddBox("Work")
            Dim client As ImapClient = NewClient(server, "secret")
            Assert.True(client.Connect())
            Dim mail As MailData_Imap = client.DefaultMailbox.MailDatas(0)
            Assert.True(mail.AddFlag(MailFlags.Seen Or MailFlags.Flagged))
            Assert.True(mail.RemoveFlag(MailFlags.Seen))
            ' Adding Seen and Flagged together and then removing Seen leaves only \Flagged, and
            ' the server's record of the message must agree.
            Assert.Equal({"\Flagged"}, mail.Flags)
            Assert.Equal({"\Flagged"}, server.Boxes("INBOX")(0).Flags)

            Dim work As Mailbox = client.FindMailbox("Work")
            Assert.True(mail.Copy(work))
            Assert.True(work.Append(Encoding.ASCII.GetBytes(Second), MailFlags.Seen))
            ' MailDatas is read again after the copy and the append: the copy sits at index 0 with
            ' its \Flagged kept, and the appended message is at index 1 with \Seen.
            Dim copies As MailData_Imap() = work.MailDatas
            Assert.Equal({"\Flagged"}, copies(0).Flags)
            Assert.True(copies(1).HasFlag(MailFlags.Seen))
            Assert.True(copies(1).ReadBody())
            Assert.Equal(Second, Encoding.ASCII.GetString(CType(copies(1).DataStream, IO.MemoryStream).ToArray()))

            Assert.True(mail.Delete())      ' \Deleted; the CLOSE at logout expunges it
            client.Close()
            Assert.Empty(server.Boxes("INBOX"))
        End Using
    End Sub

    <Fact>
    Public Sub CreatesSubscribesRenamesAndDeletesMailboxes()
        Using server As New ImapResponder()
            Dim client As ImapClient = NewClient(server, "secret")
            client.KeepAliveInterval = 1
            Assert.True(client.Connect())
            Assert.True(client.CreateMailbox("アーカイブ"))
            ' The Japanese name must go out in IMAP's modified UTF-7 form: an ampersand, base64
            ' text using comma instead of slash, and a closing hyphen; the pattern checks that
            ' shape, not the exact characters.
            Assert.Matches("^CREATE ""&[A-Za-z0-9+,]+-""$", server.Commands.Last())
            Assert.False(client.CreateMailbox("アーカイブ"))    ' NO: it exists
            Dim box As Mailbox = client.FindMailbox("アーカイブ")

            box.Subscribe = True
            Assert.True(box.Subscribe)
            box.Subscribe = False
            Assert.False(box.Subscribe)

            Assert.False(box.Rename("INBOX"))                   ' NO: the name is taken
            Assert.True(box.Rename("Old"))
            Assert.Equal("Old", box.FullName)
            Assert.True(server.Boxes.ContainsKey("Old"))
            Assert.True(box.Delete())
            Assert.Equal({"INBOX"}, Names(client.GetMailBox()))
            Assert.False(box.Append(Encoding.ASCII.GetBytes(First)))   ' NO: the mailbox is gone

            ' Keep-alive: a NOOP once the connection has been idle for the interval.
            client.KeepAlive = True
            ' Polls for up to five seconds; the recorded NOOP carries a trailing space, so the
            ' exact string "NOOP " is matched.
            Dim until As Date = Now.AddSeconds(5)
            Do Until server.Commands.Contains("NOOP ") OrElse Now > until
                Threading.Thread.Sleep(100)
            Loop
            Assert.Contains("NOOP ", server.Commands)
            client.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RefusedLoginAndRefusedStartTls()
        Using server As New ImapResponder(First)
            Dim client As ImapClient = NewClient(server, "wrong")
            Assert.False(client.Connect())
            Assert.False(client.Connected)
            ' A refused login sends nothing after LOGIN, so the client leaves only these two
            ' commands and is not marked connected.
            Assert.Equal({"CAPABILITY", "LOGIN ""user"" ""wrong"""}, server.Commands)
            server.Password = "wrong"                                 ' a refused client can connect again
            Assert.True(client.Connect())
            client.Close()
        End Using
        Using server As New ImapResponder(First)
            ' With STARTTLS advertised, TLS mode issues STARTTLS, and the responder's refusal
            ' fails Connect instead of falling back to a plain-text login.
            server.Capabilities = "* CAPABILITY IMAP4rev1 STARTTLS"
            Dim client As ImapClient = NewClient(server, "secret")
            client.AuthenticationProtocol = AuthenticationProtocols.TLS
            Assert.False(client.Connect())                       ' BAD to STARTTLS: no login in plain text
            Assert.Equal({"CAPABILITY", "STARTTLS"}, server.Commands)
            client.AuthenticationProtocol = AuthenticationProtocols.None
            Assert.True(client.Connect())
            client.Close()
            ' TryTLS looks for STARTTLS only as written in upper case, so a lower-case capability
            ' line means the client stays plain and still connects.
            server.Capabilities = "* capability IMAP4rev1"            ' a reply in lower case: no STARTTLS found, stays plain
            client.AuthenticationProtocol = AuthenticationProtocols.TryTLS
            Assert.True(client.Connect())
            client.Close()
        End Using
    End Sub
End Class
