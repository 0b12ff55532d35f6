// Stand-in for SmarTeam's object store: objects as rows of their class's table, simple SQL
// queries, and lookup lists (the rows of a lookup class's table).
using System;
using System.Collections.Generic;
using System.Data;
using SmRecList;

namespace SmApplic
{
    public partial class ISmObjectStore
    {
        public readonly ISmSession Session;

        internal ISmObjectStore(ISmSession session)
        {
            Session = session;
        }

        public ISmSimpleQuery NewSimpleQuery() => new ISmSimpleQuery(Session);

        /// <summary>The object of that class (or of a class sharing its table), or null.</summary>
        public ISmObject RetrieveObject(short classId, int objectId)
        {
            ISmClass smClass = Session.MetaInfo.SmClass(classId);
            if (smClass == null)
                return null;
            DataTable rows = Session.Db.Query("SELECT * FROM " + smClass.TableName + " WHERE OBJECT_ID = @p0", objectId);
            return rows.Rows.Count == 0 ? null : new ISmObject(Session, new SmRecord(rows.Rows[0]));
        }

        /// <summary>The items of a lookup class.</summary>
        public ISmLookUpObjects GetLookUpList(short classId)
        {
            ISmClass smClass = Session.MetaInfo.SmClass(classId);
            return new ISmLookUpObjects(Session.Db.Query(
                "SELECT OBJECT_ID, UNIQUE_NAME, DISPLAY_NAME, IS_DEFAULT FROM " + smClass.TableName + " WHERE CLASS_ID = @p0 ORDER BY OBJECT_ID", classId));
        }
    }

    public partial class ISmObject
    {
        readonly ISmSession session;

        internal ISmObject(ISmSession session, SmRecord data)
        {
            this.session = session;
            Data = data;
        }

        /// <summary>The object's row: its attributes by column name.</summary>
        public SmRecord Data { get; set; }

        public short ClassId => Convert.ToInt16(Data.Value("CLASS_ID"));

        public int ObjectId => Convert.ToInt32(Data.Value("OBJECT_ID"));

        public ISmClass SmClass => session.MetaInfo.SmClass(ClassId);
    }

    public enum RunQueryModeEnum
    {
        rqNormal = 0,
    }

    /// <summary>A query that runs its SELECT statement as written.</summary>
    public partial class ISmSimpleQuery
    {
        readonly ISmSession session;

        internal ISmSimpleQuery(ISmSession session)
        {
            this.session = session;
        }

        public RunQueryModeEnum RunQueryMode { get; set; }

        public string SelectStatement { get; set; }

        public ISmRecordList QueryResult { get; private set; }

        public void Run()
        {
            QueryResult = new SmRecordList(session.Db.Query(SelectStatement));
        }
    }

    public partial class ISmLookUpObjects
    {
        readonly List<ISmLookUpObject> items = new List<ISmLookUpObject>();

        internal ISmLookUpObjects(DataTable rows)
        {
            foreach (DataRow row in rows.Rows)
                items.Add(new ISmLookUpObject(row));
        }

        public int Count => items.Count;

        public ISmLookUpObject this[int index] => items[index];

        /// <summary>The item with this unique name, or null.</summary>
        public ISmLookUpObject ItemByUniqueName(string uniqueName) => items.Find(i => string.Equals(i.UniqueName, uniqueName, StringComparison.OrdinalIgnoreCase));
    }

    public partial class ISmLookUpObject
    {
        internal ISmLookUpObject(DataRow row)
        {
            Id = Convert.ToInt32(row["OBJECT_ID"]);
            UniqueName = Convert.ToString(row["UNIQUE_NAME"]);
            DisplayName = Convert.ToString(row["DISPLAY_NAME"]);
            IsDefault = Convert.ToBoolean(row["IS_DEFAULT"]);
        }

        internal readonly bool IsDefault;

        public int Id { get; private set; }

        public string UniqueName { get; private set; }

        public string DisplayName { get; private set; }
    }
}
