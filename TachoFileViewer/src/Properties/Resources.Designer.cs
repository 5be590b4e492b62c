namespace TachoFileViewer.Properties {
    /// <summary>
    ///   A strongly-typed resource class, for looking up localized strings, etc.
    /// </summary>
    // Written by hand in the style of the generated accessors beside it; its keys are those of
    // Resources.resx.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("TachoFileViewer.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Overrides the current thread's CurrentUICulture property for all
        ///   resource lookups using this strongly typed resource class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static System.Drawing.Icon App {
            get {
                object obj = ResourceManager.GetObject("App", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        internal static System.Drawing.Bitmap certificate_up {
            get {
                object obj = ResourceManager.GetObject("certificate_up", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        internal static string LicenceApplicationTitle {
            get {
                return ResourceManager.GetString("LicenceApplicationTitle", resourceCulture);
            }
        }
        
        internal static string LicenceDongleLicenceMissing {
            get {
                return ResourceManager.GetString("LicenceDongleLicenceMissing", resourceCulture);
            }
        }
        
        internal static string LicenceDongleNotFound {
            get {
                return ResourceManager.GetString("LicenceDongleNotFound", resourceCulture);
            }
        }
        
        internal static string LicenceDongleSerialNumberInvalid {
            get {
                return ResourceManager.GetString("LicenceDongleSerialNumberInvalid", resourceCulture);
            }
        }
        
        internal static string LicenceDongleSerialNumberMismatch {
            get {
                return ResourceManager.GetString("LicenceDongleSerialNumberMismatch", resourceCulture);
            }
        }
        
        internal static string LicenceLevel {
            get {
                return ResourceManager.GetString("LicenceLevel", resourceCulture);
            }
        }
        
        internal static string LicenceSerialNumber {
            get {
                return ResourceManager.GetString("LicenceSerialNumber", resourceCulture);
            }
        }
        
        internal static string LicenceSignatureInvalid {
            get {
                return ResourceManager.GetString("LicenceSignatureInvalid", resourceCulture);
            }
        }
    }
}
