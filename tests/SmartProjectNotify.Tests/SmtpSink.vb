Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' A tiny SMTP server on 127.0.0.1 for the tests: accepts every mail and keeps its recipient,
''' subject and body.
''' </summary>
Public Class SmtpSink
    Implements IDisposable

    ''' <summary>
    ''' One received message. Only the last RCPT is kept, so a mail to several recipients records
    ''' just the final one.
    ''' </summary>
    Public Class Mail
        Public Recipient, Subject, Body As String
    End Class

    ''' <summary>
    ''' Filled by the accepting thread, which adds each mail under a SyncLock on this list.
    ''' </summary>
    Public ReadOnly Mails As New List(Of Mail)
    Private ReadOnly listener As TcpListener

    Public Sub New(ByVal port As Integer)
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim accepting As New Thread(AddressOf Accept)
        ' A background thread, so a listener left waiting cannot keep the test process alive.
        accepting.IsBackground = True
        accepting.Start()
    End Sub

    Private Sub Accept()
        ' Dispose stops the listener, which makes the accept throw. The two caught exception types
        ' end the loop quietly.
        Try
            Do
                ' Clients are served one at a time on this thread, and one connection can carry
                ' several mails.
                Using client = listener.AcceptTcpClient(), stream = client.GetStream(),
                      reader As New StreamReader(stream), writer As New StreamWriter(stream)
                    writer.AutoFlush = True
                    Converse(reader, writer)
                End Using
            Loop
        Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
        End Try
    End Sub

    Private Sub Converse(ByVal reader As StreamReader, ByVal writer As StreamWriter)
        Dim mail As New Mail()
        writer.Write("220 sink" & vbCrLf)
        Do
            Dim line = reader.ReadLine()
            If line Is Nothing Then Return
            Dim verb = line.Split(" "c)(0).ToUpperInvariant()
            If verb = "RCPT" Then
                ' Takes what follows the first angle bracket, minus trailing brackets: RCPT
                ' TO:<bob@localhost> gives bob@localhost.
                mail.Recipient = line.Substring(line.IndexOf("<"c) + 1).TrimEnd(">"c)
            ElseIf verb = "DATA" Then
                writer.Write("354 go on" & vbCrLf)
                Dim headers = True, body As New List(Of String)
                line = reader.ReadLine()
                ' Headers run to the first empty line, and only Subject is kept: the 9 characters
                ' of "Subject: " are cut. The lines after the headers, up to the lone dot, form
                ' the body.
                Do While line <> "."
                    If headers AndAlso line = "" Then
                        headers = False
                    ElseIf headers AndAlso line.StartsWith("Subject: ") Then
                        mail.Subject = line.Substring(9)
                    ElseIf Not headers Then
                        body.Add(line)
                    End If
                    line = reader.ReadLine()
                Loop
                ' The body lines are joined with CRLF, so there is no line break after the last
                ' line.
                mail.Body = String.Join(vbCrLf, body)
                SyncLock Mails
                    Mails.Add(mail)
                End SyncLock
                ' A fresh Mail, so the next message on the same connection does not overwrite the
                ' one just stored.
                mail = New Mail()
            ElseIf verb = "QUIT" Then
                writer.Write("221 bye" & vbCrLf)
                Return
            End If
            ' Every command except QUIT, known or not, is answered 250. DATA gets this reply after
            ' its 354 and its text.
            writer.Write("250 ok" & vbCrLf)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
    End Sub
End Class
