/*
 * Imports a RIF interchange file into the requirements repository. The chosen file is run through
 * an XSL into a SESSION document in memory, and its requirements, then its hierarchical links,
 * then its logical links are loaded into a DetachedObjectStore. The merge form gets state and
 * class icon lists and the root requirements of that store. If the user confirms,
 * ApplyMergeObjects carries out each merge choice. It keeps a map from detached requirements to
 * the objects created in this run, so later children and links attach to those new objects rather
 * than looking them up in the database.
 */
using TALTALIA.Controls;
using TALTALIA.Objects;
using SmApplic;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Xsl;

namespace TALTALIA
{
    class RifImport
    {
        #region Memberdata

        public const bool DEBUG_MODE = true;
        public const string XSL_FILENAME = "RIF to ZENMEZO.xsl";

        /// <summary>
        /// Both icon kinds are read from the same folder, which the fill methods combine with the
        /// session home directory.
        /// </summary>
        public const string STATE_ICONS_PATH = "icons";
        public const string CLASS_ICONS_PATH = "icons";

        /// <summary>
        /// Default merge choices for hierarchical (H) links by presence in the interchange file and
        /// in the repository; only a link present in both is merged by default.
        /// </summary>
        public const PossibleChoice DEFAULT_H_RIFEX_SMTNOTEX = PossibleChoice.KeepUnchanged;
        public const PossibleChoice DEFAULT_H_RIFNOTEX_SMTEX = PossibleChoice.KeepUnchanged;
        public const PossibleChoice DEFAULT_H_RIFEX_SMTEX = PossibleChoice.Merge;

        /// <summary>
        /// For logical (L) links every case keeps the repository unchanged by default.
        /// </summary>
        public const PossibleChoice DEFAULT_L_RIFEX_SMTNOTEX = PossibleChoice.KeepUnchanged;
        public const PossibleChoice DEFAULT_L_RIFNOTEX_SMTEX = PossibleChoice.KeepUnchanged;
        public const PossibleChoice DEFAULT_L_RIFEX_SMTEX = PossibleChoice.KeepUnchanged;

        /// <summary>
        /// The StreamReader decodes the RIF with this encoding before the XML reader parses it.
        /// </summary>
        public static Encoding ENCODING_RIF = Encoding.UTF8;
        /// <summary>
        /// Read once, when the class is first used; only the debug copy of the session document is
        /// written here.
        /// </summary>
        public static String TEMP_PATH = System.IO.Path.GetTempPath();
        #endregion

        #region XML

        /// <summary>
        /// These paths are relative to the document node, so they only match if the XSL output has
        /// SESSION as its root element.
        /// </summary>
        private const string XPATH_SELECTREQUIREMENTS = "SESSION/CLASSES/REQUIREMENTS/REQUIREMENT_OBJECT";
        private const string XPATH_SELECTHIERARCHICALLINKS = "SESSION/HIERARCHICAL_LINKS/REQUIREMENTS_TREE/H_LINK";
        private const string XPATH_SELECTLOGICALLINKS = "SESSION/GENERAL_LINKS/REQ_REQ_RELATION/L_LINK";

        /// <summary>
        /// A root is any requirement with no parent hierarchical links.
        /// </summary>
        private static List<DetachedReqObject> GetRootReqList(DetachedObjectStore detachedObjectStore)
        {
            // An empty store gives an empty list, so the merge form gets no roots.
            List<DetachedReqObject> rootReqList = new List<DetachedReqObject>();

            foreach (DetachedReqObject req in detachedObjectStore.GetReqObjects())
            {
                // RunRifImport calls this only after every link has been added to the store, so
                // roots are judged against the full set of hierarchical links.
                if (req.ParentHLinks.Count == 0)
                {
                    rootReqList.Add(req);
                }
            }
            return rootReqList;
        }
        #endregion

        #region Icons

