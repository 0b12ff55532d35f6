Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Drives the watcher both as a separate mono process and as an in-process MainWindow, using the
''' ini, sleeper, log and window helpers from Watch and the SMTP sink.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Every process a test starts. Dispose kills and waits for each one, deletes the copied sleep
    ''' executables and removes the log folder.
    ''' </summary>
    Private ReadOnly Started As New List(Of Process)

    Public Sub New()
        ' Points Mono's event log at a folder for this process, so LogText reads only what this
        ' run wrote.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & LogDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In Started
            If Not p.HasExited Then p.Kill()
            ' Each process is awaited before its copied executable is removed.
            p.WaitForExit()
            If p.StartInfo.FileName.Contains("JswSleep") Then File.Delete(p.StartInfo.FileName)
        Next
        If Directory.Exists(LogDir) Then Directory.Delete(LogDir, True)
    End Sub

    Private Function Sleeper() As Process
        Dim p = StartSleeper()
        Started.Add(p)
        Return p
    End Function

    Private Shared Function LifeSign() As String
        ' The server writes its life sign into the ini. Comparing it with the value just written
        ' shows that a server has run since.
        Return New cInifile().INIRead(IniPath, "WATCHING", "LIFESIGN")
    End Function

    <Fact>
    Public Sub AutoStartWatchesOnActivationKillsTheListAndStartsTheServer()
        Dim listed = Sleeper()
        WriteIni(500, Date.Now.AddMinutes(-1), "", ProcName(listed))
        Dim written = LifeSign()
        ' AUTO runs the real executable under mono, and MONO_IOMAP=all lets it find its files
        ' whatever the case of their names.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Bin, "JobServerWatcher.exe") & """ AUTO") With {.UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Started.Add(Process.Start(info))
        Try
            ' ActivateWindow sets the active window as a window manager would, and the watcher
            ' starts its work once activated.
            Assert.True(WaitFor(Function() ActivateWindow("Watching JobServer")))
            ' The server that the watcher starts writes its life sign.
            Assert.True(WaitFor(Function() listed.HasExited AndAlso LifeSign() <> written))
            Assert.Contains("JobServer ist nicht aktiv", LogText())
            Assert.Contains("Starting AutomationServer as : " & Bin, LogText())
        Finally
            ' Index 1 is the watcher, started after the sleeper at index 0. Servers are killed
            ' only if their path lies under Bin, which leaves other copies alone.
            Started(1).Kill()
            For Each server In Process.GetProcessesByName("AutomationServer")
                If server.MainModule.FileName.StartsWith(Bin) Then server.Kill()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub StartHidesAndWatchesTrayDoubleClickShowsStopEndsHideHides()
        ' A 30 second interval keeps the timer from ticking while the test runs.
        WriteIni(30000, Date.Now, "")
        Using form As New MainWindow()
            form.Show()
            form.StartButton.PerformClick()
            Assert.False(form.Visible)
            Assert.True(form.WatchTimer.Enabled)
            Assert.Equal(30000.0, form.WatchTimer.Interval)
            Assert.Equal("Running...", form.TheStatusBar.Panels(0).Text)
            ' NotifyIcon has no public way to raise a double-click, so its protected OnDoubleClick
            ' is called through reflection.
            GetType(NotifyIcon).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.TheNotifyIcon, {EventArgs.Empty})
            Assert.True(form.Visible)
            form.StopButton.PerformClick()
            Assert.False(form.WatchTimer.Enabled)
            Assert.Equal("Stopped...", form.TheStatusBar.Panels(0).Text)
            form.HideButton.PerformClick()
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AnOldLifeSignKillsTheListUpToItsGapLogsAndMails()
        Dim a = Sleeper(), b = Sleeper(), afterGap = Sleeper()
        WriteIni(200, Date.Now.AddMinutes(-1), "admin@localhost")
        Dim written = LifeSign()
        ' A real server runs first, and its fresh life sign, awaited below, shows that it is up.
        Started.Add(Process.Start(Path.Combine(Bin, "AutomationServer.exe")))
        Assert.True(WaitFor(Function() LifeSign() <> written))
        ' The life sign is now 15 minutes old, matching LIFESPANCHECK=15. Nothing leaves PROCESS3
        ' out, so the list is PROCESS1, PROCESS2 and then PROCESS4 after a gap.
        WriteIni(200, Date.Now.AddMinutes(-15), "admin@localhost", ProcName(a), ProcName(b), Nothing, ProcName(afterGap))
        Using sink As New SmtpSink(), form As New MainWindow()
            form.Show()
            form.StartButton.PerformClick()
            Assert.True(WaitFor(Function() a.HasExited AndAlso b.HasExited AndAlso sink.Received.IsCompleted))
            ' The timer is stopped before checking afterGap, so a later tick cannot change what is
            ' asserted.
            form.WatchTimer.Stop()
            Assert.False(afterGap.HasExited)
            Assert.Contains("To: admin@localhost", sink.Received.Result)
            Assert.Contains("Subject: Action through Watcher / AutomationServer", sink.Received.Result)
            Assert.Contains("Critical Restart of Automation Server", LogText())
        End Using
    End Sub

    <Fact>
    Public Sub ATickThatFailsKeepsWatching()
        WriteIni(100, Date.Now, "")
        Using form As New MainWindow()
            form.Show()
            ' With no server running, each tick starts it from beside the test runner, which has
            ' none: that start fails, and the next tick tries again.
            form.StartButton.PerformClick()
            ' Splitting on the start message gives more than two pieces only when the start was
            ' logged at least twice: two starts give three pieces. This shows that a failing tick
            ' leaves the timer running.
            Assert.True(WaitFor(Function() LogText().Split({"Starting AutomationServer as"}, StringSplitOptions.None).Length > 2))
            form.WatchTimer.Stop()
        End Using
    End Sub

    <Fact>
    Public Sub TestKillAndRestartKillsMailsAndStartsTheServer()
        Dim listed = Sleeper()
        WriteIni(30000, Date.Now, "admin@localhost", ProcName(listed))
        Using sink As New SmtpSink(), form As New MainWindow()
            form.Show()
            ' The server is looked for beside the program that runs, here the test runner, which has
            ' none: that start fails (the AUTO test starts the server for real).
            Try
                form.TestKillAndRestartToolStripMenuItem.PerformClick()
            Catch e As Win32Exception
            End Try
            form.WatchTimer.Stop()
            Assert.True(WaitFor(Function() listed.HasExited))
            ' Wait blocks until the sink has read a whole message, or gives False after ten
            ' seconds.
            Assert.True(sink.Received.Wait(10000))
            Assert.Contains("Watcher of the Automationserver was forced to kill some Processes", sink.Received.Result)
            Assert.Contains("Starting AutomationServer as", LogText())
        End Using
    End Sub

    <Fact>
    Public Sub SendErrorMailMailsOrTellsWhySendingFailed()
        WriteIni(30000, Date.Now, "admin@localhost")
        Using form As New MainWindow()
            form.Show()
            Using sink As New SmtpSink()
                form.SendErrorMToolStripMenuItem.PerformClick()
                Assert.True(sink.Received.Wait(10000))
                Assert.Contains("From: watcher@localhost", sink.Received.Result)
                Assert.Contains("To: admin@localhost", sink.Received.Result)
            End Using
            ' No server listens now: the message box tells why.
            Dim shown = MessageShown(Sub() form.SendErrorMToolStripMenuItem.PerformClick())
            ' The box text is the prefix joined to the socket error message with no space between
            ' them.
            Assert.Equal("Mail send failed:Connection refused", shown)
        End Using
    End Sub

    <Fact>
    Public Sub ANonNumericOrNonPositiveIntervalIsRefused()
        WriteIni(30000, Date.Now, "")
        Using form As New MainWindow()
            form.Show()
            ' A word and zero get the same refusal, and neither starts the timer.
            For Each interval In {"soon", "0"}
                form.TimerIntervall.Text = interval
                Assert.Equal("Timer Intervall must be a positive number of milliseconds.", MessageShown(Sub() form.StartButton.PerformClick()))
            Next
            Assert.False(form.WatchTimer.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub INIReadGivesTheValueOrEmptyForAMissingFileSectionOrKey()
        Dim file = Path.GetTempFileName()
        IO.File.WriteAllLines(file, {"[GENERAL]", " SmtpHost = mail.local ", "[PROCESS]", "PROCESS1=a"})
        Dim ini As New cInifile()
        ' The section and key match whatever their case, and the spaces around the key and value
        ' are trimmed.
        Assert.Equal("mail.local", ini.INIRead(file, "general", "SMTPHOST"))
        Assert.Equal("", ini.INIRead(file, "WATCHING", "SMTPHOST"))
        Assert.Equal("", ini.INIRead(file, "PROCESS", "SMTPHOST"))
        Assert.Equal("", ini.INIRead(file, "PROCESS", "PROCESS2"))
        ' A missing file gives an empty string instead of an error.
        Assert.Equal("", ini.INIRead(file & ".none", "GENERAL", "SMTPHOST"))
        IO.File.Delete(file)
    End Sub

End Class
