#pragma warning disable CS1591

namespace GalriLix
{
    /// <summary>
    /// FHidden marks the type as hidden in a type library, and ClassInterfaceType.None stops COM
    /// interop from generating a class interface, so COM clients reach the object only through the
    /// event interface it implements.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _DLANTAVELPlayerActiveXEvents_SinkHelper : _DLANTAVELPlayerActiveXEvents
    {
        
        /// <summary>
        /// Each delegate field is public and starts null. A field may hold a combined (multicast)
        /// delegate, and its handlers then run in the order they were combined. Assigning null
        /// silences that one event without affecting the others.
        /// </summary>
        public _DLANTAVELPlayerActiveXEvents_ReadyStateChangeEventHandler m_ReadyStateChangeDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_ErrorEventHandler m_ErrorDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeSelectionEventHandler m_ChangeSelectionDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_LinkEventHandler m_LinkDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_GetHighlightEventHandler m_GetHighlightDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_LooseHighlightEventHandler m_LooseHighlightDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_ChangePropertiesEventHandler m_ChangePropertiesDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_ChangePosEventHandler m_ChangePosDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEventHandler m_ChangeConfigurationDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeLayerEventHandler m_ChangeLayerDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_AddActorsEventHandler m_AddActorsDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_RemoveActorsEventHandler m_RemoveActorsDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_PlayChangePosEventHandler m_PlayChangePosDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_BeginLoadModelEventHandler m_BeginLoadModelDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_EndLoadModelEventHandler m_EndLoadModelDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEventHandler m_ChangeVisibilityDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_ClickEventHandler m_ClickDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_DblClickEventHandler m_DblClickDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_PlayBeginEventHandler m_PlayBeginDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_PlayEndEventHandler m_PlayEndDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeMarkerEventHandler m_ChangeMarkerDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEventHandler m_PlayChangeMarkerDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_DisplayLessThan32BitsEventHandler m_DisplayLessThan32BitsDelegate;
        
        public _DLANTAVELPlayerActiveXEvents_ChangeViewsEventHandler m_ChangeViewsDelegate;
        
        /// <summary>
        /// Starts at 0 from the constructor. Nothing in this class reads or changes it after that,
        /// so its value is whatever the owner of the sink stores here.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Being internal, only code in the same assembly can create a sink. Outside code can still
        /// set the public delegate fields on an instance it is handed.
        /// </summary>
        internal _DLANTAVELPlayerActiveXEvents_SinkHelper()
        {
            // These assignments repeat the values the runtime already gives fields, so every event
            // starts with no handler until one is assigned.
            this.m_dwCookie = 0;
            this.m_ReadyStateChangeDelegate = null;
            this.m_ErrorDelegate = null;
            this.m_ChangeSelectionDelegate = null;
            this.m_LinkDelegate = null;
            this.m_GetHighlightDelegate = null;
            this.m_LooseHighlightDelegate = null;
            this.m_ChangePropertiesDelegate = null;
            this.m_ChangePosDelegate = null;
            this.m_ChangeConfigurationDelegate = null;
            this.m_ChangeLayerDelegate = null;
            this.m_AddActorsDelegate = null;
            this.m_RemoveActorsDelegate = null;
            this.m_PlayChangePosDelegate = null;
            this.m_BeginLoadModelDelegate = null;
            this.m_EndLoadModelDelegate = null;
            this.m_ChangeVisibilityDelegate = null;
            this.m_ClickDelegate = null;
            this.m_DblClickDelegate = null;
            this.m_PlayBeginDelegate = null;
            this.m_PlayEndDelegate = null;
            this.m_ChangeMarkerDelegate = null;
            this.m_PlayChangeMarkerDelegate = null;
            this.m_DisplayLessThan32BitsDelegate = null;
            this.m_ChangeViewsDelegate = null;
        }

        /// <summary>
        /// This one has no arguments, so a handler learns only that the event fired and must query
        /// the control itself for any details.
        /// </summary>
        public void ReadyStateChange()
        {
            if ((this.m_ReadyStateChangeDelegate != null))
            {
                this.m_ReadyStateChangeDelegate();
            }
        }
        
        /// <summary>
        /// This is the only event with ref parameters. A handler may replace Description or set
        /// CancelDisplay, and the new values reach the control once this method returns.
        /// </summary>
        public void Error(short Number, ref string Description, int Scode, string Source, string HelpFile, int HelpContext, ref bool CancelDisplay)
        {
            // With no handler, Description and CancelDisplay go back exactly as the control passed
            // them. The control's own default for the display decision then stands.
            if ((this.m_ErrorDelegate != null))
            {
                // If the field holds several handlers, they run in turn on the same two variables,
                // so each sees the previous one's changes and the last writer wins. For example,
                // if the first sets CancelDisplay to true and the second sets it back to false,
                // the control receives false.
                this.m_ErrorDelegate(Number, ref Description, Scode, Source, HelpFile, HelpContext, ref CancelDisplay);
            }
        }
        
        /// <summary>
        /// The string arrives exactly as the control sent it, possibly null or empty, and is not
        /// parsed here, so splitting it is left to the handler.
        /// </summary>
        public void ChangeSelection(string strNamesToSelection)
        {
            if ((this.m_ChangeSelectionDelegate != null))
            {
                this.m_ChangeSelectionDelegate(strNamesToSelection);
            }
        }
        
        /// <summary>
        /// Both arguments pass straight through. Neither bsURL nor the frame flag is checked, so a
        /// handler must validate the URL before acting on it.
        /// </summary>
        public void Link(string bsURL, bool bTargetInFrame)
        {
            if ((this.m_LinkDelegate != null))
            {
                this.m_LinkDelegate(bsURL, bTargetInFrame);
            }
        }
        
        public void GetHighlight(string szNames)
        {
            if ((this.m_GetHighlightDelegate != null))
            {
                this.m_GetHighlightDelegate(szNames);
            }
        }
        
        public void LooseHighlight(string szNames)
        {
            if ((this.m_LooseHighlightDelegate != null))
            {
                this.m_LooseHighlightDelegate(szNames);
            }
        }
        
        public void ChangeProperties(string strPropertyMap)
        {
            if ((this.m_ChangePropertiesDelegate != null))
            {
                this.m_ChangePropertiesDelegate(strPropertyMap);
            }
        }
        
        /// <summary>
        /// lPos is forwarded with no range check. A negative or very large value reaches the
        /// handler unchanged.
        /// </summary>
        public void ChangePos(int lPos)
        {
            if ((this.m_ChangePosDelegate != null))
            {
                this.m_ChangePosDelegate(lPos);
            }
        }
        
        public void ChangeConfiguration(string strConfs)
        {
            if ((this.m_ChangeConfigurationDelegate != null))
            {
                this.m_ChangeConfigurationDelegate(strConfs);
            }
        }
        
        public void ChangeLayer(string List)
        {
            if ((this.m_ChangeLayerDelegate != null))
            {
                this.m_ChangeLayerDelegate(List);
            }
        }
        
        public void AddActors(string szNames)
        {
            if ((this.m_AddActorsDelegate != null))
            {
                this.m_AddActorsDelegate(szNames);
            }
        }
        
        public void RemoveActors(string szNames)
        {
            if ((this.m_RemoveActorsDelegate != null))
            {
                this.m_RemoveActorsDelegate(szNames);
            }
        }
        
        /// <summary>
        /// Kept separate from ChangePos by using its own field, so a handler can listen to position
        /// changes during playback without receiving the other position event, or the reverse.
        /// </summary>
        public void PlayChangePos(int lPos)
        {
            if ((this.m_PlayChangePosDelegate != null))
            {
                this.m_PlayChangePosDelegate(lPos);
            }
        }
        
        /// <summary>
        /// BeginLoadModel and EndLoadModel use separate fields. A handler attached to only one of
        /// them sees just that half of the load.
        /// </summary>
        public void BeginLoadModel()
        {
            if ((this.m_BeginLoadModelDelegate != null))
            {
                this.m_BeginLoadModelDelegate();
            }
        }
        
        public void EndLoadModel(string ModelName)
        {
            if ((this.m_EndLoadModelDelegate != null))
            {
                this.m_EndLoadModelDelegate(ModelName);
            }
        }
        
        public void ChangeVisibility(string szNames)
        {
            if ((this.m_ChangeVisibilityDelegate != null))
            {
                this.m_ChangeVisibilityDelegate(szNames);
            }
        }
        
        public void Click(string szNames)
        {
            if ((this.m_ClickDelegate != null))
            {
                this.m_ClickDelegate(szNames);
            }
        }
        
        public void DblClick(string szNames)
        {
            if ((this.m_DblClickDelegate != null))
            {
                this.m_DblClickDelegate(szNames);
            }
        }
        
        /// <summary>
        /// PlayBegin and PlayEnd each pass a single int through unchanged. Nothing here pairs them,
        /// so an end can reach a handler with no matching begin recorded.
        /// </summary>
        public void PlayBegin(int lBegin)
        {
            if ((this.m_PlayBeginDelegate != null))
            {
                this.m_PlayBeginDelegate(lBegin);
            }
        }
        
        public void PlayEnd(int lEnd)
        {
            if ((this.m_PlayEndDelegate != null))
            {
                this.m_PlayEndDelegate(lEnd);
            }
        }
        
        /// <summary>
        /// ChangeMarker and PlayChangeMarker carry the same kind of argument but dispatch to
        /// separate fields.
        /// </summary>
        public void ChangeMarker(string szMarkers)
        {
            if ((this.m_ChangeMarkerDelegate != null))
            {
                this.m_ChangeMarkerDelegate(szMarkers);
            }
        }
        
        public void PlayChangeMarker(string szMarkers)
        {
            if ((this.m_PlayChangeMarkerDelegate != null))
            {
                this.m_PlayChangeMarkerDelegate(szMarkers);
            }
        }
        
        /// <summary>
        /// Like ReadyStateChange and BeginLoadModel, this event has no arguments, so handlers react
        /// only to the fact that it fired.
        /// </summary>
        public void DisplayLessThan32Bits()
        {
            if ((this.m_DisplayLessThan32BitsDelegate != null))
            {
                this.m_DisplayLessThan32BitsDelegate();
            }
        }
        
        /// <summary>
        /// An exception thrown by any handler is not caught in this class, so it leaves the
        /// dispatch method and goes back to whatever raised the event. This holds for every method
        /// here, including this last one.
        /// </summary>
        public void ChangeViews(string szViewNames)
        {
            if ((this.m_ChangeViewsDelegate != null))
            {
                this.m_ChangeViewsDelegate(szViewNames);
            }
        }
    }
}
