// Stand-in for SmarTeam's meta information: the classes (table SM_CLASSES) and their attributes
// (table SM_ATTRIBUTES) of the vault database.
using System;
using System.Collections.Generic;
using System.Data;

namespace SmApplic
{
    public partial class ISmMetaInfo
    {
        internal readonly ISmSession Session;
        List<ISmClass> classes;

        internal ISmMetaInfo(ISmSession session)
        {
            Session = session;
        }

        internal List<ISmClass> Classes
        {
            get
            {
                if (classes == null)
                {
                    classes = new List<ISmClass>();
                    foreach (DataRow row in Session.Db.Query("SELECT CLASS_ID, CLASS_NAME, TABLE_NAME, SUPER_CLASS_ID, CLASS_TYPE FROM SM_CLASSES ORDER BY CLASS_ID").Rows)
                        classes.Add(new ISmClass(this, row));
                }
                return classes;
            }
        }

        /// <summary>The class with this id, or null.</summary>
        public ISmClass SmClass(short classId) => Classes.Find(c => c.ClassId == classId);

        /// <summary>The class with this name, or null.</summary>
        public ISmClass SmClassByName(string name) => Classes.Find(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));

        public ISmClass get_SmClass(short classId) => SmClass(classId);

        public ISmClass get_SmClassByName(string name) => SmClassByName(name);
    }

    public partial class ISmClass
    {
        readonly ISmMetaInfo metaInfo;
        ISmClassAttributes attributes;

        internal ISmClass(ISmMetaInfo metaInfo, DataRow row)
        {
            this.metaInfo = metaInfo;
            ClassId = Convert.ToInt16(row["CLASS_ID"]);
            Name = (string)row["CLASS_NAME"];
            TableName = (string)row["TABLE_NAME"];
            SuperClassId = Convert.ToInt16(row["SUPER_CLASS_ID"]);
            ClassTypeCode = Convert.ToInt16(row["CLASS_TYPE"]);
        }

        /// <summary>SM_CLASSES.CLASS_TYPE: 0 object class, 1 link class, 2 lookup class.</summary>
        internal readonly short ClassTypeCode;

        public short ClassId { get; private set; }

        public string Name { get; private set; }

        public string TableName { get; private set; }

        /// <summary>The class whose table holds this class's objects (a superclass names itself).</summary>
        public short SuperClassId { get; private set; }

        /// <summary>The class's own attributes and those of its superclass.</summary>
        public ISmClassAttributes Attributes
        {
            get
            {
                if (attributes == null)
                    attributes = new ISmClassAttributes(metaInfo.Session.Db.Query(
                        "SELECT CLASS_ID, ATTR_NAME, EXTERNAL_NAME, DATA_TYPE, REFERENCED_CLASS_ID FROM SM_ATTRIBUTES WHERE CLASS_ID IN (@p0, @p1) ORDER BY ATTR_ORDER, ATTR_NAME",
                        ClassId, SuperClassId));
                return attributes;
            }
        }
    }

    public partial class ISmClassAttributes
    {
        readonly List<ISmClassAttribute> items = new List<ISmClassAttribute>();

        internal ISmClassAttributes(DataTable rows)
        {
            foreach (DataRow row in rows.Rows)
                items.Add(new ISmClassAttribute(row));
        }

        public int Count => items.Count;

        public ISmClassAttribute this[int index] => items[index];

        public ISmClassAttribute ItemByIndex(int index) => items[index];

        /// <summary>The attribute of this column name, or null.</summary>
        public ISmClassAttribute ItemByName(string name) => items.Find(a => string.Equals(a.Name, name, StringComparison.OrdinalIgnoreCase));
    }

    public partial class ISmClassAttribute
    {
        internal ISmClassAttribute(DataRow row)
        {
            Name = (string)row["ATTR_NAME"];
            ExternalName = (string)row["EXTERNAL_NAME"];
            DataTypeCode = Convert.ToInt16(row["DATA_TYPE"]);
            ReferencedClassId = Convert.ToInt32(row["REFERENCED_CLASS_ID"]);
            DefiningClassId = Convert.ToInt16(row["CLASS_ID"]);
        }

        /// <summary>SM_ATTRIBUTES.DATA_TYPE.</summary>
        internal readonly short DataTypeCode;

        /// <summary>The class that defines the attribute (SM_ATTRIBUTES.CLASS_ID).</summary>
        internal readonly short DefiningClassId;

        /// <summary>The column name.</summary>
        public string Name { get; private set; }

        public string ExternalName { get; private set; }

        /// <summary>The lookup class of a reference attribute, else -1.</summary>
        public int ReferencedClassId { get; private set; }
    }
}
