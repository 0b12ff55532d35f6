Imports Microsoft.Office.Interop.InfoPath.SemiTrust

''' <summary>
''' General debug functions
''' collection of static methods for debugging
''' </summary>
Public Class Utils

    ' Copy form loading time (generated when debugging) to clipboard
    Const CopyFormLoadTimesToClipboard As Boolean = False

    ' Store form loading time (when debugging, so we can reduce it ;))
    Private Shared TimeNew As Integer = System.Environment.TickCount
    Private Shared TimeStartup As Integer
    Private Shared TimeLoad As Integer
    Private Shared TimeSwitchView As Integer
    Private Shared TimeViewReady As Integer
    Private Shared FormURI As String

    ''' <summary>
    ''' Splits milliseconds into seconds and remainder, e.g. 2345 gives "2 s 345 ms ".
    ''' </summary>
    Private Shared Function TickToString(ByVal ticks As Integer) As String
        Return (ticks \ 1000).ToString & " s " & (ticks Mod (1000)).ToString & " ms "
    End Function
    Public Shared Sub DoNothing()
        ' This function does nothing.  It is used when calling from macro to avoid showing all active common classes server side
        ' If any class from a .dll is called it is loaded into the project and we don't want some classes to be visible.  So place functions
        ' that should not be visible in other classes.
    End Sub
    Public Shared Sub LogStartupTime()
        TimeStartup = System.Environment.TickCount()
    End Sub
    Public Shared Sub LogLoadTime(ByVal vFormURI As String)
        TimeLoad = System.Environment.TickCount
        FormURI = vFormURI
        Dim DataString As String = "Doc/Load(ms)" & vbTab & FormURI & vbTab & TickToString((TimeLoad - TimeNew))
    End Sub
    Public Shared Sub LogSwitchViewTime()
        TimeSwitchView = System.Environment.TickCount
    End Sub
    Public Shared Sub LogViewReadyTime()
        TimeViewReady = System.Environment.TickCount
        ' Each stage is the gap between two stamps, so LogLoadTime and LogSwitchViewTime must run
        ' before this. A stamp never set stays zero and skews its stage.
        Dim DataString As String = "Doc/Load(ms)/Init(ms)/View(ms)/Total(ms)" & vbTab & _
                            FormURI & vbTab & _
                            TickToString((TimeLoad - TimeNew)) & vbTab & _
                            TickToString((TimeSwitchView - TimeLoad)) & vbTab & _
                            TickToString((TimeViewReady - TimeSwitchView)) & vbTab & _
                            TickToString((TimeViewReady - TimeNew))
    End Sub

    Public Shared Sub TraceEvent(ByVal e As DataDOMEvent)
        Try
            Dim ParentPath As String, SourcePath As String = ""
            Dim SitePath As String, TriggerPath As String = ""

            ParentPath = ""
            SitePath = ""
            TriggerPath = ""

            ' e.Trigger is not always an actual Infopath trigger.  It may be a CSE node (child) name that fired the event.
            ' Still confused by the usage here, see Infopath documentation.


            If Not e Is Nothing Then
                ' The source path is resolved against Parent only while Parent is still attached
                ' to a tree. Otherwise Site is used.
                If Not e.Parent Is Nothing Then
                    If Not e.Parent.parentNode Is Nothing Then
                        SourcePath = GetCSENodePath(e.Source, e.Parent)
                    Else
                        SourcePath = GetCSENodePath(e.Source, e.Site)
                    End If
                Else
                    SourcePath = GetCSENodePath(e.Source, e.Site)
                End If
                ParentPath = GetCSENodePath(e.Parent, e.Site)
                SitePath = GetCSENodePath(e.Site, Nothing)
            End If
        Catch ex As Exception
            ' Errors are shown to the user rather than thrown back into the event.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Depth-first search below parent for the element whose attribute is the very node n, matched
    ''' by identity. Only element nodes (type 1) are descended into. Returns Nothing if no owner is
    ''' found.
    ''' </summary>
    Private Shared Function FindParentOfAttributeRecurs(ByVal n As IXMLDOMNode, ByVal parent As IXMLDOMNode) As IXMLDOMNode
        Dim child As IXMLDOMNode
        Dim att As IXMLDOMNode
        Dim owner As IXMLDOMNode
        Dim AttName As String

        child = parent.firstChild
        att = Nothing
        owner = Nothing
        AttName = n.baseName

        While Not child Is Nothing
            If Not child.attributes Is Nothing Then
                att = child.attributes.getNamedItem(AttName)
                If Not att Is Nothing Then
                    If att Is n Then
                        Return child
                    End If
                End If
            End If
            If child.nodeType = DOMNodeType.NODE_ELEMENT Then
                If child.hasChildNodes Then
                    owner = FindParentOfAttributeRecurs(n, child)
                    If Not owner Is Nothing Then
                        Return owner
                    End If
                End If
            End If
            child = child.nextSibling
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when n is Nothing, has no owner document, or has no baseName.
    ''' </summary>
    Public Shared Function FindParentOfAttribute(ByVal n As IXMLDOMNode) As IXMLDOMNode
        If Not n Is Nothing Then
            If Not n.ownerDocument Is Nothing Then
                If Not n.baseName Is Nothing Then
                    Return FindParentOfAttributeRecurs(n, n.ownerDocument)
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a dotted path from the top of the tree down to n, e.g. "#document.doc.S1" for an
    ''' element with TDM_ID "S1" under root "doc". Each step uses its TDM_ID text when present, else
    ''' its nodeName. Returns "null node" for Nothing and "GetCSENodePath error!" instead of
    ''' throwing.
    ''' </summary>
    Public Shared Function GetCSENodePath(ByVal n As IXMLDOMNode, ByVal PotentialParent As IXMLDOMNode) As String
        Dim Att As IXMLDOMNode = Nothing
        Dim AttAux As IXMLDOMNode = Nothing
        Dim NodePath As String = ""

        'Function used to determine the actual node's path, not the DOMDocument tree's path
        'This can be used for attributes, as the fact that we rotate around the document tree will resolve
        'to the parent of the attribute.
        Try
            If n Is Nothing Then
                Return "null node"
            End If
            If Not n.attributes Is Nothing Then
                Try
                    ' A failing lookup falls back to nodeName, so one odd node cannot lose the
                    ' whole path.
                    Att = n.attributes.getNamedItem("TDM_ID")
                    If Not Att Is Nothing Then
                        NodePath = Att.text
                    Else
                        NodePath = n.nodeName
                    End If
                Catch
                    NodePath = n.nodeName
                End Try
            Else
                NodePath = n.nodeName
            End If

            ' Now the chain of nodes from the node's parent
            Dim PreviousNode As IXMLDOMNode
            PreviousNode = n
            ' An attribute has no parentNode, so the walk stops there. It first tries
            ' PotentialParent: if that holds this exact attribute, the walk jumps to it. Otherwise
            ' an attribute is looked up in the whole document, and any other parentless node ends
            ' the loop.
            While Not PreviousNode Is Nothing
                If Not PreviousNode.parentNode Is Nothing Then
                    PreviousNode = PreviousNode.parentNode
                Else
                    If Not PotentialParent Is Nothing Then
                        If Not PreviousNode.baseName Is Nothing And Not PotentialParent.attributes Is Nothing Then
                            AttAux = PotentialParent.attributes.getNamedItem(PreviousNode.baseName)
                            If Not AttAux Is Nothing Then
                                ' Compared by identity, so a same-named attribute on
                                ' PotentialParent that is a different node does not count as the
                                ' owner.
                                If AttAux Is PreviousNode Then
                                    PreviousNode = PotentialParent
                                Else
                                    If PreviousNode.nodeType = DOMNodeType.NODE_ATTRIBUTE Then
                                        PreviousNode = FindParentOfAttribute(PreviousNode)
                                    Else
                                        PreviousNode = Nothing
                                    End If
                                End If
                            Else
                                If PreviousNode.nodeType = DOMNodeType.NODE_ATTRIBUTE Then
                                    PreviousNode = FindParentOfAttribute(PreviousNode)
                                Else
                                    PreviousNode = Nothing
                                End If
                            End If
                        Else
                            If PreviousNode.nodeType = DOMNodeType.NODE_ATTRIBUTE Then
                                PreviousNode = FindParentOfAttribute(PreviousNode)
                            Else
                                PreviousNode = Nothing
                            End If
                        End If
                    Else
                        If PreviousNode.nodeType = DOMNodeType.NODE_ATTRIBUTE Then
                            PreviousNode = FindParentOfAttribute(PreviousNode)
                        Else
                            PreviousNode = Nothing
                        End If
                    End If
                End If
                If Not PreviousNode Is Nothing Then
                    If Not PreviousNode.attributes Is Nothing Then
                        Try
                            Att = PreviousNode.attributes.getNamedItem("TDM_ID")
                            If Not Att Is Nothing Then
                                NodePath = Att.text & "." & NodePath
                            Else
                                NodePath = PreviousNode.nodeName & "." & NodePath
                            End If
                        Catch
                            NodePath = PreviousNode.nodeName & "." & NodePath
                        End Try
                    Else
                        NodePath = PreviousNode.nodeName & "." & NodePath
                    End If
                End If
            End While
            Return NodePath
        Catch
            Return "GetCSENodePath error!"
        End Try
    End Function

    Public Shared Sub DisplayInfopathDocumentErrors(ByVal InfopathDoc As XDocument)
        ' This function displays the errors present in the Infopath file
        Dim errorForm As New ErrorGridForm
        errorForm.Errors = InfopathDoc.Errors
        ' Modal; the caller waits until the error grid is closed.
        errorForm.ShowDialog()
        errorForm.Dispose()
    End Sub

    Public Shared Sub CopyToClipboard(ByVal str As String)
        Clipboard.SetDataObject(str)
    End Sub

    ''' <summary>
    ''' True when no direct child has prefix "ns1". A node with no children counts as a leaf.
    ''' </summary>
    Public Shared Function IsCSELeafNode(ByVal n As IXMLDOMNode) As Boolean
        Dim IsLeaf As Boolean
        IsLeaf = True
        For Cnt As Long = 0 To n.childNodes.length - 1
            If n.childNodes.item(Cnt).prefix = "ns1" Then
                IsLeaf = False
            End If
        Next
        Return IsLeaf
    End Function
    ''' <summary>
    ''' Renumbers n's direct "ns1" children that carry CHAPTERID as parent id plus position, e.g.
    ''' parent "2.1" gives "2.1.1", "2.1.2". A blank or absent parent id leaves everything
    ''' unchanged.
    ''' </summary>
    Public Shared Sub InitChapterIds(ByRef n As IXMLDOMNode)
        'Function used upon event found after an update to initialize chapterIds.  It is non recursive, and expects to be called only by nodes that are CSE
        Dim Att As IXMLDOMNode = Nothing
        Dim CseCnt As Long = 0
        Dim CurrentChapterId As String
        Dim CurrentNode As IXMLDOMNode

        If Not n.attributes Is Nothing Then
            Att = n.attributes.getNamedItem("CHAPTERID")
            ' Change starts here, init Chapterid only if a value is present.
            If Not Att Is Nothing Then
                ' TDM: The ChapterId start form can be either blank, or a string.  Eg values can be "" or "some number"
                If Att.text <> "" Then
                    ' Loop through children that are CSE and init their values
                    CurrentChapterId = Att.text
                    For ChildrenCnt As Long = 0 To (n.childNodes.length - 1)
                        CurrentNode = n.childNodes.item(ChildrenCnt)
                        If CurrentNode.prefix = "ns1" Then
                            If Not CurrentNode.attributes Is Nothing Then
                                Att = CurrentNode.attributes.getNamedItem("CHAPTERID")
                                If Not Att Is Nothing Then
                                    ' Only "ns1" children with a CHAPTERID take a number, so other
                                    ' children leave no gap in the count.
                                    CseCnt = CseCnt + 1
                                    Dim NewChapterId As String
                                    NewChapterId = CurrentChapterId & "." & CseCnt.ToString
                                    ' Descends only into children whose id changed. Grandchildren
                                    ' under an unchanged id are not revisited.
                                    If Att.text <> NewChapterId Then
                                        Att.text = NewChapterId
                                        ' TDM: May not be correct here if we have a child node that is no tCSE and has children.
                                        ' Again should just be a question of moving the parenthesis
                                        If CurrentNode.hasChildNodes Then
                                            InitChapterIds(CurrentNode)
                                        Else
                                            ' no chilren node
                                        End If
                                    Else
                                        ' Chapter IDs are the same, no change required
                                    End If
                                End If 'If Not Att Is Nothing Then
                            End If ' If Not CurrentNode.attributes Is Nothing Then
                        Else
                            ' Node is not Cse Child
                        End If
                    Next
                Else
                    ' ChapterId of parent is not valid, child nodes cannot be updated
                End If
            Else
                ' Parent node has no Chapter ID attribute
            End If
        Else
            ' No Attributes

        End If 'If Not n.attributes Is Nothing Then
    End Sub

End Class
