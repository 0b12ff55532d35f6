/*
 * Declares the event source interface of an ActiveX player control and one .NET delegate per
 * event, all in the same signatures. The control reports events by calling IDispatch::Invoke with
 * a DISPID, and the runtime matches that number to the method with the same DispId here and
 * marshals the arguments as declared. The delegates are marked ComVisible(false), so COM never
 * sees them. Each one repeats the parameter list of the interface method named in its suffix, so a
 * handler of that type gets the event's arguments in the same form.
 */
namespace GalriLix {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Because the interface is dispatch-only, calls arrive by DISPID rather than vtable slot, so
    /// member order does not matter but every DispId must equal the number the control fires. The
    /// Guid must match the control's outgoing interface, or the connection point will not accept
    /// the sink.
    /// </summary>
    [ComImport()]
    [Guid("407D50AD-6731-4313-B066-4754B52E4F6D")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _DLANTAVELPlayerActiveXEvents {
        
        /// <summary>
        /// The negative DISPIDs -609 and -608 are the standard OLE stock values for
        /// ReadyStateChange and Error. The control's custom events use their own numbers, running
        /// from 101 to 122.
        /// </summary>
        [DispId(-609)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ReadyStateChange();
        
        /// <summary>
        /// Description and CancelDisplay are passed by reference, so values a handler assigns go
        /// back to the control. Scode is marshaled as a raw HRESULT integer and is not turned into
        /// an exception. The three BStr strings are COM BSTRs.
        /// </summary>
        [DispId(-608)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Error(short Number, [MarshalAs(UnmanagedType.BStr)] ref string Description, [MarshalAs(UnmanagedType.Error)] int Scode, [MarshalAs(UnmanagedType.BStr)] string Source, [MarshalAs(UnmanagedType.BStr)] string HelpFile, int HelpContext, ref bool CancelDisplay);
        
        /// <summary>
        /// PreserveSig keeps the signature exactly as written, with no HRESULT rewriting.
        /// InternalCall leaves the body to the runtime's COM interop layer, so this interface has
        /// no managed implementation here.
        /// </summary>
        [DispId(101)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ChangeSelection([MarshalAs(UnmanagedType.BStr)] string strSelection);
        
        /// <summary>
        /// bAutoLink has no MarshalAs, so it uses the COM default for bool, a two-byte VARIANT_BOOL
        /// in which -1 means true.
        /// </summary>
        [DispId(102)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Link([MarshalAs(UnmanagedType.BStr)] string strLink, bool bAutoLink);
        
        [DispId(103)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GetHighlight([MarshalAs(UnmanagedType.BStr)] string strName);
        
        [DispId(104)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LooseHighlight([MarshalAs(UnmanagedType.BStr)] string strName);
        
        [DispId(105)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ChangeProperties([MarshalAs(UnmanagedType.BStr)] string strPropertyMap);
        
        /// <summary>
        /// lPos arrives as a 32-bit int. The same type appears on PlayChangePos, PlayBegin and
        /// PlayEnd, so the four events can be compared value for value.
        /// </summary>
        [DispId(106)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ChangePos(int lPos);
        
        [DispId(107)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ChangeConfiguration([MarshalAs(UnmanagedType.BStr)] string strConfigurationName);
        
        [DispId(108)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ChangeLayer([MarshalAs(UnmanagedType.BStr)] string strLayerName);
        
        [DispId(109)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddActors([MarshalAs(UnmanagedType.BStr)] string strSelection);
        
        [DispId(110)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void RemoveActors([MarshalAs(UnmanagedType.BStr)] string strSelection);
        
        [DispId(111)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PlayChangePos(int lPos);
        
        /// <summary>
        /// BeginLoadModel takes no arguments. Its paired EndLoadModel, DispId 113, carries a
        /// selection string, so that string is only available when a load finishes.
        /// </summary>
        [DispId(112)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void BeginLoadModel();
        
        [DispId(113)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EndLoadModel([MarshalAs(UnmanagedType.BStr)] string strSelection);
        
        [DispId(114)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ChangeVisibility([MarshalAs(UnmanagedType.BStr)] string strSelection);
        
        [DispId(115)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Click([MarshalAs(UnmanagedType.BStr)] string strName);
        
        [DispId(116)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DblClick([MarshalAs(UnmanagedType.BStr)] string strName);
        
        [DispId(117)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PlayBegin(int lPos);
        
        [DispId(118)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PlayEnd(int lPos);
        
        [DispId(119)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ChangeMarker([MarshalAs(UnmanagedType.BStr)] string strLabel);
        
        [DispId(120)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PlayChangeMarker([MarshalAs(UnmanagedType.BStr)] string strLabel);
        
        /// <summary>
        /// DisplayLessThan32Bits, like ReadyStateChange and BeginLoadModel, takes no arguments, so
        /// a handler learns only that the event occurred.
        /// </summary>
        [DispId(121)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DisplayLessThan32Bits();
        
        /// <summary>
        /// ChangeViews is the highest custom DISPID, 122. A new event needs its own unused number
        /// and a matching delegate below.
        /// </summary>
        [DispId(122)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ChangeViews([MarshalAs(UnmanagedType.BStr)] string strViewID);
    }

    /// <summary>
    /// The delegate names join the interface name, the event name and "EventHandler". Renaming one
    /// without its interface method breaks the pairing a reader relies on.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_ReadyStateChangeEventHandler();

    /// <summary>
    /// This delegate keeps the ref modifiers and MarshalAs attributes of Error, so a handler can
    /// set CancelDisplay or rewrite Description with the same effect as on the interface method.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_ErrorEventHandler(short Number, [MarshalAs(UnmanagedType.BStr)] ref string Description, [MarshalAs(UnmanagedType.Error)] int Scode, [MarshalAs(UnmanagedType.BStr)] string Source, [MarshalAs(UnmanagedType.BStr)] string HelpFile, int HelpContext, ref bool CancelDisplay);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeSelectionEventHandler([MarshalAs(UnmanagedType.BStr)] string strSelection);

    /// <summary>
    /// Both parameters mirror Link exactly, so bAutoLink is still marshaled as VARIANT_BOOL when
    /// the delegate is used across the interop boundary.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_LinkEventHandler([MarshalAs(UnmanagedType.BStr)] string strLink, bool bAutoLink);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_GetHighlightEventHandler([MarshalAs(UnmanagedType.BStr)] string strName);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_LooseHighlightEventHandler([MarshalAs(UnmanagedType.BStr)] string strName);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangePropertiesEventHandler([MarshalAs(UnmanagedType.BStr)] string strPropertyMap);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangePosEventHandler(int lPos);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEventHandler([MarshalAs(UnmanagedType.BStr)] string strConfigurationName);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeLayerEventHandler([MarshalAs(UnmanagedType.BStr)] string strLayerName);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_AddActorsEventHandler([MarshalAs(UnmanagedType.BStr)] string strSelection);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_RemoveActorsEventHandler([MarshalAs(UnmanagedType.BStr)] string strSelection);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_PlayChangePosEventHandler(int lPos);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_BeginLoadModelEventHandler();

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_EndLoadModelEventHandler([MarshalAs(UnmanagedType.BStr)] string strSelection);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEventHandler([MarshalAs(UnmanagedType.BStr)] string strSelection);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_ClickEventHandler([MarshalAs(UnmanagedType.BStr)] string strName);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_DblClickEventHandler([MarshalAs(UnmanagedType.BStr)] string strName);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_PlayBeginEventHandler(int lPos);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_PlayEndEventHandler(int lPos);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeMarkerEventHandler([MarshalAs(UnmanagedType.BStr)] string strLabel);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEventHandler([MarshalAs(UnmanagedType.BStr)] string strLabel);

    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_DisplayLessThan32BitsEventHandler();

    /// <summary>
    /// This is the last delegate. It pairs with ChangeViews, and strViewID is still a
    /// BSTR-marshaled string.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DLANTAVELPlayerActiveXEvents_ChangeViewsEventHandler([MarshalAs(UnmanagedType.BStr)] string strViewID);
}
