Imports System.IO
Imports Xunit

''' <summary>
''' Runs the notifier's Main end to end against the configured database and a local sink on the port
''' its configuration names, then reads the mails it sent.
''' </summary>
Public Class ModMainTests

    ' The mail server port that the stand-in's configuration names ($PMS\MailServerPort).
    Private Const MailPort As Integer = 2525

    ''' <summary>
    ''' Returns the recipients of every mail with this subject, in arrival order. There is one
    ''' recipient per mail, because the sink keeps only the last RCPT.
    ''' </summary>
    Private Shared Function Mailed(ByVal sink As SmtpSink, ByVal subject As String) As String()
        Return sink.Mails.Where(Function(m) m.Subject = subject).Select(Function(m) m.Recipient).ToArray()
    End Function

    Private Shared Function Body(ByVal sink As SmtpSink, ByVal subject As String, ByVal recipient As String) As String
        ' Single fails unless exactly one mail matches, so it also checks that the user got no
        ' duplicate.
        Return sink.Mails.Single(Function(m) m.Subject = subject AndAlso m.Recipient = recipient).Body
    End Function

    <Fact>
    Public Sub MainMailsTodaysTasksThenDelayedTasksToUsersAndPMs()
        Using sink As New SmtpSink(MailPort)
            ' The asserts read the sink right after Main returns, with no waiting.
            modMain.Main(New String() {})

            ' Phase 1: one mail per user, a user's consecutive rows in one mail.
            Dim today = "Tasks what should be started today"
            ' Each user appears once, which shows that a user's consecutive rows went out in one
            ' mail.
            Assert.Equal({"alice@localhost", "bob@localhost"}, Mailed(sink, today))
            Dim alice = Body(sink, today, "alice@localhost")
            Assert.StartsWith("Following tasks were planned to be started today.", alice)
            Assert.Contains("Project Name : Website Relaunch" & vbCrLf & "Task Name    : Write specification", alice)
            Assert.Contains("Project Name : Plant Upgrade" & vbCrLf & "Task Name    : Order parts", alice)
            Assert.Contains("Task Name    : Review design", Body(sink, today, "bob@localhost"))

            ' Phase 2: the delayed tasks to their users, with their progress.
            Dim delayed = "Delayed Tasks"
            ' Phases 2 and 3 both use the subject Delayed Tasks. Only the mails to project
            ' managers carry the check-owner line, and that line separates them.
            Dim phase2 = sink.Mails.Where(Function(m) m.Subject = delayed AndAlso Not m.Body.Contains("Please check owner and task."))
            Assert.Equal({"alice@localhost", "bob@localhost"}, phase2.Select(Function(m) m.Recipient))
            Assert.Contains("Task Name    : Test prototype" & vbCrLf & "Progress Ratio : 100", phase2.First().Body)
            Assert.Contains("Task Name    : Build prototype" & vbCrLf & "Progress Ratio : 60", phase2.Last().Body)

            ' Phase 3: to each project's PM (either end of the link), the project's delayed tasks with
            ' their owners; a member (alice on PRJ-001) gets none.
            Dim phase3 = sink.Mails.Where(Function(m) m.Body.StartsWith("Following tasks are being delayed." & vbCrLf & "Please check owner and task."))
            Assert.Equal({"carol@localhost", "dave@localhost"}, phase3.Select(Function(m) m.Recipient))
            Dim carol = phase3.First().Body
            Assert.Contains("Project Name : Website Relaunch" & vbCrLf & "Task Name    : Build prototype" & vbCrLf & "Owner          : bob - Bob", carol)
            Assert.Contains("Task Name    : Test prototype" & vbCrLf & "Owner          : alice - Alice", carol)
            Assert.DoesNotContain("Train staff", carol)
            Assert.Contains("Project Name : Plant Upgrade" & vbCrLf & "Task Name    : Train staff" & vbCrLf & "Owner          : No assigned user", phase3.Last().Body)

            ' A finished task and a task of another class are never mailed.
            Assert.DoesNotContain(sink.Mails, Function(m) m.Body.Contains("Install machines") OrElse m.Body.Contains("Prototype approved"))
        End Using
    End Sub

    <Fact>
    Public Sub MainLogsConnectionErrorAndMailsNothing()
        ' Runs from a fresh folder holding a copy of the ini with Port=3306 changed to Port=1, so
        ' the database connection fails. The event log is sent to a log folder inside it.
        Dim folder = Path.Combine(Path.GetTempPath(), "SmartProjectNotify.Tests." & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim ini = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SmTeam32.ini"))
        File.WriteAllText(Path.Combine(folder, "SmTeam32.ini"), ini.Replace("Port=3306", "Port=1"))
        Dim current = Environment.CurrentDirectory
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(folder, "log"))
        Try
            ' Main reads SmTeam32.ini from the current directory, so changing the directory makes
            ' it load the broken copy.
            Environment.CurrentDirectory = folder
            Using sink As New SmtpSink(MailPort)
                modMain.Main(New String() {})
                Assert.Empty(sink.Mails)
            End Using
        Finally
            ' Restored in Finally, so a failed assert still leaves the usual directory and log for
            ' later tests.
            Environment.CurrentDirectory = current
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
        End Try
        Dim log = String.Join("", Directory.GetFiles(Path.Combine(folder, "log"), "*.log", SearchOption.AllDirectories).Select(AddressOf File.ReadAllText))
        Assert.Contains("SMARTEAM Connection Error : ", log)
        ' The missing End successfully line shows that Main stopped after the connection error.
        Assert.DoesNotContain("End successfully", log)
        Directory.Delete(folder, True)
    End Sub
End Class
