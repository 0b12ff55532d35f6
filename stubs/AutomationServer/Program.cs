// Stand-in for AutomationServer, the program that JobServerWatcher watches and starts: it keeps
// running and writes its life sign (WATCHING / LIFESIGN, the time now) into AutomationServer.ini
// beside it from time to time. Built as a native AutomationServer.exe (see AutomationServer.csproj).
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Threading;

namespace AutomationServer
{
    static class Program
    {
        const int LifeSignSeconds = 30;

        static void Main()
        {
            string ini = Path.Combine(Path.GetDirectoryName(Process.GetCurrentProcess().MainModule.FileName), "AutomationServer.ini");
            while (true)
            {
                WriteLifeSign(ini, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"));
                Thread.Sleep(LifeSignSeconds * 1000);
            }
        }

        // Sets LIFESIGN in the [WATCHING] section, adding the key or the section when absent.
        static void WriteLifeSign(string ini, string value)
        {
            var lines = new List<string>(File.Exists(ini) ? File.ReadAllLines(ini) : new string[0]);
            int section = lines.FindIndex(l => l.Trim().Equals("[WATCHING]", StringComparison.OrdinalIgnoreCase));
            if (section < 0)
            {
                lines.Insert(0, "[WATCHING]");
                section = 0;
            }
            int end = lines.FindIndex(section + 1, l => l.Trim().StartsWith("["));
            if (end < 0)
                end = lines.Count;
            int key = lines.FindIndex(section + 1, end - section - 1, l => l.Split('=')[0].Trim().Equals("LIFESIGN", StringComparison.OrdinalIgnoreCase));
            if (key < 0)
                lines.Insert(section + 1, "LIFESIGN=" + value);
            else
                lines[key] = "LIFESIGN=" + value;
            File.WriteAllLines(ini, lines);
        }
    }
}
