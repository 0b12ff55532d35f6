// The composer application's interop types that the event providers and 006 use: the
// application and document interfaces, their event (sink) interfaces, the _Event interfaces
// that name the providers, the handler delegates and the sink helpers the providers advise.
using System;
using System.Runtime.InteropServices;

namespace SelsaNix
{
    /// <summary>
    /// Application inherits IApplicationEvents_Event, so handlers attach directly to an Application
    /// reference. The ComEventInterface attribute on that interface sends each subscription to
    /// IApplicationEvents_EventProvider, which connects a sink helper that calls the handler when
    /// the application raises the event.
    /// </summary>
    public interface Application : IApplicationEvents_Event
    {
        bool Visible { get; set; }
        /// <summary>
        /// The returned Document exposes its own events through IDocumentEvents_Event, so a caller
        /// can subscribe to a document it opened in the same way it subscribes to the application.
        /// </summary>
        Document Open(string fileName);
        void AddMenu(short location, short position, string label);
        void AddMenuItem(short location, string menuDef, string userData);
        void UpdateMenus();
        Document GetActiveDocument();
    }

    /// <summary>
    /// Document inherits IDocumentEvents_Event, so its events are subscribed on the document object
    /// itself rather than through a separate connection object.
    /// </summary>
    public interface Document : IDocumentEvents_Event
    {
        string FileName { get; }
        bool Close(bool doSave);
    }

    /// <summary>
    /// The Guid identifies this outgoing event interface. IApplicationEvents_SinkHelper implements
    /// it, and the application calls these methods on that helper whenever an event fires.
    /// </summary>
    [Guid("21268faa-fc76-44ca-84ab-217807808491")]
    public interface IApplicationEvents
    {
        /// <summary>
        /// Returning bool lets a handler report a result back to the application. When no handler
        /// is set, the sink helper returns false.
        /// </summary>
        bool Command(Application sender, string menuLabel, string userData);
        /// <summary>
        /// lState is passed by reference, so a handler can change it, and the changed value travels
        /// back through the sink helper to the application.
        /// </summary>
        bool UpdateCommandUI(Application sender, string menuLabel, ref int lState, string userData);
        void OpenDocument(Application sender, Document document);
        void ActivateDocument(Application sender, Document document, bool activated);
        void CloseApplication(Application sender);
    }

    /// <summary>
    /// This is the outgoing interface for document events, implemented by
    /// IDocumentEvents_SinkHelper in the same way the application interface is implemented by its
    /// helper.
    /// </summary>
    [Guid("de79bc3c-1ce6-4db7-816a-6307d8adf418")]
    public interface IDocumentEvents
    {
        void ChangeSelection(Document sender, string selection);
        void ChangeProperties(Document sender, string propertyMap);
        void CloseDocument(Document sender);
    }

    /// <summary>
    /// ComEventInterface pairs the sink interface with its provider class. Adding or removing a
    /// handler for any of these events is carried out by IApplicationEvents_EventProvider rather
    /// than by the COM object.
    /// </summary>
    [ComEventInterface(typeof(IApplicationEvents), typeof(IApplicationEvents_EventProvider))]
    public interface IApplicationEvents_Event
    {
        event IApplicationEvents_CommandEventHandler Command;
        event IApplicationEvents_UpdateCommandUIEventHandler UpdateCommandUI;
        event IApplicationEvents_OpenDocumentEventHandler OpenDocument;
        event IApplicationEvents_ActivateDocumentEventHandler ActivateDocument;
        event IApplicationEvents_CloseApplicationEventHandler CloseApplication;
    }

    /// <summary>
    /// The provider named here implements these events explicitly further down. Each add and remove
    /// is forwarded to the provider's own add_ and remove_ methods.
    /// </summary>
    [ComEventInterface(typeof(IDocumentEvents), typeof(IDocumentEvents_EventProvider))]
    public interface IDocumentEvents_Event
    {
        event IDocumentEvents_ChangeSelectionEventHandler ChangeSelection;
        event IDocumentEvents_ChangePropertiesEventHandler ChangeProperties;
        event IDocumentEvents_CloseDocumentEventHandler CloseDocument;
    }

    /// <summary>
    /// Each delegate has the same signature as the sink method of the same name, so the sink helper
    /// can hand its arguments straight through, including the ref parameter.
    /// </summary>
    public delegate bool IApplicationEvents_CommandEventHandler(Application sender, string menuLabel, string userData);
    public delegate bool IApplicationEvents_UpdateCommandUIEventHandler(Application sender, string menuLabel, ref int lState, string userData);
    public delegate void IApplicationEvents_OpenDocumentEventHandler(Application sender, Document document);
    public delegate void IApplicationEvents_ActivateDocumentEventHandler(Application sender, Document document, bool activated);
    public delegate void IApplicationEvents_CloseApplicationEventHandler(Application sender);

