// Stand-in for SmarTeam's objects and object store as 003 (TALTALIA) calls them: objects from
// records, new objects with defaults and sequence numbers, inserting, linking (hierarchical and
// general links are rows of link tables: OBJECT_ID1/CLASS_ID1 the parent or source,
// OBJECT_ID2/CLASS_ID2 the child or target), parents, children, relations, lookups, behaviours.
// There are no revisions: an object is its own last revision.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using SmRecList;

namespace SmApplic
{
    public enum ConfirmOperationEnum
    {
        osAssumeAnswer = 1,
    }

    public enum RevisionFilterEnum
    {
    }

    /// <summary>How operations run: the stand-in checks no authorisation and asks nothing.</summary>
    public partial class ISmBehavior
    {
        public bool CheckAuthorization { get; set; } = true;

        public ConfirmOperationEnum ConfirmOperations { get; set; }

        public ISmBehavior Clone() => (ISmBehavior)MemberwiseClone();
    }

    public partial class ISmObjectStore
    {
        ISmBehavior defaultBehavior;

        public ISmBehavior DefaultBehavior => defaultBehavior ?? (defaultBehavior = new ISmBehavior());

        public SmQuery NewQuery() => new SmQuery(Session);

        public ISmQueryDefinition NewQueryDefinition() => new ISmQueryDefinition();

        public ISmSequences Sequences => new ISmSequences(Session);

        /// <summary>The object that the record's CLASS_ID and OBJECT_ID name (plain or role-qualified columns).</summary>
        public ISmObject ObjectFromData(SmRecord record, bool retrieve)
        {
            return RetrieveObject(Convert.ToInt16(record.AnyValue("CLASS_ID")), Convert.ToInt32(record.AnyValue("OBJECT_ID")));
        }

        public ISmObjects ObjectsFromData(ISmRecordList records, bool retrieve)
        {
            var objects = new ISmObjects();
            for (int i = 0; i < records.RecordCount; i++)
                objects.Add(ObjectFromData(records.GetRecord(i), retrieve));
            return objects;
        }

        /// <summary>A new object of the class, not yet inserted: its attributes empty.</summary>
        public ISmObject NewObject(short classId)
        {
            var table = new DataTable();
            foreach (ISmClassAttribute attribute in Session.MetaInfo.SmClass(classId).Attributes.Items)
                table.Columns.Add(attribute.Name, typeof(object));
            DataRow row = table.NewRow();
            row["CLASS_ID"] = classId;
            table.Rows.Add(row);
            return new ISmObject(Session, new SmRecord(row));
        }

        public ISmLookUpObject GetSmLookUp(short classId, int id)
        {
            ISmLookUpObjects items = GetLookUpList(classId);
            for (int i = 0; i < items.Count; i++)
                if (items[i].Id == id)
                    return items[i];
            return null;
        }

        /// <summary>The classes that the link class may join to the object on the side the direction
        /// names (SM_LINK_RULES), or null when there are none.</summary>
        public ISmClasses GetPossibleLinkedClasses(ISmObject smObject, short linkClassId, LinkQueryDirectionEnum direction)
        {
            ISmClass smClass = smObject.SmClass;
            string sql = direction == LinkQueryDirectionEnum.smQDParents
                ? "SELECT DISTINCT CLASS_ID2 C FROM SM_LINK_RULES WHERE LINK_CLASS_ID = @p0 AND CLASS_ID1 IN (@p1, @p2) ORDER BY 1"
                : "SELECT DISTINCT CLASS_ID1 C FROM SM_LINK_RULES WHERE LINK_CLASS_ID = @p0 AND CLASS_ID2 IN (@p1, @p2) ORDER BY 1";
            ISmClasses classes = Session.MetaInfo.ClassesOf(Session.Db.Query(sql, linkClassId, smClass.ClassId, smClass.SuperClassId), "C");
            return classes.Count == 0 ? null : classes;
        }

        /// <summary>The link classes of hierarchies: those that classes name as their default.</summary>
        internal List<ISmClass> HierarchicalLinkClasses()
        {
            var result = new List<ISmClass>();
            foreach (DataRow row in Session.Db.Query("SELECT DISTINCT DEFAULT_HIER_CLASS_ID FROM SM_CLASS_DETAILS WHERE DEFAULT_HIER_CLASS_ID > 0").Rows)
                result.Add(Session.MetaInfo.SmClass(Convert.ToInt16(row[0])));
            return result;
        }

