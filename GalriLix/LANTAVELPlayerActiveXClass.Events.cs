/*
 * Declares the coclass's events as virtual extern members with no accessor bodies, so no add or
 * remove code is written in C#. Being virtual, they can be overridden. Their names and delegate
 * types match _DLANTAVELPlayerActiveXEvents_Event one for one, including Click under that name
 * rather than ClickEvent.
 */
namespace GalriLix
{
    /// <summary>
    /// The coclass's events; like its methods, the runtime supplies them.
    /// </summary>
    public partial class LANTAVELPlayerActiveXClass
    {
        /// <summary>
        /// Uses GalriLix's own ReadyStateChange handler type, not EventHandler as the wrapper's
        /// event of this name does.
        /// </summary>
        public virtual extern event _DLANTAVELPlayerActiveXEvents_ReadyStateChangeEventHandler ReadyStateChange;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_ErrorEventHandler Error;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_ChangeSelectionEventHandler ChangeSelection;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_LinkEventHandler Link;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_GetHighlightEventHandler GetHighlight;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_LooseHighlightEventHandler LooseHighlight;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_ChangePropertiesEventHandler ChangeProperties;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_ChangePosEventHandler ChangePos;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEventHandler ChangeConfiguration;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_ChangeLayerEventHandler ChangeLayer;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_AddActorsEventHandler AddActors;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_RemoveActorsEventHandler RemoveActors;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_PlayChangePosEventHandler PlayChangePos;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_BeginLoadModelEventHandler BeginLoadModel;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_EndLoadModelEventHandler EndLoadModel;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEventHandler ChangeVisibility;
        /// <summary>
        /// The coclass keeps the control's name Click. Only the AxGalriLix wrapper renames this
        /// event, to ClickEvent.
        /// </summary>
        public virtual extern event _DLANTAVELPlayerActiveXEvents_ClickEventHandler Click;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_DblClickEventHandler DblClick;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_PlayBeginEventHandler PlayBegin;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_PlayEndEventHandler PlayEnd;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_ChangeMarkerEventHandler ChangeMarker;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEventHandler PlayChangeMarker;
        public virtual extern event _DLANTAVELPlayerActiveXEvents_DisplayLessThan32BitsEventHandler DisplayLessThan32Bits;
        /// <summary>
        /// The last of the 24 events, the same number and order as the interface.
        /// </summary>
        public virtual extern event _DLANTAVELPlayerActiveXEvents_ChangeViewsEventHandler ChangeViews;
    }
}
