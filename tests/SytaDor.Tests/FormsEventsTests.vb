Imports Xunit

' The form code as the host example joins it, on a copy of the example's sample form. One class, so
' that the tests (which set CSE_XML_DIR and Console.In) run one after another.
Public Class FormsEventsTests

    ''' <summary>
    ''' Gives each test a fresh copy of the sample form in its own temporary folder. CSE_XML_DIR
    ''' points to a subfolder there, where CseXml finds the lock list and imported forms.
    ''' </summary>
    Private Shared Function OpenSample() As XDocument
        Dim folder As String = Path.Combine(Path.GetTempPath(), "SytaDor.Tests." & Guid.NewGuid().ToString())
        Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("CSE_XML_DIR", Path.Combine(folder, "CSE_XML"))
        Dim form As String = Path.Combine(folder, "Sample.xml")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample.xml"), form)
        Return Host.Open(form)
    End Function

    Private Shared Function CseXml(ByVal name As String) As String
        Return Path.Combine(Environment.GetEnvironmentVariable("CSE_XML_DIR"), name)
    End Function

    Private Shared Function ChapterIds(ByVal doc As XDocument) As String()
        ' Returns the CHAPTERID values in document order, one for each numbered row including the
        ' root.
        Return CType(doc.DOM.Node, XmlDocument).SelectNodes("//@CHAPTERID").Cast(Of XmlNode)().Select(Function(a) a.Value).ToArray()
    End Function

    <Fact>
    Public Sub LoadNumbersTheRowsAndLocksTheForm()
        Dim doc = OpenSample()
        ' Loading numbers the rows as dotted ids by depth and position, and writes the form's URI
        ' into locks.txt.
        Assert.Equal({"1", "1.1", "1.1.1", "1.1.2", "1.2", "1.2.1", "1.3"}, ChapterIds(doc))
        Assert.Equal(doc.URI, File.ReadAllText(CseXml("locks.txt")).Trim())
    End Sub

    <Fact>
    Public Sub InsertedRowIsNumberedFilledAndMarkedAndChangedRowsAreMarked()
        Dim doc = OpenSample()
        ' Null means the insert was accepted. The new row goes after 1.1.1 and 1.1.2 under 1.1, so
        ' it becomes 1.1.3.
        Assert.Null(Host.Insert(doc, Host.Row(doc, "1.1")))
        Dim newRow = Host.Row(doc, "1.1.3")
        Assert.Equal("New", newRow.GetAttribute("STATE"))
        Assert.Equal("", newRow.GetAttribute("OBJECT_ID"))
        Assert.Equal("BOTH", newRow.GetAttribute("NEED_SYNC"))
        ' A row that is still New stays BOTH after an edit.
        Host.SetAttribute(doc, newRow, "TDMX_NAME", "Flow 70")
        Assert.Equal("BOTH", newRow.GetAttribute("NEED_SYNC"))
        Host.SetAttribute(doc, Host.Row(doc, "1.1.2"), "TDMX_NAME", "Flow 60 Hz")
        ' A registered row changed in one attribute becomes ATTRIBUTES, and its container is left
        ' unmarked.
        Assert.Equal("ATTRIBUTES", Host.Row(doc, "1.1.2").GetAttribute("NEED_SYNC"))
        Assert.Equal("", Host.Row(doc, "1.1").GetAttribute("NEED_SYNC"))
    End Sub

    <Fact>
    Public Sub ChangesUnderFrozenRowsAndDeletesOfRegisteredRowsAreRefused()
        Dim doc = OpenSample()
        ' Refusals come back as text rather than as errors, and nothing changes, as the count of
        ' seven rows below shows.
        Assert.Equal("Objects in ""Checked In"" state can't be modified.", Host.Delete(doc, Host.Row(doc, "1.2")))
        Assert.Equal("Objects in ""Released"" state can't be modified.", Host.Insert(doc, Host.Row(doc, "1.2.1")))
        Assert.Equal("Objects in ""Obsolete"" state can't be modified.", Host.Insert(doc, Host.Row(doc, "1.3")))
        Assert.Equal("Objects registered in SmarTeam can't be deleted from InfoPath.", Host.Delete(doc, Host.Row(doc, "1.1.2")))
        Assert.Equal(7, ChapterIds(doc).Length)
        ' A New row with no OBJECT_ID goes: the rows after it are renumbered, its container marked.
        Assert.Null(Host.Delete(doc, Host.Row(doc, "1.1.1")))
        Assert.Equal({"1", "1.1", "1.1.1", "1.2", "1.2.1", "1.3"}, ChapterIds(doc))
        ' The row that was 1.1.2, PUMP-1-2, moves up to 1.1.1.
        Assert.Equal("PUMP-1-2", Host.Row(doc, "1.1.1").GetAttribute("TDM_ID"))
        Assert.Equal("BOTH", Host.Row(doc, "1.1").GetAttribute("NEED_SYNC"))
    End Sub

    <Fact>
    Public Sub EmptyNameOrDescriptionStopsTheImportAndShowsTheErrorGrid()
        Dim doc = OpenSample()
        Host.Insert(doc, Host.Row(doc, "1.1"))
        ' The inserted row starts with an empty name and description, so both errors are recorded
        ' at once.
        Assert.Equal({"Description field cannot be left empty!", "Name field cannot be left empty!"}, doc.Errors.Select(Function(er) er.ShortErrorMessage))
        Dim shown As New List(Of String)
        ' On the same message loop, the timer reads the paths from each open error grid and closes
        ' it, so that SaveAndClose can go on.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                For Each grid In System.Windows.Forms.Application.OpenForms.OfType(Of ErrorGridForm)().ToList()
                    shown.AddRange(grid.ListViewErrors.Items.Cast(Of System.Windows.Forms.ListViewItem)().Select(Function(i) i.SubItems(1).Text))
                    grid.Close()
                Next
            End Sub
        timer.Start()
        Dim saved = Console.In
        ' The answer n is fed to the console prompt that the save reads. The save then comes back
        ' cancelled and nothing is imported.
        Console.SetIn(New StringReader("n"))
        Dim save = Host.SaveAndClose(doc)
        Console.SetIn(saved)
        timer.Stop()
        ' Each path names nodes by TDM_ID from #document down, using the element name for a row
        ' that gives no id.
        Assert.Equal({"#document.PUMP.PUMP-1.ns1:Requirement.TDM_DESCRIPTION", "#document.PUMP.PUMP-1.ns1:Requirement.TDMX_NAME"}, shown)
        Assert.True(save.IsCancelled)
        Assert.False(Directory.Exists(CseXml("imported")))

        ' Filled in, the row's errors go and the form is imported; shutdown unlocks it.
        doc = OpenSample()
        Host.Insert(doc, Host.Row(doc, "1.1"))
        Host.SetAttribute(doc, Host.Row(doc, "1.1.3"), "TDM_DESCRIPTION", "Flow at 70 Hz")
        Host.SetAttribute(doc, Host.Row(doc, "1.1.3"), "TDMX_NAME", "Flow 70")
        Assert.Empty(doc.Errors)
        Host.SaveAndClose(doc)
        Assert.Contains("TDMX_NAME=""Flow 70""", File.ReadAllText(CseXml("imported/Sample.xml")))
        Assert.Equal("", File.ReadAllText(CseXml("locks.txt")))
    End Sub

    <Fact>
    Public Sub GetCSENodePathNamesTheNodesByTdmIdUpToTheDocument()
        Dim doc = OpenSample()
        Dim row = DOMNode.Of(Host.Row(doc, "1.1.2"))
        ' Each ancestor adds its TDM_ID, and the document node adds #document.
        Assert.Equal("#document.PUMP.PUMP-1.PUMP-1-2", Utils.GetCSENodePath(row, Nothing))
        ' An attribute has no parent node: its owner is found by identity, whatever parent is offered.
        Dim name = row.attributes.getNamedItem("TDMX_NAME")
        Assert.Equal("#document.PUMP.PUMP-1.PUMP-1-2.TDMX_NAME", Utils.GetCSENodePath(name, DOMNode.Of(Host.Row(doc, "1.1"))))
        ' Row 1.1.1 is named by its tag ns1:Requirement rather than by an id.
        Assert.Equal("#document.PUMP.PUMP-1.ns1:Requirement", Utils.GetCSENodePath(DOMNode.Of(Host.Row(doc, "1.1.1")), Nothing))
    End Sub

    <Fact>
    Public Sub InitChapterIdsRenumbersFromASetParentIdOnly()
        Dim doc = OpenSample()
        Dim root As IXMLDOMNode = doc.DOM.documentElement
        root.attributes.getNamedItem("CHAPTERID").text = ""
        ' With the root's id empty, every other row keeps its id and the root stays empty.
        Utils.InitChapterIds(root)
        Assert.Equal({"", "1.1", "1.1.1", "1.1.2", "1.2", "1.2.1", "1.3"}, ChapterIds(doc))
        ' Only rows whose id changed are descended into.
        root.attributes.getNamedItem("CHAPTERID").text = "1"
        Host.Row(doc, "1.1.1").SetAttribute("CHAPTERID", "9")
        Host.Row(doc, "1.2").SetAttribute("CHAPTERID", "7")
        Host.Row(doc, "1.2.1").SetAttribute("CHAPTERID", "8")
        ' With the root at 1 again, 1.1 has not changed, so its child's 9 is not reached. 1.2 goes
        ' from 7 back to 1.2 and is descended into, which turns its child's 8 back into 1.2.1.
        Utils.InitChapterIds(root)
        Assert.Equal({"1", "1.1", "9", "1.1.2", "1.2", "1.2.1", "1.3"}, ChapterIds(doc))
    End Sub

    <Fact>
    Public Sub IsCSELeafNodeIsTrueOnlyWithoutNs1Children()
        Dim doc = OpenSample()
        ' Row 1.1 has child rows in the ns1 namespace, and row 1.1.1 has none.
        Assert.False(Utils.IsCSELeafNode(DOMNode.Of(Host.Row(doc, "1.1"))))
        Assert.True(Utils.IsCSELeafNode(DOMNode.Of(Host.Row(doc, "1.1.1"))))
    End Sub
End Class