    public delegate void IDocumentEvents_ChangeSelectionEventHandler(Document sender, string selection);
    public delegate void IDocumentEvents_ChangePropertiesEventHandler(Document sender, string propertyMap);
    public delegate void IDocumentEvents_CloseDocumentEventHandler(Document sender);
    /// <summary>
    /// Each of these delegates takes only the sending document, and IDocumentEvents_SinkHelper
    /// declares one field for each of them.
    /// </summary>
    public delegate void IDocumentEvents_linkEventHandler(Document sender);
    public delegate void IDocumentEvents_GetHighlightEventHandler(Document sender);
    public delegate void IDocumentEvents_LooseHighlightEventHandler(Document sender);
    public delegate void IDocumentEvents_ChangePosEventHandler(Document sender);
    public delegate void IDocumentEvents_ChangeConfigurationEventHandler(Document sender);
    public delegate void IDocumentEvents_ChangeLayerEventHandler(Document sender);
    public delegate void IDocumentEvents_AddActorsEventHandler(Document sender);
    public delegate void IDocumentEvents_RemoveActorsEventHandler(Document sender);
    public delegate void IDocumentEvents_PlayChangePosEventHandler(Document sender);
    public delegate void IDocumentEvents_BeginLoadModelEventHandler(Document sender);
    public delegate void IDocumentEvents_EndLoadModelEventHandler(Document sender);
    public delegate void IDocumentEvents_ChangeVisibilityEventHandler(Document sender);
    public delegate void IDocumentEvents_ClickEventHandler(Document sender);
    public delegate void IDocumentEvents_DblClickEventHandler(Document sender);
    public delegate void IDocumentEvents_PlayBeginEventHandler(Document sender);
    public delegate void IDocumentEvents_PlayEndEventHandler(Document sender);
    public delegate void IDocumentEvents_ChangeMarkerEventHandler(Document sender);
    public delegate void IDocumentEvents_PlayChangeMarkerEventHandler(Document sender);
    public delegate void IDocumentEvents_DisplayLessThan32BitsEventHandler(Document sender);
    public delegate void IDocumentEvents_ChangeViewsEventHandler(Document sender);

    /// <summary>The sink that a provider advises for one handler: it calls the delegate it carries.</summary>
    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class IApplicationEvents_SinkHelper : IApplicationEvents
    {
        /// <summary>
        /// A null field means no handler is attached for that event. Every sink method below checks
        /// for null before calling, so an event with no handler is simply ignored.
        /// </summary>
        public IApplicationEvents_CommandEventHandler m_CommandDelegate;
        public IApplicationEvents_UpdateCommandUIEventHandler m_UpdateCommandUIDelegate;
        public IApplicationEvents_OpenDocumentEventHandler m_OpenDocumentDelegate;
        public IApplicationEvents_ActivateDocumentEventHandler m_ActivateDocumentDelegate;
        public IApplicationEvents_CloseApplicationEventHandler m_CloseApplicationDelegate;
        public int m_dwCookie;

        public bool Command(Application sender, string menuLabel, string userData)
        {
            // Because && short-circuits, the delegate is not called when the field is null, and
            // the application receives false. With a handler set, the application receives
            // whatever that handler returns.
            return m_CommandDelegate != null && m_CommandDelegate(sender, menuLabel, userData);
        }

        public bool UpdateCommandUI(Application sender, string menuLabel, ref int lState, string userData)
        {
            // When no handler is set, false is returned and lState keeps the value the application
            // passed in. Otherwise the handler may change lState before it is returned.
            return m_UpdateCommandUIDelegate != null && m_UpdateCommandUIDelegate(sender, menuLabel, ref lState, userData);
        }

        public void OpenDocument(Application sender, Document document)
        {
            // Void events have no result to report, so when no handler is set the call just
            // returns without doing anything.
            if (m_OpenDocumentDelegate != null)
                m_OpenDocumentDelegate(sender, document);
        }

        public void ActivateDocument(Application sender, Document document, bool activated)
        {
            // The activated flag is passed through unchanged, so the same handler receives the
            // event both when a document is activated and when it is deactivated.
            if (m_ActivateDocumentDelegate != null)
                m_ActivateDocumentDelegate(sender, document, activated);
        }

        public void CloseApplication(Application sender)
        {
            // As with the other void events, a null delegate turns this event into a call that
            // does nothing.
            if (m_CloseApplicationDelegate != null)
                m_CloseApplicationDelegate(sender);
        }
    }

