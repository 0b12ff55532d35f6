' Opens, closes and releases host documents as shared helpers, keeping event registration paired
' with each document's life. OpenDocument registers events only when Open returns a document.
' CloseDocument unregisters before closing and registers again if Close returns False.
' DeleteDocument releases without closing, and the private handlers only log the file name and
' payload.
Imports SelsaNix

Partial Public Class DocumentManager

    Public Shared Function OpenDocument(ByVal a As Application, ByVal fileName As String) As Document
        Dim d As Document = a.Open(fileName)
        If d IsNot Nothing Then
            LogHelper.AddMessage("OpenDocument", d.FileName)
            RegisterEvents(d)
        Else
            LogHelper.AddMessage("OpenDocument", "Cancel")

        End If
        OpenDocument = d
    End Function

    ''' <summary>
    ''' d is ByRef, so the caller's variable becomes Nothing only after a successful close; after a
    ''' cancel the document stays live and registered.
    ''' </summary>
    Public Shared Sub CloseDocument(ByRef d As Document, Optional ByVal doSave As Boolean = True)
        If d IsNot Nothing Then
            UnregisterEvents(d)
            If d.Close(doSave) Then
                LogHelper.AddMessage("CloseDocument", "OK")
                System.Runtime.InteropServices.Marshal.ReleaseComObject(d)
                d = Nothing
            Else
                RegisterEvents(d)
                LogHelper.AddMessage("CloseDocument", "Cancel")
            End If
        End If
    End Sub

    Public Shared Sub DeleteDocument(ByRef d As Document)
        If d IsNot Nothing Then
            LogHelper.AddMessage("DeleteDocument", d.FileName)
            UnregisterEvents(d)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(d)
            d = Nothing
        End If
    End Sub

    Private Shared Sub ChangeSelectionEvent(ByVal sender As Document, ByVal selection As String)
        LogHelper.AddMessage("ChangeSelection: ", sender.FileName)
        LogHelper.AddMessage("", selection)
    End Sub

    Private Shared Sub ChangePropertiesEvent(ByVal sender As Document, ByVal propertyMap As String)
        LogHelper.AddMessage("ChangeProperties: ", sender.FileName)
        LogHelper.AddMessage("", propertyMap)
    End Sub

    Private Shared Sub CloseDocumentEvent(ByVal sender As Document)
        LogHelper.AddMessage("CloseDocument: ", sender.FileName)
    End Sub


End Class