        internal int NextObjectId(string table) => Convert.ToInt32(Session.Db.Scalar("SELECT COALESCE(MAX(OBJECT_ID), 0) + 1 FROM " + table));

        internal void InsertLink(short linkClassId, ISmObject first, ISmObject second)
        {
            string table = Session.MetaInfo.SmClass(linkClassId).TableName;
            Session.Db.Execute("INSERT INTO " + table + " (OBJECT_ID, CLASS_ID, OBJECT_ID1, CLASS_ID1, OBJECT_ID2, CLASS_ID2) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                NextObjectId(table), linkClassId, first.ObjectId, first.ClassId, second.ObjectId, second.ClassId);
        }
    }

    public partial class ISmObject
    {
        public ISmObjectStore ObjectStore => session.ObjectStore;

        public object get_Value(string name) => Data.get_Value(name);

        /// <summary>Sets an attribute; the object's identity (CLASS_ID, OBJECT_ID) is the store's and stays.</summary>
        public void set_Value(string name, object value)
        {
            if (!string.Equals(name, "CLASS_ID", StringComparison.OrdinalIgnoreCase) && !string.Equals(name, "OBJECT_ID", StringComparison.OrdinalIgnoreCase))
                Data.SetValue(name, value);
        }

        /// <summary>Adds the attributes (names separated by ';') to the object's data, empty until refreshed.</summary>
        public void AddAttributes(string names)
        {
            foreach (string name in names.Split(';'))
                if (name.Length > 0 && !Data.Row.Table.Columns.Contains(name))
                    Data.Row.Table.Columns.Add(name, typeof(object));
        }

        /// <summary>Reads the object's attributes again from the database.</summary>
        public void Refresh()
        {
            ISmObject stored = ObjectStore.RetrieveObject(ClassId, ObjectId);
            if (stored != null)
                Data = stored.Data;
        }

        public void Retrieve() => Refresh();

        public ISmObject Clone()
        {
            DataTable table = Data.Row.Table.Clone();
            table.ImportRow(Data.Row);
            return new ISmObject(session, new SmRecord(table.Rows[0]));
        }

        public ISmObject RetrieveLastRevisionObject(RevisionFilterEnum filter) => Clone();

        /// <summary>The objects above this one in the hierarchies.</summary>
        public ISmObjects RetrieveParents(ISmQueryDefinition queryDefinition) => Linked(ObjectStore.HierarchicalLinkClasses(), "2", "1", null);

        /// <summary>The objects below this one in the hierarchies.</summary>
        public ISmObjects RetrieveChildren(ISmQueryDefinition queryDefinition) => Linked(ObjectStore.HierarchicalLinkClasses(), "1", "2", null);

        /// <summary>The objects joined to this one by general links (either way), each with its link;
        /// a role "S" in the definition keeps those of that class.</summary>
        public ISmCompositeObjects RetrieveRelationsAndLinks(ISmQueryDefinition queryDefinition)
        {
            var generalLinks = new List<ISmClass>();
            List<ISmClass> hierarchical = ObjectStore.HierarchicalLinkClasses();
            foreach (ISmClass smClass in session.MetaInfo.Classes)
                if (smClass.ClassTypeCode == 1 && !hierarchical.Exists(h => h.ClassId == smClass.ClassId))
                    generalLinks.Add(smClass);
            short filterClassId = 0;
            bool filter = queryDefinition != null && queryDefinition.Roles.Items.TryGetValue("S", out filterClassId);
            var result = new ISmCompositeObjects();
            var links = new List<ISmObject>();
            ISmObjects targets = Linked(generalLinks, "1", "2", links);
            ISmObjects sources = Linked(generalLinks, "2", "1", links);
            for (int i = 0; i < targets.Count + sources.Count; i++)
            {
                ISmObject other = i < targets.Count ? targets[i] : sources[i - targets.Count];
                if (!filter || other.SmClass.Is(filterClassId))
                    result.Items.Add(new ISmCompositeObject(other, links[i]));
            }
            return result;
        }