        private static void FillStateImageList(SmSession smSession, ImageList imageList)
        {
            // Key "-1" maps to an empty icon, to be used where no state icon applies.
            imageList.Images.Add("-1", Properties.Resources.EmptyIcon);

            string iconpath = Path.Combine(smSession.Config.HomeDirectory, STATE_ICONS_PATH);
            // One query returns every object of the State class, with its object id and icon file
            // name.
            var reqQuery = smSession.ObjectStore.NewQuery();
            var queryDef = reqQuery.QueryDefinition;

            short stateClassId = ToolBox.ClassIDFromClassName(smSession, "State");
            queryDef.Roles.Add(stateClassId, "F");
            queryDef.Select.Add("OBJECT_ID", "F", true);
            queryDef.Select.Add("TDM_IMAGE", "F", false);
            reqQuery.Run();
            var records = reqQuery.QueryResult;

            for (int i = 0; i < records.RecordCount; i++)
            {
                // The object id becomes the image key as a string, so state 42 is stored under
                // "42".
                int stateObjectId = records.GetRecord(i).get_ValueAsInteger("OBJECT_ID");
                string stateIconName = records.GetRecord(i).get_ValueAsString("TDM_IMAGE");
                // These two state icons are swapped for their "Last" variants before loading.
                if (stateIconName == "ST Checked In.ico") stateIconName = "ST Checked In Last.ico";
                if (stateIconName == "ST Released.ico") stateIconName = "ST Released Last.ico";
                string stateIconFile = Path.Combine(iconpath, stateIconName);

                // States whose icon file is missing get no entry, so the key lookup for that state
                // finds nothing.
                if (System.IO.File.Exists(stateIconFile))
                {
                    Image stateIconImage = new Bitmap(stateIconFile);
                    imageList.Images.Add(stateObjectId.ToString(), stateIconImage);
                }
            }
        }

        /// <summary>
        /// Icons are keyed by leaf class name, using only the displayed icon of each class.
        /// </summary>
        private static void FillClassImageList(SmSession smSession, ImageList imageList)
        {
            string folder = Path.Combine(smSession.Config.HomeDirectory, CLASS_ICONS_PATH);

            // Only leaf classes under Requirements get icons; the normal and changed icon names
            // are read but not used.
            ISmClass reqClass = smSession.MetaInfo.get_SmClassByName("Requirements");
            ISmClasses subClasses = reqClass.LeafClasses;
            for (int i = 0; i < subClasses.Count; i++)
            {
                ISmClass subClass = subClasses[i];
                string normalIcon, changedIcon, displayedIcon;
                subClass.GetIcons(out normalIcon, out changedIcon, out displayedIcon);

                string filename = Path.Combine(folder, displayedIcon);
                if (System.IO.File.Exists(filename))
                {
                    Image image = new Bitmap(filename);
                    // The key is the class name, the same name that p_ClassName and
                    // ClassIDFromClassName use elsewhere in the import.
                    imageList.Images.Add(subClass.Name, image);
                }
            }

        }


        #endregion

        #region Import

