/*
 * Keeps the CCOW settings: whether CCOW is on, the interface value, the ID suffixes, the patient
 * and user ID sources, and the display label of each product. Fields start with built-in defaults.
 * LoadOptionsFromDatabase overwrites them from the first sys_info row through the property
 * setters, so loaded labels and user suffixes are validated as they arrive. SaveOptionsToDatabase
 * writes the persisted values back to that same row. GetApplicationLabel maps a product to its
 * label, and ShowConfigurationForm opens CcowConfigurationForm on this instance.
 */
using System;
using System.Text;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Ccow.Basic;

namespace GalraNo.Ccow
{
    public class CcowConfiguration
    {
        private string m_CcowUserIdSource;

        /// <summary>
        /// These defaults stay in effect for any column that LoadOptionsFromDatabase finds null,
        /// and for every field if it is never called.
        /// </summary>
        private bool m_UseCcow = true;
        private int m_CcowInterfaceValue = 1;
        
        /// <summary>
        /// UseUser, UsePatient and ApplicationSuffix are neither loaded nor saved here, so they
        /// keep these defaults unless set in memory.
        /// </summary>
        private bool m_UseUser = true;
        private bool m_UsePatient = true;
        
        private string m_UserSuffix = "GALRANO";
        private string m_PatientSuffix = "GALRANO";
        private string m_AppSuffix = "APPLICATION";
        /// <summary>
        /// Saved to and loaded from the ccow_person_id_source column.
        /// </summary>
        private string m_PatientIdField = "person.person_nbr";

        private string m_EmrLabel = "GALRANO EMR";
        private string m_EpmLabel = "GALRANO EPM";
        private string m_IcsLabel = "GALRANO ICS";
        private string m_OptikLabel = "GALRANO OPTIK";
        private string m_ChsLabel = "GALRANO CHS";
        private string m_NextMdLabel = "GALRANO NEXTMD";

        public CcowConfiguration()
        {
        }

        // SaveOptionsToDatabase
        //
        //      Save the CCOW options to the SYS_INFO table in database.
        // 
        // Arguments: 
        //
        //      user - User ID
        //
        public void SaveOptionsToDatabase(int user)
        {
            // Each save opens its own client for the process instance, disposed at the end of the
            // using block.
            using (DatabaseClient client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                if (client == null || client.IsConnected == false)
                {
                    CcowException.Throw("Database client is not properly initialized.");
                }

                // Reads the whole sys_info table but writes only row 0, so at least one row must
                // already exist; no row is inserted.
                using (SmartDataTable dt = new SmartDataTable("SELECT * FROM sys_info", client))
                {
                    // The flag is stored as a 'Y' or 'N' character, and loading reads it back with
                    // GetBoolean.
                    dt[0]["ccow_enabled_ind"] = new SmartValue(UseCcow ? 'Y': 'N');
                    dt[0]["ccow_epm_app_name"] = new SmartValue(EpmLabel);
                    dt[0]["ccow_emr_app_name"] = new SmartValue(EmrLabel);
                    dt[0]["ccow_ics_app_name"] = new SmartValue(IcsLabel);
                    dt[0]["ccow_chs_app_name"] = new SmartValue(ChsLabel);
                    dt[0]["ccow_nextmd_app_name"] = new SmartValue(NextMdLabel);
                    dt[0]["ccow_optik_app_name"] = new SmartValue(OptikLabel);
                    dt[0]["ccow_person_id_suffix"] = new SmartValue(PatientSuffix);
                    dt[0]["ccow_user_id_suffix"] = new SmartValue(UserSuffix);
                    dt[0]["ccow_person_id_source"] = new SmartValue(PatientIdField.ToString());
                    // The interface value is written as text, while loading reads the column with
                    // GetInt32.
                    dt[0]["ccow_interface_value"] = new SmartValue(CcowInterfaceValue.ToString());
                    // CcowUserIdSource has no default, so the column is left as stored if it was
                    // never loaded or set.
                    if (CcowUserIdSource != null)
                        dt[0]["ccow_user_id_source"] = new SmartValue(CcowUserIdSource.ToString());
                    // Pushes the modified row 0 back to sys_info; nothing is written before this
                    // call.
                    dt.Update();
                }
            }
        }
        /// <summary>
        /// Fills a new row with an option id, its value and the user id in both audit columns, then
        /// adds it to the in-memory table; nothing here calls Update, so the caller must commit.
        /// </summary>
        private void AddOptionRow(int user, SmartDataTable table, int option, string value)
        {
            SmartRow tableRow = table.NewRow();
            tableRow["ccow_option_id"] = new SmartValue(option);
            tableRow["option_value"] = new SmartValue(value);
            tableRow["created_by"] = new SmartValue(user);
            tableRow["modified_by"] = new SmartValue(user);
            table.Add(tableRow);
        }
        
