// Stand-in for the 3D player control (a renderer, an ActiveX control that cannot be had here).
// It keeps plain state (the actors of the merged files, their visibility and property sets, the
// selection), renders nothing, and raises the control's events through its connection points
// (stubs/ComEvents) where a call implies them. Members that only render, print or export throw
// NotSupportedException.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using ComEvents;
using GalriLix;

namespace LANTAVELPlayer
{
    [ProgId(PlayerControl.ProgIdName)]
    public class PlayerControl : ConnectionPointContainer, LANTAVELPlayerActiveX
    {
        public const string ProgIdName = "GalriLix.LANTAVELPlayerActiveX";
        const short FileNotFound = 53;
        const int FileNotFoundScode = unchecked((int)0x80070002);
        const short Visible = 1;
        const int ReadyStateComplete = 4;

        readonly Dictionary<string, short> visibility = new Dictionary<string, short>();
        readonly Dictionary<string, string> propertySets = new Dictionary<string, string>();

        /// <summary>The ready state: complete once a file is merged.</summary>
        public int ReadyState { get; private set; }

        /// <summary>The error the control displays: null when none, or when a handler cancelled its display.</summary>
        public string DisplayedError { get; private set; }

        _DLANTAVELPlayerActiveXEvents_Event Events
        {
            get { return Provider<_DLANTAVELPlayerActiveXEvents_Event>(); }
        }

        void Raise(Action<_DLANTAVELPlayerActiveXEvents> raise)
        {
            foreach (var sink in Sinks<_DLANTAVELPlayerActiveXEvents>())
                raise(sink);
        }

        static string[] Names(string selection)
        {
            return (selection ?? "").Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
        }

        /// <summary>
        /// Loads a file into the scene as one actor named after it; a missing file raises Error,
        /// and the control displays its description unless a handler cancels the display.
        /// </summary>
        public void Merge(string sFileName)
        {
            if (!File.Exists(sFileName))
            {
                string description = "File not found: " + sFileName;
                bool cancelDisplay = false;
                foreach (var sink in Sinks<_DLANTAVELPlayerActiveXEvents>())
                    sink.Error(FileNotFound, ref description, FileNotFoundScode, ProgIdName, "", 0, ref cancelDisplay);
                DisplayedError = cancelDisplay ? null : description;
                return;
            }
            Raise(s => s.BeginLoadModel());
            string actor = Path.GetFileNameWithoutExtension(sFileName);
            visibility[actor] = Visible;
            Raise(s => s.EndLoadModel(actor));
            ReadyState = ReadyStateComplete;
            Raise(s => s.ReadyStateChange());
        }

        /// <summary>Plays the scene's animation; the stand-in has none, so it begins and ends at position 0.</summary>
        public void Play()
        {
            if (visibility.Count == 0)
                return;
            Raise(s => s.PlayBegin(0));
            Raise(s => s.PlayEnd(0));
        }

        /// <summary>The actors named in strSelection get nVisibility, all others nInvVisibility.</summary>
        public void SetVisibility(string strSelection, short nVisibility, short nInvVisibility)
        {
            var names = Names(strSelection);
            foreach (var actor in visibility.Keys.ToList())
                visibility[actor] = names.Contains(actor) ? nVisibility : nInvVisibility;
            Raise(s => s.ChangeVisibility(strSelection));
        }

        public short GetVisibility(string strSelection)
        {
            return visibility[strSelection];
        }

        public string GetAllActors(short nVisibility)
        {
            return string.Join(";", visibility.Where(v => v.Value == nVisibility).Select(v => v.Key));
        }

        /// <summary>Gives the actors named in strSelection the property set strPropertySet ("name=value;...").</summary>
        public bool SetPropertySet(string strSelection, string strPropertySet)
        {
            var names = Names(strSelection).Where(visibility.ContainsKey).ToList();
            foreach (var actor in names)
                propertySets[actor] = strPropertySet;
            return names.Count > 0;
        }

