''' <summary>
''' Runs the built OlMail.exe under mono, as a user would, with RunData\OlMail.xml beside it, against
''' Python's own debugging SMTP server, which prints each message it receives.
''' </summary>
Public Class SendTests
    ''' <summary>
    ''' The test host's base folder, where OlMail.exe is expected to sit; Run starts it with this as
    ''' its working directory, and the settings and error files are placed relative to it.
    ''' </summary>
    Private Shared ReadOnly ExeDir As String = AppDomain.CurrentDomain.BaseDirectory
    Private Shared ReadOnly ErrFile As String = Path.Combine(ExeDir, "Errors", "OlMailErr.txt")

    Private Shared Sub Run(server As String, port As Integer, log As Boolean, args As String)
        Directory.CreateDirectory(Path.Combine(ExeDir, "RunData"))
        ' The settings file is rewritten before every run, so each test sets its own server, port
        ' and Log flag; Log is formatted from a Boolean, giving "True" or "False", and UseSecurity
        ' stays False for the plain debugging server.
        File.WriteAllText(Path.Combine(ExeDir, "RunData", "OlMail.xml"), String.Format(
            "<Settings SMTPServer=""{0}"" Port=""{1}"" FromAddress=""me@example.test"" UseSecurity=""False"" Log=""{2}"" />",
            server, port, log))
        ' Removing the old error file means any later read of it sees only what this run wrote.
        If File.Exists(ErrFile) Then File.Delete(ErrFile)
        Using p = Process.Start(New ProcessStartInfo("mono", "OlMail.exe " & args) With {.WorkingDirectory = ExeDir, .UseShellExecute = False})
            ' WaitForExit returns False if OlMail.exe is still running after 60 seconds, and the
            ' assertion then fails the test.
            Assert.True(p.WaitForExit(60000), "OlMail.exe did not close")
        End Using
    End Sub

    ''' <summary>Runs OlMail with a listening SMTP server on the saved port; returns what it received.</summary>
    Private Shared Function Received(server As String, log As Boolean, args As String) As String
        ' Binding to port 0 lets the system choose a free port; stopping the listener frees it
        ' again so Python's server can bind to it.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        ' -u keeps Python's output unbuffered, so everything printed before Kill reaches the
        ' redirected pipe; DebuggingServer prints each message instead of delivering it.
        Using smtpd = Process.Start(New ProcessStartInfo("python3", "-u -W ignore -m smtpd -n -c DebuggingServer 127.0.0.1:" & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Reading starts at once so the server's output is collected while OlMail runs; the
            ' task finishes only when the stream closes.
            Dim output = smtpd.StandardOutput.ReadToEndAsync()
            ' Polls until the server accepts a connection, at most 100 tries 100 ms apart (about
            ' 10 seconds); if it never does, the loop still ends and OlMail runs anyway.
            For tries = 1 To 100
                Try
                    Using New TcpClient("127.0.0.1", port)
                    End Using
                    Exit For
                Catch ex As SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            Run(server, port, log, args)
            ' Killing the server closes its output, which lets ReadToEndAsync complete, so Result
            ' returns everything it printed.
            smtpd.Kill()
            Return output.Result
        End Using
    End Function

    Private Shared Function Attachment(name As String) As String
        Dim file = Path.Combine(Path.GetTempPath(), name)
        System.IO.File.WriteAllText(file, "content of " & name)
        Return file
    End Function

    <Fact>
    Public Sub SendsToCcSubjectBodyAndAttachments()
        ' A trailing ";" adds no empty Cc, and a space after a caret still names the key.
        Dim msg = Received("127.0.0.1", False,
            "^TO:alice@example.test;bob@example.test; ^ SJ:Hello there ^BO:Body text ^AT:" &
            Attachment("olmail-a.txt") & "," & Attachment("olmail-b.txt"))
        ' Counts the messages the server printed: one "MESSAGE FOLLOWS" splits the text into two
        ' parts, and 2 - 1 = 1, so both recipients went in a single message.
        Assert.Equal(1, msg.Split({"MESSAGE FOLLOWS"}, StringSplitOptions.None).Length - 1)
        Assert.Contains("'From: me@example.test'", msg)
        Assert.Contains("'To: alice@example.test'", msg)
        Assert.Contains("'Cc: bob@example.test'", msg)
        Assert.Contains("'Subject: Hello there'", msg)
        Assert.Contains("'Body text'", msg)
        For Each name In {"olmail-a.txt", "olmail-b.txt"}
            Assert.Contains("filename=" & name, msg)
            ' The attachment must arrive base64-encoded, so the test looks for the encoding of the
            ' exact text that Attachment wrote.
            Assert.Contains(Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("content of " & name)), msg)
        Next
    End Sub

    <Fact>
    Public Sub CommandLineOverridesSettingsAndSkipsEmptyValues()
        ' The saved server does not exist; SM must replace it. An empty PR: that were not skipped
        ' would end the parsing before TO.
        Dim msg = Received("nohost.invalid", False,
            "^PR: ^TO:carol@example.test ^FR:boss@example.test ^SM:127.0.0.1 ^PR:1 ^HT:True ^BO:<b>bold</b>")
        Assert.Contains("'From: boss@example.test'", msg)
        Assert.Contains("'X-Priority: 5'", msg)
        Assert.Contains("text/html", msg)
    End Sub

    <Fact>
    Public Sub ErrorLogHoldsFailuresAndLoggedCommandLines()
        Dim missing = Path.Combine(Path.GetTempPath(), "olmail-missing.txt")
        ' Port 1 has no server and the attachment file does not exist, so the send fails, and the
        ' error file should name Email.Send and repeat the command line.
        Run("127.0.0.1", 1, False, "^TO:dave@example.test ^BO:x ^AT:" & missing)
        Dim text = File.ReadAllText(ErrFile)
        Assert.Contains("Email.Send", text)
        Assert.Contains("^AT:" & missing, text)

        ' Log is True this time; Run deletes the earlier error file first, so the next read holds
        ' only the logged command line.
        Assert.Contains("'To: erin@example.test'", Received("127.0.0.1", True, "^TO:erin@example.test ^BO:Logged"))
        text = File.ReadAllText(ErrFile)
        Assert.Contains("Log Commands", text)
        Assert.Contains("^TO:erin@example.test ^BO:Logged", text)
    End Sub
End Class
