/*
 * Stores and loads a Preferences set in the Windows registry, under one subkey path read from
 * resources and used in both HKEY_LOCAL_MACHINE (Global) and HKEY_CURRENT_USER. LoadPreferences
 * compares the Seq value in the two keys and hands off to LoadPreferencesByType, which reads every
 * value into a new Preferences and assigns it to the Preferences property only after all reads
 * succeed. SavePreferences stamps a fresh Seq on the current Preferences and writes all values to
 * the chosen hive, so the most recent save wins the next LoadPreferences. Saving to Global
 * requires membership in the Administrators role.
 */
using System;
using System.Security.Principal;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using System.Threading;
using RenbeTor.IWS.FileLink.Properties;

namespace RenbeTor.IWS.FileLink
{
    /// <summary>
    /// COM-creatable class; ClassInterfaceType.None means COM clients reach it only through
    /// IConfiguration.
    /// </summary>
    [ComVisible(true)]
    [Guid("73DB8903-97C4-4bbf-AF2E-F4A660985493")]
    [ClassInterface(ClassInterfaceType.None)]
    public class Configuration : IConfiguration
    {
        #region Private Data Members
        /// <summary>
        /// Null until a Load method succeeds or a caller assigns it; SavePreferences dereferences
        /// it, so it must be set before saving.
        /// </summary>
        private IPreferences m_Preferences;
        /// <summary>
        /// Relative key path shared by both hives, so Global and per-user settings use identical
        /// value names.
        /// </summary>
        private string m_PreferencesSubKey;
        #endregion

