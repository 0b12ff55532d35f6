Imports SelsaNix

Partial Public Class DocumentManager

    ''' <summary>
    ''' The handlers are Shared, so events from every registered document go to the same handlers,
    ''' with no manager instance behind them.
    ''' </summary>
    Private Shared Sub RegisterEvents(ByVal d As Document)
        AddHandler d.ChangeSelection, AddressOf ChangeSelectionEvent
        AddHandler d.ChangeProperties, AddressOf ChangePropertiesEvent
        AddHandler d.CloseDocument, AddressOf CloseDocumentEvent
    End Sub

    ''' <summary>
    ''' Takes off the three subscriptions that RegisterEvents added for d. Shared handlers give
    ''' matching delegates without an instance.
    ''' </summary>
    Private Shared Sub UnregisterEvents(ByVal d As Document)
        RemoveHandler d.ChangeSelection, AddressOf ChangeSelectionEvent
        RemoveHandler d.ChangeProperties, AddressOf ChangePropertiesEvent
        RemoveHandler d.CloseDocument, AddressOf CloseDocumentEvent
    End Sub

End Class
