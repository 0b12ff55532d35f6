// Stand-in for SmarTeam's NLS translator (SmarTeam.Std.Nls.Translator): the translated messages
// (table SM_NLS_MESSAGES) of the database that this process's SmarTeam session has open.
using System;
using SmApplic;

namespace SmarTeam.Std.Nls
{
    public partial class Translator
    {
        string language;

        static SmDb Db => ISmSession.Current?.Db ?? throw new InvalidOperationException("No SmarTeam session has a database open.");

        /// <summary>Sets the language that GetMessage reads.</summary>
        public void Init(string languageId)
        {
            language = languageId;
        }

        public bool MessageExists(string languageId, string nameSpace, string messageId, string appendix, string version)
        {
            return Convert.ToInt32(Db.Scalar(
                "SELECT COUNT(*) FROM SM_NLS_MESSAGES WHERE LANGUAGE_ID = @p0 AND NAMESPACE = @p1 AND MESSAGE_ID = @p2 AND APPENDIX = @p3 AND NLS_VERSION = @p4",
                languageId, nameSpace, messageId, appendix, version)) > 0;
        }

        /// <summary>The message in the language given to Init, or null.</summary>
        public string GetMessage(string nameSpace, string messageId, string appendix, string version)
        {
            return (string)Db.Scalar(
                "SELECT MESSAGE_TEXT FROM SM_NLS_MESSAGES WHERE LANGUAGE_ID = @p0 AND NAMESPACE = @p1 AND MESSAGE_ID = @p2 AND APPENDIX = @p3 AND NLS_VERSION = @p4",
                language, nameSpace, messageId, appendix, version);
        }
    }
}
