Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>What the tests set up around the watcher: its ini, the processes it kills, its event log.</summary>
Friend Module Watch

    Public ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly IniPath As String = Path.Combine(Bin, "AutomationServer.ini")
    Public ReadOnly LogDir As String = Path.Combine(Path.GetTempPath(), "JswTestLog" & Process.GetCurrentProcess().Id)
    Private Count As Integer

    Public Sub WriteIni(timer As Integer, lifesign As Date, killmail As String, ParamArray processes() As String)
        Dim lines As New List(Of String) From {"[WATCHING]", "TIMER=" & timer, "LIFESIGN=" & lifesign.ToString("yyyy-MM-dd HH:mm:ss"),
            "LIFESPANCHECK=15", "KILLMAIL=" & killmail, "[GENERAL]", "SMTPHOST=127.0.0.1", "SMTPFROM=watcher@localhost", "[PROCESS]"}
        For i = 0 To processes.Length - 1
            If processes(i) IsNot Nothing Then lines.Add("PROCESS" & (i + 1) & "=" & processes(i))
        Next
        File.WriteAllLines(IniPath, lines)
    End Sub

    ''' <summary>Starts a copy of sleep under a name of this test run alone, so the watcher kills only it.</summary>
    Public Function StartSleeper() As Process
        Count += 1
        Dim name = "JswSleep" & Process.GetCurrentProcess().Id & "x" & Count
        Dim copy = Path.Combine(Path.GetTempPath(), name)
        File.Copy("/bin/sleep", copy, True)
        Return Process.Start(copy, "600")
    End Function

    ''' <summary>The name of a sleeper (its ProcessName may still be mono's right after the start).</summary>
    Public Function ProcName(sleeper As Process) As String
        Return Path.GetFileName(sleeper.StartInfo.FileName)
    End Function

    Public Function LogText() As String
        If Not Directory.Exists(LogDir) Then Return ""
        Return String.Join(vbLf, Directory.GetFiles(LogDir, "*.log", SearchOption.AllDirectories).Select(AddressOf File.ReadAllText))
    End Function

    ''' <summary>Pumps the window messages until the condition holds or 20 seconds have passed.</summary>
    Public Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim until = Date.Now.AddSeconds(20)
        Do Until condition()
            If Date.Now > until Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>Runs action and gives the text of the message box that it shows, closing the box.</summary>
    Public Function MessageShown(action As Action) As String
        Dim shown As String = Nothing
        Using closer As New Windows.Forms.Timer() With {.Interval = 50}
            AddHandler closer.Tick,
                Sub()
                    Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                    If box IsNot Nothing Then
                        shown = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                        box.Close()
                    End If
                End Sub
            closer.Start()
            action()
        End Using
        Return shown
    End Function

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (name As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (display As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11.so.6" (display As IntPtr, w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11.so.6" (display As IntPtr, w As IntPtr, ByRef name As IntPtr) As Integer
    Private Declare Function XGetWindowAttributes Lib "libX11.so.6" (display As IntPtr, w As IntPtr, attributes As Byte()) As Integer
    Private Declare Function XInternAtom Lib "libX11.so.6" (display As IntPtr, name As String, onlyIfExists As Boolean) As IntPtr
    Private Declare Function XChangeProperty Lib "libX11.so.6" (display As IntPtr, w As IntPtr, prop As IntPtr, type As IntPtr, format As Integer, mode As Integer, ByRef data As IntPtr, count As Integer) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (display As IntPtr) As Integer

    ''' <summary>
    ''' Activates the top-level window titled title as a window manager does (the display has none):
    ''' it names the window in the root window's _NET_ACTIVE_WINDOW. False while no such window is
    ''' shown (mapped, which the form is once loaded).
    ''' </summary>
    Public Function ActivateWindow(title As String) As Boolean
        Dim display = XOpenDisplay(IntPtr.Zero)
        Dim root = XDefaultRootWindow(display), parent, children As IntPtr, count As Integer
        XQueryTree(display, root, root, parent, children, count)
        For i = 0 To count - 1
            Dim window = Marshal.ReadIntPtr(children, i * IntPtr.Size), name As IntPtr
            Dim attributes(135) As Byte
            XGetWindowAttributes(display, window, attributes)
            ' map_state (at 92 in XWindowAttributes) is IsViewable.
            If XFetchName(display, window, name) <> 0 AndAlso Marshal.PtrToStringAnsi(name) = title AndAlso BitConverter.ToInt32(attributes, 92) = 2 Then
                ' First none: a window id can be handed out again, and the property may still name it.
                Dim active = XInternAtom(display, "_NET_ACTIVE_WINDOW", False)
                XChangeProperty(display, root, active, New IntPtr(33), 32, 0, IntPtr.Zero, 1)
                XChangeProperty(display, root, active, New IntPtr(33), 32, 0, window, 1)
                XCloseDisplay(display)
                Return True
            End If
        Next
        XCloseDisplay(display)
        Return False
    End Function

End Module
