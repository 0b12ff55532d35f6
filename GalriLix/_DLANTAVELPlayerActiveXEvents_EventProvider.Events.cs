/*
 * Implements _DLANTAVELPlayerActiveXEvents_Event explicitly, so the events are reachable only
 * through that interface. Each accessor hands the handler to the matching add_X or remove_X method
 * of this provider. Finalize takes the provider's own monitor while it walks the sink helpers.
 * That monitor keeps teardown from interleaving with any other code that locks on the same
 * provider instance.
 */
namespace GalriLix
{
    using System.Runtime.InteropServices;
    using System.Threading;

    /// <summary>
    /// Joins the provider's add_X and remove_X methods to the events of
    /// _DLANTAVELPlayerActiveXEvents_Event, and unadvises every sink helper when it is disposed.
    /// </summary>
    internal sealed partial class _DLANTAVELPlayerActiveXEvents_EventProvider
    {
        /// <summary>
        /// Because the implementation is explicit, code holding the provider as its class type sees
        /// no ReadyStateChange event, only add_ReadyStateChange and remove_ReadyStateChange. The
        /// handler is passed on unchanged, so adding the same handler twice makes two add calls.
        /// </summary>
        event _DLANTAVELPlayerActiveXEvents_ReadyStateChangeEventHandler _DLANTAVELPlayerActiveXEvents_Event.ReadyStateChange
        {
            add { this.add_ReadyStateChange(value); }
            remove { this.remove_ReadyStateChange(value); }
        }

