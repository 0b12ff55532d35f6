/*
 * Exposes an ActiveX player control to .NET as a COM-imported class. Creating it with new asks COM
 * for the object registered under the class GUID, and the FLicensed flag marks it as a licensed
 * type, so COM may refuse creation without a license. No method has a managed body: the runtime
 * forwards each call to the COM object through the interfaces the class implements, and string
 * arguments and results cross as BSTRs. The DispId on each member identifies it to IDispatch
 * callers. The event interface named in ComSourceInterfaces is surfaced through
 * _DLANTAVELPlayerActiveXEvents_Event, so handlers attach with +=.
 */
namespace GalriLix
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ComSourceInterfaces("GalriLix._DLANTAVELPlayerActiveXEvents\0\0"), Guid("410B702D-FCFC-46B7-A954-E876C84AE4C0"), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), ClassInterface(ClassInterfaceType.None)]
    public partial class LANTAVELPlayerActiveXClass : _DLANTAVELPlayerActiveX, LANTAVELPlayerActiveX, _DLANTAVELPlayerActiveXEvents_Event
    {
        /// <summary>
        /// Like every member below, Rotate has no managed body: the runtime routes the call to the
        /// matching member of the implemented interface. Its name, parameter types and parameter
        /// order must stay in step with that interface declaration, or the call fails to bind or
        /// reaches a different member. The short result is passed back from the control unchanged.
        /// </summary>
        [DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern short Rotate(short nAngle);
        /// <summary>
        /// DispIds do not follow source order: Rotate uses 9 while RedrawScene through PrintDrawing
        /// use 4 to 8. The position of a member in this file says nothing about its dispatch
        /// identity.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        public virtual extern short RedrawScene();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        public virtual extern short ZoomAll();
        [DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern short ZoomIn();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        public virtual extern short ZoomOut();
        /// <summary>
        /// In COM interop a bool is marshalled as VARIANT_BOOL by default, so passing true sends -1
        /// and passing false sends 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
        public virtual extern short PrintDrawing(bool ShowDialog);
        /// <summary>
        /// -552 is the standard stock dispatch ID for an ActiveX control's about box. Containers
        /// that show About through IDispatch reach this method by that number rather than by name.
        /// </summary>
        [DispId(-552), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void AboutBox();
        /// <summary>
        /// From here the DispIds jump to 0x65, which is 101, and are mostly written in hex. Play is
        /// 101 and Stop is 102.
        /// </summary>
        [DispId(0x65), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Play();
        [DispId(0x66), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Stop();
        [DispId(0x6a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Antialiasing();
        [DispId(0x6d), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ZoomFitAll();
        /// <summary>
        /// DispId 110 is written in decimal but equals 0x6E, which places it between ZoomFitAll at
        /// 0x6D and Undo at 0x6F. Writing the number in decimal or hex changes nothing, because the
        /// value is what gets compared. Each DispId must equal the number the control assigns to
        /// that member, or late-bound callers reach the wrong member.
        /// </summary>
        [DispId(110), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void ZoomSelection();
        [DispId(0x6f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Undo();
        [DispId(0x70), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Redo();
        /// <summary>
        /// Each string argument is converted to a BSTR for the call and freed by the marshaller
        /// afterwards, and a null string is passed as a null BSTR. The bool result is whatever the
        /// control returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x81)]
        public virtual extern bool GoToConfiguration([MarshalAs(UnmanagedType.BStr)] string strConfigurationName);
        [DispId(130), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool GoToMarker([MarshalAs(UnmanagedType.BStr)] string strMarkerName);
        [DispId(0x83), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool PlayMarkerSequence([MarshalAs(UnmanagedType.BStr)] string strMarkerName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x84)]
        public virtual extern bool GoToLayer([MarshalAs(UnmanagedType.BStr)] string strLayerName);
        /// <summary>
        /// The two strings and the flag are passed by position, so swapping strSelection and
        /// strLink still compiles but hands the control the other value in each slot.
        /// </summary>
        [DispId(0x86), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool AddLink([MarshalAs(UnmanagedType.BStr)] string strSelection, [MarshalAs(UnmanagedType.BStr)] string strLink, bool bAutoLink);
        [DispId(0x87), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool SetPropertyMap([MarshalAs(UnmanagedType.BStr)] string strPropertyMap);
        /// <summary>
        /// A short is a 16-bit COM integer, so any int the caller holds must be narrowed to
        /// -32768..32767 before this call.
        /// </summary>
        [DispId(0x88), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void RefreshScene(short nRefreshMode);
        [DispId(0x89), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool SetPropertySet([MarshalAs(UnmanagedType.BStr)] string strSelection, [MarshalAs(UnmanagedType.BStr)] string strPropertySet);
        /// <summary>
        /// nVisibility and nInvVisibility have the same type and sit next to each other, so the
        /// compiler cannot catch them being swapped.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x8b)]
        public virtual extern void SetVisibility([MarshalAs(UnmanagedType.BStr)] string strSelection, short nVisibility, short nInvVisibility);
        [DispId(0x8c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void InvertVisibility(bool bWithGhost);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x8d)]
        public virtual extern void ShowNoShowCollaboration();
        [DispId(0x8e), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Merge([MarshalAs(UnmanagedType.BStr)] string sFileName);
        [DispId(0x8f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int GetOptionsPro();
        /// <summary>
        /// Both the path and the password cross as BSTRs, and the outcome comes back only as the
        /// bool result.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x94)]
        public virtual extern bool SaveSMG([MarshalAs(UnmanagedType.BStr)] string strFilePath, [MarshalAs(UnmanagedType.BStr)] string strPassword);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(150)]
        public virtual extern bool SaveImage([MarshalAs(UnmanagedType.BStr)] string strPathName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x98)]
        public virtual extern bool Remove([MarshalAs(UnmanagedType.BStr)] string strSelection);
        [DispId(0x9a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool SelectOnFilter([MarshalAs(UnmanagedType.BStr)] string strPropertySet, bool bMatchValue);
        /// <summary>
        /// The marshaller copies the returned BSTR into a managed string and releases the native
        /// one, so callers never free it. A null BSTR from the control comes back as null.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x9c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetLinks([MarshalAs(UnmanagedType.BStr)] string strSelection);
        /// <summary>
        /// The nVisibility argument is a short, the same type that SetVisibility takes and
        /// GetVisibility returns. A value read from GetVisibility can therefore be passed here
        /// without conversion.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x9e), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetAllActors(short nVisibility);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x9f)]
        public virtual extern string GetAllLinks();
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(160), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetAllTexts();
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0xa1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetAllCollaborations();
        /// <summary>
        /// Takes the same strPropertySet and bMatchValue pair as SelectOnFilter, so one
        /// property-set string can be passed to both calls.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0xa2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetAllActorsOnFilter([MarshalAs(UnmanagedType.BStr)] string strPropertySet, bool bMatchValue);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0xa3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetAllConfigurations();
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0xa4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetAllMarkers();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa6)]
        public virtual extern short GetVisibility([MarshalAs(UnmanagedType.BStr)] string strSelection);
        /// <summary>
        /// bIntersect and bMatchValue are adjacent bools passed by position; swapping them compiles
        /// and sends each value to the other slot.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0xa7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetProperties([MarshalAs(UnmanagedType.BStr)] string strSelection, bool bIntersect, bool bMatchValue);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xa8)]
        public virtual extern string GetAllLayers();
        /// <summary>
        /// Pause sits at 0xA9, which is 169, after the actor, link and layer queries.
        /// </summary>
        [DispId(0xa9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Pause();
        /// <summary>
        /// Takes eight arguments: the selection string, then origin X, Y, Z, axis vector X, Y, Z
        /// and the angle, each as a 32-bit float. Swapping any two floats compiles but sends
        /// different geometry. RotateInParent and RotateInLCS take the same eight arguments in the
        /// same order.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xac)]
        public virtual extern bool RotateInWCS([MarshalAs(UnmanagedType.BStr)] string strSelection, float fOriginX, float fOriginY, float fOriginZ, float fVectorX, float fVectorY, float fVectorZ, float fAngle);
        [DispId(0xad), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool RotateInParent([MarshalAs(UnmanagedType.BStr)] string strSelection, float fOriginX, float fOriginY, float fOriginZ, float fVectorX, float fVectorY, float fVectorZ, float fAngle);
        /// <summary>
        /// Translation takes the selection and three float offsets, in the same X, Y, Z order as
        /// the rotation origin above.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xae)]
        public virtual extern bool TranslateInWCS([MarshalAs(UnmanagedType.BStr)] string strSelection, float fTanslateX, float fTanslateY, float fTanslateZ);
        [DispId(0xaf), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool TranslateInParent([MarshalAs(UnmanagedType.BStr)] string strSelection, float fTanslateX, float fTanslateY, float fTanslateZ);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb0)]
        public virtual extern bool TranslateInLCS([MarshalAs(UnmanagedType.BStr)] string strSelection, float fTranslateX, float fTranslateY, float fTranslateZ);
        [DispId(0xb1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool RotateInLCS([MarshalAs(UnmanagedType.BStr)] string strSelection, float fOriginX, float fOriginY, float fOriginZ, float fVectorX, float fVectorY, float fVectorZ, float fAngle);
        /// <summary>
        /// SetCamera takes a camera definition as one string and returns the control's bool.
        /// GetCamera, at DispId 180 (0xB4), returns a string.
        /// </summary>
        [DispId(0xb3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool SetCamera([MarshalAs(UnmanagedType.BStr)] string strDefCamera);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(180)]
        public virtual extern string GetCamera();
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0xb7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetAssyRoot();
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xb8)]
        public virtual extern string GetAssyChild([MarshalAs(UnmanagedType.BStr)] string strSelection);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0xb9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetAssyParents([MarshalAs(UnmanagedType.BStr)] string strSelection);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xba)]
        public virtual extern bool IsPureAssy([MarshalAs(UnmanagedType.BStr)] string strSelection);
        [DispId(0xbb), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool HasChilds([MarshalAs(UnmanagedType.BStr)] string strSelection);
        /// <summary>
        /// Follows the same pattern as SetCamera: a string goes in and a bool comes back. Its
        /// reader GetViewport sits at DispId 190, which is 0xBE.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xbd)]
        public virtual extern bool SetViewport([MarshalAs(UnmanagedType.BStr)] string strDefViewport);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(190), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetViewport();
        /// <summary>
        /// SetDigger at 0xBF and GetDigger at 0xC0 follow the same string-in, bool-out and
        /// string-out pattern.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xbf)]
        public virtual extern bool SetDigger([MarshalAs(UnmanagedType.BStr)] string strDefDigger);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xc0)]
        public virtual extern string GetDigger();
        /// <summary>
        /// AddProductIn takes a file name and one further string. AddProductIn2 at 0xE8 takes the
        /// same two strings in the same order, followed by a third.
        /// </summary>
        [DispId(0xc4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool AddProductIn([MarshalAs(UnmanagedType.BStr)] string strFilename, [MarshalAs(UnmanagedType.BStr)] string strNetGuid);
        /// <summary>
        /// Returns void, so the control reports no result for the command string to the caller
        /// through this call.
        /// </summary>
        [DispId(0xc9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void LaunchCommandMessage([MarshalAs(UnmanagedType.BStr)] string strCommandCode);
        /// <summary>
        /// PrintPreview, Print and PrintSetup take no arguments and return nothing. They sit at
        /// consecutive DispIds 0xCA to 0xCC.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xca)]
        public virtual extern void PrintPreview();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xcb)]
        public virtual extern void Print();
        [DispId(0xcc), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void PrintSetup();
        /// <summary>
        /// Takes eight positional arguments: a name, an int, a label, two more ints, a bool and two
        /// floats. Swapping MetaType, StateFlags or Unit compiles, because all three are int, and
        /// the control receives the other value in each slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xce)]
        public virtual extern bool AddMetaPropertyDefinition([MarshalAs(UnmanagedType.BStr)] string Name, int MetaType, [MarshalAs(UnmanagedType.BStr)] string MetaLabel, int StateFlags, int Unit, bool Bounded, float MinValue, float MaxValue);
        [DispId(0xcf), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool RemoveMetaPropertyDefinition([MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd0)]
        public virtual extern bool AddMetaProperties([MarshalAs(UnmanagedType.BStr)] string strSelection, [MarshalAs(UnmanagedType.BStr)] string strPropertySet);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd1)]
        public virtual extern bool RemoveMetaProperties([MarshalAs(UnmanagedType.BStr)] string strPropertyMap);
        /// <summary>
        /// The int argument is a signed 32-bit value. A value above int.MaxValue must be passed in
        /// its unchecked int form, with the same bit pattern.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd6)]
        public virtual extern bool SetRightsManagerOptions([MarshalAs(UnmanagedType.BStr)] string strVendorCode, int ulRights);
        /// <summary>
        /// SetNeutralProperties and RestoreNeutralProperties take the same two strings in the same
        /// order, at consecutive DispIds 0xD7 and 0xD8.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd7)]
        public virtual extern bool SetNeutralProperties([MarshalAs(UnmanagedType.BStr)] string strSelection, [MarshalAs(UnmanagedType.BStr)] string strPropertySet);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xd8)]
        public virtual extern bool RestoreNeutralProperties([MarshalAs(UnmanagedType.BStr)] string strSelection, [MarshalAs(UnmanagedType.BStr)] string strPropertySet);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0xd9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetPropertyValue([MarshalAs(UnmanagedType.BStr)] string strSelection, [MarshalAs(UnmanagedType.BStr)] string strPropertyName);
        /// <summary>
        /// SetDiggerRenderer takes an int and GetDiggerRenderer returns an int, so both ends use
        /// the same 32-bit width.
        /// </summary>
        [DispId(0xda), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool SetDiggerRenderer(int ulDigRenderer);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xdb)]
        public virtual extern int GetDiggerRenderer();
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(220), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetInvertedSelection([MarshalAs(UnmanagedType.BStr)] string strSelection);
        /// <summary>
        /// All four arguments are int and are passed by position, so their order must match the
        /// control's declaration.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xdd)]
        public virtual extern bool SetColor(int ulLayerColor, int ulR, int ulG, int ulB);
        [DispId(0xde), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool LaunchQueryBBox();
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0xdf), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern string GetAllActorsByType([MarshalAs(UnmanagedType.BStr)] string strClassName);
        /// <summary>
        /// ExportAllViews takes only a file name. ExportViews and ExportViewsPubs take a selection
        /// string first and then the file name.
        /// </summary>
        [DispId(0xe0), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool ExportAllViews([MarshalAs(UnmanagedType.BStr)] string strFilename);
        [DispId(0xe1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool ExportViews([MarshalAs(UnmanagedType.BStr)] string strViewsSelection, [MarshalAs(UnmanagedType.BStr)] string strFilename);
        [DispId(0xe2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool ExportViewsPubs([MarshalAs(UnmanagedType.BStr)] string strViewsIDSelection, [MarshalAs(UnmanagedType.BStr)] string strFilename);
        /// <summary>
        /// The int argument is 32 bits wide, unlike the short visibility values used by
        /// SetVisibility and GetAllActors.
        /// </summary>
        [DispId(0xe3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool ExportAllPubs([MarshalAs(UnmanagedType.BStr)] string strFilename, int lVisibility);
        /// <summary>
        /// The file name comes first and the view ID second, and both are strings. Swapping them
        /// compiles but hands the control the other value in each slot.
        /// </summary>
        [DispId(0xe4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool ImportViewsData([MarshalAs(UnmanagedType.BStr)] string strFilename, [MarshalAs(UnmanagedType.BStr)] string strViewIDInsertAfter);
        [DispId(0xe5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool ImportPubs([MarshalAs(UnmanagedType.BStr)] string strFilename);
        /// <summary>
        /// DispId 230 is written in decimal and equals 0xE6, between ImportPubs at 0xE5 and
        /// UpdateView at 0xE7.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(230)]
        public virtual extern bool RemoveViews([MarshalAs(UnmanagedType.BStr)] string strViewsIDSelection);
        [DispId(0xe7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool UpdateView([MarshalAs(UnmanagedType.BStr)] string strViewID);
        /// <summary>
        /// Takes three strings: the file name, then strNetGuidToAttach and strInstanceGuid. All
        /// three are passed by position.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0xe8)]
        public virtual extern bool AddProductIn2([MarshalAs(UnmanagedType.BStr)] string strFilename, [MarshalAs(UnmanagedType.BStr)] string strNetGuidToAttach, [MarshalAs(UnmanagedType.BStr)] string strInstanceGuid);
        [DispId(0xe9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool RemoveProductNodes([MarshalAs(UnmanagedType.BStr)] string strSelection);
        /// <summary>
        /// AbortQueries takes no arguments and has the highest DispId here, 0xEA, which is 234. Its
        /// bool result is whatever the control returns.
        /// </summary>
        [DispId(0xea), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern bool AbortQueries();
    }
}