        // LoadOptionsFromDatabase
        //
        //      Load the CCOW options from the SYS_INFO table in database. 
        //
        public void LoadOptionsFromDatabase()
        {
            using (DatabaseClient client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                if (client == null || client.IsConnected == false)
                {
                    CcowException.Throw("Database client is not properly initialized.");
                }

                // Lists the columns explicitly; all of them must exist in sys_info for the reads
                // below to find them.
                string strSql = "SELECT ccow_enabled_ind, "
                    + "   ccow_person_id_source, "
                    + "   ccow_epm_app_name, "
                    + "   ccow_emr_app_name, "
                    + "   ccow_ics_app_name, "
                    + "   ccow_chs_app_name, "
                    + "   ccow_nextmd_app_name, "
                    + "   ccow_optik_app_name, "
                    + "   ccow_person_id_suffix, "
                    + "   ccow_user_id_suffix, "
                    + "   ccow_interface_value, "
                    + "   ccow_user_id_source "
                    + "FROM sys_info";

                using (SmartDataTable dt = new SmartDataTable(strSql, client))
                {
                    // Each column is copied only when non-null, so null columns keep the current
                    // value; assignments go through the properties, so a stored label or user
                    // suffix that fails validation reaches CcowException.Throw during loading.
                    if (!((NGValue)dt[0]["ccow_enabled_ind"]).IsNull) UseCcow = ((NGValue)dt[0]["ccow_enabled_ind"]).GetBoolean();

                    if (!((NGValue)dt[0]["ccow_epm_app_name"]).IsNull) EpmLabel = ((NGValue)dt[0]["ccow_epm_app_name"]).GetString();
                    if (!((NGValue)dt[0]["ccow_emr_app_name"]).IsNull) EmrLabel = ((NGValue)dt[0]["ccow_emr_app_name"]).GetString();
                    if (!((NGValue)dt[0]["ccow_ics_app_name"]).IsNull) IcsLabel = ((NGValue)dt[0]["ccow_ics_app_name"]).GetString();
                    if (!((NGValue)dt[0]["ccow_chs_app_name"]).IsNull) ChsLabel = ((NGValue)dt[0]["ccow_chs_app_name"]).GetString();
                    if (!((NGValue)dt[0]["ccow_nextmd_app_name"]).IsNull) NextMdLabel = ((NGValue)dt[0]["ccow_nextmd_app_name"]).GetString();
                    if (!((NGValue)dt[0]["ccow_optik_app_name"]).IsNull) OptikLabel = ((NGValue)dt[0]["ccow_optik_app_name"]).GetString();

                    if (!((NGValue)dt[0]["ccow_person_id_suffix"]).IsNull) PatientSuffix = ((NGValue)dt[0]["ccow_person_id_suffix"]).GetString();
                    if (!((NGValue)dt[0]["ccow_user_id_suffix"]).IsNull) UserSuffix = ((NGValue)dt[0]["ccow_user_id_suffix"]).GetString();
                    if (!((NGValue)dt[0]["ccow_person_id_source"]).IsNull) PatientIdField = ((NGValue)dt[0]["ccow_person_id_source"]).GetString();
                    if (!((NGValue)dt[0]["ccow_interface_value"]).IsNull) CcowInterfaceValue = ((NGValue)dt[0]["ccow_interface_value"]).GetInt32();
                    if (!((NGValue)dt[0]["ccow_user_id_source"]).IsNull) CcowUserIdSource = ((NGValue)dt[0]["ccow_user_id_source"]).GetString();
                }
            }
        }
        
        #region validation functions

