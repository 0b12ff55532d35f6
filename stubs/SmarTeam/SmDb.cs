// Stand-in for SmarTeam's database layer: the connection of a session to the vault database
// (MariaDB, reached with MySqlConnector). Every value goes in as a parameter @p0, @p1, ...
using System;
using System.Data;
using MySqlConnector;

namespace SmApplic
{
    internal class SmDb : IDisposable
    {
        // The database of the session that opened one last (see ISmSession.Current).
        internal static SmDb Current => ISmSession.Current?.Db;

        readonly MySqlConnection connection;

        internal SmDb(SmDatabase database, string password)
        {
            var builder = new MySqlConnectionStringBuilder
            {
                Server = database.Server,
                Port = database.Port,
                Database = database.Name,
                UserID = database.User,
                Password = password,
                AllowZeroDateTime = true,
                ConvertZeroDateTime = true,
            };
            connection = new MySqlConnection(builder.ConnectionString);
            connection.Open();
            // The Oracle-like database type runs its statements as Oracle SQL.
            if (database.DatabaseType == 2)
                Execute("SET SESSION sql_mode = 'ORACLE'");
        }

        MySqlCommand Command(string sql, object[] values)
        {
            var command = new MySqlCommand(sql, connection);
            for (int i = 0; i < values.Length; i++)
                command.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
            return command;
        }

        internal DataTable Query(string sql, params object[] values)
        {
            lock (connection)
                using (var command = Command(sql, values))
                using (var reader = command.ExecuteReader())
                {
                    var table = new DataTable();
                    for (int i = 0; i < reader.FieldCount; i++)
                    {
                        string name = reader.GetName(i);
                        table.Columns.Add(table.Columns.Contains(name) ? name + "_" + i : name, reader.GetFieldType(i));
                    }
                    var row = new object[reader.FieldCount];
                    while (reader.Read())
                    {
                        reader.GetValues(row);
                        table.Rows.Add(row);
                    }
                    return table;
                }
        }

        internal object Scalar(string sql, params object[] values)
        {
            lock (connection)
                using (var command = Command(sql, values))
                {
                    object value = command.ExecuteScalar();
                    return value == DBNull.Value ? null : value;
                }
        }

        internal int Execute(string sql, params object[] values)
        {
            lock (connection)
                using (var command = Command(sql, values))
                    return command.ExecuteNonQuery();
        }

        public void Dispose()
        {
            connection.Dispose();
        }
    }
}
