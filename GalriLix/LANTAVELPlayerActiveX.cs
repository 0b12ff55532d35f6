/*
 * Declares the control's COM surface for early-bound use. The coclass interface joins the method
 * interface with the event interface, and the event interface exposes each COM notification as a
 * .NET event. Because the interface carries ComImport and CoClass, writing new
 * LANTAVELPlayerActiveX() creates a LANTAVELPlayerActiveXClass. The event interface is marked
 * ComVisible(false) and hidden, so it stays a managed view and is not exported back to COM.
 */
namespace GalriLix
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The player control's coclass interface: its methods and its events, created as
    /// LANTAVELPlayerActiveXClass.
    /// </summary>
    [ComImport, Guid("697FEED2-1C1D-47E6-B330-708FE771F536"), CoClass(typeof(LANTAVELPlayerActiveXClass))]
    public interface LANTAVELPlayerActiveX : _DLANTAVELPlayerActiveX, _DLANTAVELPlayerActiveXEvents_Event
    {
    }

    /// <summary>
    /// The control's events as .NET events. Adding or removing a handler goes to the provider that
    /// ComEventInterface names, which advises a sink helper on the control's connection point.
    /// </summary>
    [ComEventInterface(typeof(_DLANTAVELPlayerActiveXEvents), typeof(_DLANTAVELPlayerActiveXEvents_EventProvider))]
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _DLANTAVELPlayerActiveXEvents_Event
    {
        /// <summary>
        /// These delegate names resolve within GalriLix, so they are different types from the
        /// same-named delegates in the AxGalriLix wrapper. A handler written for one cannot be
        /// added to the other.
        /// </summary>
        event _DLANTAVELPlayerActiveXEvents_ReadyStateChangeEventHandler ReadyStateChange;
        event _DLANTAVELPlayerActiveXEvents_ErrorEventHandler Error;
        event _DLANTAVELPlayerActiveXEvents_ChangeSelectionEventHandler ChangeSelection;
        event _DLANTAVELPlayerActiveXEvents_LinkEventHandler Link;
        event _DLANTAVELPlayerActiveXEvents_GetHighlightEventHandler GetHighlight;
        event _DLANTAVELPlayerActiveXEvents_LooseHighlightEventHandler LooseHighlight;
        event _DLANTAVELPlayerActiveXEvents_ChangePropertiesEventHandler ChangeProperties;
        event _DLANTAVELPlayerActiveXEvents_ChangePosEventHandler ChangePos;
        event _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEventHandler ChangeConfiguration;
        event _DLANTAVELPlayerActiveXEvents_ChangeLayerEventHandler ChangeLayer;
        event _DLANTAVELPlayerActiveXEvents_AddActorsEventHandler AddActors;
        event _DLANTAVELPlayerActiveXEvents_RemoveActorsEventHandler RemoveActors;
        event _DLANTAVELPlayerActiveXEvents_PlayChangePosEventHandler PlayChangePos;
        event _DLANTAVELPlayerActiveXEvents_BeginLoadModelEventHandler BeginLoadModel;
        event _DLANTAVELPlayerActiveXEvents_EndLoadModelEventHandler EndLoadModel;
        event _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEventHandler ChangeVisibility;
        /// <summary>
        /// Here the event keeps the name Click; the wrapper calls its counterpart ClickEvent.
        /// </summary>
        event _DLANTAVELPlayerActiveXEvents_ClickEventHandler Click;
        event _DLANTAVELPlayerActiveXEvents_DblClickEventHandler DblClick;
        event _DLANTAVELPlayerActiveXEvents_PlayBeginEventHandler PlayBegin;
        event _DLANTAVELPlayerActiveXEvents_PlayEndEventHandler PlayEnd;
        event _DLANTAVELPlayerActiveXEvents_ChangeMarkerEventHandler ChangeMarker;
        event _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEventHandler PlayChangeMarker;
        event _DLANTAVELPlayerActiveXEvents_DisplayLessThan32BitsEventHandler DisplayLessThan32Bits;
        /// <summary>
        /// There are 24 events in all, the same set the event provider implements one accessor pair
        /// for.
        /// </summary>
        event _DLANTAVELPlayerActiveXEvents_ChangeViewsEventHandler ChangeViews;
    }
}