        /// <summary>
        /// Asks for a RIF file, reads it through the XSL into a SESSION document, shows its
        /// requirements in the merge tree and, when the user applies, carries out the choices.
        /// </summary>
        public static void RunRifImport(SmSession smSession, SmRecList.ISmRecordList smRecList)
        {
            // Only the first returned path is used; an empty or null path ends the import before
            // any file is read.
            string rifFile = ToolBox.OpenFileDialog("RIF file to import", "RIF files (*.rif;*.xml)|*.rif;*.xml|All files (*.*)|*.*", false)[0];
            if (string.IsNullOrEmpty(rifFile))
            {
                return;
            }

            // The XSL ships beside the add-in.
            string xslFile = Path.Combine(Path.GetDirectoryName(typeof(RifImport).Assembly.Location), XSL_FILENAME);
            XslCompiledTransform xslTransform = new XslCompiledTransform();
            // The stylesheet is loaded and compiled again on each import.
            xslTransform.Load(xslFile);
            XmlDocument sessionDocument = new XmlDocument();
            using (StreamReader rifReader = new StreamReader(rifFile, ENCODING_RIF))
            using (XmlReader rifXmlReader = XmlReader.Create(rifReader))
            using (MemoryStream sessionStream = new MemoryStream())
            {
                xslTransform.Transform(rifXmlReader, null, sessionStream);
                // The transform leaves the stream at its end, so it is rewound before loading;
                // otherwise Load would find nothing to read.
                sessionStream.Position = 0;
                sessionDocument.Load(sessionStream);
            }
            if (DEBUG_MODE)
            {
                // For example, with the XSL named "RIF to ZENMEZO.xsl" the copy is saved in the
                // temp folder as "RIF to ZENMEZO.xml".
                sessionDocument.Save(Path.Combine(TEMP_PATH, Path.GetFileNameWithoutExtension(XSL_FILENAME) + ".xml"));
            }

            // Requirements first: the links look their ends up in the store.
            DetachedObjectStore detachedObjectStore = new DetachedObjectStore();
            foreach (XmlNode reqNode in sessionDocument.SelectNodes(XPATH_SELECTREQUIREMENTS))
            {
                detachedObjectStore.AddObject(new DetachedReqObject(smSession, reqNode));
            }
            foreach (XmlNode hLinkNode in sessionDocument.SelectNodes(XPATH_SELECTHIERARCHICALLINKS))
            {
                // Each link is given the store so it can find the requirements at both of its
                // ends.
                detachedObjectStore.AddObject(new DetachedHierLink(smSession, hLinkNode, detachedObjectStore));
            }
            foreach (XmlNode lLinkNode in sessionDocument.SelectNodes(XPATH_SELECTLOGICALLINKS))
            {
                detachedObjectStore.AddObject(new DetachedLogLink(smSession, lLinkNode, detachedObjectStore));
            }

            MergeForm mergeForm = new MergeForm(smSession);
            FillStateImageList(smSession, mergeForm.StateImageList);
            FillClassImageList(smSession, mergeForm.ClassImageList);
            // Only the roots are handed over; the form reaches the other requirements through
            // their links.
            mergeForm.RootReqObjects = GetRootReqList(detachedObjectStore);
            // Any result other than OK discards the whole import, and nothing is written to the
            // repository.
            if (mergeForm.ShowDialog() == DialogResult.OK)
            {
                ApplyMergeObjects(smSession, mergeForm.GetMergeObjectList());
            }
        }

