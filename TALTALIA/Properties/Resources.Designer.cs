// Blank placeholder images of the part (its own art is missing).
namespace TALTALIA.Properties {
    
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    internal class Resources {
        
        private static System.Resources.ResourceManager resourceMan;
        
        private static System.Globalization.CultureInfo resourceCulture;
        
        internal static System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    resourceMan = new System.Resources.ResourceManager("TALTALIA.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }
        
        internal static System.Globalization.CultureInfo Culture {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static System.Drawing.Bitmap EmptyIcon {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("EmptyIcon", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MergeTree_Choice_Keep {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MergeTree_Choice_Keep", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MergeTree_Choice_OverWrite {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MergeTree_Choice_OverWrite", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MergeTree_Choice_Merge {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MergeTree_Choice_Merge", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MergeTree_Choice_Create {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MergeTree_Choice_Create", resourceCulture)));
            }
        }

        internal static System.Drawing.Bitmap MergeTree_Choice_Unlink {
            get {
                return ((System.Drawing.Bitmap)(ResourceManager.GetObject("MergeTree_Choice_Unlink", resourceCulture)));
            }
        }
    }
}
