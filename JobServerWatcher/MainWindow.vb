' Watches a process named AutomationServer from a tray form and restarts it when it is missing or
' stale. Start, or the AUTO command-line argument acted on at the first activation, arms
' WatchTimer with an interval taken from the INI file next to the executable. On each tick the
' form either kills the processes listed under PROCESS and launches the server, or kills them once
' the LIFESIGN timestamp is older than LIFESPANCHECK minutes. A kill that ends at least one
' process sends a notification mail through Sendmail when KILLMAIL is set.
Imports System.Timers
Imports System.Threading


Public Class MainWindow
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Application.EnableVisualStyles()
    End Sub

    ''' <summary>
    ''' Set at the first Activated event, so the autostart check runs once and not on every later
    ''' activation.
    ''' </summary>
    Dim first As Boolean
    Dim LastTimeStamp As Date
    Dim IniFilename As String
    ''' <summary>
    ''' Read by MainWindow_Activated to decide whether watching starts without a click.
    ''' </summary>
    Dim AutoStart As Boolean


    ''' <summary>
    ''' The interval in milliseconds from the TIMER key. Later reads use the TimerIntervall box
    ''' text, not this field.
    ''' </summary>
    Dim TimerTick As Integer


#Region "Sub StartButton"
    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        ' The text is converted implicitly to milliseconds. A non-numeric or non-positive value
        ' is refused, and watching does not start.
        If Not IsNumeric(TimerIntervall.Text) OrElse Val(TimerIntervall.Text) <= 0 Then
            MsgBox("Timer Intervall must be a positive number of milliseconds.")
            Exit Sub
        End If
        WatchTimer.Interval = TimerIntervall.Text
        WatchTimer.Enabled = True
        StopButton.Enabled = True
        StartButton.Enabled = False
        TheStatusBar.Panels(0).Text = "Running..."
        TheStatusBar.Text = "Running.."
        ' Hiding leaves only the tray icon; double-clicking the icon shows the form again.
        Me.Hide()


    End Sub

#End Region
#Region "Sub Lifesign"
    Private Sub CheckLifeSpan()
        Dim Ini As New cInifile
        Dim lastsign As Date
        Dim Diff As TimeSpan
        Dim timespan As Integer

        ' Both values are converted implicitly from the INI text: LIFESIGN to a Date and
        ' LIFESPANCHECK to whole minutes.
        lastsign = Ini.INIRead(IniFilename, "WATCHING", "LIFESIGN")
        timespan = Ini.INIRead(IniFilename, "WATCHING", "LIFESPANCHECK")

        Diff = DateTime.Now.Subtract(lastsign)

        ' Example: LIFESIGN 10:00, LIFESPANCHECK 15 and now 10:16 give 16 minutes, and 16 >= 15
        ' kills. At 10:14 the 14 minutes pass the check. Exactly 15 minutes already kills.
        If Diff.TotalMinutes >= timespan Then
            'Kill All Processes and write to EventLog
            KillAllProcs()
            EventLog.WriteEntry("JobServerWatcher Log", "Critical Restart of Automation Server -  One of the Applications was not responding", EventLogEntryType.Error)
        End If


    End Sub
#End Region
#Region "Sub KillAllProcs"
    Private Sub KillAllProcs()
        Dim ProcsCol As Collection

        Dim Ini As New cInifile

        ' The list is read again from the INI file on every call, so edits take effect at the next
        ' kill.
        ProcsCol = GetProcessList(Ini)
        DeleteProcs(ProcsCol)

    End Sub
#End Region
#Region "Sub DeleteProcs"
    Private Sub DeleteProcs(ByVal ProcsCol As Collection)
        Dim sProcName As String
        Dim aProc() As Process

        Dim p As Process
        Dim n As Integer
        Dim i As Integer
        Dim ikillemail As Boolean

        ikillemail = False

        ' Collection indexes start at 1, so the loop runs from 1 to Count.
        For i = 1 To ProcsCol.Count

            sProcName = ProcsCol(i)
            ' A name that matches no process gives an empty array with UBound -1, and the inner
            ' loop runs zero times.
            aProc = Process.GetProcessesByName(sProcName)

            For n = 0 To UBound(aProc)
                p = aProc(n)

                p.Kill()
                ' Records that at least one process was killed, across all listed names.
                ikillemail = True

                If Not p.HasExited Then
                    p.WaitForExit()
                End If
                If Not p.HasExited Then
                    p.WaitForExit()
                End If

            Next

        Next i
        ' One mail per call however many processes died, and none if nothing matched.
        If ikillemail = True Then
            SendMail()
        End If

    End Sub
#End Region
#Region "Sub Sendmail"
    Private Sub SendMail()

        Dim Ini As New cInifile
        Dim killEmail As String
        Dim smtpserver As String
        Dim fromaddress As String
        Dim username As String
        Dim pwd As String
        Dim mailer As Sendmail


        killEmail = Ini.INIRead(IniFilename, "WATCHING", "KILLMAIL")
        ' An empty KILLMAIL key turns the notification off.
        If killEmail = "" Or killEmail Is Nothing Then
            'nothing
        Else

            ' The SMTP settings come from the GENERAL section, apart from the recipient in
            ' WATCHING.
            smtpserver = Ini.INIRead(IniFilename, "GENERAL", "SMTPHOST")
            username = Ini.INIRead(IniFilename, "GENERAL", "SMTPUSER")
            fromaddress = Ini.INIRead(IniFilename, "GENERAL", "SMTPFROM")
            pwd = Ini.INIRead(IniFilename, "GENERAL", "SMTPPWD")

            mailer = New Sendmail
            mailer.Body = "Watcher of the Automationserver was forced to kill some Processes, please check status"
            mailer.Subject = "Action through Watcher / AutomationServer"
            mailer.ToAddress = killEmail
            mailer.SMTPServer = smtpserver
            mailer.FromAddress = fromaddress
            mailer.UserName = username
            mailer.Password = pwd
            mailer.Send()

        End If

    End Sub
#End Region
#Region "Sub WatchTimer Elapse"
    Private Sub WatchTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles WatchTimer.Elapsed
        Dim IsRunning As Boolean
        Dim el As New EventLog()

        ' Stopping the timer keeps a slow kill-and-restart from overlapping the next tick. The
        ' Start at the end, reached also when the check fails, then counts a full interval from
        ' the end of this check.
        WatchTimer.Stop()
        Try
            ' The source is registered under the named log only when it does not exist yet, so
            ' later ticks skip the creation.
            If Not EventLog.SourceExists("JobServerWatcher") Then
                EventLog.CreateEventSource("JobServerWatcher", "JobServerWatcher Log")
            End If


            el.Source = "JobServerWatcher"

            ' Any process with this name counts as running. Whether it still responds is judged
            ' only by the lifesign check below.
            If Process.GetProcessesByName("AutomationServer").Length > 0 Then
                IsRunning = True
            End If

            If Not (IsRunning) Then
                'write to eventlog
                EventLog.WriteEntry("JobServerWatcher Log", "This is log on " & TimeOfDay & " JobServer ist nicht aktiv", EventLogEntryType.Information)

                'Kill all other processes
                KillAllProcs()
                'start the JobServer
                StartAutomationServer()
            Else
                ' Check now if ncurrent passed all Processes still are in LIFESPAN (determined by the last Lifesign of the Automationserver )
                ' They should not take more than Xmin

                CheckLifeSpan()
            End If

        Finally
            WatchTimer.Start()
        End Try
    End Sub
#End Region
#Region "Start the AutomationServer"
    Private Sub StartAutomationServer()
        Dim watcherPath As String
        Dim automationsPath As String
        Dim MyProcess As New Process()

        ' Drops the last 21 characters of the executable path and treats what remains as the
        ' folder that holds AutomationServer.exe.
        watcherPath = Mid(Application.ExecutablePath, 1, Len(Application.ExecutablePath) - 21)
        automationsPath = watcherPath & "\AutomationServer.exe"

        EventLog.WriteEntry("JobServerWatcher Log", "Starting AutomationServer as : " & automationsPath, EventLogEntryType.Information)


        MyProcess.StartInfo.FileName = automationsPath
        MyProcess.StartInfo.UseShellExecute = True
        MyProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        MyProcess.StartInfo.CreateNoWindow = False


        ' The started process is not waited for. The next tick finds it by name.
        MyProcess.Start()


    End Sub
#End Region
#Region "Sub Load"
    Private Sub MainWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TheNotifyIcon.Visible = True
        ' Every INI read in this form uses this path, so it has to be set before the timer runs.
        IniFilename = My.Application.Info.DirectoryPath & "\AutomationServer.ini"

        Dim Ini As New cInifile
        TimerTick = Ini.INIRead(IniFilename, "WATCHING", "TIMER")
        ' Start and DoAutoStart read the interval from this box, not from TimerTick.
        TimerIntervall.Text = TimerTick

        ' Only the first argument is checked, and it has to be exactly AUTO.
        If My.Application.CommandLineArgs.Count > 0 Then
            'If autostart, set AutoStart for Activate Handler
            If My.Application.CommandLineArgs(0) = "AUTO" Then
                AutoStart = True
            End If
        End If


    End Sub
#End Region
#Region "Sub TheNotifyIcon Mousedown"
    Private Sub TheNotifyIcon_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TheNotifyIcon.MouseDown

    End Sub
#End Region
#Region "Sub TheNotifyIcon DoubleClick"
    Private Sub TheNotifyIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TheNotifyIcon.DoubleClick
        ' The state is set to Normal before showing, so a minimized window comes back at normal
        ' size.
        Me.WindowState = FormWindowState.Normal
        Me.Show()
    End Sub
#End Region
#Region "Sub TheStatusBar Panelclick"
    Private Sub TheStatusBar_PanelClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.StatusBarPanelClickEventArgs) Handles TheStatusBar.PanelClick


    End Sub
#End Region


#Region "Sub StopButton"
    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        WatchTimer.Enabled = False
        TheStatusBar.Panels(0).Text = "Stopped..."
        ' Start and Stop are toggled opposite to each other, so only one of them is enabled at a
        ' time.
        StartButton.Enabled = True
        StopButton.Enabled = False
        TheStatusBar.Text = "Stopped..."
    End Sub
#End Region
#Region "Sub HideButton"
    Private Sub HideButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HideButton.Click
        Me.Hide()
    End Sub
#End Region
#Region "Sub Autostart"
    ''' <summary>
    ''' Same steps as StartButton_Click, using the interval that Load placed in TimerIntervall.
    ''' </summary>
    Sub DoAutoStart()
        WatchTimer.Interval = TimerIntervall.Text
        WatchTimer.Enabled = True
        StopButton.Enabled = True
        StartButton.Enabled = False
        TheStatusBar.Panels(0).Text = "Running..."
        TheStatusBar.Text = "Running.."
        Me.Hide()
    End Sub
