// Stand-in for SmarTeam's record lists (SmRecList): a record is one row of attribute values by
// column name, a record list the rows of a query. A column the record does not hold reads as empty.
using System;
using System.Data;
using System.Globalization;

namespace SmRecList
{
    public partial class SmRecord
    {
        readonly DataRow row;

        internal SmRecord(DataRow row)
        {
            this.row = row;
        }

        /// <summary>The value of the column, or null when it is NULL or not held.</summary>
        public object Value(string name)
        {
            if (!row.Table.Columns.Contains(name) || row.IsNull(name))
                return null;
            return row[name];
        }

        public string ValueAsString(string name) => Convert.ToString(Value(name), CultureInfo.CurrentCulture);

        public object get_Value(string name) => Value(name) ?? string.Empty;

        public string get_ValueAsString(string name) => ValueAsString(name);
    }

    /// <summary>The members of a record list; SmRecordList is the same object under its other name.</summary>
    public partial class ISmRecordList
    {
        internal readonly DataTable Rows;

        internal ISmRecordList(DataTable rows)
        {
            Rows = rows;
        }

        public int RecordCount => Rows.Rows.Count;

        public SmRecord GetRecord(int index) => new SmRecord(Rows.Rows[index]);

        public object Value(string name, int index) => GetRecord(index).Value(name);

        public string ValueAsString(string name, int index) => GetRecord(index).ValueAsString(name);

        public object get_Value(string name, int index) => Value(name, index);

        public string get_ValueAsString(string name, int index) => ValueAsString(name, index);
    }

    public partial class SmRecordList : ISmRecordList
    {
        internal SmRecordList(DataTable rows) : base(rows)
        {
        }
    }
}
