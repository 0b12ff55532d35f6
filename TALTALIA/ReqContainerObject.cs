/*
 * Gives the class names of the four requirement container kinds, each copied from an Application
 * constant, under OR_CLASSNAME_ names.
 */
namespace TALTALIA
{
    /// <summary>
    /// Class names of the requirement containers.
    /// </summary>
    class ReqContainerObject
    {
        public const string OR_CLASSNAME_CHAP = Application.CLASSNAME_REQUIREMENTS_CHAPTER;
        public const string OR_CLASSNAME_FOLD = Application.CLASSNAME_REQUIREMENTS_FOLDER;
        public const string OR_CLASSNAME_INFO = Application.CLASSNAME_REQUIREMENTS_INFORMATION;
        public const string OR_CLASSNAME_MOD = Application.CLASSNAME_REQUIREMENTS_MODULE;
    }
}