#End Region
#Region "Sub Validated"
    Private Sub MainWindow_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated

    End Sub
#End Region
#Region "Sub Activated"
    Private Sub MainWindow_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not first Then
            first = True
            'Autostart ?
            If AutoStart = True Then
                DoAutoStart()
            End If
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Reads PROCESS1, PROCESS2 and so on until a key reads empty. Example: PROCESS1=a, PROCESS2=b
    ''' and an empty PROCESS3 give {a, b}. A PROCESS4 after that gap is never read.
    ''' </summary>
    Private Function GetProcessList(ByVal Ini As cInifile) As Collection

        Dim NumberOfProcesses As Integer
        Dim ProcessFromINIstr As String

        Dim ProcCollection As New Collection


        NumberOfProcesses = 1
        ProcessFromINIstr = Ini.INIRead(IniFilename, "PROCESS", "PROCESS1")

        Do While ProcessFromINIstr <> ""
            ProcCollection.Add(ProcessFromINIstr)
            NumberOfProcesses = NumberOfProcesses + 1
            ProcessFromINIstr = Ini.INIRead(IniFilename, "PROCESS", "PROCESS" & NumberOfProcesses)
        Loop

        Return ProcCollection


    End Function

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub TestKillAndRestartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestKillAndRestartToolStripMenuItem.Click
        ' The timer is stopped so that a tick cannot run its own kill or restart while this one is
        ' in progress, and it resumes afterwards.
        WatchTimer.Stop()
        KillAllProcs()

        StartAutomationServer()

        WatchTimer.Start()
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click

    End Sub

    Private Sub SendErrorMToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendErrorMToolStripMenuItem.Click
        ' Sends the notification directly, whether or not anything was killed. It is still skipped
        ' when KILLMAIL is empty.
        SendMail()
    End Sub

#Region "Main"
    ' The main entry point for the application.
    <STAThread()> Shared Sub Main()
        ' Runs the default form instance, so the Load and Activated handlers above run at startup.
        Application.Run(My.Forms.MainWindow)

    End Sub
#End Region

End Class
