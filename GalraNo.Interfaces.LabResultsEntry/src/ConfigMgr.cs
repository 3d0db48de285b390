/*
 * Reads and writes lab results settings in an INI file whose path is held in the static
 * ConfigFile. It also resolves database connection details from that file together with the
 * Windows ODBC registry. Auto-match rules travel as AutoMatchCriteria values: GetAutoMatchPref
 * builds them from numbered keys, SetAutoMatchPref filters, renumbers and writes them back, and
 * GetDefaultAutoMatchPref supplies a fixed pair that needs no file. GetDBConnectionParams takes
 * the data source name from the file, then looks up server, database and driver in the registry.
 * ConfigFile should be set before the other members are called, since each file access passes it.
 */
using System;
using System.Collections;
using System.Text;
using Microsoft.Win32;
using GalraNo.Interfaces.LabResultsEntry.Contracts;

namespace GalraNo.Interfaces.LabResultsEntry
{
    /// <summary>
    /// This class contains checked in UI configuration.
    /// </summary>
    public class ConfigMgr
    {
        #region "Private Members"
        /// <summary>
        /// Shared by every static member as the INI path; it stays empty until a caller sets
        /// ConfigFile, and GetAutoMatchPref throws while it is empty.
        /// </summary>
        private static string m_ConfigFile = "";
        /// <summary>
        /// Used both as the buffer capacity and as the read length for each connection value.
        /// </summary>
        private const int MAX_LENGTH = 512;
        /// <summary>
        /// Section and key names for the two on/off flags, which are stored as the integers 1 or 0.
        /// </summary>
        private const string LAB_SECTION = "Labs";
        private const string TODO_ITEM = "ToDoItem";
        private const string VIEW_ORPHAN = "ViewOrphanedResults";
        #endregion

        #region "Constructor"
        /// <summary>
        /// Private, so the class is used only through its static members.
        /// </summary>
        private ConfigMgr()
        {
            // Prevent from constructing new objects.
        }
        #endregion

        #region "Public Properties"
        /// <summary>
        /// No check is made on set, so an empty or wrong path surfaces only when a later call uses
        /// it.
        /// </summary>
        public static string ConfigFile
        {
            get
            {
                return (m_ConfigFile);
            }
            set
            {
                m_ConfigFile = value;
            }
        }
        #endregion

        #region "Match Prefenence"
        /// <summary>
        /// Get the default setting for Auto-Match preference
        /// </summary>
        public static ArrayList GetDefaultAutoMatchPref()
        {
            ArrayList defaults = new ArrayList();

            // Both defaults include MatchOrder, so both pass IsValid: MatchLevel1 is Order|Person
            // (1|2 = 3) and MatchLevel2 is Order|SSN (1|4 = 5).
            AutoMatchCriteria amc = new AutoMatchCriteria(AutoMatchCriteria.DEFAULT_NAME + "1",
                                                          AutoMatchCriteria.AutoMatchCriterionTypes.MatchOrder |
                                                          AutoMatchCriteria.AutoMatchCriterionTypes.MatchPerson);

            AutoMatchCriteria amc2 = new AutoMatchCriteria(AutoMatchCriteria.DEFAULT_NAME + "2",
                                                          AutoMatchCriteria.AutoMatchCriterionTypes.MatchOrder |
                                                          AutoMatchCriteria.AutoMatchCriterionTypes.MatchSSN);
            defaults.Add(amc);
            defaults.Add(amc2);
            return (defaults);
        }

