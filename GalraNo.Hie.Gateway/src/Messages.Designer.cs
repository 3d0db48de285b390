namespace GalraNo.Hie.Gateway {
    /// <summary>
    ///   A strongly-typed resource class, for looking up localized strings, etc. (the XDS services' messages; the
    ///   part came without this class and its .resx: the keys are those its callers name).
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class Messages {

        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        internal Messages() {
        }

        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("GalraNo.Hie.Gateway.Messages", typeof(Messages).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }

        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        public static string OpenXdmError {
            get {
                return ResourceManager.GetString("OpenXdmError", resourceCulture);
            }
        }

        public static string PublishDocumentError {
            get {
                return ResourceManager.GetString("PublishDocumentError", resourceCulture);
            }
        }

        public static string RegistryError {
            get {
                return ResourceManager.GetString("RegistryError", resourceCulture);
            }
        }

        public static string RegistryInvalidPatientId {
            get {
                return ResourceManager.GetString("RegistryInvalidPatientId", resourceCulture);
            }
        }

        public static string RegistryNoDocumentIdsSpecified {
            get {
                return ResourceManager.GetString("RegistryNoDocumentIdsSpecified", resourceCulture);
            }
        }

        public static string RegistryNoDocumentsFound {
            get {
                return ResourceManager.GetString("RegistryNoDocumentsFound", resourceCulture);
            }
        }

        public static string RegistryNoEndpoint {
            get {
                return ResourceManager.GetString("RegistryNoEndpoint", resourceCulture);
            }
        }

        public static string RepositoryError {
            get {
                return ResourceManager.GetString("RepositoryError", resourceCulture);
            }
        }

        public static string RepositoryIdNotConfigured {
            get {
                return ResourceManager.GetString("RepositoryIdNotConfigured", resourceCulture);
            }
        }

        public static string RepositoryInvalidDocId {
            get {
                return ResourceManager.GetString("RepositoryInvalidDocId", resourceCulture);
            }
        }

        public static string RepositoryInvalidRepositoryId {
            get {
                return ResourceManager.GetString("RepositoryInvalidRepositoryId", resourceCulture);
            }
        }

        public static string RepositoryNoDocumentsFound {
            get {
                return ResourceManager.GetString("RepositoryNoDocumentsFound", resourceCulture);
            }
        }

        public static string RepositoryNoDocumentsRequested {
            get {
                return ResourceManager.GetString("RepositoryNoDocumentsRequested", resourceCulture);
            }
        }

        public static string RepositoryNoEndpoint {
            get {
                return ResourceManager.GetString("RepositoryNoEndpoint", resourceCulture);
            }
        }

        public static string XdmCreateError {
            get {
                return ResourceManager.GetString("XdmCreateError", resourceCulture);
            }
        }

        public static string XdmMetadataMissing {
            get {
                return ResourceManager.GetString("XdmMetadataMissing", resourceCulture);
            }
        }

        public static string XdsContentParserInvalidMediaType {
            get {
                return ResourceManager.GetString("XdsContentParserInvalidMediaType", resourceCulture);
            }
        }
    }
}
