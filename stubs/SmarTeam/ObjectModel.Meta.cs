// Stand-in for SmarTeam's object model as 003 (TALTALIA) calls it: classes by table name, class
// types, attribute types, defaults and primary identifiers, leaf classes, icons, link classes and
// the classes a link class may join. The extra facts live in the vault's tables SM_CLASS_DETAILS,
// SM_ATTRIBUTE_DETAILS and SM_LINK_RULES (stubs/SmarTeam/30_taltalia.sql).
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using SmRecList;

namespace SmApplic
{
    /// <summary>SM_CLASSES.CLASS_TYPE 0, 1, 2, 3.. in this order.</summary>
    public enum ClassTypeEnum
    {
        smclObject,
        smclLink,
        smclReference,
        smclState,
        smclStateElement,
        smclMultireferenceElement,
        smclPureTable,
        smclRecursiveReference,
        smclVault,
    }

    public enum LinkQueryDirectionEnum
    {
        /// <summary>The object is the parent: the classes it may hold.</summary>
        smQDParents,
        /// <summary>The object is the child: the classes that may hold it.</summary>
        smQDChildren,
    }

    public partial class ISmMetaInfo
    {
        /// <summary>The class with this table name, or null.</summary>
        public ISmClass SmClassByTableName(string tableName) => Classes.Find(c => string.Equals(c.TableName, tableName, StringComparison.OrdinalIgnoreCase));

        public ISmClass get_SmClassByTableName(string tableName) => SmClassByTableName(tableName);

        internal ISmClasses ClassesOf(DataTable rows, string column)
        {
            var result = new ISmClasses();
            foreach (DataRow row in rows.Rows)
                result.Items.Add(SmClass(Convert.ToInt16(row[column])));
            return result;
        }
    }

    public partial class ISmClass
    {
        internal SmDb Db => metaInfo.Session.Db;

        internal ISmMetaInfo Meta => metaInfo;

        public ClassTypeEnum ClassType => (ClassTypeEnum)ClassTypeCode;

        public bool AttributeExists(string name) => Attributes.ItemByName(name) != null;

        public ISmClassAttribute GetAttribute(string name, bool includeSuperClass) => Attributes.ItemByName(name);

        /// <summary>The link class of the class's hierarchy (SM_CLASS_DETAILS), or -1.</summary>
        public short DefaultHierachicalClassId
        {
            get
            {
                object id = Db.Scalar("SELECT DEFAULT_HIER_CLASS_ID FROM SM_CLASS_DETAILS WHERE CLASS_ID = @p0", ClassId);
                return id == null ? (short)-1 : Convert.ToInt16(id);
            }
        }

        public ISmGeneralLinks GeneralLinks => new ISmGeneralLinks(this);

        /// <summary>The subclasses that have no subclass of their own (the class itself when it has none).</summary>
        public ISmClasses LeafClasses
        {
            get
            {
                var leaves = new ISmClasses();
                foreach (ISmClass smClass in metaInfo.Classes)
                    if (smClass.SuperClassId == ClassId && smClass.ClassId != ClassId)
                        leaves.Items.AddRange(smClass.LeafClasses.Items);
                if (leaves.Count == 0)
                    leaves.Items.Add(this);
                return leaves;
            }
        }

        /// <summary>The icon file names of the class (SM_CLASS_DETAILS); empty when it has none.</summary>
        public void GetIcons(out string normalIcon, out string changedIcon, out string displayedIcon)
        {
            DataTable rows = Db.Query("SELECT NORMAL_ICON, CHANGED_ICON, DISPLAYED_ICON FROM SM_CLASS_DETAILS WHERE CLASS_ID = @p0", ClassId);
            normalIcon = changedIcon = displayedIcon = "";
            if (rows.Rows.Count > 0)
            {
                normalIcon = Convert.ToString(rows.Rows[0]["NORMAL_ICON"]);
                changedIcon = Convert.ToString(rows.Rows[0]["CHANGED_ICON"]);
                displayedIcon = Convert.ToString(rows.Rows[0]["DISPLAYED_ICON"]);
            }
        }

        /// <summary>This class and its superclass, the classes that link rules name for it.</summary>
        internal bool Is(short classId) => classId == ClassId || classId == SuperClassId;
    }

    /// <summary>The link classes that join a class with others (SM_LINK_RULES).</summary>
    public partial class ISmGeneralLinks
    {
        readonly ISmClass owner;

        internal ISmGeneralLinks(ISmClass owner)
        {
            this.owner = owner;
        }

        /// <summary>The link classes that join the owner's class with that class, either way round.</summary>
        public ISmClasses GetLinkClasses(short otherClassId) => owner.Meta.ClassesOf(owner.Db.Query(
            "SELECT DISTINCT LINK_CLASS_ID FROM SM_LINK_RULES WHERE (CLASS_ID1 = @p0 AND CLASS_ID2 = @p1) OR (CLASS_ID1 = @p1 AND CLASS_ID2 = @p0) ORDER BY LINK_CLASS_ID",
            owner.ClassId, otherClassId), "LINK_CLASS_ID");
    }

    public partial class ISmClasses
    {
        internal readonly List<ISmClass> Items = new List<ISmClass>();

        public int Count => Items.Count;

        public ISmClass this[int index] => Items[index];
    }

    public partial class ISmClassAttribute
    {
        DataRow details;

        public SmDataTypesEnum AttributeType => (SmDataTypesEnum)DataTypeCode;

        /// <summary>The default value (SM_ATTRIBUTE_DETAILS), or null.</summary>
        public object DefaultValue => Details == null || Details.IsNull("DEFAULT_VALUE") ? null : Details["DEFAULT_VALUE"];

        public bool InPrimaryIdentifier(string name) => Details != null && Convert.ToInt32(Details["IN_PRIMARY_ID"]) != 0;

        public bool get_InPrimaryIdentifier(string name) => InPrimaryIdentifier(name);

        internal string SequenceName => Details == null || Details.IsNull("SEQ_NAME") ? null : (string)Details["SEQ_NAME"];

        DataRow Details
        {
            get
            {
                if (details == null)
                {
                    DataTable rows = SmDb.Current.Query("SELECT DEFAULT_VALUE, IN_PRIMARY_ID, SEQ_NAME FROM SM_ATTRIBUTE_DETAILS WHERE CLASS_ID = @p0 AND ATTR_NAME = @p1", DefiningClassId, Name);
                    if (rows.Rows.Count == 0)
                        return null;
                    details = rows.Rows[0];
                }
                return details;
            }
        }
    }

    public partial class ISmConfiguration
    {
        /// <summary>SmarTeam's home folder: where the stand-in and its ini file are.</summary>
        public string HomeDirectory => Path.GetDirectoryName(typeof(ISmConfiguration).Assembly.Location);
    }
}

namespace SmRecList
{
    /// <summary>SM_ATTRIBUTES.DATA_TYPE.</summary>
    public enum SmDataTypesEnum
    {
        smChar = 0,
        smInteger = 1,
        smShortRef = 4,
        smMemo = 5,
        smOleRef = 6,
        smDTObject = 7,
    }
}

namespace SmApplic
{
    public partial class ISmClassAttributes
    {
        internal List<ISmClassAttribute> Items => items;
    }
}