        /// <summary>
        /// Get the checked in setting for Auto-Match preference
        /// </summary>
        public static ArrayList GetAutoMatchPref()
        {
            // This is checked first because every read below names the file.
            if (m_ConfigFile.Length == 0)
            {
                throw (new System.ApplicationException("You must set configuration file."));
            }

            ArrayList matchList = new ArrayList();
            // Keys are read as MatchLevel1, MatchLevel2 and so on. The counter rises for every key
            // read, including one that is skipped, so a skipped entry does not end the list.
            int i = 1;

            while (true)
            {
                // Get the defaults
                AutoMatchCriteria amc = new AutoMatchCriteria();
                amc.Name = AutoMatchCriteria.DEFAULT_NAME + i++;
                amc.Criteria = AutoMatchCriteria.AutoMatchCriterionTypes.MatchOrder;

                StringBuilder result = new StringBuilder(256);
                // END is passed as the default value, and getting END back ends the loop. Reading
                // therefore stops at the first absent number: with only MatchLevel1 and
                // MatchLevel3 present, only MatchLevel1 is read.
                IniFileReader.ReadString("Lab Auto Match", amc.Name, "END", result, 256,
                                         GalraNo.Interfaces.LabResultsEntry.ConfigMgr.ConfigFile);

                string propVal = Convert.ToString(result);
                if (propVal == "END")                   // End of list
                    break;

                // The split yields at most 6 pieces, one per token name. Tokens must match
                // exactly, so " Person Number" with a leading space is not recognised. Example:
                // "Order Number,Social Security Number" sets Criteria to MatchOrder|MatchSSN = 1|4
                // = 5.
                ArrayList list = new ArrayList(propVal.Split(new char[] {','}, 6));
                if (list.Contains(AutoMatchCriteria.MATCH_PERSON))
                    amc.Criteria = (amc.Criteria | AutoMatchCriteria.AutoMatchCriterionTypes.MatchPerson);
                if (list.Contains(AutoMatchCriteria.MATCH_SSN))
                    amc.Criteria = (amc.Criteria | AutoMatchCriteria.AutoMatchCriterionTypes.MatchSSN);
                if (list.Contains(AutoMatchCriteria.MATCH_DOB))
                    amc.Criteria = (amc.Criteria | AutoMatchCriteria.AutoMatchCriterionTypes.MatchDOB);
                if (list.Contains(AutoMatchCriteria.MATCH_NAME))
                    amc.Criteria = (amc.Criteria | AutoMatchCriteria.AutoMatchCriterionTypes.MatchName);
                if (list.Contains(AutoMatchCriteria.MATCH_PHONE))
                    amc.Criteria = (amc.Criteria | AutoMatchCriteria.AutoMatchCriterionTypes.MatchPhone);

                // Every entry starts as MatchOrder whether or not the value lists Order Number. If
                // no other token matched, Criteria is still exactly MatchOrder and the line is
                // dropped.
                if (amc.Criteria == AutoMatchCriteria.AutoMatchCriterionTypes.MatchOrder)
                    continue;                          // Ignore invalid lines in the config file.

                matchList.Add(amc);
            }
            return (matchList);
        }

