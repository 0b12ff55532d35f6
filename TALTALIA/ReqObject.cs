namespace TALTALIA
{
    /// <summary>
    /// Class names of the requirement objects.
    /// </summary>
    class ReqObject
    {
        public const string OR_CLASSNAME_REQ = Application.CLASSNAME_PRIMARY_REQUIREMENT;
        public const string OR_CLASSNAME_DERIVEDREQ = Application.CLASSNAME_DERIVED_REQUIREMENT;
    }
}
