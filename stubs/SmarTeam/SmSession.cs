// Stand-in for a SmarTeam session (SmApplic.SmSession / ISmSession): the database connection,
// the logged-in user, the meta information, the object store and the configuration values.
using System;
using System.Data;

namespace SmApplic
{
    /// <summary>The members of a session; SmSession is the same object under its other name.</summary>
    public partial class ISmSession
    {
        /// <summary>The session of this process that opened a database last (read by the NLS utilities).</summary>
        internal static ISmSession Current;

        internal readonly SmEngine Engine;
        internal SmDb Db;
        ISmMetaInfo metaInfo;
        ISmObjectStore objectStore;

        internal ISmSession(SmEngine engine)
        {
            Engine = engine;
            UserMetaInfo = new ISmUserMetaInfo();
            Config = new ISmConfiguration(this);
        }

        public SmDatabase Database { get; private set; }

        public ISmUserMetaInfo UserMetaInfo { get; private set; }

        public ISmConfiguration Config { get; private set; }

        public ISmMetaInfo MetaInfo => metaInfo ?? (metaInfo = new ISmMetaInfo(this));

        public ISmObjectStore ObjectStore => objectStore ?? (objectStore = new ISmObjectStore(this));

        /// <summary>The logged-in user's default language, e.g. "fr-FR".</summary>
        public string DefaultLanguage => UserMetaInfo.User?.Data.ValueAsString("DEFAULT_LANGUAGE");

        public void OpenDatabaseConnection(string alias, string password, bool savePassword)
        {
            for (int i = 0; i < Engine.Databases.Count; i++)
                if (string.Equals(Engine.Databases[i].Alias, alias, StringComparison.OrdinalIgnoreCase))
                {
                    Db = new SmDb(Engine.Databases[i], password);
                    Database = Engine.Databases[i];
                    Current = this;
                    return;
                }
            throw new ArgumentException("Unknown database alias: " + alias);
        }

        public void UserLogin(string userName, string password)
        {
            DataTable user = Db.Query("SELECT OBJECT_ID, CLASS_ID FROM SM_USERS WHERE LOGIN = @p0 AND USER_PASSWORD = SHA2(@p1, 256)",
                userName, password ?? "");
            if (user.Rows.Count == 0)
                throw new UnauthorizedAccessException("Invalid user name or password: " + userName);
            UserMetaInfo.User = ObjectStore.RetrieveObject(Convert.ToInt16(user.Rows[0]["CLASS_ID"]), Convert.ToInt32(user.Rows[0]["OBJECT_ID"]));
        }

        internal void Close()
        {
            Db?.Dispose();
            Db = null;
            if (Current == this)
                Current = null;
        }
    }

    public partial class SmSession : ISmSession
    {
        internal SmSession(SmEngine engine) : base(engine)
        {
        }
    }

    public partial class ISmUserMetaInfo
    {
        /// <summary>The logged-in user, an object of the class "Users".</summary>
        public ISmObject User { get; internal set; }
    }

    /// <summary>The configuration values (table SM_CONFIG), by path such as "$Admin\System Font\FontName".</summary>
    public partial class ISmConfiguration
    {
        readonly ISmSession session;

        internal ISmConfiguration(ISmSession session)
        {
            this.session = session;
        }

        /// <summary>The value at the path, or null when none is configured.</summary>
        public string Value(string path) => (string)session.Db.Scalar("SELECT CONFIG_VALUE FROM SM_CONFIG WHERE CONFIG_PATH = @p0", path);

        public string get_Value(string path) => Value(path);
    }
}