        /// <summary>
        /// Set the ini setting for Auto-Match preference
        /// </summary>
        public static ArrayList SetAutoMatchPref(ArrayList Matches)
        {
            // Remove duplicates
            for (int i = 0; i < Matches.Count; i++)
            {
                // The caller's list is changed in place. Entries failing IsValid are removed, and
                // i-- keeps the index on the element that shifted into slot i.
                AutoMatchCriteria amc = (AutoMatchCriteria)Matches[i];
                if (!amc.IsValid)
                {
                    Matches.RemoveAt(i--);
                    continue;
                }
                for (int j = i + 1; j < Matches.Count; j++)
                {
                    AutoMatchCriteria amd = (AutoMatchCriteria)Matches[j];
                    // The == operator compares only Criteria, so a later entry with the same flags
                    // but a different name is removed and the first is kept. Here j-- likewise
                    // makes up for the shift.
                    if (amc == amd)
                    {
                        Matches.RemoveAt(j--);
                        continue;
                    }
                }
            }

            // Delete all existing settings
            IniFileReader.WriteString("Lab Auto Match", null, "",
                GalraNo.Interfaces.LabResultsEntry.ConfigMgr.ConfigFile);

            // Then add new settings.
            for (int i = 0; i < Matches.Count; i++)
            {
                // Each value starts with Order Number regardless of the MatchOrder bit, then
                // appends tokens in a fixed order. For example, criteria 1|2|8 gives "Order
                // Number,Person Number,Date of Birth", which GetAutoMatchPref parses back to the
                // same flags.
                AutoMatchCriteria amc = (AutoMatchCriteria)Matches[i];

                // Order Number
                string match = string.Format("{0}", AutoMatchCriteria.MATCH_ORDER);

                // Person Number
                if (amc & AutoMatchCriteria.AutoMatchCriterionTypes.MatchPerson)
                    match = string.Format("{0},{1}", match, AutoMatchCriteria.MATCH_PERSON);

                // SSN
                if (amc & AutoMatchCriteria.AutoMatchCriterionTypes.MatchSSN)
                    match = string.Format("{0},{1}", match, AutoMatchCriteria.MATCH_SSN);

                // DOB
                if (amc & AutoMatchCriteria.AutoMatchCriterionTypes.MatchDOB)
                    match = string.Format("{0},{1}", match, AutoMatchCriteria.MATCH_DOB);

                // Patient Name
                if (amc & AutoMatchCriteria.AutoMatchCriterionTypes.MatchName)
                    match = string.Format("{0},{1}", match, AutoMatchCriteria.MATCH_NAME);

                // Phone
                if (amc & AutoMatchCriteria.AutoMatchCriterionTypes.MatchPhone)
                    match = string.Format("{0},{1}", match, AutoMatchCriteria.MATCH_PHONE);

                // Now re-name
                amc.Name = string.Format("{0}{1}", AutoMatchCriteria.DEFAULT_NAME, i + 1);

                // Keys are renumbered from MatchLevel1 without gaps, matching the sequential read
                // in GetAutoMatchPref. The struct taken from the list is a copy, so the renamed
                // value is stored back for callers to see the new Name.
                IniFileReader.WriteString("Lab Auto Match", amc.Name, match,
                                          GalraNo.Interfaces.LabResultsEntry.ConfigMgr.ConfigFile);
                // Rename and put it back
                Matches[i] = amc;
            }
            // Returns the same list object it was given, now filtered and renamed.
            return (Matches);
        }
        #endregion

