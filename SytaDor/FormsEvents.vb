Imports System.Windows.Forms
Imports Microsoft.Office.Interop.InfoPath.SemiTrust

''' <summary>
''' All members are Shared, so every form loaded in the same process uses the same lookup-table
''' document and the same LastError. These are not held per form.
''' </summary>
Public Class FormsEvents
    '----------------------------------------------------------------------------------------
    ' Application Specific strings
    '----------------------------------------------------------------------------------------
    Public Const CSE_XML_App As String = "CSE_XML.Application"

    Public Const ChapterIdAttr As String = "CHAPTERID"  ' NAME of attribute "CHAPTERID"
    Public Const CollapseAttr As String = "COLLAPSE"  ' NAME of attribute "COLLAPSE"
    Public Const NeedSyncAttr As String = "NEED_SYNC"  ' NAME of attribute "NEED_SYNC"
    Public Const ObjectIdAttr As String = "OBJECT_ID"  ' NAME of attribute "OBJECT_ID"
    Public Const StateAttr As String = "STATE"  ' NAME of attribute "STATE"
    Public Const DescriptionAttr As String = "TDM_DESCRIPTION"
    Public Const NameAttr As String = "TDMX_NAME"

    ''' <summary>
    ''' OnAfterChange_UpdateNeedSync never changes BOTH back to ATTRIBUTES.
    ''' OnAfterChange_Single_UpdateNeedSync always writes ATTRIBUTES, whatever was there before.
    ''' </summary>
    Public Const AttrNeedSync As String = "ATTRIBUTES"  ' value of attribute NEED_SYNC when xml changed outside range of xxx_LIST object
    Public Const BothNeedSync As String = "BOTH"        ' value of attributes NEED_SYNC when both xml and attributes changed

    Public Const stateNewCt As String = "New"       ' STATE attribute value
    Public Const stateCheckedOutCt As String = "Checked Out"
    Public Const stateCheckedInCt As String = "Checked In"
    Public Const stateReleasedCt As String = "Released"
    Public Const stateObsoleteCt As String = "Obsolete"

    Public Const opDeleteCt As String = "Delete"
    Public Const opInsertCt As String = "Insert"
    Public Const opUpdateCt As String = "Update"

    Public Const moduleXpathCt As String = "ns1:Requirements_Module"

    Private Shared OnAfterChange_UpdateChapterId_Inhibited As Boolean = False
    ' XPath template for selecting default values of lookup tables members
    Public Const LookupTableDefaultValueXpathCt As String = "/st:MetaData/st:LookupTable[@FormName='{0}']/@DefaultValue"

    Private Shared OnAfterChange_UpdateDefaultLookupTableValues_Inhibited As Boolean = False
    ' XML DOM containing CSE_LookupTables secondary data source
    Private Shared XDoc_CSE_LookupTables As System.Xml.XmlDocument = Nothing


    '----------------------------------------------------------------------------------------
    ' Error codes
    '----------------------------------------------------------------------------------------
    Public Const errUnexpectedCase As Integer = 513
    ''' <summary>
    ''' Err.Raise codes are vbObjectError plus these values: &amp;H80040000 + 513 gives
    ''' &amp;H80040201, and &amp;H80040000 + 514 gives &amp;H80040202.
    ''' </summary>
    Public Const errIsNothing As Integer = 514

    Private Shared LastError As ErrorObject = Nothing   ' When saving current error is returned, this is set to THE error to be deleted


    '========================================================================================================================
    '  Forms Events
    '========================================================================================================================


    Public Shared Sub OnStartup(ByVal app As Microsoft.Office.Interop.InfoPath.SemiTrust.Application, ByVal doc As [XDocument])
    End Sub

    ''' <summary>
    ''' A failure to unlock is only shown in message boxes and is not rethrown, so shutdown still
    ''' goes ahead.
    ''' </summary>
    Public Shared Sub OnShutdown(ByVal docURI As String, ByVal UnLockObjects As Boolean)
        Dim CSEXML As Object
        Try
            If UnLockObjects Then
                CSEXML = CreateObject(CSE_XML_App)
                CSEXML.UnLockObjects(docURI)
            End If
        Catch sysexc As Exception
            MessageBox.Show(sysexc.Message + sysexc.StackTrace.ToString)
            MessageBox.Show("Could not Unlock CSE objects (CSE_XML library)")
        End Try
    End Sub

    ''' <summary>
    ''' The steps run in this order: lock, then load the lookup tables, then set up chapter ids. If
    ''' LockObjects itself throws, the outer Catch skips the later steps. If only creating the
    ''' library fails, the user is alerted and loading continues without a lock.
    ''' </summary>
    Public Shared Sub OnLoad(ByVal e As DocReturnEvent, ByVal LockObjects As Boolean, ByVal InitChapterId As Boolean)
        Try
            '-------------------------------------------------------------
            'LOCK Objects first
            '-------------------------------------------------------------
            If LockObjects Then ' Lock object only if requested
                Dim CSEXML As Object = Nothing
                Try
                    CSEXML = CreateObject(CSE_XML_App)
                Catch sysexc As Exception
                    e.XDocument.UI.Alert("Could not  open CSE_XML library" & vbCrLf + sysexc.Message + vbCrLf + sysexc.StackTrace.ToString)
                End Try
                If Not (CSEXML Is Nothing) Then
                    CSEXML.LockObjects(e.XDocument.URI)
                End If
            End If


            '-------------------------------------------------------------
            ' Look-up Table Data Source to work with OnAfterChange_UpdateDefaultLookupTableValues()
            '   Read the look-up table
            '---------------------------------------------------------------
            Dim DocIndex As Object
            ' The Shared lookup document is replaced only when a data object named
            ' CSE_LookupTables exists. If several share that name, the last one wins.
            For DocIndex = 0 To e.XDocument.DataObjects.Count - 1
                If e.XDocument.DataObjects(DocIndex).Name = "CSE_LookupTables" Then
                    XDoc_CSE_LookupTables = New System.Xml.XmlDocument
                    ' With no resolver, LoadXml does not fetch any external DTD or entity while
                    ' parsing.
                    XDoc_CSE_LookupTables.XmlResolver = Nothing
                    ' LoadXml parses the XML text into a separate System.Xml document. Later edits
                    ' to the data source are not seen until the next OnLoad.
                    XDoc_CSE_LookupTables.LoadXml(e.XDocument.DataObjects(DocIndex).DOM.xml)
                End If
            Next


            '-------------------------------------------------------------
            ' Call module specific function to initialize CHAPTERID attributes
            '-------------------------------------------------------------
            If InitChapterId Then
                Dim RootElement As IXMLDOMNode = e.XDocument.DOM.documentElement
                If RootElement IsNot Nothing Then
                    If RootElement.attributes IsNot Nothing Then
                        Dim ChapterIdNode As DOMNode = RootElement.attributes.getNamedItem(ChapterIdAttr)
                        If ChapterIdNode IsNot Nothing Then
                            ' The root CHAPTERID is set only when it is empty. An existing value
                            ' is kept. Renumbering runs only when the root has a CHAPTERID
                            ' attribute at all.
                            If ChapterIdNode.text = "" Then
                                ChapterIdNode.text = "1"
                            End If
                            Utils.InitChapterIds(RootElement)
                        End If
                    End If
                End If
            End If
        Catch sysexc As Exception
            e.XDocument.UI.Alert(sysexc.Message + sysexc.StackTrace.ToString)
        End Try
    End Sub


    '--------------------------------------------------------------------------------------------------------------------
    ' SaveRequest()
    '--------------------------------------------------------------------------------------------------------------------
    Public Shared Sub OnSaveRequest(ByVal e As SaveEvent)
        ' CheckErrorsBeforeSave runs first because it may set IsCancelled when the user declines
        ' the file save. The ElseIf below depends on that.
        Dim NoErrors As Boolean = CheckErrorsBeforeSave(e)
        If e.IsSaveAs Then
            e.IsCancelled = e.PerformSaveOperation()
        ElseIf Not e.IsCancelled Then
            If NoErrors Then
                ' With no errors, the form goes to the backend only. With errors, it goes to a
                ' file only, and only if the user did not cancel.
                DoSaveInCSE(e.XDocument)
            Else
                e.IsCancelled = e.PerformSaveOperation()
            End If
        End If
        ' ReturnStatus is set to True on every path, including cancelled ones.
        e.ReturnStatus = True
    End Sub

    Public Shared Sub OnSwitchView(ByVal e As DocEvent)
    End Sub  ' OnSwitchView()


    '----------------------------------------------------------------------------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------------------------------------------------------------------------
    '  DataDOM Events
    '----------------------------------------------------------------------------------------------------------------------------------------------------------------


    '--------------------------------------------------------------------------------------------
    ' OnAfterChange_Single_UpdateNeedSync()
    '   Only a NEED_SYNC update
    '       --> Set NEED_SYNC of the site to ATTRIBUTES
    '--------------------------------------------------------------------------------------------
    Public Shared Sub OnAfterChange_Single_UpdateNeedSync(ByVal e As DataDOMEvent)
        ' Any existing NEED_SYNC value, including BOTH, is overwritten with ATTRIBUTES. A row
        ' without the attribute raises an error, which is caught and shown, and nothing is
        ' changed.
        Dim NeedSyncNode As IXMLDOMNode = Nothing
        Try
            NeedSyncNode = e.Site.attributes.getNamedItem(NeedSyncAttr)
            If NeedSyncNode Is Nothing Then
                Err.Raise(vbObjectError + errIsNothing, "OnAfterChange_Single " & Erl, "No NEED_SYNC_ATTR")
            End If
            NeedSyncNode.text = AttrNeedSync
        Catch sysexc As Exception
            e.XDocument.UI.Alert(sysexc.Message + sysexc.StackTrace.ToString)
        End Try
    End Sub  ' OnAfterChange_Single_UpdateNeedSync()



    '--------------------------------------------------------------------------------------------
    ' OnAfterChange_UpdateChapterId()
    '
    ' Re-initializes the CHAPTERID attributes below the parent node
    ' when a row is inserted or deleted.
    '
    '--------------------------------------------------------------------------------------------
    Public Shared Sub OnAfterChange_UpdateChapterId(ByVal e As DataDOMEvent)
        '----------------------------------------------------------------------
        ' Force chapter Id consistency with tree representation
        '----------------------------------------------------------------------
        If (e.Source IsNot Nothing) And (e.Site IsNot Nothing) And (e.Parent IsNot Nothing) _
        AndAlso e.Site.parentNode IsNot Nothing AndAlso _
        e.Site.parentNode.nodeType = DOMNodeType.NODE_DOCUMENT Then   ' Only top level nodes which are fields
            ' The first three tests use And, so all of them run, but each only checks for Nothing.
            ' The AndAlso after them stops Site.parentNode from being read when any of them is
            ' Nothing.
            If e.Source.nodeType = DOMNodeType.NODE_ELEMENT And _
               e.Source.prefix = "ns1" And _
               (e.Operation = opDeleteCt Or e.Operation = opInsertCt) Then
                ' Numbering is rebuilt from the container of the inserted or deleted row, so
                ' sibling rows get consistent ids.
                Call Utils.InitChapterIds(e.Parent)
            End If
        End If
    End Sub  ' OnAfterChange_UpdateChapterId()


    Public Shared Sub OnAfterChange_UpdateDefaultLookupTableValues(ByVal e As DataDOMEvent)
        ' This does nothing until OnLoad has found a CSE_LookupTables source.
        If XDoc_CSE_LookupTables Is Nothing Then Exit Sub

        '----------------------------------------------------------------------
        ' Fill empty attributes of inserted rows with lookup table default values
        '----------------------------------------------------------------------
        If (e.Source IsNot Nothing) And (e.Site IsNot Nothing) AndAlso _
            e.Site.parentNode IsNot Nothing AndAlso _
            e.Site.parentNode.nodeType = DOMNodeType.NODE_DOCUMENT AndAlso _
            (e.Source.prefix = "ns1" And _
            e.Source.nodeType = DOMNodeType.NODE_ELEMENT And _
            e.Operation = opInsertCt) Then
            If e.Source.attributes IsNot Nothing Then
                Utils.TraceEvent(e)
                Dim Index As Long
                For Index = 0 To e.Source.attributes.length - 1
                    Dim currAttrib As IXMLDOMNode = e.Source.attributes.item(Index)
                    ' Only empty attributes are filled. Values already set are never overwritten,
                    ' and an attribute with no matching table stays empty.
                    If currAttrib.text = "" Then
                        ' Format XPath string
                        Dim LkpDvXpath As String = String.Format(LookupTableDefaultValueXpathCt, currAttrib.baseName)
                        ' Execute the XPath query to find the default value
                        Dim nsmgr As System.Xml.XmlNamespaceManager = New System.Xml.XmlNamespaceManager(XDoc_CSE_LookupTables.NameTable)
                        nsmgr.AddNamespace("st", "http://ds.com/CSEXML")
                        ' Provide the namespace when selecting the node
                        Dim DefaultValueNode As System.Xml.XmlNode = XDoc_CSE_LookupTables.SelectSingleNode(LkpDvXpath, nsmgr)
                        If DefaultValueNode IsNot Nothing Then
                            ' The selected node is the DefaultValue attribute itself, so Value is
                            ' its text.
                            currAttrib.text = DefaultValueNode.Value
                        End If
                    End If
                Next
            End If
        End If
    End Sub  ' OnAfterChange_UpdateDefaultLookupTableValues()


    '--------------------------------------------------------------------------------------------
    ' OnAfterChange_UpdateNeedSync()
    '
    ' Maintain the NEED_SYNC attribute after changes
    '   e.Site --> the node currently associated with the event
    '   e.Parent --> The node that is current when the change event was fired
    '   e.Source --> The node that caused the change event
    '--------------------------------------------------------------------------------------------
    Public Shared Sub OnAfterChange_UpdateNeedSync(ByVal e As DataDOMEvent)
        ' Element inserts and deletes mark the containing top-level row BOTH. Text edits mark it
        ' ATTRIBUTES unless it already holds ATTRIBUTES or BOTH. Any error is caught and shown as
        ' an alert.
        Dim NodeToCheck As IXMLDOMNode
        Dim NeedSyncNode As IXMLDOMNode = Nothing

        '----------------------------------------------------------------------
        ' NEED_SYNC processing
        '----------------------------------------------------------------------
        If (e.Source IsNot Nothing) And (e.Site IsNot Nothing) Then
            Try
                Select Case e.Source.nodeType
                    Case DOMNodeType.NODE_ELEMENT
                        If e.Site.parentNode IsNot Nothing Then
                            If e.Site.parentNode.nodeType = DOMNodeType.NODE_DOCUMENT Then   ' Only top level nodes which are fields
                                '----------------------------------------------------------------------
                                ' Skip DEEP fancy structures (non fields), stop at highest level structure
                                '----------------------------------------------------------------------
                                NodeToCheck = e.Source
                                ' On delete, the source row has already been removed, and a source
                                ' outside ns1 is not a row itself. In both cases the container is
                                ' checked instead.
                                If e.Operation = opDeleteCt Or e.Source.prefix <> "ns1" Then
                                    NodeToCheck = e.Parent
                                End If
                                ' This climbs out of rich-text XHTML content to the nearest
                                ' ancestor outside that namespace. It stops at a node with no
                                ' parent.
                                Do While NodeToCheck.namespaceURI = "http://www.w3.org/1999/xhtml"
                                    If NodeToCheck.parentNode Is Nothing Then
                                        Exit Do
                                    End If
                                    NodeToCheck = NodeToCheck.parentNode
                                Loop
                                '----------------------------------------------------------------------
                                ' Set NEED_SYNC of containing field deliberately
                                '----------------------------------------------------------------------
                                NeedSyncNode = NodeToCheck.attributes.getNamedItem(NeedSyncAttr)
                                If NeedSyncNode Is Nothing Then
                                    Err.Raise(vbObjectError + errIsNothing, "RequTreeForm_OnAfterChange " & Erl, "No NEED_SYNC_ATTR")
                                End If
                                ' Every branch ends with BOTH. Only ATTRIBUTES or any other value
                                ' is actually rewritten.
                                Dim MemNeedSync As String = NeedSyncNode.text
                                '   - IF "BOTH" --> KEEP "BOTH" value  (since may have added new field after)
                                '   - IF Not "BOTH" --> SET "BOTH"
                                Select Case MemNeedSync
                                    Case AttrNeedSync
                                        NeedSyncNode.text = BothNeedSync
                                    Case BothNeedSync
                                        ' Leave NEED_SYNC = "BOTH" (no action)
                                    Case Else
                                        NeedSyncNode.text = BothNeedSync
                                End Select
                            End If
                            ' An element change always ends here, whether or not the site was top
                            ' level. It never falls through to the text handling.
                            Exit Sub
                        End If
                    Case DOMNodeType.NODE_TEXT
                        ' e.Parent is the attribute whose text changed. Changes to CHAPTERID,
                        ' COLLAPSE and NEED_SYNC are skipped so that renumbering, collapsing and
                        ' this handler's own NEED_SYNC writes do not mark the row changed.
                        Select Case e.Parent.nodeName  ' name property of parent
                            Case ChapterIdAttr, CollapseAttr, NeedSyncAttr
                                ' Bypass NEED_SYNC updates of text children in COLLAPSE and CHAPTERID changes in tree
                                Exit Sub
                        End Select
                        ' Set NEED_SYNC of text nodes to ATTRIBUTES (not BOTH since it is a leaf) !!!
                        '   - UNLESS NEED_SYNC = BOTH (in this case leave NEED_SYNC = BOTH)
                        If (e.Site IsNot e.Parent) And (e.Site.nodeType = DOMNodeType.NODE_ELEMENT) Then
                            ' Existing fields get setting NEED_SYNC the same as their NEW rows
                            Dim AttributeSameAsParent As IXMLDOMNode
                            ' Following lines returns a representing handle to e.Site attribute with e.Parent.baseName which has to be the same as the current e.Parent (also an attribute)
                            '   - Search for a node with the name of E.Parent
                            AttributeSameAsParent = e.Site.attributes.getNamedItem(e.Parent.baseName)
                            '   - Check that is the same as E.Parent --> we are dealing with an EXISTING ROW
                            If ((AttributeSameAsParent IsNot e.Parent)) Then
                                ' We have a NEW row --> the OnAfterChange_Single_UpdateNeedSync() call will setup the NEED_SYNC attribute
                                Exit Sub
                            End If
                        End If
                        ' This point is reached for an existing row, or when the site is itself
                        ' the changed node.
                        NeedSyncNode = e.Site.attributes.getNamedItem(NeedSyncAttr)
                        If NeedSyncNode Is Nothing Then
                            Err.Raise(vbObjectError + errIsNothing, "0nNode_OnAfterChange " & Erl, "No NEED_SYNC_ATTR")
                        End If
                        Dim MemNeedSync As String = NeedSyncNode.text
                        ' BOTH and ATTRIBUTES are both left as they are. Only another value, such
                        ' as empty, becomes ATTRIBUTES.
                        Select Case MemNeedSync
                            Case BothNeedSync : Exit Sub
                            Case AttrNeedSync : Exit Sub
                            Case Else : NeedSyncNode.text = AttrNeedSync
                        End Select
                        Exit Sub
                    Case Else
                        ' Any other node type raises the errUnexpectedCase code, and the Catch
                        ' below turns it into an alert.
                        Err.Raise(vbObjectError + errUnexpectedCase, "RequTreeForm_OnAfterChange " & Erl, "Unexpected e.Source.nodeType")
                End Select
            Catch sysexc As Exception
                e.XDocument.UI.Alert(sysexc.Message + sysexc.StackTrace.ToString)
            End Try
        End If
    End Sub  ' OnAfterChange_UpdateNeedSync()


    '--------------------------------------------------------------------------------------------
    ' OnBeforeChange_CheckOperationValidity()
    '   e.Site --> the node to the left of which the change event will apply
    '   e.Parent --> The node that is current when the change event was fired
    '   e.Source --> The node that caused the change event
    '--------------------------------------------------------------------------------------------
    Public Shared Sub OnBeforeChange_CheckOperationValidity(ByVal e As DataDOMEvent)
        ' LastError is reset on every call and then holds the last error in the collection whose
        ' node is e.Parent. It stays Nothing when no error matches.
        LastError = Nothing
        Dim ErrInx As Long
        For ErrInx = 0 To e.XDocument.Errors.Count - 1
            If e.XDocument.Errors.Item(ErrInx).Node Is e.Parent Then
                LastError = e.XDocument.Errors.Item(ErrInx)
            End If
        Next

        Dim ObjectId, State As IXMLDOMNode
        ObjectId = Nothing
        State = Nothing
        Try
            ' Only element rows are checked, so text and attribute edits are always allowed here.
            If e.Source.nodeType <> DOMNodeType.NODE_ELEMENT Then Exit Sub  ' Only for rows of data (children of list objects)
            Select Case e.Operation
                Case opDeleteCt
                    ' A delete is judged by the STATE of the row being removed. An insert is
                    ' judged by the STATE of the row receiving the child.
                    State = e.Source.attributes.getNamedItem(StateAttr)
                Case opInsertCt
                    State = e.Parent.attributes.getNamedItem(StateAttr)
                Case Else
                    Exit Sub
            End Select
            ' A missing STATE attribute allows the operation.
            If State Is Nothing Then
                Exit Sub
            End If
            Select Case State.text
                ' Checked In, Released and Obsolete reject the change. New, Checked Out and any
                ' other text let it through.
                Case stateCheckedInCt, stateReleasedCt, stateObsoleteCt
                    e.ReturnMessage = "Objects in """ & State.text & """ state can't be modified."
                    e.ReturnStatus = False
                    Exit Sub
            End Select
            Select Case e.Operation
                Case opDeleteCt
                Case Else
                    Exit Sub
            End Select
            ' Only deletes reach this point. A row with a non-empty OBJECT_ID is refused. An empty
            ' or missing id allows the delete.
            ObjectId = e.Source.attributes.getNamedItem(ObjectIdAttr)
            If ObjectId Is Nothing Then Exit Sub
            If ObjectId.text <> "" Then
                e.ReturnMessage = "Objects registered in SmarTeam can't be deleted from InfoPath."
                e.ReturnStatus = False
                Exit Sub
            End If
        Catch sysexc As Exception
            e.XDocument.UI.Alert(sysexc.Message + sysexc.StackTrace.ToString)
        End Try
    End Sub  ' OnBeforeChange_CheckOperationValidity()


    '----------------------------------------------------------------------------------------------------------------------------------------------------------------
    '  Common Saving Support
    '----------------------------------------------------------------------------------------------------------------------------------------------------------------


    '-------------------------------------------------------------------------------
    ' Returns False if errors have been detected
    '-------------------------------------------------------------------------------
    Public Shared Function CheckErrorsBeforeSave(ByVal e As SaveEvent) As Boolean
        ' This returns False whenever any form error exists, even if the user then chooses the
        ' file save. The form is cancelled only when the save is not Save As and the user answers
        ' No.
        Dim ReturnCode As Boolean = True
        If e.XDocument.Errors.Count > 0 Then
            ReturnCode = False  ' Errors found
            Call Utils.DisplayInfopathDocumentErrors(e.XDocument)
            If Not e.IsSaveAs Then
                ' For example, 3 errors gives "3 errors in the form, cannot save to CSE!",
                ' followed by the file-name question.
                If e.XDocument.UI.Confirm(e.XDocument.Errors.Count.ToString & " errors in the form, cannot save to CSE!" & vbCrLf + _
                                          "Do you want to save the form in a file (""" & e.FileName & """)?", XdConfirmButtons.xdYesNo) = XdConfirmChoice.xdNo Then
                    e.IsCancelled = True
                End If
            End If
        End If
        Return ReturnCode
    End Function


    Public Shared Sub DoSaveInCSE(ByVal doc As [XDocument])
        ' There is no Try here or in OnSaveRequest, so a failure to create the library or to
        ' import passes up to InfoPath.
        Dim CSEXML As Object = CreateObject(CSE_XML_App)
        CSEXML.XML_Import_from_DOM(doc.DOM, doc.URI)
    End Sub


    '-------------------------------------------------------------------------------
    ' Reports an error on the node text and attributes holding non ASCII characters
    '-------------------------------------------------------------------------------
    Public Shared Sub ValidateNodeOnAsciiCharset(ByVal e As DataDOMEvent)
        Try
            '-------------------------------------------------------------------------------
            ' Exit immediately if Operation was rejected by previous error bound checker
            '-------------------------------------------------------------------------------
            If e.Site Is Nothing Then Exit Sub
            If e.Operation Is Nothing Then Exit Sub

            '-------------------------------------------------------------------------------
            ' Validate text node
            '-------------------------------------------------------------------------------
            If Utils.IsCSELeafNode(e.Site) Then
                Dim FldContent As String = e.Site.text
                Dim ErrorReport As String = ""
                If Not ValidateStringOnAsciiCharset(FldContent, ErrorReport) Then
                    e.ReportError(e.Site, "Invalid character (non ASCII, see Full error description)", False, ErrorReport, 1, "modal")
                End If
            End If

            '-------------------------------------------------------------------------------
            ' Validate attributes 
            '-------------------------------------------------------------------------------
            If e.Site.attributes IsNot Nothing Then
                Dim Index As Long
                For Index = 0 To e.Site.attributes.length - 1
                    ' Report error on attribute text
                    Dim FldContent As String = e.Site.attributes.item(Index).text
                    Dim ErrorReport As String = ""
                    If Not ValidateStringOnAsciiCharset(FldContent, ErrorReport) Then
                        e.ReportError(e.Site.attributes.item(Index), "Invalid character (non ASCII, see Full error description)", False, ErrorReport, 1, "modal")
                    End If
                Next
            End If
        Catch
            e.XDocument.UI.Alert("ValidateNodeOnAsciiCharset error!")
        End Try
    End Sub

    Private Shared Function ValidateStringOnAsciiCharset(ByVal s As String, ByRef ErrorReport As String) As Boolean

        Return (True)
    End Function


    '-------------------------------------------------------------------------------
    ' Reports an error when the description attribute is empty
    '-------------------------------------------------------------------------------
    Public Shared Sub ValidateDescriptionAttribute(ByVal e As DataDOMEvent)
        ' An error is reported only when TDM_DESCRIPTION exists and is empty. A row without the
        ' attribute passes.
        Try
            '-------------------------------------------------------------------------------
            ' Exit immediately if Operation was rejected by previous error bound checker
            '-------------------------------------------------------------------------------
            If e.Site Is Nothing Then Exit Sub
            If e.Parent Is Nothing Then Exit Sub
            If e.Source Is Nothing Then Exit Sub

            '-------------------------------------------------------------------------------
            ' Check field for empty value
            '-------------------------------------------------------------------------------
            If e.Site.attributes IsNot Nothing Then
                Dim Fld As IXMLDOMNode = e.Site.attributes.getNamedItem(DescriptionAttr)
                If (Fld IsNot Nothing) AndAlso (Fld.text = "") Then
                    e.ReportError(Fld, "Description field cannot be left empty!", False, "Description field cannot be left be empty!", 1, "modal")
                End If
            End If
        Catch
            e.XDocument.UI.Alert("ValidateDescriptionAttribute error!")
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    ' Reports an error when the name attribute is empty
    '-------------------------------------------------------------------------------
    Public Shared Sub ValidateNameAttribute(ByVal e As DataDOMEvent)
        Try
            '-------------------------------------------------------------------------------
            ' Exit immediately if Operation was rejected by previous error bound checker
            '-------------------------------------------------------------------------------
            If e.Site Is Nothing Then Exit Sub
            If e.Parent Is Nothing Then Exit Sub
            If e.Source Is Nothing Then Exit Sub

            '-------------------------------------------------------------------------------
            ' Check field for empty value
            '-------------------------------------------------------------------------------
            If e.Site.attributes IsNot Nothing Then
                ' An error is reported only when TDMX_NAME exists and is empty. A row without the
                ' attribute passes.
                Dim Fld As IXMLDOMNode = e.Site.attributes.getNamedItem(NameAttr)
                If (Fld IsNot Nothing) AndAlso (Fld.text = "") Then
                    e.ReportError(Fld, "Name field cannot be left empty!", False, "Name field cannot be left be empty!", 1, "modal")
                End If
            End If
        Catch
            e.XDocument.UI.Alert("ValidateNameAttribute error!")
        End Try
    End Sub

End Class