        /// <summary>
        /// Selects the actors whose property set holds every entry of strPropertySet: whole
        /// "name=value" entries when bMatchValue, else the names alone.
        /// </summary>
        public bool SelectOnFilter(string strPropertySet, bool bMatchValue)
        {
            Func<string, string> key = entry => bMatchValue ? entry : entry.Split('=')[0];
            var wanted = Names(strPropertySet).Select(key).ToList();
            var selection = propertySets.Where(p => wanted.All(Names(p.Value).Select(key).Contains)).Select(p => p.Key).ToList();
            Raise(s => s.ChangeSelection(string.Join(";", selection)));
            return selection.Count > 0;
        }

        static NotSupportedException NotInStandIn()
        {
            return new NotSupportedException("The player control's stand-in renders, prints and exports nothing.");
        }

        public short Rotate(short nAngle) { throw NotInStandIn(); }
        public short RedrawScene() { throw NotInStandIn(); }
        public short ZoomAll() { throw NotInStandIn(); }
        public short ZoomIn() { throw NotInStandIn(); }
        public short ZoomOut() { throw NotInStandIn(); }
        public short PrintDrawing(bool ShowDialog) { throw NotInStandIn(); }
        public void AboutBox() { throw NotInStandIn(); }
        public void Stop() { throw NotInStandIn(); }
        public void Antialiasing() { throw NotInStandIn(); }
        public void ZoomFitAll() { throw NotInStandIn(); }
        public void ZoomSelection() { throw NotInStandIn(); }
        public void Undo() { throw NotInStandIn(); }
        public void Redo() { throw NotInStandIn(); }
        public bool GoToConfiguration(string strConfigurationName) { throw NotInStandIn(); }
        public bool GoToMarker(string strMarkerName) { throw NotInStandIn(); }
        public bool PlayMarkerSequence(string strMarkerName) { throw NotInStandIn(); }
        public bool GoToLayer(string strLayerName) { throw NotInStandIn(); }
        public bool AddLink(string strSelection, string strLink, bool bAutoLink) { throw NotInStandIn(); }
        public bool SetPropertyMap(string strPropertyMap) { throw NotInStandIn(); }
        public void RefreshScene(short nRefreshMode) { throw NotInStandIn(); }
        public void InvertVisibility(bool bWithGhost) { throw NotInStandIn(); }
        public void ShowNoShowCollaboration() { throw NotInStandIn(); }
        public int GetOptionsPro() { throw NotInStandIn(); }
        public bool SaveSMG(string strFilePath, string strPassword) { throw NotInStandIn(); }
        public bool SaveImage(string strPathName) { throw NotInStandIn(); }
        public bool Remove(string strSelection) { throw NotInStandIn(); }
        public string GetLinks(string strSelection) { throw NotInStandIn(); }
        public string GetAllLinks() { throw NotInStandIn(); }
        public string GetAllTexts() { throw NotInStandIn(); }
        public string GetAllCollaborations() { throw NotInStandIn(); }
        public string GetAllActorsOnFilter(string strPropertySet, bool bMatchValue) { throw NotInStandIn(); }
        public string GetAllConfigurations() { throw NotInStandIn(); }
        public string GetAllMarkers() { throw NotInStandIn(); }
        public string GetProperties(string strSelection, bool bIntersect, bool bMatchValue) { throw NotInStandIn(); }
        public string GetAllLayers() { throw NotInStandIn(); }
        public void Pause() { throw NotInStandIn(); }
        public bool RotateInWCS(string strSelection, float fOriginX, float fOriginY, float fOriginZ, float fVectorX, float fVectorY, float fVectorZ, float fAngle) { throw NotInStandIn(); }
        public bool RotateInParent(string strSelection, float fOriginX, float fOriginY, float fOriginZ, float fVectorX, float fVectorY, float fVectorZ, float fAngle) { throw NotInStandIn(); }
        public bool TranslateInWCS(string strSelection, float fTanslateX, float fTanslateY, float fTanslateZ) { throw NotInStandIn(); }
        public bool TranslateInParent(string strSelection, float fTanslateX, float fTanslateY, float fTanslateZ) { throw NotInStandIn(); }
        public bool TranslateInLCS(string strSelection, float fTranslateX, float fTranslateY, float fTranslateZ) { throw NotInStandIn(); }
        public bool RotateInLCS(string strSelection, float fOriginX, float fOriginY, float fOriginZ, float fVectorX, float fVectorY, float fVectorZ, float fAngle) { throw NotInStandIn(); }
        public bool SetCamera(string strDefCamera) { throw NotInStandIn(); }
        public string GetCamera() { throw NotInStandIn(); }
        public string GetAssyRoot() { throw NotInStandIn(); }
        public string GetAssyChild(string strSelection) { throw NotInStandIn(); }
        public string GetAssyParents(string strSelection) { throw NotInStandIn(); }
        public bool IsPureAssy(string strSelection) { throw NotInStandIn(); }
        public bool HasChilds(string strSelection) { throw NotInStandIn(); }
        public bool SetViewport(string strDefViewport) { throw NotInStandIn(); }
        public string GetViewport() { throw NotInStandIn(); }
        public bool SetDigger(string strDefDigger) { throw NotInStandIn(); }
        public string GetDigger() { throw NotInStandIn(); }
        public bool AddProductIn(string strFilename, string strNetGuid) { throw NotInStandIn(); }
        public void LaunchCommandMessage(string strCommandCode) { throw NotInStandIn(); }
        public void PrintPreview() { throw NotInStandIn(); }
        public void Print() { throw NotInStandIn(); }
        public void PrintSetup() { throw NotInStandIn(); }
        public bool AddMetaPropertyDefinition(string Name, int MetaType, string MetaLabel, int StateFlags, int Unit, bool Bounded, float MinValue, float MaxValue) { throw NotInStandIn(); }
        public bool RemoveMetaPropertyDefinition(string Name) { throw NotInStandIn(); }
        public bool AddMetaProperties(string strSelection, string strPropertySet) { throw NotInStandIn(); }
        public bool RemoveMetaProperties(string strPropertyMap) { throw NotInStandIn(); }
        public bool SetRightsManagerOptions(string strVendorCode, int ulRights) { throw NotInStandIn(); }
        public bool SetNeutralProperties(string strSelection, string strPropertySet) { throw NotInStandIn(); }
        public bool RestoreNeutralProperties(string strSelection, string strPropertySet) { throw NotInStandIn(); }
        public string GetPropertyValue(string strSelection, string strPropertyName) { throw NotInStandIn(); }
        public bool SetDiggerRenderer(int ulDigRenderer) { throw NotInStandIn(); }
        public int GetDiggerRenderer() { throw NotInStandIn(); }
        public string GetInvertedSelection(string strSelection) { throw NotInStandIn(); }
        public bool SetColor(int ulLayerColor, int ulR, int ulG, int ulB) { throw NotInStandIn(); }
        public bool LaunchQueryBBox() { throw NotInStandIn(); }
        public string GetAllActorsByType(string strClassName) { throw NotInStandIn(); }
        public bool ExportAllViews(string strFilename) { throw NotInStandIn(); }
        public bool ExportViews(string strViewsSelection, string strFilename) { throw NotInStandIn(); }
        public bool ExportViewsPubs(string strViewsIDSelection, string strFilename) { throw NotInStandIn(); }
        public bool ExportAllPubs(string strFilename, int lVisibility) { throw NotInStandIn(); }
        public bool ImportViewsData(string strFilename, string strViewIDInsertAfter) { throw NotInStandIn(); }
        public bool ImportPubs(string strFilename) { throw NotInStandIn(); }
        public bool RemoveViews(string strViewsIDSelection) { throw NotInStandIn(); }
        public bool UpdateView(string strViewID) { throw NotInStandIn(); }
        public bool AddProductIn2(string strFilename, string strNetGuidToAttach, string strInstanceGuid) { throw NotInStandIn(); }
        public bool RemoveProductNodes(string strSelection) { throw NotInStandIn(); }
        public bool AbortQueries() { throw NotInStandIn(); }

