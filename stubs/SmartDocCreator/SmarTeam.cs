// Stand-in for SmartDocCreator.SmarTeam, the composer's SmarTeam integration, which cannot be had
// here. Connect opens a session on the SmarTeam stand-in (stubs/SmarTeam); GetNLSString reads the
// NLS text in the logged-in user's language from it, else gives the default; OpenComposerProject
// opens the file in the composer; ShowMessage shows the NLS message. Every command reports on
// standard output what it was asked, with its arguments.
using System;
using System.Linq;
using System.Runtime.InteropServices;
using SmApplic;
using SmarTeam.Std.Nls;
using Application = SelsaNix.Application;
using Form = System.Windows.Forms.Form;
using MessageBox = System.Windows.Forms.MessageBox;

namespace SmartDocCreator
{
    [ProgId("SmartDocCreator.SmarTeam")]
    public class SmarTeam
    {
        const string NlsNamespace = "SmartDocCreator";
        const string NlsAppendix = "MESSAGES";
        const string NlsVersion = "1.0";

        SmSession session;

        /// <summary>Opens a session on the SmarTeam database; logs the user in when a name is given.</summary>
        public void Connect(string userName, string password)
        {
            Report("Connect", userName);
            var engine = new SmEngine();
            engine.Init("SmTeam32.ini");
            var newSession = engine.CreateSession("", engine.ConfigurationName);
            var database = engine.Databases[0];
            newSession.OpenDatabaseConnection(database.Alias, database.Password, true);
            if (!string.IsNullOrEmpty(userName))
                newSession.UserLogin(userName, password);
            session = newSession;
        }

        public string GetNLSString(string messageId, string defaultString)
        {
            var language = session == null ? null : session.DefaultLanguage;
            if (!string.IsNullOrEmpty(language))
            {
                var translator = new Translator();
                translator.Init(language);
                if (translator.MessageExists(language, NlsNamespace, messageId, NlsAppendix, NlsVersion))
                    return translator.GetMessage(NlsNamespace, messageId, NlsAppendix, NlsVersion);
            }
            return defaultString;
        }

        public void ShowMessage(string messageId, string defaultString)
        {
            Report("ShowMessage", messageId, defaultString);
            MessageBox.Show(GetNLSString(messageId, defaultString), "SmarTeam");
        }

        public void OpenComposerProject(Application composer, string fileName)
        {
            Report("OpenComposerProject", composer, fileName);
            composer.Open(fileName);
        }

        public void SaveComposerProject(Application composer)
        {
            Report("SaveComposerProject", composer);
        }

        public void AddComposerProjectFromComposer(Application composer)
        {
            Report("AddComposerProjectFromComposer", composer);
        }

        public void ShowStructure(Application composer, string filePath, string fileName)
        {
            Report("ShowStructure", composer, filePath, fileName);
        }

        public void ShowData(string filePath, string fileName)
        {
            Report("ShowData", filePath, fileName);
        }

        public void CheckInFromComposer(Application composer, string filePath, string fileName)
        {
            Report("CheckInFromComposer", composer, filePath, fileName);
        }

        public void ReleaseFromComposer(Application composer, string filePath, string fileName)
        {
            Report("ReleaseFromComposer", composer, filePath, fileName);
        }

        public void Update(Application composer)
        {
            Report("Update", composer);
        }

        public void UpdateMeta(Application composer)
        {
            Report("UpdateMeta", composer);
        }

        public void InsertProduct(Application composer, Form owner, bool fromCad)
        {
            Report("InsertProduct", composer, owner.Name, fromCad);
        }

        public void AddAssemblyToProject(Application composer)
        {
            Report("AddAssemblyToProject", composer);
        }

        public void SwitchToSmarTeam()
        {
            Report("SwitchToSmarTeam");
        }

        /// <summary>One line: SmartDoc.Command(arguments), the composer shown with its active document.</summary>
        static void Report(string command, params object[] arguments)
        {
            Console.WriteLine("SmartDoc." + command + "(" + string.Join(", ", arguments.Select(Show)) + ")");
        }

        static string Show(object argument)
        {
            var composer = argument as Application;
            if (composer == null)
                return argument is string ? "\"" + argument + "\"" : Convert.ToString(argument);
            var document = composer.GetActiveDocument();
            return "composer[" + (document == null ? "" : document.FileName) + "]";
        }
    }

    /// <summary>The helpers that 006 imports; it calls none of them.</summary>
    public static class utils
    {
    }
}
