// Stand-in for the InfoPath host program (ProgIds "InfoPath.Application" and
// "InfoPath.ExternalApplication"), which cannot be had here. "The running InfoPath" is a small
// state file, one open form (window) per line, that every instance reads and writes: the
// environment variable INFOPATH_STATE names it (default: InfoPath.state in the temp folder).
// The file exists while InfoPath runs; Quit deletes it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.InfoPath.SemiTrust
{
    [ProgId("InfoPath.Application")]
    public class Application
    {
        /// <summary>The open windows, one per open form (its URI).</summary>
        public IList<string> Windows
        {
            get { return RunningInfoPath.OpenForms(); }
        }

        public void Quit(bool force)
        {
            File.Delete(RunningInfoPath.StateFile);
        }
    }

    [ProgId("InfoPath.ExternalApplication")]
    public class ExternalApplication
    {
        public void close(string documentURI)
        {
            var forms = RunningInfoPath.OpenForms();
            if (!forms.Remove(documentURI))
                throw new ArgumentException("The form " + documentURI + " is not open in InfoPath.");
            File.WriteAllLines(RunningInfoPath.StateFile, forms);
        }
    }

    static class RunningInfoPath
    {
        public static string StateFile
        {
            get { return Environment.GetEnvironmentVariable("INFOPATH_STATE") ?? Path.Combine(Path.GetTempPath(), "InfoPath.state"); }
        }

        public static List<string> OpenForms()
        {
            return File.Exists(StateFile) ? File.ReadAllLines(StateFile).Where(line => line != "").ToList() : new List<string>();
        }
    }
}
