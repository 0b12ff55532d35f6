Imports SelsaNix

Partial Public Class ApplicationManager

    ''' <summary>
    ''' Subscribes this manager's five handlers to the application's events. A second call for the
    ''' same application attaches each handler again, so it would run twice per event.
    ''' </summary>
    Private Sub RegisterEvents(ByVal a As Application)
        AddHandler a.Command, AddressOf CommandEvent
        AddHandler a.UpdateCommandUI, AddressOf UpdateCommandUIEvent
        AddHandler a.OpenDocument, AddressOf OpenDocumentEvent
        AddHandler a.ActivateDocument, AddressOf ActivateDocumentEvent
        AddHandler a.CloseApplication, AddressOf CloseApplicationEvent
    End Sub

    ''' <summary>
    ''' AddressOf on the same instance method gives an equal delegate, so each RemoveHandler
    ''' detaches one subscription that RegisterEvents made.
    ''' </summary>
    Private Sub UnregisterEvents(ByVal a As Application)
        RemoveHandler a.Command, AddressOf CommandEvent
        RemoveHandler a.UpdateCommandUI, AddressOf UpdateCommandUIEvent
        RemoveHandler a.OpenDocument, AddressOf OpenDocumentEvent
        RemoveHandler a.ActivateDocument, AddressOf ActivateDocumentEvent
        RemoveHandler a.CloseApplication, AddressOf CloseApplicationEvent
    End Sub

End Class