        /// <summary>
        /// Carries out the choices: the tree's order puts parents before their children; logical
        /// links come after all the requirements they join.
        /// </summary>
        private static void ApplyMergeObjects(SmSession smSession, List<MergeObject> mergeObjects)
        {
            SMTTools smtTools = new SMTTools(smSession);
            Dictionary<DetachedReqObject, ISmObject> createdObjects = new Dictionary<DetachedReqObject, ISmObject>();
            short logicalLinkClassId = ToolBox.ClassIDFromClassName(smSession, Application.LINKNAME_REQUIREMENTS_REQUIREMENTS);

            // In the first pass, entries whose link is null or hierarchical are handled, and in
            // the second pass only logical links. Within each pass the list order from the form is
            // kept.
            foreach (bool logical in new bool[] { false, true })
            {
                foreach (MergeObject mergeObject in mergeObjects)
                {
                    if ((mergeObject.p_LinkObject is DetachedLogLink) != logical)
                    {
                        continue;
                    }
                    DetachedReqObject reqObject = mergeObject.TargetObject;
                    DetachedLogLink logLink = mergeObject.p_LinkObject as DetachedLogLink;
                    DetachedHierLink hierLink = mergeObject.p_LinkObject as DetachedHierLink;
                    switch (mergeObject.MergeChoice)
                    {
                        case PossibleChoice.Create:
                            if (logLink != null)
                            {
                                // Each end is resolved through FindSmObject, so a requirement
                                // created earlier in this run is linked rather than looked up in
                                // the database.
                                FindSmObject(smSession, createdObjects, logLink.ReqObject1).LinkOneLevelEx(logicalLinkClassId,
                                    FindSmObject(smSession, createdObjects, logLink.ReqObject2), null, smSession.ObjectStore.DefaultBehavior);
                                break;
                            }
                            ISmObject newObject = smtTools.CreateNewSmObject(ToolBox.ClassIDFromClassName(smSession, reqObject.p_ClassName));
                            foreach (KeyValuePair<string, string> attribute in reqObject.Attributes)
                            {
                                ToolBox.FillAttributeInObject(ref newObject, attribute.Key, attribute.Value);
                            }
                            // The object is inserted before it is recorded, so later entries that
                            // find it in createdObjects get an object that already exists in the
                            // repository.
                            smtTools.InsertSmObject(newObject);
                            // Recording it here lets children processed later in the same pass
                            // attach to this new object.
                            createdObjects[reqObject] = newObject;
                            // A root stays without a parent: its hierarchical paths start with it.
                            if (hierLink != null)
                            {
                                // The parent comes first in the list, so it is found in
                                // createdObjects if it was created in this run, or otherwise in
                                // the database.
                                smtTools.HierarchicalLinkObjectToCaptureModule(newObject, FindSmObject(smSession, createdObjects, hierLink.ParentReqObject));
                            }
                            break;

                        case PossibleChoice.Merge:
                        case PossibleChoice.OverWrite:
                            // Merge writes the attributes the RIF carries; OverWrite all of them,
                            // emptying those the RIF does not carry.
                            ISmObject smObject = FindSmObject(smSession, createdObjects, reqObject);
                            // The loop runs over the class's own attributes, so a RIF attribute
                            // the class does not define is never written. For example, if the
                            // class has A, B and C and the RIF carries only A, Merge writes A,
                            // while OverWrite writes A and empties B and C.
                            for (int i = 0; i < smObject.SmClass.Attributes.Count; i++)
                            {
                                string attributeName = smObject.SmClass.Attributes[i].Name;
                                string attributeValue;
                                if (reqObject.Attributes.TryGetValue(attributeName, out attributeValue))
                                {
                                    ToolBox.FillAttributeInObject(ref smObject, attributeName, attributeValue);
                                }
                                else if (mergeObject.MergeChoice == PossibleChoice.OverWrite)
                                {
                                    ToolBox.FillAttributeInObject(ref smObject, attributeName, string.Empty);
                                }
                            }
                            // The object is saved once, after all its attributes have been set.
                            smObject.UpdateEx(smSession.ObjectStore.DefaultBehavior);
                            break;

                        case PossibleChoice.Unlink:
                            if (logLink != null)
                            {
                                // Logical links are removed between the two resolved ends, using
                                // the same link class that Create uses.
                                FindSmObject(smSession, createdObjects, logLink.ReqObject1).UnLinkEx(logicalLinkClassId,
                                    FindSmObject(smSession, createdObjects, logLink.ReqObject2), smSession.ObjectStore.DefaultBehavior);
                            }
                            else
                            {
                                // Otherwise the entry is treated as hierarchical, and the link is
                                // removed from the parent using the child class's default
                                // hierarchical link class.
                                ISmObject childObject = FindSmObject(smSession, createdObjects, hierLink.ChildReqObject);
                                FindSmObject(smSession, createdObjects, hierLink.ParentReqObject).UnLinkEx(childObject.SmClass.DefaultHierachicalClassId,
                                    childObject, smSession.ObjectStore.DefaultBehavior);
                            }
                            break;

                        // No repository call is made, so the object and its links stay as they
                        // are.
                        case PossibleChoice.KeepUnchanged:
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// The SmarTeam object of a requirement: the one created by this import, else the one in
        /// the database.
        /// </summary>
        private static ISmObject FindSmObject(SmSession smSession, Dictionary<DetachedReqObject, ISmObject> createdObjects, DetachedReqObject reqObject)
        {
            ISmObject smObject;
            // An object created in this run takes precedence over a database lookup for the same
            // detached requirement.
            if (!createdObjects.TryGetValue(reqObject, out smObject))
            {
                smObject = reqObject.CheckDbExistence(smSession);
            }
            if (smObject == null)
            {
                // The exception ends ApplyMergeObjects at this entry, so the entries after it are
                // not processed.
                throw new Exception("The requirement '" + reqObject.p_CseRifPrimaryKey + "' could not be found in SmarTeam.");
            }
            return smObject;
        }

        #endregion

    }

}
