using TALTALIA.Controls;
using TALTALIA.Objects;
using SmApplic;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace TALTALIA
{
    class RifImport
    {
        #region Memberdata

        public const bool DEBUG_MODE = true;
        public const string XSL_FILENAME = "RIF to ZENMEZO.xsl";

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

        public static Encoding ENCODING_RIF = Encoding.UTF8;
        public static String TEMP_PATH = System.IO.Path.GetTempPath();
        #endregion

        #region XML

        private const string XPATH_SELECTREQUIREMENTS = "SESSION/CLASSES/REQUIREMENTS/REQUIREMENT_OBJECT";
        private const string XPATH_SELECTHIERARCHICALLINKS = "SESSION/HIERARCHICAL_LINKS/REQUIREMENTS_TREE/H_LINK";
        private const string XPATH_SELECTLOGICALLINKS = "SESSION/GENERAL_LINKS/REQ_REQ_RELATION/L_LINK";

        /// <summary>
        /// A root is any requirement with no parent hierarchical links.
        /// </summary>
        private static List<DetachedReqObject> GetRootReqList(DetachedObjectStore detachedObjectStore)
        {
            List<DetachedReqObject> rootReqList = new List<DetachedReqObject>();

            foreach (DetachedReqObject req in detachedObjectStore.GetReqObjects())
            {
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
                    imageList.Images.Add(subClass.Name, image);
                }
            }

        }


        #endregion

    }

}
