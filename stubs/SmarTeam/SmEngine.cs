// Stand-in for SmarTeam's engine (SmApplic.SmEngine): reads its settings from the ini file that
// Init gets (the configuration name and the databases) and opens sessions on those databases.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace SmApplic
{
    [ProgId("SmApplic.SmEngine")]
    public partial class SmEngine
    {
        Dictionary<string, Dictionary<string, string>> settings;
        readonly List<ISmSession> sessions = new List<ISmSession>();

        public string ConfigurationName { get; private set; }

        public SmDatabases Databases { get; private set; }

        /// <summary>Reads the ini file: a relative name is looked for in the current folder, then beside this library.</summary>
        public void Init(string iniFile)
        {
            string path = iniFile;
            if (!Path.IsPathRooted(path) && !File.Exists(path))
                path = Path.Combine(Path.GetDirectoryName(typeof(SmEngine).Assembly.Location), iniFile);
            settings = ReadIni(path);
            ConfigurationName = Setting("SmarTeam", "ConfigurationName");
            Databases = new SmDatabases();
            for (int i = 0; settings.ContainsKey("Database" + i); i++)
            {
                string section = "Database" + i;
                Databases.Add(new SmDatabase
                {
                    Alias = Setting(section, "Alias"),
                    Server = Setting(section, "Server"),
                    Port = uint.Parse(Setting(section, "Port")),
                    Name = Setting(section, "Name"),
                    User = Setting(section, "User"),
                    Password = Setting(section, "Password"),
                    DatabaseType = short.Parse(Setting(section, "DatabaseType")),
                });
            }
        }

        public SmSession CreateSession(string name, string configurationName)
        {
            if (configurationName != ConfigurationName)
                throw new ArgumentException("Unknown configuration: " + configurationName);
            var session = new SmSession(this);
            sessions.Add(session);
            return session;
        }

        public void Terminate()
        {
            foreach (ISmSession session in sessions)
                session.Close();
            sessions.Clear();
        }

        string Setting(string section, string key)
        {
            Dictionary<string, string> values;
            string value;
            if (settings.TryGetValue(section, out values) && values.TryGetValue(key, out value))
                return value;
            throw new InvalidOperationException("Missing setting [" + section + "] " + key);
        }

        static Dictionary<string, Dictionary<string, string>> ReadIni(string path)
        {
            var result = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
            Dictionary<string, string> section = null;
            foreach (string raw in File.ReadAllLines(path))
            {
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith(";"))
                    continue;
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    section = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                    result[line.Substring(1, line.Length - 2).Trim()] = section;
                }
                else if (section != null && line.Contains("="))
                {
                    int equals = line.IndexOf('=');
                    section[line.Substring(0, equals).Trim()] = line.Substring(equals + 1).Trim();
                }
            }
            return result;
        }
    }

    public partial class SmDatabases
    {
        readonly List<SmDatabase> items = new List<SmDatabase>();

        internal void Add(SmDatabase database) => items.Add(database);

        public int Count => items.Count;

        public SmDatabase this[int index] => items[index];
    }

    /// <summary>A database that the engine's ini file offers.</summary>
    public partial class SmDatabase
    {
        public string Alias { get; internal set; }
        public string Password { get; internal set; }
        /// <summary>2 for an Oracle-like database, 4 for SQL Server.</summary>
        public short DatabaseType { get; internal set; }
        internal string Server, Name, User;
        internal uint Port;
    }
}
