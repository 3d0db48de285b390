namespace GalraNo.Shared.ImGear.Properties {
    /// <summary>
    ///   A strongly-typed resource class, for looking up localized strings, etc.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        internal Resources() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("GalraNo.Shared.ImGear.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string SolutionName {
            get {
                return ResourceManager.GetString("SolutionName", resourceCulture);
            }
        }
        
        internal static string Key1 {
            get {
                return ResourceManager.GetString("Key1", resourceCulture);
            }
        }
        
        internal static string Key2 {
            get {
                return ResourceManager.GetString("Key2", resourceCulture);
            }
        }
        
        internal static string Key3 {
            get {
                return ResourceManager.GetString("Key3", resourceCulture);
            }
        }
        
        internal static string Key4 {
            get {
                return ResourceManager.GetString("Key4", resourceCulture);
            }
        }
        
        internal static string OEMLicenseKey {
            get {
                return ResourceManager.GetString("OEMLicenseKey", resourceCulture);
            }
        }
    }
}
