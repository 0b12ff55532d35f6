Imports System.IO
Imports System.Windows.Forms
Imports Xunit

Public Class StartServerTests

    ''' <summary>
    ''' Starts the program's form as the program does: it connects, starts the composer with the
    ''' file on the command line (xunit's console gets the test assembly, relative to a folder the
    ''' runner then leaves) and adds the SmarTeam menu. The caller hides the composer again.
    ''' </summary>
    Private Shared Function Start() As ComposerStarter.StartServer
        Dim form As New ComposerStarter.StartServer()
        form.Show()
        ' A short interval lets the command timer run requested commands almost at once, so
        ' SmartDocCalls' wait loop ends quickly.
        form.CommandTimer.Interval = 10
        Return form
    End Function

    ''' <summary>
    ''' Walks the labels one menu level at a time, from the last visible open form that has a main
    ''' menu. Single fails the test when a label is missing or appears twice at a level. For
    ''' example, ("SmarTeam", "Lifecycle", "Check In") descends two dropdowns.
    ''' </summary>
    Private Shared Function MenuItem(ParamArray path() As String) As ToolStripMenuItem
        Dim window = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Visible AndAlso f.MainMenuStrip IsNot Nothing)
        Dim items = window.MainMenuStrip.Items
        Dim found As ToolStripMenuItem = Nothing
        For Each label In path
            found = items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = label)
            items = found.DropDownItems
        Next
        Return found
    End Function

    ''' <summary>
    ''' Takes every dropdown item, not just menu items, in order. The equality assertions therefore
    ''' check order and count as well as text.
    ''' </summary>
    Private Shared Function Labels(item As ToolStripMenuItem) As String()
        Return item.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>Runs an action, lets the form's command timer run what it asked for, and gives what SmartDoc was asked.</summary>
    Private Shared Function SmartDocCalls(action As Action, Optional form As ComposerStarter.StartServer = Nothing) As String
        ' SmartDoc calls show up as lines written to Console.Out, as the expected strings show, so
        ' the output is captured for the duration of the action.
        Dim output As New StringWriter()
        Dim saved = Console.Out
        Console.SetOut(output)
        Try
            action()
            ' DoEvents runs at least once. With a form, pumping goes on until DoCommand is empty
            ' or 5 seconds pass, and a command still pending after that has its calls missed.
            Dim deadline = DateTime.Now.AddSeconds(5)
            Do
                Application.DoEvents()
            Loop While form IsNot Nothing AndAlso form.DoCommand <> "" AndAlso DateTime.Now < deadline
        Finally
            ' Restoring in Finally keeps later tests writing to the real console even when the
            ' action throws.
            Console.SetOut(saved)
        End Try
        ' Dropping CR lets the expected strings use vbLf alone, whatever newline Console writes.
        Return output.ToString().Replace(vbCr, "")
    End Function

    <Fact>
    Public Sub StartOpensTheFileAndAddsTheSmarTeamMenu()
        Dim form As ComposerStarter.StartServer = Nothing
        ' No form is passed, so only one DoEvents pass follows Start. Connect and
        ' OpenComposerProject must happen during Show or that pass.
        Dim calls = SmartDocCalls(Sub() form = Start())
        Using form
            Try
                ' composer[] names the composer before any file is open in it. Element 1 of the
                ' command line is the file that Start opens.
                Assert.Equal("SmartDoc.Connect("""")" & vbLf &
                             "SmartDoc.OpenComposerProject(composer[], """ & Environment.GetCommandLineArgs()(1) & """)" & vbLf, calls)
                Assert.Equal({"New", "Open", "Save", "Update and Reload", "Update Meta", "Show SmarTeam Data", "Insert Product",
                              "Analyze Project", "Switch to SmarTeam", "Lifecycle"}, Labels(MenuItem("SmarTeam")))
                Assert.Equal({"Insert Product from File", "InsertProduct from CAD File", "InsertProduct from SmarTeam"},
                             Labels(MenuItem("SmarTeam", "Insert Product")))
                Assert.Equal({"Check In", "Release"}, Labels(MenuItem("SmarTeam", "Lifecycle")))
            Finally
                ' Hiding in Finally runs even when an assertion fails, before Using disposes the
                ' form.
                form.Composer.Visible = False
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub EachMenuItemReachesItsSmartDocCallOnce()
        Using form = Start()
            ' GetTempFileName creates an empty file, which the Finally deletes.
            Dim fileName = Path.GetTempFileName()
            Try
                form.Composer.Open(fileName)
                ' With the file open, calls name the composer as composer[path].
                Dim c = "composer[" & fileName & "]"
                ' ShowData, ShowStructure and the lifecycle calls take the folder and the file
                ' name as two quoted arguments.
                Dim where = """" & Path.GetDirectoryName(fileName) & """, """ & Path.GetFileName(fileName) & """"
                ' Check In and Release save the project first, so each expects two calls in that
                ' order.
                Dim save = "SmartDoc.SaveComposerProject(" & c & ")" & vbLf
                ' Nothing marks a submenu parent: clicking it must produce no SmartDoc call.
                Dim expected As New Dictionary(Of String, String) From {
                    {"New", "SmartDoc.AddComposerProjectFromComposer(" & c & ")"},
                    {"Open", "SmartDoc.OpenComposerProject(" & c & ", """")"},
                    {"Save", "SmartDoc.SaveComposerProject(" & c & ")"},
                    {"Update and Reload", "SmartDoc.Update(" & c & ")"},
                    {"Update Meta", "SmartDoc.UpdateMeta(" & c & ")"},
                    {"Show SmarTeam Data", "SmartDoc.ShowData(" & where & ")"},
                    {"Insert Product", Nothing},
                    {"Insert Product/Insert Product from File", "SmartDoc.InsertProduct(" & c & ", ""StartServer"", False)"},
                    {"Insert Product/InsertProduct from CAD File", "SmartDoc.InsertProduct(" & c & ", ""StartServer"", True)"},
                    {"Insert Product/InsertProduct from SmarTeam", "SmartDoc.AddAssemblyToProject(" & c & ")"},
                    {"Analyze Project", "SmartDoc.ShowStructure(" & c & ", " & where & ")"},
                    {"Switch to SmarTeam", "SmartDoc.SwitchToSmarTeam()"},
                    {"Lifecycle", Nothing},
                    {"Lifecycle/Check In", save & "SmartDoc.CheckInFromComposer(" & c & ", " & where & ")"},
                    {"Lifecycle/Release", save & "SmartDoc.ReleaseFromComposer(" & c & ", " & where & ")"}}
                For Each entry In expected
                    ' "Lifecycle/Check In" becomes the path SmarTeam, Lifecycle, Check In.
                    Dim item = MenuItem(("SmarTeam/" & entry.Key).Split("/"c))
                    ' Comparing the exact output proves each click makes its call once and nothing
                    ' else.
                    Assert.Equal(If(entry.Value Is Nothing, "", entry.Value & vbLf), SmartDocCalls(AddressOf item.PerformClick, form))
                Next
                ' A LIFECYCLE request set directly makes no SmartDoc call, yet the timer still
                ' clears it.
                Assert.Equal("", SmartDocCalls(Sub() form.DoCommand = "LIFECYCLE", form))
                Assert.Equal("", form.DoCommand)
            Finally
                form.Composer.Visible = False
                File.Delete(fileName)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCommandUIEnablesTheListedCommandsOnly()
        Using form = Start()
            Try
                ' Adds an item labelled Other under SmarTeam. UpdateMenus then lets the update
                ' handler decide which items are enabled.
                form.Composer.AddMenuItem(3, "Other@SmarTeam", "Other")
                form.Composer.UpdateMenus()
                Assert.True(MenuItem("SmarTeam", "Lifecycle", "Check In").Enabled)
                Assert.True(MenuItem("SmarTeam", "Insert Product", "InsertProduct from CAD File").Enabled)
                ' Other is not among the handled commands, so it stays disabled.
                Assert.False(MenuItem("SmarTeam", "Other").Enabled)
            Finally
                form.Composer.Visible = False
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CommandsWithoutAnActiveDocumentOnlyShowTheMessage()
        ' Every 50 ms the WinForms timer closes any window titled SmarTeam. It ticks during
        ' SmartDocCalls' DoEvents, so a command's message window cannot block the loop. ToList
        ' copies the forms before closing changes OpenForms.
        Using form = Start(), dismiss As New Timer With {.Interval = 50}
            AddHandler dismiss.Tick, Sub()
                                         For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Text = "SmarTeam").ToList()
                                             box.Close()
                                         Next
                                     End Sub
            dismiss.Start()
            Try
                ' Closing without saving until no document is active puts every command on its
                ' no-document path.
                Do While form.Composer.GetActiveDocument() IsNot Nothing
                    form.Composer.GetActiveDocument().Close(False)
                Loop
                ' New, Open, Save and Switch to SmarTeam are left out. Each listed command must
                ' produce only this message call.
                Dim message = "SmartDoc.ShowMessage(""NoActiveDocument"", ""No active Document loaded"")" & vbLf
                For Each entry In {"Update and Reload", "Update Meta", "Show SmarTeam Data", "Analyze Project",
                                   "Insert Product/Insert Product from File", "Insert Product/InsertProduct from SmarTeam",
                                   "Lifecycle/Check In", "Lifecycle/Release"}
                    Dim item = MenuItem(("SmarTeam/" & entry).Split("/"c))
                    Assert.Equal(message, SmartDocCalls(AddressOf item.PerformClick, form))
                Next
            Finally
                form.Composer.Visible = False
            End Try
        End Using
    End Sub
End Class
