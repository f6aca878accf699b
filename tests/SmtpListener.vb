Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' A plain SMTP server on 127.0.0.1:25 for the mail tests: it offers AUTH LOGIN, accepts every
''' command and keeps each login ("user:password"), each message's recipients and its raw text.
''' </summary>
Friend Class SmtpListener
    Implements IDisposable

    ''' <summary>
    ''' Filled by the server thread as commands arrive. A test reads them once its client has
    ''' finished. Adds to Recipients and Messages take a lock on the list itself.
    ''' </summary>
    Public ReadOnly Logins As New List(Of String)
    Public ReadOnly Recipients As New List(Of String)
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly _listener As New TcpListener(IPAddress.Loopback, 25)
    Private ReadOnly _thread As Thread

    ''' <summary>
    ''' Listening starts before the thread exists, so a client that connects right after
    ''' construction waits in the listener's queue and is not refused.
    ''' </summary>
    Public Sub New()
        _listener.Start()
        ' A background thread does not keep the test process alive if Dispose is never reached.
        _thread = New Thread(AddressOf Serve) With {.IsBackground = True}
        _thread.Start()
    End Sub

    ''' <summary>
    ''' Serves one client at a time: a session runs until QUIT or the end of the stream, and only
    ''' then is the next connection accepted. The outer loop ends only through one of the caught
    ''' exceptions once the listener is stopped.
    ''' </summary>
    Private Sub Serve()
        Try
            Do
                ' The Using closes the stream and the client at the end of each session, whichever
                ' way it ended.
                Using client = _listener.AcceptTcpClient(), stream = client.GetStream()
                    Dim reader As New StreamReader(stream, Encoding.ASCII)
                    ' AutoFlush sends each reply at once, so the client never waits on a buffered
                    ' line. NewLine gives the CR LF line ending SMTP expects.
                    Dim writer As New StreamWriter(stream, Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
                    writer.WriteLine("220 localhost ready")
                    Do
                        Dim line = reader.ReadLine()
                        If line Is Nothing Then Exit Do
                        ' The verb is the text before the first space, upper-cased. "ehlo x"
                        ' matches EHLO, and "MAIL FROM:<a>" falls to Case Else.
                        Select Case line.Split(" "c)(0).ToUpperInvariant()
                            Case "EHLO"
                                ' The hyphen after 250 marks a continuation line. The space after
                                ' the last 250 ends the multi-line reply.
                                writer.WriteLine("250-localhost")
                                writer.WriteLine("250 AUTH LOGIN")
                            Case "AUTH"
                                ' Two 334 challenges, each answered by one base64 line. Each line
                                ' is decoded as UTF-8 and the pair is joined with a colon. A line
                                ' that is not base64 throws FormatException, which none of the
                                ' Catch clauses take.
                                writer.WriteLine("334 VXNlcm5hbWU6")
                                Dim user = Encoding.UTF8.GetString(Convert.FromBase64String(reader.ReadLine()))
                                writer.WriteLine("334 UGFzc3dvcmQ6")
                                Logins.Add(user & ":" & Encoding.UTF8.GetString(Convert.FromBase64String(reader.ReadLine())))
                                writer.WriteLine("235 OK")
                            Case "RCPT"
                                SyncLock Recipients
                                    Recipients.Add(line.Substring(line.IndexOf("<") + 1).TrimEnd(">"c))
                                End SyncLock
                                writer.WriteLine("250 OK")
                            Case "DATA"
                                ' Lines are read until a lone "." or the end of the stream. Each
                                ' line is appended with Environment.NewLine, and lines starting
                                ' ".." are kept as sent.
                                writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                                Dim data As New StringBuilder()
                                line = reader.ReadLine()
                                Do Until line Is Nothing OrElse line = "."
                                    data.AppendLine(line)
                                    line = reader.ReadLine()
                                Loop
                                SyncLock Messages
                                    Messages.Add(data.ToString())
                                End SyncLock
                                writer.WriteLine("250 OK")
                            ' Leaving the inner loop closes this connection; the outer loop then
                            ' waits for the next client.
                            Case "QUIT"
                                writer.WriteLine("221 Bye")
                                Exit Do
                            ' Every other command, such as MAIL, RSET or NOOP, gets 250.
                            Case Else
                                writer.WriteLine("250 OK")
                        End Select
                    Loop
                End Using
            Loop
        Catch ex As SocketException
            ' Stopped, while it waited or before it waited again.
        Catch ex As ObjectDisposedException
        Catch ex As InvalidOperationException
        End Try
    End Sub

    ''' <summary>
    ''' Stop makes the blocked AcceptTcpClient throw, which ends Serve. Join waits at most five
    ''' seconds, so a session that is still open may outlive Dispose.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Stop()
        _thread.Join(5000)
    End Sub
End Class
