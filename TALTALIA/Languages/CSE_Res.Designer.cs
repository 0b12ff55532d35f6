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
                return ResourceManager.GetString("LogWindow_Title", resourceCulture);
            }
        }
        
        internal static string LogWindow_btSaveAs {
            get {
                return ResourceManager.GetString("LogWindow_btSaveAs", resourceCulture);
            }
        }
        
        internal static string LogWindow_btClose {
            get {
                return ResourceManager.GetString("LogWindow_btClose", resourceCulture);
            }
        }
        
        internal static string ExceptionWindow_btnDetails {
            get {
                return ResourceManager.GetString("ExceptionWindow_btnDetails", resourceCulture);
            }
        }
        
        internal static string ExceptionWindow_OK {
            get {
                return ResourceManager.GetString("ExceptionWindow_OK", resourceCulture);
            }
        }
        
        internal static string ExceptionWindow_Title {
            get {
                return ResourceManager.GetString("ExceptionWindow_Title", resourceCulture);
            }
        }
        
        internal static string MergeForm_ApplyChanges {
            get {
                return ResourceManager.GetString("MergeForm_ApplyChanges", resourceCulture);
            }
        }
        
        internal static string MergeForm_btCancel {
            get {
                return ResourceManager.GetString("MergeForm_btCancel", resourceCulture);
            }
        }
        
        internal static string MergeForm_Title {
            get {
                return ResourceManager.GetString("MergeForm_Title", resourceCulture);
            }
        }
        
        internal static string ProgressBarForm_CancelButton {
            get {
                return ResourceManager.GetString("ProgressBarForm_CancelButton", resourceCulture);
            }
        }
        
        internal static string ProgressBarForm_label1 {
            get {
                return ResourceManager.GetString("ProgressBarForm_label1", resourceCulture);
            }
        }
        
        internal static string ProgressBarForm_Title {
            get {
                return ResourceManager.GetString("ProgressBarForm_Title", resourceCulture);
            }
        }
        
        internal static string Title {
            get {
                return ResourceManager.GetString("Title", resourceCulture);
            }
        }
    }
}

internal class SharedCounters {
    internal static System.Collections.Generic.Dictionary<string, int> Values;
}