        #region Public Properties
        public IPreferences Preferences
        {
            get { return m_Preferences; }
            set { m_Preferences = value; }
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Only resolves the subkey path; no registry access happens until a Load or Save call.
        /// </summary>
        public Configuration()
        {
            m_PreferencesSubKey = Properties.Resources.PreferencesSubKey;
        }

        public void LoadPreferences()
        {
            // A missing key yields null here rather than an exception, and then counts as Seq 0
            // below.
            RegistryKey localKey = Registry.LocalMachine.OpenSubKey(m_PreferencesSubKey);
            RegistryKey userKey = Registry.CurrentUser.OpenSubKey(m_PreferencesSubKey);

            int GlobalKeySeqNumber = 0;
            int UserKeySeqNumber = 0;

            if (localKey != null)
            {
                GlobalKeySeqNumber = Convert.ToInt32(localKey.GetValue("Seq", 0));
                localKey.Close();
            }

            if (userKey != null)
            {
                UserKeySeqNumber = Convert.ToInt32(userKey.GetValue("Seq", 0));
                userKey.Close();
            }

            // The hive with the higher Seq, i.e. the later save, wins, and ties go to Global.
            // Example: HKLM Seq 1700000000 and HKCU Seq 1700000500 loads CurrentUser; if neither
            // key exists both are 0, Global is chosen, and LoadPreferencesByType throws because
            // the HKLM key cannot be opened.
            if (GlobalKeySeqNumber >= UserKeySeqNumber)
            {
                LoadPreferencesByType(PreferenceType.Global);
            }
            else
            {
                LoadPreferencesByType(PreferenceType.CurrentUser);
            }
        }

        /// <summary>
        /// Reads one hive without comparing Seq, so callers can force Global or CurrentUser.
        /// </summary>
        public void LoadPreferencesByType(PreferenceType PreferenceType)
        {
            // Values go into a fresh object first so a failed read leaves the current Preferences
            // untouched.
            Preferences tmpPreferences = new Preferences();
            RegistryKey regKey;

            if (PreferenceType == PreferenceType.CurrentUser)
            {
                regKey = Registry.CurrentUser.OpenSubKey(m_PreferencesSubKey);
            }
            else
            {
                regKey = Registry.LocalMachine.OpenSubKey(m_PreferencesSubKey);
            }

            // Thrown outside the try, so this error is not wrapped like the read errors below.
            if (regKey == null)
            {
                throw new Exception("Unable to open the registry key");
            }

            try
            {
                // read values
                tmpPreferences.Seq = Convert.ToInt32(regKey.GetValue("Seq", 0));
                // Each GetValue default mirrors the Preferences field defaults, so a missing value
                // gives the same result as a new Preferences; booleans are stored as DWORDs, so 1
                // converts to true and 0 to false.
                tmpPreferences.EXTFileExtension = Convert.ToString(regKey.GetValue("EXTFileExtension", string.Empty));
                tmpPreferences.EXTInterpAdded = Convert.ToBoolean(regKey.GetValue("EXTInterpAdded", false));
                tmpPreferences.EXTTestRecorded = Convert.ToBoolean(regKey.GetValue("EXTTestRecorded", false));
                tmpPreferences.EXTTestUpdated = Convert.ToBoolean(regKey.GetValue("EXTTestUpdated", false));
                tmpPreferences.FileOutputPattern = Convert.ToString(regKey.GetValue("FileOutputPattern", string.Empty));
                // DoNotExpandEnvironmentNames keeps %VAR% tokens literal, matching the
                // ExpandString kind used on save so the path round-trips unchanged; the
                // Preferences setter then strips trailing backslashes.
                tmpPreferences.FileOutputDirectory = Convert.ToString(regKey.GetValue("FileOutputDirectory", string.Empty, RegistryValueOptions.DoNotExpandEnvironmentNames));
                tmpPreferences.FileOutputDateFormat = Convert.ToString(regKey.GetValue("FileOutputDateFormat", "yyyyMMddHHmmss"));
                tmpPreferences.FileOutputDelimiter = Convert.ToString(regKey.GetValue("FileOutputDelimiter", string.Empty)); 
                tmpPreferences.TFLInterpAdded = Convert.ToBoolean(regKey.GetValue("TFLInterpAdded", false));
                tmpPreferences.TFLTestRecorded = Convert.ToBoolean(regKey.GetValue("TFLTestRecorded", false));
                tmpPreferences.TFLTestUpdated = Convert.ToBoolean(regKey.GetValue("TFLTestUpdated", false));
                tmpPreferences.XMLInterpAdded = Convert.ToBoolean(regKey.GetValue("XMLInterpAdded", false));
                tmpPreferences.XMLTestRecorded = Convert.ToBoolean(regKey.GetValue("XMLTestRecorded", false));
                tmpPreferences.XMLTestUpdated = Convert.ToBoolean(regKey.GetValue("XMLTestUpdated", false));            
                this.Preferences = tmpPreferences;
                regKey.Close();
            }
            catch (Exception ex)
            {
                throw new Exception("Unable to get value(s) from the registry", ex);
            }
        }

        /// <summary>
        /// Overwrites every value in the target hive from the current Preferences; CreateSubKey
        /// opens the key or creates it if absent.
        /// </summary>
        public void SavePreferences(PreferenceType PreferenceType)
        {
            try
            {
                RegistryKey regKey;

                if (PreferenceType == PreferenceType.CurrentUser)
                {
                    regKey = Registry.CurrentUser.CreateSubKey(m_PreferencesSubKey);
                }
                else
                {
                    // Writing HKLM is gated on the Administrators role check; without it a
                    // SecurityException is raised, which the catch below wraps.
                    if (HasElevatedPrivileges())
                    {
                        regKey = Registry.LocalMachine.CreateSubKey(m_PreferencesSubKey);
                    }
                    else
                    {
                        throw new System.Security.SecurityException("Access is denied");
                    }
                }

                if (regKey == null)
                {
                    throw new Exception("Unable to create the registry key");
                }

                // set Seq number to seconds since 1970 (local time)
                System.DateTime oNow = DateTime.Now;
                // Seq counts seconds from the start of 1970 in local time; e.g. a save 100 seconds
                // after midnight of that first day gives 100. Only the relative order of the two
                // hives' stamps matters to LoadPreferences.
                DateTime epoch = new DateTime(1970, 1, 1);
                TimeSpan timeSinceEpoch = oNow - epoch;
                // Updated on the in-memory object too, so Preferences.Seq matches what is written.
                this.Preferences.Seq = (int)timeSinceEpoch.TotalSeconds;

                // save values       
                regKey.SetValue("Seq", this.Preferences.Seq, RegistryValueKind.DWord);
                regKey.SetValue("EXTFileExtension", this.Preferences.EXTFileExtension, RegistryValueKind.String);
                // Booleans written with the DWORD kind are stored as 1 or 0.
                regKey.SetValue("EXTInterpAdded", this.Preferences.EXTInterpAdded, RegistryValueKind.DWord);
                regKey.SetValue("EXTTestRecorded", this.Preferences.EXTTestRecorded, RegistryValueKind.DWord);
                regKey.SetValue("EXTTestUpdated", this.Preferences.EXTTestUpdated, RegistryValueKind.DWord);
                regKey.SetValue("FileOutputPattern", this.Preferences.FileOutputPattern, RegistryValueKind.String);
                // ExpandString marks the path as possibly holding environment variables; see the
                // matching read option in LoadPreferencesByType.
                regKey.SetValue("FileOutputDirectory", this.Preferences.FileOutputDirectory, RegistryValueKind.ExpandString);
                regKey.SetValue("FileOutputDateFormat", this.Preferences.FileOutputDateFormat, RegistryValueKind.String);
                regKey.SetValue("FileOutputDelimiter", this.Preferences.FileOutputDelimiter, RegistryValueKind.String);
                regKey.SetValue("TFLInterpAdded", this.Preferences.TFLInterpAdded, RegistryValueKind.DWord);
                regKey.SetValue("TFLTestRecorded", this.Preferences.TFLTestRecorded, RegistryValueKind.DWord);
                regKey.SetValue("TFLTestUpdated", this.Preferences.TFLTestUpdated, RegistryValueKind.DWord);
                regKey.SetValue("XMLInterpAdded", this.Preferences.XMLInterpAdded, RegistryValueKind.DWord);
                regKey.SetValue("XMLTestRecorded", this.Preferences.XMLTestRecorded, RegistryValueKind.DWord);
                regKey.SetValue("XMLTestUpdated", this.Preferences.XMLTestUpdated, RegistryValueKind.DWord);
                regKey.Close();
            }
            catch (Exception ex)
            {
                // Any failure, including the access-denied case and a null Preferences, is
                // rethrown as a generic Exception with the cause as InnerException.
                throw new Exception("Unable to save value(s) to the registry", ex);
            }
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Returns true only if the thread's Windows principal is in the Administrators role; any
        /// exception yields false, so saving to Global is then refused.
        /// </summary>
        private bool HasElevatedPrivileges()
        {
            bool retValue = false;

            try
            {
                AppDomain oDomain = Thread.GetDomain();
                // Sets the app domain's principal policy so Thread.CurrentPrincipal resolves to a
                // WindowsPrincipal; the setting applies to the whole domain, not only this call.
                oDomain.SetPrincipalPolicy(PrincipalPolicy.WindowsPrincipal);
                WindowsPrincipal oWindowsPrincipal = (WindowsPrincipal)Thread.CurrentPrincipal;
                retValue = oWindowsPrincipal.IsInRole(WindowsBuiltInRole.Administrator);
            }
            catch
            {
                // do nothing
            }

            return retValue;
        }
        #endregion
    }
}
