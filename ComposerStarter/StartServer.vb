' A hidden form starts Composer through the ApplicationManager, optionally opening the file named
' by the first command-line argument. It then polls the public DoCommand string on a timer and
' passes each recognised command to the manager. Startup runs in this order: connect, create the
' application, open the file, check for a duplicate instance, then set up menus. If any step
' fails, the form shows the last step it reached and ends the process, also killing Composer. The
' button handlers run the same manager steps one at a time.
Imports SelsaNix
Imports SmartDocCreator.utils
Public Class StartServer
    Public Composer As SelsaNix.Application
    Public MyDoc As SelsaNix.Document
    Private ComposerStart As New ApplicationManager
    Private FileParam As String
    ''' <summary>
    ''' Command word polled by the timer; it is matched case-insensitively and cleared once handled,
    ''' so other code can queue one command at a time.
    ''' </summary>
    Public DoCommand As String
    Private Sub StartServer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Load starts here
        If My.Application.CommandLineArgs.Count > 0 Then
            FileParam = My.Application.CommandLineArgs(0)
        Else
            FileParam = ""
        End If

        Me.Visible = False
        'Start the new process -- do not end the current process - this is because some hyper links in
        'Composer will continue to run through the current application and must keep running

        StarttheComposer(FileParam)
        ' The timer starts only after startup returns, so no command runs before the application
        ' and menus exist; if startup ends the process, the timer never starts.
        CommandTimer.Enabled = True

    End Sub
    Public Sub EndApplication(Optional ByVal KillComposer As Boolean = False)
        If KillComposer Then
            ' With an instance count of 0, any running process of that name counts, and only the
            ' first match returned is killed.
            ProcessExists("3DVIAComposer", 0, True)
            ProcessExists("3DVIAC~1", 0, True) 'Version compatibility.
        End If
        End
    End Sub
    Private Sub StarttheComposer(ByVal FileParam As String)
        ' Updated after each stage so the error message can name how far startup got.
        Dim LastStep As String
        LastStep = "FunctionStart"
        Try
            'Start the Connection
            LastStep = "Starting Connection"
            ComposerStart.Connect()
            LastStep = "Connected"
            'Create the application
            Composer = ComposerStart.CreateApplication(True, Me)
            LastStep = "Application Created"
            If FileParam <> "" Then
                ComposerStart.Open(FileParam)
                LastStep = "File opened"
            End If
            ' With the default count of 1, true means another ComposerStarter is running besides
            ' this one, so this copy exits after opening the file and before building menus.
            If ProcessExists("ComposerStarter") Then
                EndApplication()
                Exit Sub
            End If
            ComposerStart.InitMenus()
            LastStep = "Menus created"
            ComposerStart.StartForm = Me
        Catch ex As Exception
            MsgBox(ex.Message & " - Composer could not be started and the last step was: " & LastStep, MsgBoxStyle.Critical, "ComposerStarter")
            EndApplication(True)
        End Try
    End Sub
    Private Function ProcessExists(ByVal procname As String, Optional ByVal InstanceCount As Integer = 1, Optional ByVal doKill As Boolean = False) As Boolean
        Dim p As Process
        Dim AllP() As Process = System.Diagnostics.Process.GetProcessesByName(procname)
        ' Strictly greater: with a count of 1, two matching processes are needed to return true.
        If AllP.GetLength(0) > InstanceCount Then
            If doKill Then
                p = AllP(0)
                p.Kill()
            End If
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ComposerStart.Connect()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Composer = ComposerStart.CreateApplication(True, Me)
        ComposerStart.InitMenus()
    End Sub
    Public Sub NewProject()
        ComposerStart.NewProject()
    End Sub
    Public Sub Connect()
        ComposerStart.Connect()
    End Sub
    Public Sub Open()
        ComposerStart.Open("")
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Open()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ComposerStart.ShowStructure()
    End Sub

    Public Sub InsertProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        InsertProduct()
    End Sub
    Public Sub InsertProduct(Optional ByVal FromCad As Boolean = False)
        ComposerStart.InsertProduct(FromCad)
    End Sub

    Public Sub InsertProductSmarTeam()
        ComposerStart.InsertProductSmarTeam()
    End Sub
    Private Sub CommandTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandTimer.Tick
        ' Disabled while a command runs, so later ticks cannot re-enter a slow command.
        CommandTimer.Enabled = False
        Dim WhichCommand As String = UCase(Me.DoCommand)
        Select Case WhichCommand
            ' Nothing is pending, so the timer is re-armed to wait for the next tick.
            Case "" : CommandTimer.Enabled = True : Exit Sub
            Case "NEW" : NewProject()
            Case "OPEN" : Open()
            Case "INSERT" : InsertProduct(False)
            Case "SHOWDATA" : ComposerStart.ShowData()
            Case "INSERTCAD" : InsertProduct(True)
            Case "INSERTSMARTEAM" : InsertProductSmarTeam()
            Case "ANALYZE" : ComposerStart.ShowStructure()
            Case "CHECKIN" : ComposerStart.CheckIn()
            Case "RELEASE" : ComposerStart.Release()
            Case "SWITCH TO SMARTEAM" : ComposerStart.SwitchToSmarTeam()
            Case Else
                ' Unknown words are discarded rather than retried.
                Me.DoCommand = ""
        End Select
        Me.DoCommand = ""
        CommandTimer.Enabled = True
    End Sub
End Class
