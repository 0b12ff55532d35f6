''' <summary>
''' Host example of 011: plays InfoPath's part for the requirements form. It opens the form document
''' (with the form template's CSE_LookupTables data source) and calls OnLoad and OnSwitchView,
''' applies the edits of its command line with the change handlers bound as the form's manifest
''' binds them to the rows, then calls OnSaveRequest (saving to the form's own file) and OnShutdown,
''' and writes the resulting document.
'''   SytaDorHost FORM.xml [insert CHAPTERID | delete CHAPTERID | set CHAPTERID ATTRIBUTE VALUE]...
''' insert adds a new row as the last child of the row CHAPTERID; rows are named by the CHAPTERID
''' they have when the edit is made.
''' </summary>
Public Module Host
    Public Const LookupTablesName As String = "CSE_LookupTables"
    ' The form template's new row: a row element whose attributes are all empty.
    Public Const RowName As String = "ns1:Requirement"
    Public ReadOnly RowAttributes() As String = {"CHAPTERID", "NEED_SYNC", "STATE", "OBJECT_ID", "TDM_DESCRIPTION", "TDMX_NAME"}

    Public Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("usage: SytaDorHost FORM.xml [insert CHAPTERID | delete CHAPTERID | set CHAPTERID ATTRIBUTE VALUE]...")
            Return 2
        End If
        Dim doc As XDocument = Open(args(0))
        Dim i As Integer = 1
        While i < args.Length
            Dim refusal As String
            Select Case args(i)
                Case "insert"
                    refusal = Insert(doc, Row(doc, args(i + 1)))
                    i += 2
                Case "delete"
                    refusal = Delete(doc, Row(doc, args(i + 1)))
                    i += 2
                Case "set"
                    refusal = SetAttribute(doc, Row(doc, args(i + 1)), args(i + 2), args(i + 3))
                    i += 4
                Case Else
                    Console.Error.WriteLine("unknown edit: " & args(i))
                    Return 2
            End Select
            If refusal IsNot Nothing Then doc.UI.Alert(refusal)
        End While
        SaveAndClose(doc)
        CType(doc.DOM.Node, XmlDocument).Save(Console.Out)
        Console.WriteLine()
        Return 0
    End Function

    Public Function Open(ByVal uri As String) As XDocument
        Dim doc As New XDocument(uri)
        doc.DataObjects.Add(New DataObject(LookupTablesName, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, LookupTablesName & ".xml")))
        FormsEvents.OnLoad(New DocReturnEvent(doc), True, True)
        FormsEvents.OnSwitchView(New DocEvent(doc))
        Return doc
    End Function

    Public Function SaveAndClose(ByVal doc As XDocument) As SaveEvent
        Dim save As New SaveEvent(doc, doc.URI, False)
        FormsEvents.OnSaveRequest(save)
        FormsEvents.OnShutdown(doc.URI, True)
        Return save
    End Function

    Public Function Row(ByVal doc As XDocument, ByVal chapterId As String) As XmlElement
        For Each element As XmlElement In doc.DOM.Node.SelectNodes("//*[@CHAPTERID]")
            If element.GetAttribute("CHAPTERID") = chapterId Then Return element
        Next
        Throw New ArgumentException("No row has CHAPTERID " & chapterId)
    End Function

    ' Each edit returns the form's refusal message, or Nothing once done.
    Public Function Insert(ByVal doc As XDocument, ByVal parent As XmlElement) As String
        Dim xml As XmlDocument = parent.OwnerDocument
        Dim newRow As XmlElement = xml.CreateElement(RowName, xml.DocumentElement.GetNamespaceOfPrefix("ns1"))
        For Each name As String In RowAttributes
            newRow.SetAttribute(name, "")
        Next
        Return Change(doc, FormsEvents.opInsertCt, newRow, parent, parent, newRow, Sub() parent.AppendChild(newRow))
    End Function

    Public Function Delete(ByVal doc As XDocument, ByVal row As XmlElement) As String
        Dim parent As XmlElement = row.ParentNode
        Return Change(doc, FormsEvents.opDeleteCt, row, parent, parent, Nothing, Sub() parent.RemoveChild(row))
    End Function

    Public Function SetAttribute(ByVal doc As XDocument, ByVal row As XmlElement, ByVal name As String, ByVal value As String) As String
        Dim attribute As XmlAttribute = row.GetAttributeNode(name)
        Return Change(doc, FormsEvents.opUpdateCt, attribute.FirstChild, attribute, row, row, Sub() attribute.Value = value)
    End Function

    ' A change of source under parent: the check before it; after it, the OnAfterChange handlers on
    ' the lowest row it touches and on every row above it, as InfoPath bubbles the event up to the
    ' root; then the validation of the inserted or changed row, whose earlier errors are dropped.
    Private Function Change(ByVal doc As XDocument, ByVal operation As String, ByVal source As XmlNode, ByVal parent As XmlNode,
                            ByVal lowest As XmlNode, ByVal validated As XmlElement, ByVal apply As Action) As String
        Dim before As New DataDOMEvent(doc, operation, DOMNode.Of(parent), DOMNode.Of(source), DOMNode.Of(parent))
        FormsEvents.OnBeforeChange_CheckOperationValidity(before)
        If Not before.ReturnStatus Then Return before.ReturnMessage
        apply()
        Dim site As XmlNode = lowest
        While TypeOf site Is XmlElement
            Dim after As New DataDOMEvent(doc, operation, DOMNode.Of(site), DOMNode.Of(source), DOMNode.Of(parent))
            FormsEvents.OnAfterChange_UpdateChapterId(after)
            FormsEvents.OnAfterChange_UpdateDefaultLookupTableValues(after)
            FormsEvents.OnAfterChange_UpdateNeedSync(after)
            site = site.ParentNode
        End While
        If validated IsNot Nothing Then
            Dim nodes As List(Of XmlNode) = validated.Attributes.Cast(Of XmlNode)().ToList()
            nodes.Add(validated)
            doc.Errors.RemoveAll(Function(er) nodes.Any(Function(n) er.Node Is DOMNode.Of(n)))
            Dim validate As New DataDOMEvent(doc, operation, DOMNode.Of(validated), DOMNode.Of(source), DOMNode.Of(parent))
            FormsEvents.ValidateNodeOnAsciiCharset(validate)
            FormsEvents.ValidateDescriptionAttribute(validate)
            FormsEvents.ValidateNameAttribute(validate)
        End If
        Return Nothing
    End Function
End Module