        public event _DLANTAVELPlayerActiveXEvents_ReadyStateChangeEventHandler ReadyStateChange
        {
            add { Events.ReadyStateChange += value; }
            remove { ConnectionPointContainer.Remove(() => Events.ReadyStateChange -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_ErrorEventHandler Error
        {
            add { Events.Error += value; }
            remove { ConnectionPointContainer.Remove(() => Events.Error -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_ChangeSelectionEventHandler ChangeSelection
        {
            add { Events.ChangeSelection += value; }
            remove { ConnectionPointContainer.Remove(() => Events.ChangeSelection -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_LinkEventHandler Link
        {
            add { Events.Link += value; }
            remove { ConnectionPointContainer.Remove(() => Events.Link -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_GetHighlightEventHandler GetHighlight
        {
            add { Events.GetHighlight += value; }
            remove { ConnectionPointContainer.Remove(() => Events.GetHighlight -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_LooseHighlightEventHandler LooseHighlight
        {
            add { Events.LooseHighlight += value; }
            remove { ConnectionPointContainer.Remove(() => Events.LooseHighlight -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_ChangePropertiesEventHandler ChangeProperties
        {
            add { Events.ChangeProperties += value; }
            remove { ConnectionPointContainer.Remove(() => Events.ChangeProperties -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_ChangePosEventHandler ChangePos
        {
            add { Events.ChangePos += value; }
            remove { ConnectionPointContainer.Remove(() => Events.ChangePos -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_ChangeConfigurationEventHandler ChangeConfiguration
        {
            add { Events.ChangeConfiguration += value; }
            remove { ConnectionPointContainer.Remove(() => Events.ChangeConfiguration -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_ChangeLayerEventHandler ChangeLayer
        {
            add { Events.ChangeLayer += value; }
            remove { ConnectionPointContainer.Remove(() => Events.ChangeLayer -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_AddActorsEventHandler AddActors
        {
            add { Events.AddActors += value; }
            remove { ConnectionPointContainer.Remove(() => Events.AddActors -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_RemoveActorsEventHandler RemoveActors
        {
            add { Events.RemoveActors += value; }
            remove { ConnectionPointContainer.Remove(() => Events.RemoveActors -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_PlayChangePosEventHandler PlayChangePos
        {
            add { Events.PlayChangePos += value; }
            remove { ConnectionPointContainer.Remove(() => Events.PlayChangePos -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_BeginLoadModelEventHandler BeginLoadModel
        {
            add { Events.BeginLoadModel += value; }
            remove { ConnectionPointContainer.Remove(() => Events.BeginLoadModel -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_EndLoadModelEventHandler EndLoadModel
        {
            add { Events.EndLoadModel += value; }
            remove { ConnectionPointContainer.Remove(() => Events.EndLoadModel -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_ChangeVisibilityEventHandler ChangeVisibility
        {
            add { Events.ChangeVisibility += value; }
            remove { ConnectionPointContainer.Remove(() => Events.ChangeVisibility -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_ClickEventHandler Click
        {
            add { Events.Click += value; }
            remove { ConnectionPointContainer.Remove(() => Events.Click -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_DblClickEventHandler DblClick
        {
            add { Events.DblClick += value; }
            remove { ConnectionPointContainer.Remove(() => Events.DblClick -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_PlayBeginEventHandler PlayBegin
        {
            add { Events.PlayBegin += value; }
            remove { ConnectionPointContainer.Remove(() => Events.PlayBegin -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_PlayEndEventHandler PlayEnd
        {
            add { Events.PlayEnd += value; }
            remove { ConnectionPointContainer.Remove(() => Events.PlayEnd -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_ChangeMarkerEventHandler ChangeMarker
        {
            add { Events.ChangeMarker += value; }
            remove { ConnectionPointContainer.Remove(() => Events.ChangeMarker -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEventHandler PlayChangeMarker
        {
            add { Events.PlayChangeMarker += value; }
            remove { ConnectionPointContainer.Remove(() => Events.PlayChangeMarker -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_DisplayLessThan32BitsEventHandler DisplayLessThan32Bits
        {
            add { Events.DisplayLessThan32Bits += value; }
            remove { ConnectionPointContainer.Remove(() => Events.DisplayLessThan32Bits -= value); }
        }

        public event _DLANTAVELPlayerActiveXEvents_ChangeViewsEventHandler ChangeViews
        {
            add { Events.ChangeViews += value; }
            remove { ConnectionPointContainer.Remove(() => Events.ChangeViews -= value); }
        }
    }
}