        /// <summary>
        /// Delegates the suffix rule to CcowContextSubject.IsValidSuffix and hands back the value
        /// unchanged when it passes.
        /// </summary>
        private string ValidateUserSuffix(string value)
        {
            if (CcowContextSubject.IsValidSuffix(value) == false)
            {
                CcowException.Throw("Invalid suffix [" + value + "]");
            }
            return value;
        }
        /// <summary>
        /// Same check as ValidateUserSuffix; the String.Empty return is reached only if
        /// CcowException.Throw returns.
        /// </summary>
        private string ValidatePatientSuffix(string value)
        {
            if (CcowContextSubject.IsValidSuffix(value) == false)
            {
                CcowException.Throw("Invalid suffix [" + value + "]");
                return String.Empty;
            }
            return value;
        }
        /// <summary>
        /// Delegates the label rule to CcowManagerInterface.IsValidApplicationLabel; all six
        /// product label setters use it.
        /// </summary>
        private string ValidateLabel(string value)
        {
            if (CcowManagerInterface.IsValidApplicationLabel(value) == false)
            {
                CcowException.Throw("Invalid application label [" + value + "]");
                return String.Empty;
            }
            return value;
        }
        /// <summary>
        /// Uses CcowManagerInterface.IsValidPasscode and puts the rejected value into the message
        /// text.
        /// </summary>
        private string ValidatePasscode(string value)
        {
            if (CcowManagerInterface.IsValidPasscode(value) == false)
            {
                CcowException.Throw("Invalid application passcode [" + value + "]");
                return String.Empty;
            }
            return value;
        }

        #endregion

        #region Property Methods
        public bool UseCcow
        {
            get { return m_UseCcow; }
            set { m_UseCcow = value; }        
        }
        public int CcowInterfaceValue
        {
            get { return m_CcowInterfaceValue; }
            set { m_CcowInterfaceValue = value; }
        }
        public string CcowUserIdSource
        {
            get { return m_CcowUserIdSource; }
            set { m_CcowUserIdSource = value; }
        }
        public bool UseUser
        {
            get { return m_UseUser; }
            set { m_UseUser = value; }        
        }
        public bool UsePatient
        {
            get { return m_UsePatient; }
            set { m_UsePatient = value; }        
        }
        public string UserSuffix
        {
            get { return m_UserSuffix; }
            // The value is checked before it is stored, so a rejected suffix never reaches
            // m_UserSuffix if CcowException.Throw throws.
            set { m_UserSuffix = ValidateUserSuffix(value); }
        }
        public string PatientSuffix
        {
            get { return m_PatientSuffix; }
            // Stored as given, with no suffix validation, unlike UserSuffix.
            set { m_PatientSuffix = value; }
        }
        public string ApplicationSuffix
        {
            get { return m_AppSuffix; }
            set { m_AppSuffix = value; }
        }
        public string PatientIdField
        {
            get { return m_PatientIdField; }
            set { m_PatientIdField = value; }
        }
        public string EmrLabel
        {
            get { return m_EmrLabel; }
            set { m_EmrLabel = ValidateLabel(value); }
        }
        public string EpmLabel
        {
            get { return m_EpmLabel; }
            set { m_EpmLabel = ValidateLabel(value); }
        }
        public string IcsLabel
        {
            get{ return m_IcsLabel; }
            set{ m_IcsLabel = ValidateLabel(value); }
        }
        public string OptikLabel
        {
            get { return m_OptikLabel; }
            set { m_OptikLabel = ValidateLabel(value); }
        }
        public string ChsLabel
        {
            get { return m_ChsLabel; }
            set { m_ChsLabel = ValidateLabel(value); }
        }
        public string NextMdLabel
        {
            get { return m_NextMdLabel; }
            set { m_NextMdLabel = ValidateLabel(value); }
        }
        #endregion
        
        /// <summary>
        /// Maps each of the six known products to its configured label.
        /// </summary>
        public string GetApplicationLabel(enumCcowHelperProduct product)
        {
            switch (product)
            {
                case enumCcowHelperProduct.EMR:
                    {
                        return EmrLabel;
                    }
                case enumCcowHelperProduct.EPM:
                    {
                        return EpmLabel;                        
                    }
                case enumCcowHelperProduct.ICS:
                    {
                        return IcsLabel;                        
                    }
                case enumCcowHelperProduct.Optik:
                    {
                        return OptikLabel;                        
                    }
                case enumCcowHelperProduct.CHS:
                    {
                        return ChsLabel;
                    }
                case enumCcowHelperProduct.NextMD:
                    {
                        return NextMdLabel;
                    }
                default:
                    {
                        // Any product outside the six cases gives null, so callers must handle a
                        // missing label.
                        return null;                        
                    }
            }
        }
        
        /// <summary>
        /// Passes the user id and this instance to CcowConfigurationForm and shows it as a dialog.
        /// </summary>
        public void ShowConfigurationForm(int user)
        {
            CcowConfigurationForm cfgForm = new CcowConfigurationForm(user, this);
            
            cfgForm.ShowDialog();
        }
    }
}
