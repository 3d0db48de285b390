namespace GalraNo.GaldaRel.Properties {
    
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "12.0.0.0")]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("if.portal.example")]
        public string URLGaldaRelDefault {
            get {
                return ((string)(this["URLGaldaRelDefault"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("if-lanteto-test.portal.example")]
        public string URLLantetoTestDefault {
            get {
                return ((string)(this["URLLantetoTestDefault"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("if-lanteto-prod.portal.example")]
        public string URLRxhbProdDefault {
            get {
                return ((string)(this["URLRxhbProdDefault"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("<LANTETO_TEST_PARTICIPANT_ID>")]
        public string LanteToTestId {
            get {
                return ((string)(this["LanteToTestId"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("<LANTETO_PROD_PARTICIPANT_ID>")]
        public string LanteToProdId {
            get {
                return ((string)(this["LanteToProdId"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("T00000000001001")]
        public string LanteToTestFormularyId {
            get {
                return ((string)(this["LanteToTestFormularyId"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("P00000000001001")]
        public string LanteToProdFormularyId {
            get {
                return ((string)(this["LanteToProdFormularyId"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("MEDCO HEALTH SOLUTIONS, INC")]
        public string LanteToFormularyName {
            get {
                return ((string)(this["LanteToFormularyName"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("12:00")]
        public string LanteToTransFeedReportTime {
            get {
                return ((string)(this["LanteToTransFeedReportTime"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("LANTETO")]
        public string LanteToPayerId {
            get {
                return ((string)(this["LanteToPayerId"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("LANTETO")]
        public string LanteToPayerName {
            get {
                return ((string)(this["LanteToPayerName"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("BRILELIX_FILE_ATTACHMENTS")]
        public string LanteToExportPath {
            get {
                return ((string)(this["LanteToExportPath"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("http://updates.example/ProductUpdates/GaldaRel/")]
        public string URICommServicesUpdate {
            get {
                return ((string)(this["URICommServicesUpdate"]));
            }
        }
    }
}
