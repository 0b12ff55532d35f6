Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading.Tasks

''' <summary>A tiny SMTP server on 127.0.0.1:25 that takes one message and keeps its text.</summary>
Friend Class SmtpSink
    Implements IDisposable

    Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 25)
    Public ReadOnly Received As Task(Of String)

    Public Sub New()
        Listener.Start()
        ' Receive starts on the thread pool once the listener is open. Received completes with the
        ' DATA text of the one client it accepts.
        Received = Task.Run(AddressOf Receive)
    End Sub

    Private Function Receive() As String
        Dim data As New StringBuilder()
        Using client = Listener.AcceptTcpClient()
            Dim reader As New StreamReader(client.GetStream())
            Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
            writer.WriteLine("220 sink")
            Dim line = reader.ReadLine()
            ' Each command gets 250. Only DATA is read further, line by line, up to the lone dot,
            ' and those lines are kept in order.
            Do Until line Is Nothing OrElse line.StartsWith("QUIT")
                If line.StartsWith("DATA") Then
                    writer.WriteLine("354 go on")
                    line = reader.ReadLine()
                    Do Until line = "."
                        data.AppendLine(line)
                        line = reader.ReadLine()
                    Loop
                End If
                writer.WriteLine("250 ok")
                line = reader.ReadLine()
            Loop
            writer.WriteLine("221 bye")
        End Using
        Return data.ToString()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the listener makes an accept that is still waiting throw, which faults
        ' Received.
        Listener.Stop()
    End Sub
End Class
