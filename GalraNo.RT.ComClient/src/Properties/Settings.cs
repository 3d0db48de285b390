/*
 * Exposes configuration through one shared settings instance, whose only setting is a web service
 * URL that falls back to a localhost address when configuration supplies none.
 */
namespace GalraNo.RT.ComClient.Properties {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "12.0.0.0")]
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        /// <summary>
        /// Synchronized wraps the instance so access from several threads is serialized, and every
        /// caller shares it through Default.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

        public static Settings Default {
            get {
                return defaultInstance;
            }
        }

        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://localhost/RTSInbox.asmx")]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        public string GalraNo_RT_ComClient_RTServerRef_RTSInbox {
            get {
                // The indexer looks the value up by property name, so this key must match the
                // property name exactly; being application-scoped, it has no setter.
                return ((string)(this["GalraNo_RT_ComClient_RTServerRef_RTSInbox"]));
            }
        }
    }
}
