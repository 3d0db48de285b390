/*
 * Tracks which parts of a configuration run are switched on: users, settings, practices,
 * locations, providers, services and share directories, all on by default. Callers set a flag
 * through the typed properties or by name through SetValue. SetValue matches the name
 * case-insensitively against the CONFIGURE_ constants, and "ALL" sets every flag at once.
 * AreAllChecked and ToString read the flags back.
 */
using System;
using System.Text;

namespace GalraNo.GaldaRel.ClientObjects
{
    public class ConfigurationWizardOptions
    {
        /// <summary>
        /// SetValue compares its upper-cased, trimmed argument against these values, so they must
        /// stay upper-case.
        /// </summary>
        public const string CONFIGURE_ALL = "ALL";
        public const string CONFIGURE_USERS = "USERS";
        public const string CONFIGURE_SETTINGS = "SETTINGS";
        public const string CONFIGURE_PRACTICES = "PRACTICES";
        public const string CONFIGURE_LOCATIONS = "LOCATIONS";
        public const string CONFIGURE_PROVIDERS = "PROVIDERS";
        public const string CONFIGURE_SERVICES = "SERVICES";
        public const string CONFIGURE_SHARES = "SHARES";

        /// <summary>
        /// _ConfigureUsers and _ConfigureProviders have no properties of their own; only SetValue
        /// changes them.
        /// </summary>
        private bool _ConfigureUsers = true;
        private bool _ConfigureSettings = true;
        private bool _ConfigurePractices = true;
        private bool _ConfigureLocations = true;
        private bool _ConfigureProviders = true;
        private bool _ConfigureServices = true;
        private bool _CreateShareDirectories = true;

        public ConfigurationWizardOptions()
        {
            // Sets every flag through the ALL case, which matches the field initializers.
            SetValue(ConfigurationWizardOptions.CONFIGURE_ALL, true);
        }
        // --------------------------------------------------------------------
        public bool AreAllChecked
        {
            // Share directory creation is not part of this test, so it returns true even when
            // CreateShareDirectories is false.
            get { return _ConfigureUsers && _ConfigureSettings && _ConfigurePractices
                    && _ConfigureLocations && _ConfigureProviders && _ConfigureServices; }
        }
        // --------------------------------------------------------------------
        public bool ConfigureSettings
        {
            get { return _ConfigureSettings; }
            set { _ConfigureSettings = value; }
        }
        // --------------------------------------------------------------------
        public bool ConfigurePractices
        {
            get { return _ConfigurePractices; }
            set { _ConfigurePractices = value; }
        }
        // --------------------------------------------------------------------
        public bool ConfigureLocations
        {
            get { return _ConfigureLocations; }
            set { _ConfigureLocations = value; }
        }
        // --------------------------------------------------------------------
        public bool ConfigureServices
        {
            get { return _ConfigureServices; }
            set { _ConfigureServices = value; }
        }
        // --------------------------------------------------------------------
        public bool CreateShareDirectories
        {
            get { return _CreateShareDirectories; }
            set { _CreateShareDirectories = value; }
        }

        public override string ToString()
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder("Configuration Wizard Options\r\n----------------------------------\r\n");
            sb.AppendFormat("{0}={1}\r\n", "Configure Users", _ConfigureUsers);
            sb.AppendFormat("{0}={1}\r\n", "Configure Settings", _ConfigureSettings);
            sb.AppendFormat("{0}={1}\r\n", "Configure Practices", _ConfigurePractices);
            sb.AppendFormat("{0}={1}\r\n", "Configure Locations", _ConfigureLocations);
            sb.AppendFormat("{0}={1}\r\n", "Configure Providers", _ConfigureProviders);
            sb.AppendFormat("{0}={1}\r\n", "Configure Services", _ConfigureServices);
            sb.AppendFormat("{0}={1}\r\n", "Create Shares", _CreateShareDirectories);
            
            return sb.ToString();
        }

        public bool SetValue(string fld, bool Value)
        {
            bool bRetVal = true;
            // A null name throws here. Example: SetValue(" users ", false) matches USERS, clears
            // _ConfigureUsers and returns true, and AreAllChecked then reads false.
            switch (fld.ToUpper().Trim())
            {
                case CONFIGURE_ALL:
                    _ConfigureUsers = Value;
                    _ConfigureSettings = Value; 
                    _ConfigurePractices = Value;
                    _ConfigureLocations = Value; 
                    _ConfigureProviders = Value;
                    _ConfigureServices = Value;
                    _CreateShareDirectories = Value;
                    break;
                case CONFIGURE_USERS:
                    _ConfigureUsers = Value;
                    break;
                case CONFIGURE_SETTINGS:
                    _ConfigureSettings = Value;
                    break;
                case CONFIGURE_PRACTICES:
                    _ConfigurePractices = Value;
                    break;
                case CONFIGURE_LOCATIONS:
                    _ConfigureLocations = Value;
                    break;
                case CONFIGURE_PROVIDERS:
                    _ConfigureProviders = Value;
                    break;
                case CONFIGURE_SERVICES:
                    _ConfigureServices = Value;
                    break;
                case CONFIGURE_SHARES:
                    _CreateShareDirectories = Value;
                    break;
                default :
                    // An unknown name changes nothing and returns false, so callers can detect a
                    // misspelt option.
                    bRetVal = false;   
                    break;
            }
            return bRetVal;
        }
    }
}
