#pragma warning disable 1591

namespace TALTALIA.Languages {
    using System.Reflection;
    
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    internal class CSE_Res {
        
        private static System.Resources.ResourceManager resourceMan;
        
        private static System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal CSE_Res() 
        {
            System.Windows.Forms.MessageBox.Show("CSE_Res constructor.. ");
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    System.Resources.ResourceManager temp = new System.Resources.ResourceManager("TALTALIA.Languages.CSE_Res", typeof(CSE_Res).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Globalization.CultureInfo culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string LogWindow_Title {
            get {
                return ResourceManager.GetString("LogWindow_Title", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string LogWindow_btSaveAs {
            get {
                return ResourceManager.GetString("LogWindow_btSaveAs", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string LogWindow_btClose {
            get {
                return ResourceManager.GetString("LogWindow_btClose", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string ExceptionWindow_btnDetails {
            get {
                return ResourceManager.GetString("ExceptionWindow_btnDetails", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string ExceptionWindow_OK {
            get {
                return ResourceManager.GetString("ExceptionWindow_OK", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string ExceptionWindow_Title {
            get {
                return ResourceManager.GetString("ExceptionWindow_Title", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string MergeForm_ApplyChanges {
            get {
                return ResourceManager.GetString("MergeForm_ApplyChanges", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string MergeForm_btCancel {
            get {
                return ResourceManager.GetString("MergeForm_btCancel", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string MergeForm_Title {
            get {
                return ResourceManager.GetString("MergeForm_Title", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string ProgressBarForm_CancelButton {
            get {
                return ResourceManager.GetString("ProgressBarForm_CancelButton", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string ProgressBarForm_label1 {
            get {
                return ResourceManager.GetString("ProgressBarForm_label1", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string ProgressBarForm_Title {
            get {
                return ResourceManager.GetString("ProgressBarForm_Title", System.Globalization.CultureInfo.CurrentCulture);
            }
        }
        
        internal static string Title {
            get {
                return ResourceManager.GetString("Title", System.Globalization.CultureInfo.CurrentUICulture);
            }
        }
    }
}

internal class SharedCounters {
    internal static System.Collections.Generic.Dictionary<string, int> Values;
}
