namespace TALTALIA.Objects
{
    /// <summary>
    /// A detached object that carries the CSE RIF primary key (CSE_RIF_PRIMARY_KEY), which
    /// matches it with its object in the database.
    /// </summary>
    public abstract class DetachedCseObject : DetachedZenmezoObject
    {
        private string _CseRifPrimaryKey;

        public string p_CseRifPrimaryKey
        {
            get { return this._CseRifPrimaryKey; }
            set { this._CseRifPrimaryKey = value; }
        }
    }
}