        #region "DB Access"
        /// <summary>
        /// All six ref arguments are overwritten. The method throws when UID or PWD is empty, or
        /// when the DSN is absent under both the current-user and local-machine ODBC keys.
        /// </summary>
        public static void GetDBConnectionParams(ref string DSN, ref string Server, ref string Database,
                                                 ref string UID, ref string PWD, ref DBUtilities.DatabaseType DBType)
        {
            // First, get DSN from IniFile
            StringBuilder buffer = new StringBuilder(GalraNo.Interfaces.LabResultsEntry.ConfigMgr.MAX_LENGTH);
            // Source1 under Data Sources names the DSN, and that name is then used as the INI
            // section holding UID and PWD.
            IniFileReader.ReadString("Data Sources", "Source1", "", buffer, GalraNo.Interfaces.LabResultsEntry.ConfigMgr.MAX_LENGTH,
                                     GalraNo.Interfaces.LabResultsEntry.ConfigMgr.ConfigFile);
            DSN = buffer.ToString();
            IniFileReader.ReadString(DSN, "UID", "", buffer, GalraNo.Interfaces.LabResultsEntry.ConfigMgr.MAX_LENGTH,
                                     GalraNo.Interfaces.LabResultsEntry.ConfigMgr.ConfigFile);
            UID = buffer.ToString();
            if (UID.Length == 0)
            {
                throw (new Exception(string.Format("User ID is not specified for DSN {0} in NGConfig.ini file.",
                                                   DSN)));
            }
            IniFileReader.ReadString(DSN, "PWD", "", buffer, GalraNo.Interfaces.LabResultsEntry.ConfigMgr.MAX_LENGTH,
                                     GalraNo.Interfaces.LabResultsEntry.ConfigMgr.ConfigFile);
            PWD = buffer.ToString();
            if (PWD.Length == 0)
            {
                throw (new Exception(string.Format("Password is not specified for DSN {0} in NGConfig.ini file. ",
                                                   DSN)));
            }
            // Second, get the server name and database name from Windows registry.
            // First look to the local user registry.
            RegistryKey regkey = Registry.CurrentUser;
            // Open the ODBC DSN key
            RegistryKey regKeyODBC = regkey.OpenSubKey("SOFTWARE\\ODBC\\ODBC.INI\\" + DSN, false);
            // Is DSN not found in the local user setting, try the LocalMachine setting.
            if (regKeyODBC == null)
            {
                // First open the ODBC DSN key root with the LocalMachine parameter
                regkey = Registry.LocalMachine;
                // Open the ODBC DSN key
                regKeyODBC = regkey.OpenSubKey("SOFTWARE\\ODBC\\ODBC.INI\\" + DSN, false);
                // If not found
                if (regKeyODBC == null)
                {
                    throw (new Exception(string.Format("Failed to get database and server name for DSN {0} from registry. Ensure that the DSN exists.", DSN)));
                }
            }
            // regkey is left on whichever hive held the DSN, so the later ODBC Data Sources lookup
            // reads that same hive. Database and Server are null when the values are absent.
            Database = (string)regKeyODBC.GetValue("Database");
            Server = (string)regKeyODBC.GetValue("Server");
            // If server name is not found, it might be Microsoft Access database. try ServerName key
            if (Server == null)
            {
                Server = (string)regKeyODBC.GetValue("ServerName");
            }
            regKeyODBC.Close();

            // Now look for the odbc verions from "ODBC Data Sources" key
            regKeyODBC = regkey.OpenSubKey("SOFTWARE\\ODBC\\ODBC.INI\\ODBC Data Sources\\", false);
            // If not found
            if (regKeyODBC == null)
            {
                throw (new Exception(string.Format("Failed to get database type DSN {0} from registry. Ensure that the DSN exists.", DSN)));
            }
            // The value is the driver description registered for the DSN, matched by substring. A
            // description containing "SQL Server" or "SQL Native Client" maps to SqlServer, one
            // containing "Oracle" maps to Oracle, and anything else maps to Unknown.
            string val = (string)regKeyODBC.GetValue(DSN);
            if (val.IndexOf("SQL Server") >= 0)
            {
                DBType = DBUtilities.DatabaseType.SqlServer;
            }
            else if (val.IndexOf("SQL Native Client") >= 0)
            {
                DBType = DBUtilities.DatabaseType.SqlServer;
            }
            else if (val.IndexOf("Oracle") >= 0)
            {
                DBType = DBUtilities.DatabaseType.Oracle;
            }
            else
            {
                // Not supported database type
                DBType = DBUtilities.DatabaseType.Unknown;
            }
            regKeyODBC.Close();
        }
        #endregion "DB Access"

        #region "Log Preference"
        /// <summary>
        /// Get the view orphaned results setting from the configuration file.
        /// </summary>
        public static bool GetViewOrphan()
        {
            long lRet;
            // Only a stored value of exactly 1 counts as true. A missing key falls back to 0, and
            // values such as 2 also read as false.
            lRet = IniFileReader.ReadInt(LAB_SECTION, VIEW_ORPHAN, 0, m_ConfigFile);
            return (lRet == 1) ? true : false;
        }

        public static bool GetTodoItems()
        {
            long lRet;
            // Follows the same rule as GetViewOrphan, where only 1 is true.
            lRet = IniFileReader.ReadInt(LAB_SECTION, TODO_ITEM, 0, m_ConfigFile);
            return (lRet == 1) ? true : false;
        }

        public static void SetViewOrphan(bool ViewOrphan)
        {
            // Writes 1 or 0, the two values the getters tell apart.
            int val = (ViewOrphan == true) ? 1 : 0;
            IniFileReader.WriteInt(LAB_SECTION, VIEW_ORPHAN, val, m_ConfigFile);
        }

        public static void SetTodoItems(bool TodoItem)
        {
            // Stores 1 or 0 so that GetTodoItems reads it back unchanged.
            int val = (TodoItem == true) ? 1 : 0;
            IniFileReader.WriteInt(LAB_SECTION, TODO_ITEM, val, m_ConfigFile);
        }


        #endregion


    }
}
