#region using Directives

using System.Windows.Forms;

using TALTALIA.Languages;


#endregion using Directives

namespace TALTALIA.Controls {
    #region Public Enumerations

    /// <summary>
    /// Choices for merging an incoming specification item into an existing one; the inline comments
    /// give each member's effect.
    /// </summary>
    public enum PossibleChoice {
        OverWrite, //Source item will overwrite the target item.
        KeepUnchanged, // The source item will not be included in the spec
        Merge, // merge the information.
        Unlink, // sever link to the database
        Create, // create a new item
    }
    #endregion Public Enumerations
}
