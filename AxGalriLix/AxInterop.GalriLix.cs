/*
 * Receives the player control's events as calls on the _DLANTAVELPlayerActiveXEvents interface and
 * forwards each one to the AxLANTAVELPlayerActiveX instance given at construction. Each handler
 * packs its arguments into an event-argument object, or a plain System.EventArgs when the event
 * has no arguments, then calls the matching Raise method on that parent, passing the parent as the
 * sender. The parent reference is the only state, and it is set once in the constructor. Error is
 * the only event whose arguments flow back: after the parent raises it, the values handlers
 * changed are copied into the caller's ref parameters.
 */
namespace AxGalriLix {
    /// <summary>
    /// With ClassInterfaceType.None no class interface is generated, so COM reaches this sink only
    /// through the _DLANTAVELPlayerActiveXEvents interface it implements.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxLANTAVELPlayerActiveXEventMulticaster : GalriLix._DLANTAVELPlayerActiveXEvents {
        
        /// <summary>
        /// Each method both calls a Raise method on this object and passes it as the sender, so
        /// handlers see the control and never this multicaster.
        /// </summary>
        private AxLANTAVELPlayerActiveX parent;
        
        /// <summary>
        /// The parent is stored without a null check, so with a null parent every event method
        /// throws NullReferenceException when it is called.
        /// </summary>
        public AxLANTAVELPlayerActiveXEventMulticaster(AxLANTAVELPlayerActiveX parent) {
            this.parent = parent;
        }
        
