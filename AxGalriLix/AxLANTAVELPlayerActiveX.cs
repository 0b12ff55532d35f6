/*
 * Wraps the player COM control as a Windows Forms control and republishes its notifications as
 * ordinary .NET events. Construction runs AttachInterfaces and then CreateSink, so the control
 * exists and is advised before the constructor returns, before any handler can be attached. A
 * notification raised while an event has no handler finds that event null, and its RaiseOn method
 * does nothing. The connection point and cookie kept by CreateSink are what DetachSink needs to
 * undo the advise, and Dispose(true) calls it. Of the 24 events, 21 carry values through their own
 * delegate type and argument class, and three carry none and use EventHandler.
 */
namespace AxGalriLix {
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    
    
    /// <summary>
    /// Hosts the player control. Mono's AxHost creates no ActiveX control, so the wrapper creates
    /// the control by its ProgId and advises its event multicaster on the control's connection
    /// point; each notification comes back through a RaiseOnX method as the wrapper's event X,
    /// with the wrapper as sender. GetOcx gives the control itself, for its methods.
    /// </summary>
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    public class AxLANTAVELPlayerActiveX : System.Windows.Forms.Control {
        
        /// <summary>
        /// The ProgId that AttachInterfaces passes to CreateObject. The control must be registered
        /// under it on the machine, or creation throws and the wrapper is never constructed.
        /// </summary>
        private const string ProgId = "GalriLix.LANTAVELPlayerActiveX";
        
        /// <summary>
        /// Set once by AttachInterfaces and returned as object by GetOcx. CreateSink casts it to
        /// IConnectionPointContainer, so it must be set before CreateSink runs.
        /// </summary>
        private GalriLix._DLANTAVELPlayerActiveX ocx;
        
        /// <summary>
        /// The sink object that CreateSink advises on the connection point. This field holds a
        /// reference to it for as long as the wrapper lives.
        /// </summary>
        private AxLANTAVELPlayerActiveXEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Non-null from a successful CreateSink until DetachSink runs. DetachSink treats null as
        /// meaning there is nothing left to unadvise.
        /// </summary>
        private IConnectionPoint connectionPoint;
        
        /// <summary>
        /// The token returned by Advise. Unadvise needs this same value to remove this sink, so it
        /// must not be overwritten while the sink is advised.
        /// </summary>
        private int cookie;
        
        /// <summary>
        /// The order matters, because CreateSink reads ocx, which AttachInterfaces sets. Both
        /// methods are virtual and are called from here, so an override in a derived class runs
        /// before that class's constructor body. If either call throws, no wrapper is returned.
        /// </summary>
        public AxLANTAVELPlayerActiveX() {
            this.AttachInterfaces();
            this.CreateSink();
        }
        
        /// <summary>
        /// Returns the same instance on every call, typed as object. Callers cast it to
        /// _DLANTAVELPlayerActiveX to reach methods such as Merge and Play, as the example form
        /// does.
        /// </summary>
        public object GetOcx() {
            return this.ocx;
        }
        
        /// <summary>
        /// CreateObject makes a new instance of the control for each wrapper. The cast throws
        /// InvalidCastException if that object does not expose _DLANTAVELPlayerActiveX.
        /// </summary>
        protected virtual void AttachInterfaces() {
            this.ocx = ((GalriLix._DLANTAVELPlayerActiveX)(Microsoft.VisualBasic.Interaction.CreateObject(ProgId, "")));
        }
        
        /// <summary>
        /// Connects the multicaster to the control in three steps: take the events IID, look up the
        /// matching connection point, then Advise to register the sink and receive the cookie. The
        /// cast throws if the control is not a connection point container. A failing HRESULT from
        /// FindConnectionPoint or Advise surfaces as an exception and ends construction.
        /// </summary>
        protected virtual void CreateSink() {
            this.eventMulticaster = new AxLANTAVELPlayerActiveXEventMulticaster(this);
            // FindConnectionPoint takes the IID by ref, so it needs a local variable. The value
            // comes from the Guid attribute of the events interface.
            System.Guid iid = typeof(GalriLix._DLANTAVELPlayerActiveXEvents).GUID;
            ((IConnectionPointContainer)(this.ocx)).FindConnectionPoint(ref iid, out this.connectionPoint);
            // The cookie written here is the only handle DetachSink has for undoing this
            // registration.
            this.connectionPoint.Advise(this.eventMulticaster, out this.cookie);
        }
        
        /// <summary>
        /// Unadvises with the stored cookie, then clears connectionPoint. A second call, such as
        /// from a repeated Dispose, therefore finds null and does nothing.
        /// </summary>
        protected virtual void DetachSink() {
            if ((this.connectionPoint != null)) {
                this.connectionPoint.Unadvise(this.cookie);
                this.connectionPoint = null;
            }
        }
        
        /// <summary>
        /// Only the disposing path unadvises. When disposing is false the connection point is left
        /// alone. base.Dispose runs in both cases, and it runs after the unadvise.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing) {
                this.DetachSink();
            }
            base.Dispose(disposing);
        }
        
        /// <summary>
        /// Like BeginLoadModel and DisplayLessThan32Bits, this event carries no values of its own.
        /// It uses EventHandler, and handlers receive whatever EventArgs the caller of the RaiseOn
        /// method passes in.
        /// </summary>
        public event System.EventHandler ReadyStateChange;
        
        /// <summary>
        /// All handlers of one notification receive the same
        /// _DLANTAVELPlayerActiveXEvents_ErrorEvent instance.
        /// </summary>
        public event _DLANTAVELPlayerActiveXEvents_ErrorEventHandler Error;
        
        public event _DLANTAVELPlayerActiveXEvents_ChangeSelectionEventHandler ChangeSelection;
        
        public event _DLANTAVELPlayerActiveXEvents_LinkEventHandler Link;
        
        public event _DLANTAVELPlayerActiveXEvents_GetHighlightEventHandler GetHighlight;
        
        public event _DLANTAVELPlayerActiveXEvents_LooseHighlightEventHandler LooseHighlight;
        
        public event _DLANTAVELPlayerActiveXEvents_ChangePropertiesEventHandler ChangeProperties;
        
        public event _DLANTAVELPlayerActiveXEvents_ChangePosEventHandler ChangePos;
        
        public event _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEventHandler ChangeConfiguration;
        
        public event _DLANTAVELPlayerActiveXEvents_ChangeLayerEventHandler ChangeLayer;
        
        public event _DLANTAVELPlayerActiveXEvents_AddActorsEventHandler AddActors;
        
        public event _DLANTAVELPlayerActiveXEvents_RemoveActorsEventHandler RemoveActors;
        
        public event _DLANTAVELPlayerActiveXEvents_PlayChangePosEventHandler PlayChangePos;
        
        public event System.EventHandler BeginLoadModel;
        
        public event _DLANTAVELPlayerActiveXEvents_EndLoadModelEventHandler EndLoadModel;
        
        public event _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEventHandler ChangeVisibility;
        
        /// <summary>
        /// Named ClickEvent so that it stays apart from the Click event of type EventHandler that
        /// this class inherits from Control.
        /// </summary>
        public event _DLANTAVELPlayerActiveXEvents_ClickEventHandler ClickEvent;
        
        public event _DLANTAVELPlayerActiveXEvents_DblClickEventHandler DblClick;
        
        public event _DLANTAVELPlayerActiveXEvents_PlayBeginEventHandler PlayBegin;
        
        public event _DLANTAVELPlayerActiveXEvents_PlayEndEventHandler PlayEnd;
        
        public event _DLANTAVELPlayerActiveXEvents_ChangeMarkerEventHandler ChangeMarker;
        
        public event _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEventHandler PlayChangeMarker;
        
        public event System.EventHandler DisplayLessThan32Bits;
        
        public event _DLANTAVELPlayerActiveXEvents_ChangeViewsEventHandler ChangeViews;
        
        /// <summary>
        /// Every RaiseOn method follows this pattern. With no handlers the event is null and the
        /// call does nothing. Otherwise the handlers run in the order they were added, on the
        /// calling thread, and an exception from one of them skips the rest and propagates back to
        /// the caller.
        /// </summary>
        internal void RaiseOnReadyStateChange(object sender, System.EventArgs e) {
            if ((this.ReadyStateChange != null)) {
                this.ReadyStateChange(sender, e);
            }
        }
        
        /// <summary>
        /// Handlers all see the same argument object. A change one handler makes to its fields,
        /// such as cancelDisplay, is therefore visible to later handlers and to the caller once
        /// this returns.
        /// </summary>
        internal void RaiseOnError(object sender, _DLANTAVELPlayerActiveXEvents_ErrorEvent e) {
            if ((this.Error != null)) {
                this.Error(sender, e);
            }
        }
        
        internal void RaiseOnChangeSelection(object sender, _DLANTAVELPlayerActiveXEvents_ChangeSelectionEvent e) {
            if ((this.ChangeSelection != null)) {
                this.ChangeSelection(sender, e);
            }
        }
        
        internal void RaiseOnLink(object sender, _DLANTAVELPlayerActiveXEvents_LinkEvent e) {
            if ((this.Link != null)) {
                this.Link(sender, e);
            }
        }
        
        internal void RaiseOnGetHighlight(object sender, _DLANTAVELPlayerActiveXEvents_GetHighlightEvent e) {
            if ((this.GetHighlight != null)) {
                this.GetHighlight(sender, e);
            }
        }
        
        internal void RaiseOnLooseHighlight(object sender, _DLANTAVELPlayerActiveXEvents_LooseHighlightEvent e) {
            if ((this.LooseHighlight != null)) {
                this.LooseHighlight(sender, e);
            }
        }
        
        internal void RaiseOnChangeProperties(object sender, _DLANTAVELPlayerActiveXEvents_ChangePropertiesEvent e) {
            if ((this.ChangeProperties != null)) {
                this.ChangeProperties(sender, e);
            }
        }
        
        internal void RaiseOnChangePos(object sender, _DLANTAVELPlayerActiveXEvents_ChangePosEvent e) {
            if ((this.ChangePos != null)) {
                this.ChangePos(sender, e);
            }
        }
        
        internal void RaiseOnChangeConfiguration(object sender, _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEvent e) {
            if ((this.ChangeConfiguration != null)) {
                this.ChangeConfiguration(sender, e);
            }
        }
        
        internal void RaiseOnChangeLayer(object sender, _DLANTAVELPlayerActiveXEvents_ChangeLayerEvent e) {
            if ((this.ChangeLayer != null)) {
                this.ChangeLayer(sender, e);
            }
        }
        
        internal void RaiseOnAddActors(object sender, _DLANTAVELPlayerActiveXEvents_AddActorsEvent e) {
            if ((this.AddActors != null)) {
                this.AddActors(sender, e);
            }
        }
        
        internal void RaiseOnRemoveActors(object sender, _DLANTAVELPlayerActiveXEvents_RemoveActorsEvent e) {
            if ((this.RemoveActors != null)) {
                this.RemoveActors(sender, e);
            }
        }
        
        internal void RaiseOnPlayChangePos(object sender, _DLANTAVELPlayerActiveXEvents_PlayChangePosEvent e) {
            if ((this.PlayChangePos != null)) {
                this.PlayChangePos(sender, e);
            }
        }
        
        /// <summary>
        /// Passes e through unchanged; nothing here creates an EventArgs.
        /// </summary>
        internal void RaiseOnBeginLoadModel(object sender, System.EventArgs e) {
            if ((this.BeginLoadModel != null)) {
                this.BeginLoadModel(sender, e);
            }
        }
        
        internal void RaiseOnEndLoadModel(object sender, _DLANTAVELPlayerActiveXEvents_EndLoadModelEvent e) {
            if ((this.EndLoadModel != null)) {
                this.EndLoadModel(sender, e);
            }
        }
        
        internal void RaiseOnChangeVisibility(object sender, _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEvent e) {
            if ((this.ChangeVisibility != null)) {
                this.ChangeVisibility(sender, e);
            }
        }
        
        internal void RaiseOnClickEvent(object sender, _DLANTAVELPlayerActiveXEvents_ClickEvent e) {
            if ((this.ClickEvent != null)) {
                this.ClickEvent(sender, e);
            }
        }
        
        internal void RaiseOnDblClick(object sender, _DLANTAVELPlayerActiveXEvents_DblClickEvent e) {
            if ((this.DblClick != null)) {
                this.DblClick(sender, e);
            }
        }
        
        internal void RaiseOnPlayBegin(object sender, _DLANTAVELPlayerActiveXEvents_PlayBeginEvent e) {
            if ((this.PlayBegin != null)) {
                this.PlayBegin(sender, e);
            }
        }
        
        internal void RaiseOnPlayEnd(object sender, _DLANTAVELPlayerActiveXEvents_PlayEndEvent e) {
            if ((this.PlayEnd != null)) {
                this.PlayEnd(sender, e);
            }
        }
        
        internal void RaiseOnChangeMarker(object sender, _DLANTAVELPlayerActiveXEvents_ChangeMarkerEvent e) {
            if ((this.ChangeMarker != null)) {
                this.ChangeMarker(sender, e);
            }
        }
        
        internal void RaiseOnPlayChangeMarker(object sender, _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEvent e) {
            if ((this.PlayChangeMarker != null)) {
                this.PlayChangeMarker(sender, e);
            }
        }
        
        internal void RaiseOnDisplayLessThan32Bits(object sender, System.EventArgs e) {
            if ((this.DisplayLessThan32Bits != null)) {
                this.DisplayLessThan32Bits(sender, e);
            }
        }
        
        internal void RaiseOnChangeViews(object sender, _DLANTAVELPlayerActiveXEvents_ChangeViewsEvent e) {
            if ((this.ChangeViews != null)) {
                this.ChangeViews(sender, e);
            }
        }

    }
    
    /// <summary>
    /// Each custom delegate takes the sender as object plus its own argument class. Because the
    /// wrapper's events are declared with these types, handlers are type-checked against that
    /// class's fields.
    /// </summary>
    public delegate void _DLANTAVELPlayerActiveXEvents_ErrorEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_ErrorEvent e);
    
    /// <summary>
    /// Seven public, writable fields, each copied from the constructor argument in the same
    /// position. Nothing is validated, so a null string stays null.
    /// </summary>
    public class _DLANTAVELPlayerActiveXEvents_ErrorEvent {
        
        public short number;
        
        public string description;
        
        public int scode;
        
        public string source;
        
        public string helpFile;
        
        public int helpContext;
        
        public bool cancelDisplay;
        
        public _DLANTAVELPlayerActiveXEvents_ErrorEvent(short number, string description, int scode, string source, string helpFile, int helpContext, bool cancelDisplay) {
            this.number = number;
            this.description = description;
            this.scode = scode;
            this.source = source;
            this.helpFile = helpFile;
            this.helpContext = helpContext;
            this.cancelDisplay = cancelDisplay;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeSelectionEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_ChangeSelectionEvent e);
    
    /// <summary>
    /// Holds one string. AddActors, RemoveActors, EndLoadModel and ChangeVisibility use the same
    /// field name, strSelection, in their own separate classes.
    /// </summary>
    public class _DLANTAVELPlayerActiveXEvents_ChangeSelectionEvent {
        
        public string strSelection;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeSelectionEvent(string strSelection) {
            this.strSelection = strSelection;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_LinkEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_LinkEvent e);
    
    /// <summary>
    /// Holds two values, the link string and the bAutoLink flag, both copied as given.
    /// </summary>
    public class _DLANTAVELPlayerActiveXEvents_LinkEvent {
        
        public string strLink;
        
        public bool bAutoLink;
        
        public _DLANTAVELPlayerActiveXEvents_LinkEvent(string strLink, bool bAutoLink) {
            this.strLink = strLink;
            this.bAutoLink = bAutoLink;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_GetHighlightEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_GetHighlightEvent e);
    
    /// <summary>
    /// GetHighlight, LooseHighlight, Click and DblClick each carry a single strName in their own
    /// class.
    /// </summary>
    public class _DLANTAVELPlayerActiveXEvents_GetHighlightEvent {
        
        public string strName;
        
        public _DLANTAVELPlayerActiveXEvents_GetHighlightEvent(string strName) {
            this.strName = strName;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_LooseHighlightEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_LooseHighlightEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_LooseHighlightEvent {
        
        public string strName;
        
        public _DLANTAVELPlayerActiveXEvents_LooseHighlightEvent(string strName) {
            this.strName = strName;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangePropertiesEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_ChangePropertiesEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_ChangePropertiesEvent {
        
        public string strPropertyMap;
        
        public _DLANTAVELPlayerActiveXEvents_ChangePropertiesEvent(string strPropertyMap) {
            this.strPropertyMap = strPropertyMap;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangePosEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_ChangePosEvent e);
    
    /// <summary>
    /// Holds the position as an int. PlayChangePos, PlayBegin and PlayEnd carry an int lPos in the
    /// same way.
    /// </summary>
    public class _DLANTAVELPlayerActiveXEvents_ChangePosEvent {
        
        public int lPos;
        
        public _DLANTAVELPlayerActiveXEvents_ChangePosEvent(int lPos) {
            this.lPos = lPos;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEvent {
        
        public string strConfigurationName;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEvent(string strConfigurationName) {
            this.strConfigurationName = strConfigurationName;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeLayerEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_ChangeLayerEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_ChangeLayerEvent {
        
        public string strLayerName;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeLayerEvent(string strLayerName) {
            this.strLayerName = strLayerName;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_AddActorsEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_AddActorsEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_AddActorsEvent {
        
        public string strSelection;
        
        public _DLANTAVELPlayerActiveXEvents_AddActorsEvent(string strSelection) {
            this.strSelection = strSelection;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_RemoveActorsEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_RemoveActorsEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_RemoveActorsEvent {
        
        public string strSelection;
        
        public _DLANTAVELPlayerActiveXEvents_RemoveActorsEvent(string strSelection) {
            this.strSelection = strSelection;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_PlayChangePosEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_PlayChangePosEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_PlayChangePosEvent {
        
        public int lPos;
        
        public _DLANTAVELPlayerActiveXEvents_PlayChangePosEvent(int lPos) {
            this.lPos = lPos;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_EndLoadModelEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_EndLoadModelEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_EndLoadModelEvent {
        
        public string strSelection;
        
        public _DLANTAVELPlayerActiveXEvents_EndLoadModelEvent(string strSelection) {
            this.strSelection = strSelection;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEvent {
        
        public string strSelection;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEvent(string strSelection) {
            this.strSelection = strSelection;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_ClickEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_ClickEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_ClickEvent {
        
        public string strName;
        
        public _DLANTAVELPlayerActiveXEvents_ClickEvent(string strName) {
            this.strName = strName;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_DblClickEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_DblClickEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_DblClickEvent {
        
        public string strName;
        
        public _DLANTAVELPlayerActiveXEvents_DblClickEvent(string strName) {
            this.strName = strName;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_PlayBeginEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_PlayBeginEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_PlayBeginEvent {
        
        public int lPos;
        
        public _DLANTAVELPlayerActiveXEvents_PlayBeginEvent(int lPos) {
            this.lPos = lPos;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_PlayEndEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_PlayEndEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_PlayEndEvent {
        
        public int lPos;
        
        public _DLANTAVELPlayerActiveXEvents_PlayEndEvent(int lPos) {
            this.lPos = lPos;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeMarkerEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_ChangeMarkerEvent e);
    
    /// <summary>
    /// Has the same single strLabel shape as PlayChangeMarkerEvent. The two are distinct types, so
    /// a handler written for one cannot be attached to the other.
    /// </summary>
    public class _DLANTAVELPlayerActiveXEvents_ChangeMarkerEvent {
        
        public string strLabel;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeMarkerEvent(string strLabel) {
            this.strLabel = strLabel;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEvent e);
    
    public class _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEvent {
        
        public string strLabel;
        
        public _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEvent(string strLabel) {
            this.strLabel = strLabel;
        }
    }
    
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeViewsEventHandler(object sender, _DLANTAVELPlayerActiveXEvents_ChangeViewsEvent e);
    
    /// <summary>
    /// Holds strViewID. Like every argument class here, it is a plain class that does not derive
    /// from EventArgs.
    /// </summary>
    public class _DLANTAVELPlayerActiveXEvents_ChangeViewsEvent {
        
        public string strViewID;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeViewsEvent(string strViewID) {
            this.strViewID = strViewID;
        }
    }

}
