using System;
using System.ComponentModel;
using System.Windows.Forms;

using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Reads and writes configuration options named "schema/key" in the "GaldaRel" store, for the
    /// whole application or for one user.
    /// </summary>
    internal sealed class GaldaRelConfig : Component
    {
        private string                      m_Schema;
        private string                      m_UserId;
        private ConfigurationOptionDictionary  m_Options;

        public GaldaRelConfig()
        {
            // No dictionary is created here, so the null checks below trigger a fetch on first use.
            m_Options	=	null;
        }

        [Browsable(true)]
        public string Schema
        {
            get
            {
                return  m_Schema;
            }
            set
            {
                m_Schema    =   value;
            }
        }

        [Browsable(false)]
        public string UserId
        {
            get
            {
                return  m_UserId;
            }
            set
            {
                m_UserId    =   value;
            }
        }

        /// <summary>
        /// A null or empty key gives just the "schema/" prefix, which is passed to select a whole
        /// schema when fetching.
        /// </summary>
        private string BuildSettingName(string key)
        {
            System.Text.StringBuilder sb    =   new System.Text.StringBuilder();

            sb.Append(m_Schema);
            sb.Append(@"/");

            if (!string.IsNullOrEmpty(key)) 
            { 
                sb.Append(key); 
            }

            return sb.ToString();
        }

        private void FetchSettings()
        {
            using (ClientDatabaseConnection con = new ClientDatabaseConnection())
            {
                // An empty user id loads the application-wide options, not a user's.
                m_Options = new ConfigurationOptionDictionary(con, @"GaldaRel", string.Empty, this.BuildSettingName(null));
            }
        }

        private void FetchUserSettings()
        {
            // User settings cannot be loaded without a user id.
            if ( string.IsNullOrEmpty(m_UserId) ) {
                throw( new ApplicationException(@"UserId property not set.") );
            }

            using ( ClientDatabaseConnection con = new ClientDatabaseConnection() ) {
                m_Options   =   new ConfigurationOptionDictionary(con, @"GaldaRel", m_UserId, this.BuildSettingName(null));
            }
        }

		public string GetSetting(string key)
        {
            // Did we need to fetch some material?
            if (m_Options == null)
            {
                this.FetchSettings();
            }

            // Unlike the overload with a default, this uses the indexer directly, so a missing key
            // is left to the dictionary.
            return m_Options[ this.BuildSettingName(key) ].Value;
		}	// End GetSetting

		public string GetSetting(string key, string defaultValue)
        {
            string settingName  =   this.BuildSettingName(key);


            // Did we need to fetch some material?
            if (m_Options == null)
            {
                this.FetchSettings();
            }

            if (m_Options.ContainsKey(settingName)) { 
			    return m_Options[settingName].Value; 
            }
			else {
				return defaultValue;
			}

		}	// End GetSetting

		public void PutSetting(string key, string value)
        {
            string settingName  =   this.BuildSettingName(key);

            // Did we need to fetch some material?
            if (m_Options == null)
            {
                this.FetchSettings();
            }

			// Only changes the loaded copy; nothing is written until Save is called.
			m_Options[settingName].Value = value;
		}	// End PutSetting

        public string GetUserSetting(string key)
        {
            string settingName  =   this.BuildSettingName(key);

            // Did we need to fetch some material?
            if (m_Options == null)
            {
                // The user fetch only happens when nothing is loaded, and both kinds share one
                // cache, so whichever kind is loaded first is used for later calls.
                this.FetchUserSettings();
            }

            return m_Options[settingName].Value;
        }

		public string GetUserSetting(string key, string defaultValue)
        {
            string settingName  =   this.BuildSettingName(key);

            // Did we need to fetch some material?
            if (m_Options == null)
            {
                this.FetchUserSettings();
            }

            if (m_Options.ContainsKey(settingName)) {
                return m_Options[settingName].Value; 
            }
            else {
                return defaultValue;
            }

        }	// End GetUserSetting

		public void PutUserSetting(string key, string value)
        {
            string settingName  =   this.BuildSettingName(key);

            // Did we need to fetch some material?
            if (m_Options == null)
            {
                this.FetchUserSettings();
            }

			m_Options[settingName].Value = value;
		}	// End PutUserSetting

        /// <summary>
        /// Writes every loaded option in one connection on behalf of the given user.
        /// </summary>
        public void Save(NGWebObject currentUser)
        {
            using (ClientDatabaseConnection con = new ClientDatabaseConnection())
            {
    			m_Options.Save(con, currentUser);
    		}
        }

	}	// End GaldaRelConfig
}
