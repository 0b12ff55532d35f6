/*
 * Holds compile-time string constants that name database tables, attributes and a display label,
 * so other code shares a single spelling of each.
 */
namespace TALTALIA
{
    /// <summary>
    /// Has only constants and no instance members; as const values they are compiled into the code
    /// that uses them, so changing one means rebuilding that code.
    /// </summary>
    class Globals
    {
        #region Constants

        public const string CSE_REQUIREMENTS_TABLE_NAME =
                            "TN_PRIMARY_REQUIREMENT";
        public const string CSE_REQUIREMENT_ATTR = "TDMX_REQUIREMENT";
        public const string CSE_CAPTURE_TABLE_NAME =
                            "TN_CAPTURE_MODULE";

        public const string PROJECT_TABLE_NAME = "TN_PROJECT";
        public const string OBJECTID_ATTR_NAME = "OBJECT_ID";
        public const string DESCRIPTION_ATTR_NAME = "TDM_DESCRIPTION";
        public const string INTERNAL_NAME = "Internal Name";
        #region constants for requirements to projects link table
        public const string REQUIREMENTS_PROJECTS_LINK_TABLE_NAME = "TN_LINK_00055";
        #endregion

        #region Links
        /* STRING CONSTANTS */
        public const string RTF_FILE_NAME =
                    "RTF_CONTENT_SRC.rtf";
        #endregion

        #endregion
    }
}
