Imports System.IO
Imports Xunit

Public Class ModMainTests

    ' The mail server port that the stand-in's configuration names ($PMS\MailServerPort).
    Private Const MailPort As Integer = 2525

    Private Shared Function Mailed(ByVal sink As SmtpSink, ByVal subject As String) As String()
        Return sink.Mails.Where(Function(m) m.Subject = subject).Select(Function(m) m.Recipient).ToArray()
    End Function

    Private Shared Function Body(ByVal sink As SmtpSink, ByVal subject As String, ByVal recipient As String) As String
        Return sink.Mails.Single(Function(m) m.Subject = subject AndAlso m.Recipient = recipient).Body
    End Function

    <Fact>
    Public Sub MainMailsTodaysTasksThenDelayedTasksToUsersAndPMs()
        Using sink As New SmtpSink(MailPort)
            modMain.Main(New String() {})

            ' Phase 1: one mail per user, a user's consecutive rows in one mail.
            Dim today = "Tasks what should be started today"
            Assert.Equal({"alice@localhost", "bob@localhost"}, Mailed(sink, today))
            Dim alice = Body(sink, today, "alice@localhost")
            Assert.StartsWith("Following tasks were planned to be started today.", alice)
            Assert.Contains("Project Name : Website Relaunch" & vbCrLf & "Task Name    : Write specification", alice)
            Assert.Contains("Project Name : Plant Upgrade" & vbCrLf & "Task Name    : Order parts", alice)
            Assert.Contains("Task Name    : Review design", Body(sink, today, "bob@localhost"))

            ' Phase 2: the delayed tasks to their users, with their progress.
            Dim delayed = "Delayed Tasks"
            Dim phase2 = sink.Mails.Where(Function(m) m.Subject = delayed AndAlso Not m.Body.Contains("Please check owner and task."))
            Assert.Equal({"alice@localhost", "bob@localhost"}, phase2.Select(Function(m) m.Recipient))
            Assert.Contains("Task Name    : Test prototype" & vbCrLf & "Progress Ratio : 100", phase2.First().Body)
            Assert.Contains("Task Name    : Build prototype" & vbCrLf & "Progress Ratio : 60", phase2.Last().Body)

            ' Phase 3: the delayed tasks of the projects that have a PM, with their owners. The given
            ' query joins no user to the PM link, so every user of the vault gets the list.
            Dim phase3 = sink.Mails.Where(Function(m) m.Body.StartsWith("Following tasks are being delayed." & vbCrLf & "Please check owner and task."))
            Dim phase3Recipients = phase3.Select(Function(m) m.Recipient).ToArray()
            Assert.Equal(phase3Recipients.Distinct().Count(), phase3Recipients.Length)
            Assert.Subset(New HashSet(Of String)(phase3Recipients), New HashSet(Of String)({"carol@localhost", "dave@localhost", "jobuser@localhost", "alice@localhost"}))
            Dim carol = Body(sink, delayed, "carol@localhost")
            Assert.Contains("Task Name    : Build prototype" & vbCrLf & "Owner          : bob - Bob", carol)
            Assert.Contains("Task Name    : Test prototype" & vbCrLf & "Owner          : alice - Alice", carol)
            Assert.Contains("Task Name    : Train staff" & vbCrLf & "Owner          : No assigned user", carol)

            ' A finished task and a task of another class are never mailed.
            Assert.DoesNotContain(sink.Mails, Function(m) m.Body.Contains("Install machines") OrElse m.Body.Contains("Prototype approved"))
        End Using
    End Sub

    <Fact>
    Public Sub MainLogsConnectionErrorAndMailsNothing()
        Dim folder = Path.Combine(Path.GetTempPath(), "SmartProjectNotify.Tests." & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim ini = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SmTeam32.ini"))
        File.WriteAllText(Path.Combine(folder, "SmTeam32.ini"), ini.Replace("Port=3306", "Port=1"))
        Dim current = Environment.CurrentDirectory
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(folder, "log"))
        Try
            Environment.CurrentDirectory = folder
            Using sink As New SmtpSink(MailPort)
                modMain.Main(New String() {})
                Assert.Empty(sink.Mails)
            End Using
        Finally
            Environment.CurrentDirectory = current
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
        End Try
        Dim log = String.Join("", Directory.GetFiles(Path.Combine(folder, "log"), "*.log", SearchOption.AllDirectories).Select(AddressOf File.ReadAllText))
        Assert.Contains("SMARTEAM Connection Error : ", log)
        Assert.DoesNotContain("End successfully", log)
        Directory.Delete(folder, True)
    End Sub
End Class