    /// <summary>The sink that a provider advises for one handler: it calls the delegate it carries.</summary>
    [ClassInterface(ClassInterfaceType.None)]
    internal sealed class IDocumentEvents_SinkHelper : IDocumentEvents
    {
        public IDocumentEvents_ChangeSelectionEventHandler m_ChangeSelectionDelegate;
        public IDocumentEvents_ChangePropertiesEventHandler m_ChangePropertiesDelegate;
        public IDocumentEvents_CloseDocumentEventHandler m_CloseDocumentDelegate;
        public IDocumentEvents_linkEventHandler m_linkDelegate;
        public IDocumentEvents_GetHighlightEventHandler m_GetHighlightDelegate;
        public IDocumentEvents_LooseHighlightEventHandler m_LooseHighlightDelegate;
        public IDocumentEvents_ChangePosEventHandler m_ChangePosDelegate;
        public IDocumentEvents_ChangeConfigurationEventHandler m_ChangeConfigurationDelegate;
        public IDocumentEvents_ChangeLayerEventHandler m_ChangeLayerDelegate;
        public IDocumentEvents_AddActorsEventHandler m_AddActorsDelegate;
        public IDocumentEvents_RemoveActorsEventHandler m_RemoveActorsDelegate;
        public IDocumentEvents_PlayChangePosEventHandler m_PlayChangePosDelegate;
        public IDocumentEvents_BeginLoadModelEventHandler m_BeginLoadModelDelegate;
        public IDocumentEvents_EndLoadModelEventHandler m_EndLoadModelDelegate;
        public IDocumentEvents_ChangeVisibilityEventHandler m_ChangeVisibilityDelegate;
        public IDocumentEvents_ClickEventHandler m_ClickDelegate;
        public IDocumentEvents_DblClickEventHandler m_DblClickDelegate;
        public IDocumentEvents_PlayBeginEventHandler m_PlayBeginDelegate;
        public IDocumentEvents_PlayEndEventHandler m_PlayEndDelegate;
        public IDocumentEvents_ChangeMarkerEventHandler m_ChangeMarkerDelegate;
        public IDocumentEvents_PlayChangeMarkerEventHandler m_PlayChangeMarkerDelegate;
        public IDocumentEvents_DisplayLessThan32BitsEventHandler m_DisplayLessThan32BitsDelegate;
        public IDocumentEvents_ChangeViewsEventHandler m_ChangeViewsDelegate;
        public int m_dwCookie;

        public void ChangeSelection(Document sender, string selection)
        {
            // The selection string reaches the handler exactly as the document sent it, without
            // any parsing or change.
            if (m_ChangeSelectionDelegate != null)
                m_ChangeSelectionDelegate(sender, selection);
        }

        public void ChangeProperties(Document sender, string propertyMap)
        {
            // propertyMap is handed to the handler as the raw string the document sent, and the
            // handler has to interpret it.
            if (m_ChangePropertiesDelegate != null)
                m_ChangePropertiesDelegate(sender, propertyMap);
        }

        public void CloseDocument(Document sender)
        {
            // The closing document is passed as sender, so a single handler can serve several
            // documents and tell them apart.
            if (m_CloseDocumentDelegate != null)
                m_CloseDocumentDelegate(sender);
        }
    }

    /// <summary>Joins the provider's add_/remove_ methods to the events of its interface.</summary>
    internal sealed partial class IDocumentEvents_EventProvider
    {
        /// <summary>
        /// These are explicit implementations, so the events can only be reached through the
        /// IDocumentEvents_Event type, as a Document reference does. Each subscribe or unsubscribe
        /// is passed on to the provider's add_ or remove_ method for that event.
        /// </summary>
        event IDocumentEvents_ChangeSelectionEventHandler IDocumentEvents_Event.ChangeSelection { add { add_ChangeSelection(value); } remove { remove_ChangeSelection(value); } }
        event IDocumentEvents_ChangePropertiesEventHandler IDocumentEvents_Event.ChangeProperties { add { add_ChangeProperties(value); } remove { remove_ChangeProperties(value); } }
        event IDocumentEvents_CloseDocumentEventHandler IDocumentEvents_Event.CloseDocument { add { add_CloseDocument(value); } remove { remove_CloseDocument(value); } }
    }
}