        /// <summary>The objects at the other end of the link rows where this object is on side "mine".</summary>
        ISmObjects Linked(List<ISmClass> linkClasses, string mine, string other, List<ISmObject> links)
        {
            var objects = new ISmObjects();
            foreach (ISmClass linkClass in linkClasses)
                foreach (DataRow row in session.Db.Query("SELECT * FROM " + linkClass.TableName + " WHERE OBJECT_ID" + mine + " = @p0 AND CLASS_ID" + mine + " = @p1 ORDER BY OBJECT_ID",
                    ObjectId, ClassId).Rows)
                {
                    ISmObject linked = ObjectStore.RetrieveObject(Convert.ToInt16(row["CLASS_ID" + other]), Convert.ToInt32(row["OBJECT_ID" + other]));
                    if (linked == null)
                        continue;
                    objects.Add(linked);
                    links?.Add(new ISmObject(session, new SmRecord(row)));
                }
            return objects;
        }

        public void SetDefaultValues()
        {
            foreach (ISmClassAttribute attribute in SmClass.Attributes.Items)
                if (attribute.DefaultValue != null)
                    set_Value(attribute.Name, attribute.DefaultValue);
        }

        /// <summary>Inserts the object into its superclass's table with a new object id.</summary>
        public void InsertEx(ISmBehavior behavior)
        {
            string table = session.MetaInfo.SmClass(SmClass.SuperClassId).TableName;
            Data.SetValue("OBJECT_ID", ObjectStore.NextObjectId(table));
            var columns = new List<string>();
            var values = new List<object>();
            foreach (ISmClassAttribute attribute in SmClass.Attributes.Items)
            {
                object value = Data.Value(attribute.Name);
                if (value == null)
                    continue;
                columns.Add(attribute.Name);
                values.Add(value);
            }
            var parameters = new string[values.Count];
            for (int i = 0; i < parameters.Length; i++)
                parameters[i] = "@p" + i;
            session.Db.Execute("INSERT INTO " + table + " (" + string.Join(", ", columns) + ") VALUES (" + string.Join(", ", parameters) + ")", values.ToArray());
        }

        /// <summary>Writes the object's attributes to its row.</summary>
        public void UpdateEx(ISmBehavior behavior)
        {
            var assignments = new List<string>();
            var values = new List<object>();
            foreach (ISmClassAttribute attribute in SmClass.Attributes.Items)
                if (attribute.Name != "OBJECT_ID" && attribute.Name != "CLASS_ID" && Data.Row.Table.Columns.Contains(attribute.Name))
                {
                    assignments.Add(attribute.Name + " = @p" + values.Count);
                    values.Add(Data.Value(attribute.Name));
                }
            values.Add(ObjectId);
            session.Db.Execute("UPDATE " + session.MetaInfo.SmClass(SmClass.SuperClassId).TableName + " SET " + string.Join(", ", assignments)
                + " WHERE OBJECT_ID = @p" + (values.Count - 1), values.ToArray());
        }

        /// <summary>Removes the links of that class between this object and the other one.</summary>
        public void UnLinkEx(short linkClassId, ISmObject other, ISmBehavior behavior)
        {
            session.Db.Execute("DELETE FROM " + session.MetaInfo.SmClass(linkClassId).TableName
                + " WHERE (OBJECT_ID1 = @p0 AND CLASS_ID1 = @p1 AND OBJECT_ID2 = @p2 AND CLASS_ID2 = @p3)"
                + " OR (OBJECT_ID1 = @p2 AND CLASS_ID1 = @p3 AND OBJECT_ID2 = @p0 AND CLASS_ID2 = @p1)",
                ObjectId, ClassId, other.ObjectId, other.ClassId);
        }

        /// <summary>Links this object under the parent with the link class.</summary>
        public void LinkToParentEx(short linkClassId, ISmObject parent, SmRecord linkAttributes, ISmBehavior behavior)
        {
            ObjectStore.InsertLink(linkClassId, parent, this);
        }

        /// <summary>Links this object (source) to the other one (target) with the link class.</summary>
        public void LinkOneLevelEx(short linkClassId, ISmObject other, SmRecord linkAttributes, ISmBehavior behavior)
        {
            ObjectStore.InsertLink(linkClassId, this, other);
        }

        /// <summary>Puts this object on the desktop of the root object: links it to the root.</summary>
        public void AddToDesktopEx(ISmObject rootObject, short linkClassId, ISmBehavior behavior, out ISmObject newRootObject, out ISmObject newObject)
        {
            ObjectStore.InsertLink(linkClassId, this, rootObject);
            newRootObject = rootObject;
            newObject = this;
        }
    }

    public partial class ISmObjects
    {
        readonly List<ISmObject> items = new List<ISmObject>();

        public int Count => items.Count;

        public ISmObject this[int index] => items[index];

        public void Add(ISmObject smObject) => items.Add(smObject);

