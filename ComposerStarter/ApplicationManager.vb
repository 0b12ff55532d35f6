' Wraps one host Application instance and a SmartDoc automation object, which the constructor
' creates late-bound by ProgID; that compiles because Option Strict is Off. CreateApplication
' builds the instance, registers its events and stores it in ComposerApp. InitMenus then adds a
' menu tree whose userData strings come back through CommandEvent and UpdateCommandUIEvent.
' CommandEvent runs Save, Update or UpdateMeta at once and passes other known commands to
' StartForm through DoCommand. Most action methods check for an active document and then delegate
' to SmartDoc, so StartForm and ComposerApp must be set first.
Option Strict Off
Option Explicit On

Imports SelsaNix
Imports SmartDocCreator
Imports System.Runtime.InteropServices.Marshal
Imports System.IO

Partial Public Class ApplicationManager
    Dim [checked] As Boolean = True
    Dim radio As Short = 1
    ''' <summary>
    ''' Replaced by each CreateApplication call, so it always refers to the newest instance;
    ''' InitMenus checks it for Nothing, but the action methods call GetActiveDocument on it
    ''' directly.
    ''' </summary>
    Public ComposerApp As Application
    Public DocCollection As New Collection

    ''' <summary>
    ''' Stays Nothing when the constructor's CreateObject call fails, because that error is only
    ''' shown in a message box and not rethrown.
    ''' </summary>
    Private SmartDoc As SmarTeam
    Public StartForm As StartServer

    Public Sub New()
        Try
            ' CreateObject returns Object, and assigning it to the typed field relies on the
            ' implicit narrowing that Option Strict Off permits.
            SmartDoc = CreateObject("SmartDocCreator.SmarTeam")
        Catch ex As Exception
            MsgBox(ex.Message + " - Error creating SmartDocCreator instance", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Events are registered before the instance is stored in ComposerApp and returned, so handlers
    ''' are in place before any caller can use it.
    ''' </summary>
    Public Function CreateApplication(ByVal visible As Boolean, Optional ByVal theForm As Form = Nothing) As Application
        LogHelper.AddMessage("CreateApplication", "")

        Dim a As New ApplicationClass()
        a.Visible = visible
        RegisterEvents(a)
        ComposerApp = a
        CreateApplication = a
    End Function

    ''' <summary>
    ''' a is ByRef so the caller's variable ends up Nothing; when a ByVal parameter is passed, as
    ''' CloseApplicationEvent does, only that copy is cleared and ComposerApp keeps its reference.
    ''' </summary>
    Public Sub DeleteApplication(ByRef a As Application)
        'Application Close and unreference 
        If Not a Is Nothing Then
            LogHelper.AddMessage("DeleteApplication", "")
            UnregisterEvents(a)
            ' Collecting, waiting for finalizers and collecting again also reclaims objects that
            ' finalizers freed, before the COM reference is released below.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            System.GC.Collect()
            'tell com to release the reference before we unreference the object
            If IsComObject(a) Then ReleaseComObject(a)
            a = Nothing
            ' StartForm must already be assigned here, including when CloseApplicationEvent
            ' triggers the deletion.
            CloseComposerStarter()
        End If
    End Sub
    Public Sub CloseComposerStarter()
        StartForm.EndApplication(True)
    End Sub
    ''' <summary>
    ''' userData is upper-cased first, so matching ignores case: the menu item registered with
    ''' "UpdateMeta" becomes "UPDATEMETA" and runs UpdateMeta directly, whereas "InsertFile" becomes
    ''' "INSERTFILE" and only sets DoCommand to "INSERT" for StartForm to act on. Values with no
    ''' branch, such as "Lifecycle" or "InsertProduct", change nothing.
    ''' </summary>
    Private Function CommandEvent(ByVal sender As Application, ByVal menuLabel As String, ByVal userData As String) As Boolean
        LogHelper.AddMessage("Command", menuLabel + " " + userData)

        Dim UserCommand As String
        UserCommand = UCase(userData)
        If UserCommand = "NEW" Then
            StartForm.DoCommand = "NEW"
        ElseIf UserCommand = "OPEN" Then
            ' Unlike the other forwarded values this one is mixed case, so whatever reads
            ' DoCommand sees "Open" in exactly this spelling.
            StartForm.DoCommand = "Open"
        ElseIf UserCommand = "SAVE" Then
            Save()
        ElseIf UserCommand = "UPDATE" Then
            Update()
        ElseIf UserCommand = "UPDATEMETA" Then
            UpdateMeta()
        ElseIf UserCommand = "SHOW" Then
            StartForm.DoCommand = "SHOWDATA"
        ElseIf UserCommand = "INSERTFILE" Then
            StartForm.DoCommand = "INSERT"
        ElseIf UserCommand = "INSERTCADFILE" Then
            StartForm.DoCommand = "INSERTCAD"
        ElseIf UserCommand = "INSERTSMARTEAM" Then
            StartForm.DoCommand = "INSERTSMARTEAM"
        ElseIf UserCommand = "ANALYZE" Then
            StartForm.DoCommand = "ANALYZE"
        ElseIf UserCommand = "SWITCH TO SMARTEAM" Then
            StartForm.DoCommand = "SWITCH TO SMARTEAM"
        ElseIf UserCommand = "CHECKIN" Then
            StartForm.DoCommand = "CHECKIN"
        ElseIf UserCommand = "RELEASE" Then
            StartForm.DoCommand = "RELEASE"
        End If

    End Function

    ''' <summary>
    ''' lState is ByRef: for each recognised userData, compared upper-cased as in CommandEvent, the
    ''' caller reads back 1, and for anything else its own value comes back unchanged; True is
    ''' returned in every case.
    ''' </summary>
    Private Function UpdateCommandUIEvent(ByVal sender As Application, ByVal menuLabel As String, ByRef lState As Integer, ByVal userData As String) As Boolean
        Dim UserCommand As String
        UserCommand = UCase(userData)

        If UserCommand = "NEW" Then
            lState = 1
        ElseIf UserCommand = "OPEN" Then
            lState = 1
        ElseIf UserCommand = "UPDATE" Then
            lState = 1
        ElseIf UserCommand = "UPDATEMETA" Then
            lState = 1
        ElseIf UserCommand = "SAVE" Then
            lState = 1
        ElseIf UserCommand = "SHOW" Then
            lState = 1
        ElseIf UserCommand = "INSERTFILE" Then
            lState = 1
        ElseIf UserCommand = "INSERTCADFILE" Then
            lState = 1
        ElseIf UserCommand = "INSERTSMARTEAM" Then
            lState = 1
        ElseIf UserCommand = "ANALYZE" Then
            lState = 1
        ElseIf UserCommand = "SWITCH TO SMARTEAM" Then
            lState = 1
        ElseIf UserCommand = "LIFECYCLE" Then
            lState = 1
        ElseIf UserCommand = "CHECKIN" Then
            lState = 1
        ElseIf UserCommand = "RELEASE" Then
            lState = 1
        End If
        Return True
    End Function

    ''' <summary>
    ''' DeleteApplication has already released the COM object and ended the starter form by the time
    ''' the form is hidden here.
    ''' </summary>
    Private Sub CloseApplicationEvent(ByVal sender As Application)
        LogHelper.AddMessage("CloseApplicationEvent", "")
        DeleteApplication(sender)
        StartForm.Hide()
    End Sub
    Private Sub OpenDocumentEvent(ByVal sender As Application, ByVal document As Document)
        LogHelper.AddMessage("OpenDocumentEvent", document.FileName)
    End Sub
    Private Sub ActivateDocumentEvent(ByVal sender As Application, ByVal document As Document, ByVal activated As Boolean)
        LogHelper.AddMessage("ActivateDocumentEvent", activated.ToString & "   " & document.FileName)
    End Sub

    ''' <summary>
    ''' Does nothing until CreateApplication has set ComposerApp. The top-level entry uses the same
    ''' location and position values, 3 and 2, that AddMenu declares, and UpdateMenus runs once
    ''' after all items exist.
    ''' </summary>
    Public Function InitMenus() As Boolean

        If ComposerApp IsNot Nothing Then
            ComposerApp.AddMenu(3, 2, "SmarTeam")
            AddMenu("SmarTeam", "MenuNew", "New", "New")
            AddMenu("SmarTeam", "MenuOpen", "Open", "Open")
            AddMenu("SmarTeam", "MenuSave", "Save", "Save")
            AddMenu("SmarTeam", "MenuUpdate", "Update and Reload", "Update")
            AddMenu("SmarTeam", "MenuUpdateMeta", "Update Meta", "UpdateMeta")
            AddMenu("SmarTeam", "MenuShowSmarTeam", "Show SmarTeam Data", "Show")
            AddMenu("SmarTeam", "MenuInsertProduct", "Insert Product", "InsertProduct")
            ' These parent paths name the entry added just above, so that entry has to be created
            ' first; the Lifecycle items below follow the same rule.
            AddMenu("Insert Product@SmarTeam", "MenuInsertFile", "Insert Product from File", "InsertFile")
            AddMenu("Insert Product@SmarTeam", "MenuInsertCADFile", "InsertProduct from CAD File", "InsertCADFile")
            AddMenu("Insert Product@SmarTeam", "MenuInsertSmarTeam", "InsertProduct from SmarTeam", "InsertSmarTeam")
            AddMenu("SmarTeam", "MenuAnalyze", "Analyze Project", "Analyze")
            AddMenu("SmarTeam", "MenuSwitchSmarTeam", "Switch to SmarTeam", "Switch to SmarTeam")
            AddMenu("SmarTeam", "MenuLifecycle", "Lifecycle", "Lifecycle")
            AddMenu("Lifecycle@SmarTeam", "MenuCheckIn", "Check In", "CheckIn")
            AddMenu("Lifecycle@SmarTeam", "MenuRelease", "Release", "Release")
            ComposerApp.UpdateMenus()
        End If
    End Function
    ''' <summary>
    ''' Builds "label@parent", e.g. "Check In@Lifecycle@SmarTeam". userData is what CommandEvent
    ''' later receives.
    ''' </summary>
    Public Sub AddMenu(ByVal parent As String, ByVal messageId As String, ByVal defaultStr As String, ByVal userData As String)
        Dim Menuloc As Short = 3   ' Composer Menus
        Dim Menupos As Short = 2
        Dim menuDef As String

        menuDef = SmartDoc.GetNLSString(messageId, defaultStr) + "@" + parent

        ' userData is passed through unchanged, so CommandEvent and UpdateCommandUIEvent match
        ' against exactly the string given here.
        ComposerApp.AddMenuItem(Menuloc, menuDef, userData)

    End Sub
    Public Sub Connect()
        SmartDoc.Connect("", "")
    End Sub
    ''' <summary>
    ''' Splits the active document's full path for SmartDoc: "C:\Proj\main.doc" yields filePath
    ''' "C:\Proj" and FileName "main.doc". With no active document it shows a message and stops.
    ''' </summary>
    Public Sub ShowStructure()
        Dim ActiveDoc As Document
        Dim filePath As String
        Dim FileName As String
        Dim msg As String
        ActiveDoc = ComposerApp.GetActiveDocument()
        If ActiveDoc Is Nothing Then
            SmartDoc.ShowMessage("NoActiveDocument", "No active Document loaded")
            Exit Sub
        End If

        Dim path As String = ActiveDoc.FileName
        FileName = System.IO.Path.GetFileName(path)
        filePath = System.IO.Path.GetDirectoryName(path)
        SmartDoc.ShowStructure(ComposerApp, filePath, FileName)
    End Sub
    Public Sub NewProject()
        SmartDoc.AddComposerProjectFromComposer(ComposerApp)
    End Sub
    Public Sub Open(Optional ByVal Filename As String = "")
        SmartDoc.OpenComposerProject(ComposerApp, Filename)
    End Sub
    Public Sub Save()
        SmartDoc.SaveComposerProject(ComposerApp)

    End Sub
    ''' <summary>
    ''' The save is placed before CheckInFromComposer, so the project is saved before the path is
    ''' handed over.
    ''' </summary>
    Public Sub CheckIn()
        Dim ActiveDoc As Document
        Dim filePath As String
        Dim FileName As String
        Dim msg As String
        'First check active document
        ActiveDoc = ComposerApp.GetActiveDocument()
        If ActiveDoc Is Nothing Then
            SmartDoc.ShowMessage("NoActiveDocument", "No active Document loaded")
            Exit Sub
        End If
        Dim path As String = ActiveDoc.FileName
        FileName = System.IO.Path.GetFileName(path)
        filePath = System.IO.Path.GetDirectoryName(path)

        'first save project
        SmartDoc.SaveComposerProject(ComposerApp)
        SmartDoc.CheckInFromComposer(ComposerApp, filePath, FileName)
    End Sub
    ''' <summary>
    ''' Follows the same flow as CheckIn: guard on an active document, split its path, save, then
    ''' pass the path to ReleaseFromComposer.
    ''' </summary>
    Public Sub Release()
        Dim ActiveDoc As Document
        Dim filePath As String
        Dim FileName As String
        Dim msg As String
        'First check active document
        ActiveDoc = ComposerApp.GetActiveDocument()
        If ActiveDoc Is Nothing Then
            SmartDoc.ShowMessage("NoActiveDocument", "No active Document loaded")
            Exit Sub
        End If
        Dim path As String = ActiveDoc.FileName
        FileName = System.IO.Path.GetFileName(path)
        filePath = System.IO.Path.GetDirectoryName(path)
        'first save project
        SmartDoc.SaveComposerProject(ComposerApp)
        SmartDoc.ReleaseFromComposer(ComposerApp, filePath, FileName)
    End Sub
    ''' <summary>
    ''' Unlike CheckIn and Release, this passes only the directory and file name to SmartDoc, not
    ''' ComposerApp.
    ''' </summary>
    Public Sub ShowData()
        Dim ActiveDoc As Document
        Dim filePath As String
        Dim FileName As String
        Dim msg As String
        'First check active document
        ActiveDoc = ComposerApp.GetActiveDocument()
        If ActiveDoc Is Nothing Then
            SmartDoc.ShowMessage("NoActiveDocument", "No active Document loaded")
            Exit Sub
        End If
        Dim path As String = ActiveDoc.FileName
        FileName = System.IO.Path.GetFileName(path)
        filePath = System.IO.Path.GetDirectoryName(path)
        GSession = GSession         'pour eliminer un warning de not used
        SmartDoc.ShowData(filePath, FileName)
    End Sub
    ''' <summary>
    ''' The active document is only checked for existence; SmartDoc.Update receives ComposerApp
    ''' rather than a path, and UpdateMeta below works the same way.
    ''' </summary>
    Public Sub Update()
        Dim ActiveDoc As Document
        Dim filePath As String
        Dim FileName As String
        Dim msg As String
        'First check active document
        ActiveDoc = ComposerApp.GetActiveDocument()
        If ActiveDoc Is Nothing Then
            SmartDoc.ShowMessage("NoActiveDocument", "No active Document loaded")
            Exit Sub
        End If
        SmartDoc.Update(ComposerApp)
    End Sub
    Public Sub UpdateMeta()
        Dim ActiveDoc As Document
        Dim filePath As String
        Dim FileName As String
        Dim msg As String
        'First check active document
        ActiveDoc = ComposerApp.GetActiveDocument()
        If ActiveDoc Is Nothing Then
            SmartDoc.ShowMessage("NoActiveDocument", "No active Document loaded")
            Exit Sub
        End If
        SmartDoc.UpdateMeta(ComposerApp)
    End Sub
    Public Sub SwitchToSmarTeam()
        SmartDoc.SwitchToSmarTeam()
    End Sub
    ''' <summary>
    ''' FromCad defaults to False; StartForm is passed along with ComposerApp, so it must be
    ''' assigned before this runs.
    ''' </summary>
    Public Sub InsertProduct(Optional ByVal FromCad As Boolean = False)
        Dim ActiveDoc As Document
        Dim filePath As String
        Dim FileName As String
        Dim msg As String
        'First check active document
        ActiveDoc = ComposerApp.GetActiveDocument()
        If ActiveDoc Is Nothing Then
            SmartDoc.ShowMessage("NoActiveDocument", "No active Document loaded")
            Exit Sub
        End If
        SmartDoc.InsertProduct(ComposerApp, StartForm, FromCad)
    End Sub
    ''' <summary>
    ''' Guarded like InsertProduct, but it adds through AddAssemblyToProject, which takes only
    ''' ComposerApp.
    ''' </summary>
    Public Sub InsertProductSmarTeam()
        Dim ActiveDoc As Document
        Dim filePath As String
        Dim FileName As String
        Dim msg As String
        'First check active document
        ActiveDoc = ComposerApp.GetActiveDocument()
        If ActiveDoc Is Nothing Then
            SmartDoc.ShowMessage("NoActiveDocument", "No active Document loaded")
            Exit Sub
        End If
        SmartDoc.AddAssemblyToProject(ComposerApp)
    End Sub


End Class
