/*
 * Generated application settings that hold default endpoint addresses, read from the application
 * configuration file with compiled-in fallbacks. Every property is read-only and
 * application-scoped, so the values change only when the configuration is edited, never at
 * runtime.
 */
namespace GalraNo.Interfaces.WebServiceLayer.Properties {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "12.0.0.0")]
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        /// <summary>
        /// Synchronized wraps the single instance so that threads read through a locked accessor;
        /// the static initializer creates it once, when the class is first used.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        /// <summary>
        /// Default is the intended entry point. A separately constructed Settings would not go
        /// through the synchronized wrapper.
        /// </summary>
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        /// <summary>
        /// DefaultSettingValue applies only when the configuration file has no entry for this key.
        /// The WebServiceUrl special setting marks the value as a proxy endpoint address for
        /// tooling.
        /// </summary>
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://cert.hub.care360.com:443/orders/service")]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        public string WebServiceLayer_com_care360_hub_cert_OrderService {
            get {
                // The indexer key must match the property name exactly. A mismatch throws
                // SettingsPropertyNotFoundException on first read, not at compile time.
                return ((string)(this["WebServiceLayer_com_care360_hub_cert_OrderService"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://cert.hub.care360.com:443/resultsHub/observations/hl7")]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        public string WebServiceLayer_QuestResultsService_ResultsService {
            get {
                return ((string)(this["WebServiceLayer_QuestResultsService_ResultsService"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://a816-healthpsi.nyc.gov/hl7-service-uat/services/VaccineService")]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        public string GalraNo_Interfaces_WebServiceLayer_gov_nyc_a816_healthpsi_VaccineService {
            get {
                return ((string)(this["GalraNo_Interfaces_WebServiceLayer_gov_nyc_a816_healthpsi_VaccineService"]));
            }
        }
        
        /// <summary>
        /// This entry lacks the WebServiceUrl special-setting marker that its neighbours carry, so
        /// it is an ordinary string setting. Its default address is split across two literals that
        /// the compiler joins into one.
        /// </summary>
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://igsstag.cdph.ca.gov/submit/services/client_Service.client_ServiceHttpsSoap1" +
            "2Endpoint")]
        public string GalraNo_Interfaces_WebServiceLayer_gov_ca_cdph_igsstag_client_Service {
            get {
                return ((string)(this["GalraNo_Interfaces_WebServiceLayer_gov_ca_cdph_igsstag_client_Service"]));
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://a816-healthpsi.nyc.gov/hl7-service-uat/services/CirService")]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        public string GalraNo_Interfaces_WebServiceLayer_gov_nyc_a816_healthpsi_client_Service {
            get {
                return ((string)(this["GalraNo_Interfaces_WebServiceLayer_gov_nyc_a816_healthpsi_client_Service"]));
            }
        }
        
        /// <summary>
        /// This default is also split across two literals; only the joined string is a complete
        /// address.
        /// </summary>
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://hiegateway.cdph.ca.gov/submit/services/CDPH_transfer.CDPH_transferHttpsSoap" +
            "12Endpoint")]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        public string GalraNo_Interfaces_WebServiceLayer_gov_ca_cdph_hiegateway_CDPH_transfer {
            get {
                return ((string)(this["GalraNo_Interfaces_WebServiceLayer_gov_ca_cdph_hiegateway_CDPH_transfer"]));
            }
        }
    }
}
