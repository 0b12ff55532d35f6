// Stand-in for the CSE_XML library (ProgId "CSE_XML.Application") that locks, unlocks and imports
// an InfoPath form's requirements into SmarTeam (used by 011); neither it nor SmarTeam can be had
// here. It records instead, in the folder named by the environment variable CSE_XML_DIR (default:
// CSE_XML in the temp folder): locks.txt holds the locked forms' URIs, one a line, and each
// imported document is written to imported/<the form's file name>.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using Microsoft.Office.Interop.InfoPath.SemiTrust;

namespace CSE_XML
{
    [ProgId("CSE_XML.Application")]
    public class Application
    {
        static string Folder
        {
            get { return Environment.GetEnvironmentVariable("CSE_XML_DIR") ?? Path.Combine(Path.GetTempPath(), "CSE_XML"); }
        }

        static string LocksFile
        {
            get { return Path.Combine(Folder, "locks.txt"); }
        }

        static List<string> Locks()
        {
            return File.Exists(LocksFile) ? File.ReadAllLines(LocksFile).Where(line => line != "").ToList() : new List<string>();
        }

        public void LockObjects(string documentURI)
        {
            var locks = Locks();
            if (!locks.Contains(documentURI))
                locks.Add(documentURI);
            Directory.CreateDirectory(Folder);
            File.WriteAllLines(LocksFile, locks);
        }

        public void UnLockObjects(string documentURI)
        {
            var locks = Locks();
            locks.Remove(documentURI);
            Directory.CreateDirectory(Folder);
            File.WriteAllLines(LocksFile, locks);
        }

        public void XML_Import_from_DOM(IXMLDOMNode dom, string documentURI)
        {
            string imported = Path.Combine(Folder, "imported");
            Directory.CreateDirectory(imported);
            File.WriteAllText(Path.Combine(imported, Path.GetFileName(documentURI)), dom.xml);
        }
    }
}