        /// <summary>
        /// Every accessor below forwards the same way, with one add_X and one remove_X per event
        /// and no lock or null check of its own. Any such handling is whatever add_X and remove_X
        /// do.
        /// </summary>
        event _DLANTAVELPlayerActiveXEvents_ErrorEventHandler _DLANTAVELPlayerActiveXEvents_Event.Error
        {
            add { this.add_Error(value); }
            remove { this.remove_Error(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_ChangeSelectionEventHandler _DLANTAVELPlayerActiveXEvents_Event.ChangeSelection
        {
            add { this.add_ChangeSelection(value); }
            remove { this.remove_ChangeSelection(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_LinkEventHandler _DLANTAVELPlayerActiveXEvents_Event.Link
        {
            add { this.add_Link(value); }
            remove { this.remove_Link(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_GetHighlightEventHandler _DLANTAVELPlayerActiveXEvents_Event.GetHighlight
        {
            add { this.add_GetHighlight(value); }
            remove { this.remove_GetHighlight(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_LooseHighlightEventHandler _DLANTAVELPlayerActiveXEvents_Event.LooseHighlight
        {
            add { this.add_LooseHighlight(value); }
            remove { this.remove_LooseHighlight(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_ChangePropertiesEventHandler _DLANTAVELPlayerActiveXEvents_Event.ChangeProperties
        {
            add { this.add_ChangeProperties(value); }
            remove { this.remove_ChangeProperties(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_ChangePosEventHandler _DLANTAVELPlayerActiveXEvents_Event.ChangePos
        {
            add { this.add_ChangePos(value); }
            remove { this.remove_ChangePos(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEventHandler _DLANTAVELPlayerActiveXEvents_Event.ChangeConfiguration
        {
            add { this.add_ChangeConfiguration(value); }
            remove { this.remove_ChangeConfiguration(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_ChangeLayerEventHandler _DLANTAVELPlayerActiveXEvents_Event.ChangeLayer
        {
            add { this.add_ChangeLayer(value); }
            remove { this.remove_ChangeLayer(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_AddActorsEventHandler _DLANTAVELPlayerActiveXEvents_Event.AddActors
        {
            add { this.add_AddActors(value); }
            remove { this.remove_AddActors(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_RemoveActorsEventHandler _DLANTAVELPlayerActiveXEvents_Event.RemoveActors
        {
            add { this.add_RemoveActors(value); }
            remove { this.remove_RemoveActors(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_PlayChangePosEventHandler _DLANTAVELPlayerActiveXEvents_Event.PlayChangePos
        {
            add { this.add_PlayChangePos(value); }
            remove { this.remove_PlayChangePos(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_BeginLoadModelEventHandler _DLANTAVELPlayerActiveXEvents_Event.BeginLoadModel
        {
            add { this.add_BeginLoadModel(value); }
            remove { this.remove_BeginLoadModel(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_EndLoadModelEventHandler _DLANTAVELPlayerActiveXEvents_Event.EndLoadModel
        {
            add { this.add_EndLoadModel(value); }
            remove { this.remove_EndLoadModel(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEventHandler _DLANTAVELPlayerActiveXEvents_Event.ChangeVisibility
        {
            add { this.add_ChangeVisibility(value); }
            remove { this.remove_ChangeVisibility(value); }
        }

        /// <summary>
        /// The interface event Click maps to add_Click and remove_Click. Nothing here links it to
        /// the wrapper's ClickEvent.
        /// </summary>
        event _DLANTAVELPlayerActiveXEvents_ClickEventHandler _DLANTAVELPlayerActiveXEvents_Event.Click
        {
            add { this.add_Click(value); }
            remove { this.remove_Click(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_DblClickEventHandler _DLANTAVELPlayerActiveXEvents_Event.DblClick
        {
            add { this.add_DblClick(value); }
            remove { this.remove_DblClick(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_PlayBeginEventHandler _DLANTAVELPlayerActiveXEvents_Event.PlayBegin
        {
            add { this.add_PlayBegin(value); }
            remove { this.remove_PlayBegin(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_PlayEndEventHandler _DLANTAVELPlayerActiveXEvents_Event.PlayEnd
        {
            add { this.add_PlayEnd(value); }
            remove { this.remove_PlayEnd(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_ChangeMarkerEventHandler _DLANTAVELPlayerActiveXEvents_Event.ChangeMarker
        {
            add { this.add_ChangeMarker(value); }
            remove { this.remove_ChangeMarker(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEventHandler _DLANTAVELPlayerActiveXEvents_Event.PlayChangeMarker
        {
            add { this.add_PlayChangeMarker(value); }
            remove { this.remove_PlayChangeMarker(value); }
        }

        event _DLANTAVELPlayerActiveXEvents_DisplayLessThan32BitsEventHandler _DLANTAVELPlayerActiveXEvents_Event.DisplayLessThan32Bits
        {
            add { this.add_DisplayLessThan32Bits(value); }
            remove { this.remove_DisplayLessThan32Bits(value); }
        }

        /// <summary>
        /// The final pair. Adding an event to the interface needs a matching accessor pair here, or
        /// the class no longer implements it.
        /// </summary>
        event _DLANTAVELPlayerActiveXEvents_ChangeViewsEventHandler _DLANTAVELPlayerActiveXEvents_Event.ChangeViews
        {
            add { this.add_ChangeViews(value); }
            remove { this.remove_ChangeViews(value); }
        }

        /// <summary>
        /// What Dispose calls: unadvises every sink helper still connected and releases the
        /// connection point.
        /// </summary>
#pragma warning disable CS0465
        private void Finalize()
#pragma warning restore CS0465
        {
            // Enter comes before the try block. If Enter itself throws, the finally never calls
            // Exit on a lock that was not taken.
            Monitor.Enter(this);
            try
            {
                // When the connection point is null there is nothing to unadvise or release. A
                // repeated call, after this block has set the field to null, therefore does
                // nothing.
                if (this.m_ConnectionPoint != null)
                {
                    // Each helper's cookie is the token its own Advise returned. If one Unadvise
                    // throws, the loop stops, the finally releases the lock, and the remaining
                    // helpers and the connection point stay as they were.
                    foreach (_DLANTAVELPlayerActiveXEvents_SinkHelper helper in this.m_aEventSinkHelpers)
                    {
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    // Drops the runtime wrapper's reference to the connection point. The field is
                    // cleared right after, so no later call uses the released object.
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    // The helper list is dropped as well. With m_ConnectionPoint now null, this
                    // method never reads the list again.
                    this.m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                // Runs on every path, including when Unadvise or ReleaseComObject throws, so the
                // monitor is never left held.
                Monitor.Exit(this);
            }
        }
    }
}
