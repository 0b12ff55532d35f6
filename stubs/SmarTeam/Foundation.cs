// Stand-in for SmarTeam's standard library helpers (SmarTeam.Std.Foundation): the translated
// messages of the logged-in user's language and the project-management names, roles and settings
// that the configuration values (table SM_CONFIG, paths under "$PMS\") name.
using System;
using SmApplic;

namespace SmarTeam.Std.Foundation
{
    public partial class NlsUtility
    {
        /// <summary>The message in the language of the current session's user (else in its base language), or the default.</summary>
        public static string GetTranslatedMessage(string nlsFile, string messageId, string defaultMessage)
        {
            string language = ISmSession.Current?.DefaultLanguage;
            if (string.IsNullOrEmpty(language))
                return defaultMessage;
            string message = (string)ISmSession.Current.Db.Scalar(
                "SELECT MESSAGE_TEXT FROM SM_NLS_MESSAGES WHERE NAMESPACE = @p0 AND MESSAGE_ID = @p1 AND LANGUAGE_ID IN (@p2, @p3) ORDER BY LENGTH(LANGUAGE_ID) DESC LIMIT 1",
                nlsFile, messageId, language, language.Split('-')[0]);
            return message ?? defaultMessage;
        }
    }

    public partial class CommonModule2
    {
        public enum Classes
        {
            PrjUserRel,
        }

        public enum UserRole
        {
            PM,
        }

        static string Config(ISmSession session, string path) => session.Config.Value(@"$PMS\" + path);

        /// <summary>The real name (class or column) configured for a logical name, else the name itself.</summary>
        public static string GetRealName(ISmSession session, string name) => Config(session, @"Real Names\" + name) ?? name;

        public static string GetClassName(ISmSession session, Classes smClass) => Config(session, @"Class Names\" + smClass);

        public static string ReadConfig(ISmSession session, string key) => Config(session, key);

        /// <summary>The unique name of the role's item in the project roles lookup.</summary>
        public static string GetUserRole(UserRole role) => Config(ISmSession.Current, @"User Roles\" + role);
    }
}
