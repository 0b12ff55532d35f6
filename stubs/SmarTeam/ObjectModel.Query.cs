// Stand-in for SmarTeam's queries as 003 (TALTALIA) builds them: roles (F the first class, L a
// link class, S the second class; with a link, F is the link's side 1 and S its side 2), the
// attributes selected per role, and conditions on the roles' attributes, run on the vault
// database. With one role, the result's columns are the attribute names; with more, "role.name".
using System;
using System.Collections.Generic;
using System.Text;
using SmRecList;

namespace SmApplic
{
    public partial class ISmQueryDefinition
    {
        public ISmQueryRoles Roles { get; } = new ISmQueryRoles();

        public ISmQuerySelect Select { get; } = new ISmQuerySelect();

        public ISmQueryWhere Where { get; } = new ISmQueryWhere();

        /// <summary>Whether text conditions compare case-sensitively (else as the database collates).</summary>
        public bool CaseSensitive { get; set; }
    }

    public partial class ISmQueryRoles
    {
        /// <summary>Class id by role name, in the order added (a role added again takes the new class).</summary>
        internal readonly Dictionary<string, short> Items = new Dictionary<string, short>();

        public void Add(short classId, string role) => Items[role] = classId;
    }

    public partial class ISmQuerySelect
    {
        internal readonly List<KeyValuePair<string, string>> Items = new List<KeyValuePair<string, string>>();

        public void Add(string attributeName, string role, bool distinct)
        {
            var item = new KeyValuePair<string, string>(role, attributeName);
            if (!Items.Contains(item))
                Items.Add(item);
        }
    }

    public partial class ISmQueryWhere
    {
        internal readonly List<Condition> Items = new List<Condition>();

        internal class Condition
        {
            internal string Connective, AttributeName, Operator, Role;
            internal object Value;
        }

        /// <summary>A condition "role.attribute operator value", joined to the previous ones by the
        /// connective ("AND" when empty, or "OR").</summary>
        public void Add(string connective, string attributeName, string operatorText, object value, bool isAttribute, string role)
        {
            Items.Add(new Condition { Connective = connective, AttributeName = attributeName, Operator = operatorText, Value = value, Role = role });
        }
    }

    public partial class ISmQuery
    {
        readonly ISmSession session;

        internal ISmQuery(ISmSession session)
        {
            this.session = session;
        }

        public ISmQueryDefinition QueryDefinition { get; } = new ISmQueryDefinition();

        public SmRecordList QueryResult { get; private set; }

        public int RecordCount => QueryResult == null ? 0 : QueryResult.RecordCount;

        public void RunEx(ISmBehavior behavior) => Run();

        public void Run()
        {
            ISmQueryDefinition definition = QueryDefinition;
            Dictionary<string, short> roles = definition.Roles.Items;
            bool qualified = roles.Count > 1;
            var values = new List<object>();
            var sql = new StringBuilder("SELECT ");
            for (int i = 0; i < definition.Select.Items.Count; i++)
            {
                KeyValuePair<string, string> item = definition.Select.Items[i];
                sql.Append(i > 0 ? ", " : "").Append(item.Key).Append('.').Append(item.Value)
                   .Append(" AS `").Append(qualified ? item.Key + "." + item.Value : item.Value).Append('`');
            }
            sql.Append(" FROM ");
            if (roles.ContainsKey("L") && roles.ContainsKey("F") && roles.ContainsKey("S"))
            {
                sql.Append(Table(roles["F"])).Append(" F JOIN ").Append(Table(roles["L"]))
                   .Append(" L ON L.OBJECT_ID1 = F.OBJECT_ID AND L.CLASS_ID1 = F.CLASS_ID JOIN ").Append(Table(roles["S"]))
                   .Append(" S ON L.OBJECT_ID2 = S.OBJECT_ID AND L.CLASS_ID2 = S.CLASS_ID");
                foreach (KeyValuePair<string, short> role in roles)
                    if (role.Key != "F" && role.Key != "L" && role.Key != "S")
                        sql.Append(", ").Append(Table(role.Value)).Append(' ').Append(role.Key);
            }
            else
            {
                bool first = true;
                foreach (KeyValuePair<string, short> role in roles)
                {
                    sql.Append(first ? "" : ", ").Append(Table(role.Value)).Append(' ').Append(role.Key);
                    first = false;
                }
            }
            for (int i = 0; i < definition.Where.Items.Count; i++)
            {
                ISmQueryWhere.Condition condition = definition.Where.Items[i];
                string connective = string.Equals(condition.Connective, "OR", StringComparison.OrdinalIgnoreCase) ? " OR " : " AND ";
                sql.Append(i == 0 ? " WHERE " : connective);
                if (definition.CaseSensitive && condition.Value is string)
                    sql.Append("BINARY ");
                sql.Append(condition.Role).Append('.').Append(condition.AttributeName).Append(' ')
                   .Append(condition.Operator).Append(" @p").Append(values.Count);
                values.Add(condition.Value);
            }
            QueryResult = new SmRecordList(session.Db.Query(sql.ToString(), values.ToArray()));
        }

        string Table(short classId) => session.MetaInfo.SmClass(classId).TableName;
    }

    public partial class SmQuery : ISmQuery
    {
        internal SmQuery(ISmSession session) : base(session)
        {
        }
    }
}