        /// <summary>The index of the object with the same class and object id, or -1.</summary>
        public int IndexOf(ISmObject smObject) => items.FindIndex(o => o.ClassId == smObject.ClassId && o.ObjectId == smObject.ObjectId);
    }

    /// <summary>An object with the link that joins it (item 0 the object, item 1 the link).</summary>
    public partial class ISmCompositeObject
    {
        readonly ISmObject[] items;

        internal ISmCompositeObject(params ISmObject[] items)
        {
            this.items = items;
        }

        public ISmObject ItemByIndex(int index) => items[index];

        public ISmCompositeObject Clone() => new ISmCompositeObject(Array.ConvertAll(items, i => i.Clone()));
    }

    public partial class ISmCompositeObjects
    {
        internal readonly List<ISmCompositeObject> Items = new List<ISmCompositeObject>();

        public int Count => Items.Count;

        public ISmCompositeObject this[int index] => Items[index];
    }

    /// <summary>The sequences (SM_SEQUENCES) that number attributes (SM_ATTRIBUTE_DETAILS.SEQ_NAME).</summary>
    public partial class ISmSequences
    {
        readonly ISmSession session;

        internal ISmSequences(ISmSession session)
        {
            this.session = session;
        }

        /// <summary>The sequence of the attribute, or null.</summary>
        public ISmSequence ItemByAttribute(ISmClassAttribute attribute) => attribute.SequenceName == null ? null : new ISmSequence(session, attribute.SequenceName);

        public ISmSequence get_ItemByAttribute(ISmClassAttribute attribute) => ItemByAttribute(attribute);
    }

    public partial class ISmSequence
    {
        readonly ISmSession session;
        readonly string name;

        internal ISmSequence(ISmSession session, string name)
        {
            this.session = session;
            this.name = name;
        }

        /// <summary>Steps the sequence in the database and returns its new value.</summary>
        public int IncrementGlobal()
        {
            session.Db.Execute("UPDATE SM_SEQUENCES SET CURRENT_VALUE = CURRENT_VALUE + INCREMENT_BY WHERE SEQ_NAME = @p0", name);
            return Convert.ToInt32(session.Db.Scalar("SELECT CURRENT_VALUE FROM SM_SEQUENCES WHERE SEQ_NAME = @p0", name));
        }
    }

    public partial class ISmLookUpObjects
    {
        /// <summary>The default item (IS_DEFAULT), or null.</summary>
        public ISmLookUpObject DefaultObject
        {
            get
            {
                for (int i = 0; i < Count; i++)
                    if (this[i].IsDefault)
                        return this[i];
                return null;
            }
        }
    }

    public partial class ISmLookUpObject
    {
        public string Name => UniqueName;
    }
}

namespace SmRecList
{
    public partial class SmRecord
    {
        internal DataRow Row => row;

        /// <summary>The value of the column, or of the role-qualified column "X.name" when the record has no plain one.</summary>
        internal object AnyValue(string name)
        {
            if (row.Table.Columns.Contains(name))
                return Value(name);
            foreach (DataColumn column in row.Table.Columns)
                if (column.ColumnName.EndsWith("." + name, StringComparison.OrdinalIgnoreCase))
                    return Value(column.ColumnName);
            return null;
        }

        public int ValueAsInteger(string name) => Convert.ToInt32(Value(name) ?? 0, CultureInfo.InvariantCulture);

        public short ValueAsSmallInt(string name) => Convert.ToInt16(Value(name) ?? 0, CultureInfo.InvariantCulture);

        public int get_ValueAsInteger(string name) => ValueAsInteger(name);

        public short get_ValueAsSmallInt(string name) => ValueAsSmallInt(name);

        internal void SetValue(string name, object value)
        {
            if (!row.Table.Columns.Contains(name))
                row.Table.Columns.Add(name, typeof(object));
            row[name] = value ?? DBNull.Value;
        }
    }

    public partial class ISmRecordList
    {
        /// <summary>Adds a copy of the record (its columns join the list's).</summary>
        public int AddRecord(SmRecord record)
        {
            foreach (DataColumn column in record.Row.Table.Columns)
                if (!Rows.Columns.Contains(column.ColumnName))
                    Rows.Columns.Add(column.ColumnName, column.DataType);
            Rows.ImportRow(record.Row);
            return Rows.Rows.Count - 1;
        }
    }

    public partial class SmRecordList
    {
        public SmRecordList() : base(new DataTable())
        {
        }
    }
}