        /// <summary>
        /// A new empty EventArgs is built on every call because this event carries no data.
        /// </summary>
        public virtual void ReadyStateChange() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnReadyStateChange(parent, e);
        }
        
        public virtual void Error(short number, ref string description, int scode, string source, string helpFile, int helpContext, ref bool cancelDisplay) {
            _DLANTAVELPlayerActiveXEvents_ErrorEvent e = new _DLANTAVELPlayerActiveXEvents_ErrorEvent(number, description, scode, source, helpFile, helpContext, cancelDisplay);
            parent.RaiseOnError(parent, e);
            // These write-backs must follow RaiseOnError so they read what handlers set; for
            // example, a handler that sets cancelDisplay to true makes the caller receive true,
            // and without these lines it would still see its original value.
            description = e.description;
            cancelDisplay = e.cancelDisplay;
        }
        
        /// <summary>
        /// The selection string goes into the event object unchanged, with no parsing or null check
        /// here.
        /// </summary>
        public virtual void ChangeSelection(string strSelection) {
            _DLANTAVELPlayerActiveXEvents_ChangeSelectionEvent e = new _DLANTAVELPlayerActiveXEvents_ChangeSelectionEvent(strSelection);
            parent.RaiseOnChangeSelection(parent, e);
        }
        
        /// <summary>
        /// Both the link text and the bAutoLink flag are passed through as received.
        /// </summary>
        public virtual void Link(string strLink, bool bAutoLink) {
            _DLANTAVELPlayerActiveXEvents_LinkEvent e = new _DLANTAVELPlayerActiveXEvents_LinkEvent(strLink, bAutoLink);
            parent.RaiseOnLink(parent, e);
        }
        
        public virtual void GetHighlight(string strName) {
            _DLANTAVELPlayerActiveXEvents_GetHighlightEvent e = new _DLANTAVELPlayerActiveXEvents_GetHighlightEvent(strName);
            parent.RaiseOnGetHighlight(parent, e);
        }
        
        public virtual void LooseHighlight(string strName) {
            _DLANTAVELPlayerActiveXEvents_LooseHighlightEvent e = new _DLANTAVELPlayerActiveXEvents_LooseHighlightEvent(strName);
            parent.RaiseOnLooseHighlight(parent, e);
        }
        
        /// <summary>
        /// strPropertyMap is forwarded as one string; any splitting into properties is left to
        /// handlers.
        /// </summary>
        public virtual void ChangeProperties(string strPropertyMap) {
            _DLANTAVELPlayerActiveXEvents_ChangePropertiesEvent e = new _DLANTAVELPlayerActiveXEvents_ChangePropertiesEvent(strPropertyMap);
            parent.RaiseOnChangeProperties(parent, e);
        }
        
        /// <summary>
        /// lPos is forwarded as received, with no range check, so handlers get whatever integer the
        /// caller sent.
        /// </summary>
        public virtual void ChangePos(int lPos) {
            _DLANTAVELPlayerActiveXEvents_ChangePosEvent e = new _DLANTAVELPlayerActiveXEvents_ChangePosEvent(lPos);
            parent.RaiseOnChangePos(parent, e);
        }
        
        public virtual void ChangeConfiguration(string strConfigurationName) {
            _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEvent e = new _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEvent(strConfigurationName);
            parent.RaiseOnChangeConfiguration(parent, e);
        }
        
        public virtual void ChangeLayer(string strLayerName) {
            _DLANTAVELPlayerActiveXEvents_ChangeLayerEvent e = new _DLANTAVELPlayerActiveXEvents_ChangeLayerEvent(strLayerName);
            parent.RaiseOnChangeLayer(parent, e);
        }
        
        public virtual void AddActors(string strSelection) {
            _DLANTAVELPlayerActiveXEvents_AddActorsEvent e = new _DLANTAVELPlayerActiveXEvents_AddActorsEvent(strSelection);
            parent.RaiseOnAddActors(parent, e);
        }
        
        public virtual void RemoveActors(string strSelection) {
            _DLANTAVELPlayerActiveXEvents_RemoveActorsEvent e = new _DLANTAVELPlayerActiveXEvents_RemoveActorsEvent(strSelection);
            parent.RaiseOnRemoveActors(parent, e);
        }
        
        /// <summary>
        /// This is a separate event from ChangePos and reaches handlers through
        /// RaiseOnPlayChangePos, so ChangePos handlers do not receive it.
        /// </summary>
        public virtual void PlayChangePos(int lPos) {
            _DLANTAVELPlayerActiveXEvents_PlayChangePosEvent e = new _DLANTAVELPlayerActiveXEvents_PlayChangePosEvent(lPos);
            parent.RaiseOnPlayChangePos(parent, e);
        }
        
        /// <summary>
        /// Like ReadyStateChange, this event has no data and gets a fresh empty EventArgs.
        /// </summary>
        public virtual void BeginLoadModel() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnBeginLoadModel(parent, e);
        }
        
        public virtual void EndLoadModel(string strSelection) {
            _DLANTAVELPlayerActiveXEvents_EndLoadModelEvent e = new _DLANTAVELPlayerActiveXEvents_EndLoadModelEvent(strSelection);
            parent.RaiseOnEndLoadModel(parent, e);
        }
        
        public virtual void ChangeVisibility(string strSelection) {
            _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEvent e = new _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEvent(strSelection);
            parent.RaiseOnChangeVisibility(parent, e);
        }
        
        /// <summary>
        /// This call goes to RaiseOnClickEvent rather than a method named RaiseOnClick, so any
        /// rename of the parent's method has to follow that name.
        /// </summary>
        public virtual void Click(string strName) {
            _DLANTAVELPlayerActiveXEvents_ClickEvent e = new _DLANTAVELPlayerActiveXEvents_ClickEvent(strName);
            parent.RaiseOnClickEvent(parent, e);
        }
        
        public virtual void DblClick(string strName) {
            _DLANTAVELPlayerActiveXEvents_DblClickEvent e = new _DLANTAVELPlayerActiveXEvents_DblClickEvent(strName);
            parent.RaiseOnDblClick(parent, e);
        }
        
        /// <summary>
        /// PlayBegin and PlayEnd each carry a single position value and go to their own Raise
        /// methods.
        /// </summary>
        public virtual void PlayBegin(int lPos) {
            _DLANTAVELPlayerActiveXEvents_PlayBeginEvent e = new _DLANTAVELPlayerActiveXEvents_PlayBeginEvent(lPos);
            parent.RaiseOnPlayBegin(parent, e);
        }
        
        public virtual void PlayEnd(int lPos) {
            _DLANTAVELPlayerActiveXEvents_PlayEndEvent e = new _DLANTAVELPlayerActiveXEvents_PlayEndEvent(lPos);
            parent.RaiseOnPlayEnd(parent, e);
        }
        
        public virtual void ChangeMarker(string strLabel) {
            _DLANTAVELPlayerActiveXEvents_ChangeMarkerEvent e = new _DLANTAVELPlayerActiveXEvents_ChangeMarkerEvent(strLabel);
            parent.RaiseOnChangeMarker(parent, e);
        }
        
        public virtual void PlayChangeMarker(string strLabel) {
            _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEvent e = new _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEvent(strLabel);
            parent.RaiseOnPlayChangeMarker(parent, e);
        }
        
        /// <summary>
        /// This event carries no payload, so only an empty EventArgs reaches
        /// RaiseOnDisplayLessThan32Bits.
        /// </summary>
        public virtual void DisplayLessThan32Bits() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnDisplayLessThan32Bits(parent, e);
        }
        
        /// <summary>
        /// The view identifier string is forwarded unchanged to RaiseOnChangeViews, using the same
        /// pattern as the other single-argument events.
        /// </summary>
        public virtual void ChangeViews(string strViewID) {
            _DLANTAVELPlayerActiveXEvents_ChangeViewsEvent e = new _DLANTAVELPlayerActiveXEvents_ChangeViewsEvent(strViewID);
            parent.RaiseOnChangeViews(parent, e);
        }
    }
}
